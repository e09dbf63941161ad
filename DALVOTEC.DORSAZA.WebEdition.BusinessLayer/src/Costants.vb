' Holds the shared string and number constants the business layer reads by name: Session keys, a
' cache key prefix, query-string names and culture codes. Translation stores the active culture
' code under session_Language, and urls passes cachePrefix to its DFCache. Generici builds go.aspx
' links with the same linkID and link names listed here. The Culture property turns a Language
' value into one of the two culture codes.
Option Explicit On
Option Strict On

Imports DALVOTEC.DORSAZA.WebEdition.BusinessLayer.Enums

Public Class Costants

#Region "session names"

    Public Const session_Language As String = "dalvotec.dorsaza.webEdition_SiteCulture"
    Public Const session_UsersOnLine As String = "dalvotec.dorsaza.webEdition_UsersOnLine"
    Public Const session_Dummy As String = "dalvotec.dorsaza.webEdition_UsataPerPopolareLaSessionID"
    Public Const session_ScreenResolution As String = "dalvotec.dorsaza.webEdition_ScreenResolution"
    Public Const session_ScreenResolutionProvenienza As String = "dalvotec.dorsaza.webEdition_ScreenResolutionProvenienza"

    Public Const session_RadTabStrip_Menu_TabClicked As String = "dalvotec.dorsaza.webEdition_RadTabStrip_Menu_TabClicked"
    Public Const session_RadTabStrip_Menu_Cookie As String = "dalvotec.dorsaza.webEdition_RadTabStrip_Menu_Cookie"

    Public Const session_firstPageNavigated As String = "dalvotec.dorsaza.webEdition_firstPageNavigated"
    Public Const session_report2print As String = "dalvotec.dorsaza.webEdition_report2print"
    Public Const session_UserLogged As String = "dalvotec.dorsaza.webEdition_UserLogged"

    'FAQs
    Public Const session_FAQ_generiche As String = "dalvotec_FAQ_generiche"
    Public Const session_FAQ_minioffice As String = "dalvotec_FAQ_minioffice"
    Public Const session_FAQ_passwordsmanager As String = "dalvotec_FAQ_passwordsmanager"
    Public Const session_FAQ_dorsaza As String = "dalvotec_FAQ_dorsaza"
    Public Const session_FAQ_fattura As String = "dalvotec_FAQ_fattura"
    Public Const session_FAQ_autocenter As String = "dalvotec_FAQ_autocenter"
    Public Const session_FAQ_forum As String = "dalvotec_FAQ_forum"

    Public Const session_FAQ_forum_VISITED As String = "dalvotec_FAQ_forum_VISITED"

#End Region

#Region "const"

    Public Const parameters As String = "parameters"
    Public Const cachePrefix As String = "dalvotec.dorsaza.webEdition.cache."

    Public Const giorniValiditaUrlDownload As Integer = 7

#End Region

#Region "queryString keys"

    ''' <summary>
    ''' These names match the query strings Generici appends to ~/go/go.aspx (linkID= and link=).
    ''' </summary>
    Public Const queryString_linkID As String = "linkID"
    Public Const queryString_link As String = "link"
    Public Const queryString_menuID As String = "menuID"
    Public Const queryString_readMail As String = "readMail"
    Public Const queryString_webForm As String = "webForm"

#End Region

#Region "culture identifiers"

    ''' <summary>
    ''' cultureDefault is the value Translation compares the session culture against, and any other
    ''' stored value is read back as English.
    ''' </summary>
    Public Const cultureDefault As String = "it-IT"
    Public Const cultureNeutral As String = "en-US"

    ''' <summary>
    ''' Maps Italiano to it-IT and English to en-US, and Neutral falls to the Else branch and also
    ''' gives it-IT. Translation.set_CurrentCulture, by contrast, stores en-US for Neutral.
    ''' </summary>
    Public Shared ReadOnly Property Culture(ByVal language As Enums.Language) As String
        Get
            Select Case language
                Case Enums.Language.Italiano
                    Return cultureDefault
                Case Enums.Language.English
                    Return cultureNeutral
                Case Else
                    Return cultureDefault
            End Select
        End Get
    End Property
#End Region

End Class
