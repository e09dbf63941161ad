' Gathers the fixed names under which the site stores and looks up session, application, cache and
' query-string entries. It also holds the download-link validity period and a lookup from Language
' to a culture name. The Enums import lets Language be written unqualified in Culture. Every
' member is Const or Shared, so no instance is needed. Const values are copied into calling
' assemblies at compile time, so a changed value only reaches other projects once they are
' rebuilt.
Imports DALVOTEC.Web.Sito.BusinessLayer.Enums

''' <summary>
''' Shared keys for session, application, cache and query string entries. Most carry the dalvotec_
''' prefix, but session_readMail and session_uploadedFiles do not.
''' </summary>
Public Class Costants
    'sessions
    Public Const session_Language As String = "dalvotec_SiteCulture"
    Public Const session_UsersOnLine As String = "dalvotec_UsersOnLine"
    Public Const session_Download As String = "dalvotec_Download"
    Public Const session_DownloadGO As String = "dalvotec_DownloadGO"
    Public Const session_DownloadDIRECT As String = "dalvotec_DownloadDIRECT"
    Public Const session_Admin As String = "dalvotec_Admin"
    Public Const session_LastFaq As String = "dalvotec_LastFaq"
    Public Const session_Dummy As String = "dalvotec_UsataPerPopolareLaSessionID"
    Public Const session_Search As String = "dalvotec_Search"
    Public Const session_ScreenResolution As String = "dalvotec_ScreenResolution"
    Public Const session_ScreenResolutionProvenienza As String = "dalvotec_ScreenResolutionProvenienza"
    Public Const session_SendUsMoney As String = "dalvotec_SendUsMoney"
    Public Const session_CurrencySelected As String = "dalvotec_CurrencySelected"
    Public Const session_VevoCartReturlUrl As String = "dalvotec_VevoCartReturlUrl"
    Public Const session_eMailToRemove As String = "dalvotec_eMailToRemove"
    Public Const session_readMail As String = "readMail"
    Public Const session_uploadedFiles As String = "uploadedFiles"

    ' caching si/no, tempo, ecc
    Public Const session_WUC_List_Software As String = "dalvotec_WUC_List_Software"
    Public Const session_WUC_List_Software_Selected As String = "dalvotec_WUC_List_Software_Selected"
    Public Const session_FAQ_generiche As String = "dalvotec_FAQ_generiche"
    Public Const session_FAQ_minioffice As String = "dalvotec_FAQ_minioffice"
    Public Const session_FAQ_passwordsmanager As String = "dalvotec_FAQ_passwordsmanager"
    Public Const session_FAQ_dorsaza As String = "dalvotec_FAQ_dorsaza"
    Public Const session_FAQ_fattura As String = "dalvotec_FAQ_fattura"
    Public Const session_FAQ_autocenter As String = "dalvotec_FAQ_autocenter"
    Public Const session_FAQ_forum As String = "dalvotec_FAQ_forum"
    Public Const session_FAQ_forum_VISITED As String = "dalvotec_FAQ_forum_VISITED"

    'applications
    Public Const application_scambioBanner As String = "dalvotec_scambioBanner"

    'requests
    Public Const [parameters] As String = "parameters"

    'cache
    Public Const cachePrefix As String = "dalvotec.cache."

    ''' <summary>
    ''' Number of days a download link stays valid; Structures.Download adds it to its construction
    ''' time, so a Download built at 10:00 on the 3rd expires at 10:00 on the 10th.
    ''' </summary>
    Public Const giorniValiditaUrlDownload As Integer = 7

    'querystring
    Public Const queryString_linkID As String = "linkID"
    Public Const queryString_link As String = "link"
    Public Const queryString_menuID As String = "menuID"
    ''' <summary>
    ''' Aliases session_readMail, so the query-string key and the session key are both readMail and
    ''' always change together.
    ''' </summary>
    Public Const queryString_readMail As String = session_readMail
    Public Const queryString_DownloadProductCodeID As String = "productTypeID"
    Public Const queryString_DownloadSecretCode As String = "sc"
    Public Const queryString_IgnoreDetectScreen As String = "iDS"
    Public Const queryString_search As String = "search"


#Region "lingua"
    ''' <summary>
    ''' Returned by Culture both for Italiano and for any Language value that no Case matches.
    ''' </summary>
    Public Const cultureDefault As String = "it-IT"
    Public Const cultureNeutral As String = "en-US"

    ''' <summary>
    ''' Maps a Language to a culture name through the Select Case: Italiano gives it-IT, English
    ''' gives en-US, and everything else falls back to it-IT.
    ''' </summary>
    Public Shared ReadOnly Property [Culture](ByVal language As Language) As String
        Get
            Dim tmpString As String = String.Empty

            Select Case language
                Case Enums.Language.Italiano

                    Return cultureDefault
                Case Enums.Language.English

                    Return cultureNeutral
                ' Covers Language.Neutral and any integer cast to Language outside the declared
                ' values; for example CType(7, Language) returns it-IT.
                Case Else

                    Return cultureDefault
            End Select
        End Get

    End Property
#End Region


#Region "readMe"
    Public Const forumAnonymousID As Integer = 5013
    Public Const cc As String = "YOUR_SECRET_HERE"
#End Region

End Class
