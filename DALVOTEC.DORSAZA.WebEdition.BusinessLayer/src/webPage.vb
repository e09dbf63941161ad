' Abstract base page whose Load handler passes any exception to Generici.throw, which stores it in
' Session and redirects to the errorPage URL id.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports DALVOTEC.Business.DataBase.DORSAZA.v4
Imports DALVOTEC.Business.DataBase.Errors


Public MustInherit Class webPage
    Inherits Page

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            If Not Page.IsPostBack Then
            End If

        Catch ex As Exception
            Generici.throw(ex, Context)

        End Try
    End Sub

End Class
