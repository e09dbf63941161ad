Imports System.Web.UI.WebControls
Imports DALVOTEC.DORSAZA.WebEdition.BusinessLayer
Imports BusinessLayer = DALVOTEC.DORSAZA.WebEdition.BusinessLayer

''' <summary>
''' The example page: the query (or the posted form) names a job of the web edition's business layer,
''' and the page shows what it gives; an error goes to the error page, as in the web edition's pages.
''' </summary>
Public Class DefaultPage
    Inherits webPage

    ''' <summary>
    ''' Only some jobs fill Result; any other job, or none, leaves it as it is.
    ''' </summary>
    Protected Result As Literal

    Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            ' The posted "job" field wins, and the query's is used only when the form has none; an
            ' unmatched job falls through every Case and the page renders normally.
            Select Case If(Request.Form("job"), Request.QueryString("job"))
                Case "url"
                    ' Request("id") looks in the query, the form, the cookies and the server
                    ' variables; the text is HTML-encoded because a Literal writes it as is.
                    Result.Text = Server.HtmlEncode(New urls().get(Request("id")))
                Case "reset"
                    Call New urls().reset_Cache()
                Case "go"
                    Generici.jumpDirectlyToPageUrlID(Request("id"))
                Case "fail"
                    Throw New InvalidOperationException("The example page failed on purpose")
                Case "error"
                    If Session("exception") IsNot Nothing Then Result.Text = Server.HtmlEncode(CType(Session("exception"), Exception).Message)
                Case "language"
                    Dim language As Enums.Language = Translation.get_CurrentCulture()
                    ' An unknown language name makes Enum.Parse throw, and the Catch sends that
                    ' error on like any other.
                    If Request("set") IsNot Nothing Then language = Translation.set_CurrentCulture(CType([Enum].Parse(GetType(Enums.Language), Request("set")), Enums.Language))
                    Result.Text = language.ToString() & " " & Translation.get_CurrentCulturePrefix()
                Case "drive"
                    Result.Text = Server.HtmlEncode(New drive().redirectURL(Request("where")))
                Case "login"
                    Call New Sicurezza().validate_Utente(Request.Form("user") & Sicurezza.LogInSeparator & Request.Form("password"))
                    ' The welcome appears only when validation set no redirect location on the
                    ' response.
                    If Response.RedirectLocation Is Nothing Then Result.Text = "Welcome " & Server.HtmlEncode(Request.Form("user"))
                Case "setting"
                    Result.Text = Server.HtmlEncode(Utility.get_Value(Request("key")))
                Case "version"
                    Result.Text = BusinessLayer.dorsaza.Version().ToString() & " " & BusinessLayer.dorsaza.Version_ALCASDK().ToString()
                Case "path"
                    Result.Text = Server.HtmlEncode(Generici.currentPhysicalPath(Me, Context))
            End Select
        Catch ex As Exception
            ' Every failing job, including "fail", ends here and is handed over with the request's
            ' Context.
            Generici.throw(ex, Context)
        End Try
    End Sub

End Class
