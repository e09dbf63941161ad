' Stands in for the DORSAZA WCF service (contract IALCA) that 018 WeltaVik calls through its proxy
' DORSAZA_WCF/DORSAZA.vb: the contract, with the names and namespaces that the proxy sends and reads.
Imports System.Runtime.Serialization
Imports System.ServiceModel

<ServiceContract(Namespace:="http://tempuri.org/")>
Public Interface IALCA
    <OperationContract()> Function Ping() As Esito
    <OperationContract()> Function exists_Articolo(ByVal id As Integer) As Esito
    <OperationContract()> Function get_Articolo(ByVal codice As String, ByVal id As Integer) As Articolo
    <OperationContract()> Function set_Articolo(ByVal ArticoloDaSalvare As Articolo) As Esito
    <OperationContract()> Function get_Codici() As String()
End Interface

''' <summary>The service's [Boolean]: a yes/no in a wrapper.</summary>
<DataContract(Name:="Boolean", Namespace:="http://schemas.datacontract.org/2004/07/")>
Public Class Esito
    <DataMember()> Public Value As Boolean
    Public Sub New(ByVal value As Boolean)
        Me.Value = value
    End Sub
End Class

''' <summary>
''' The members of Strutture.Articolo (014) that the client shows and changes; the proxy's other
''' members are not carried (the client leaves them at their defaults, the service keeps the stored ones).
''' </summary>
<DataContract(Name:="Strutture.Articolo", Namespace:="http://schemas.datacontract.org/2004/07/DALVOTEC.DORSAZA.SDK.Net.Objects")>
Public Class Articolo
    <DataMember()> Public _codice As String
    <DataMember()> Public _descrizione As String
    <DataMember()> Public _id As Integer
    <DataMember()> Public _quantita As Integer
End Class
