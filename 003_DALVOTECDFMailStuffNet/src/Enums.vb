Imports System.ComponentModel

Public Class Enums

    ''' <summary>
    ''' List Enum
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum List
        ''' <summary>
        ''' Domain members are read by isInDomainList and mail address members by
        ''' isInMailAddressList; get_Lists maps each member to one table of the data file.
        ''' </summary>
        <Description("Domain White List")> domain_whiteList
        <Description("Domain Black List")> domain_blackList
        <Description("Domain Banned List")> domain_bannedList

        <Description("Mail Address WhiteList")> mailAdress_whiteList
        <Description("Mail Address Banned List")> mailAdress_bannedList
    End Enum

    ''' <summary>
    ''' Character sets used by Functions.contieneSolo.
    ''' </summary>
    Enum ContieneSolo
        numeri
        vocali
        consonanti
    End Enum

End Class
