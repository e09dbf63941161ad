' Provides page-navigation and error helpers built on HttpContext redirects. Named destinations
' are looked up by id in urls, which reads App_Data/urls.xml. jumpPage then issues
' Response.Redirect with endResponse False, so the current request keeps running after the
' redirect is set. An id that is blank or has no URL makes goEx throw, and Generici.throw stores
' an exception in Session before sending the user to the errorPage id.
Option Explicit On
Option Strict On

Imports System
Imports System.Web
Imports System.Web.UI

Imports System.Net.Mail


Imports DALVOTEC.Business.DataBase.Utilities.Formatter


Public Class Generici

    Public Shared Sub [throw](ByVal exC As Exception, ByVal Context As HttpContext)

        Try
            ' A failure to store the exception, for example with no session, is ignored so the
            ' Finally redirect still runs. If errorPage itself has no URL, goEx's exception leaves
            ' this method.
            Context.Session("exception") = exC
        Catch ex As Exception

        Finally
            jumpDirectlyToPageUrlID("errorPage")
        End Try

    End Sub

    ''' <summary>
    ''' Returns the page's folder on disk with a trailing directory separator, so a file name can be
    ''' appended directly.
    ''' </summary>
    Public Shared Function currentPhysicalPath(ByVal Page As Page, ByVal Context As HttpContext) As String
        Try
            ' TrimEnd removes any trailing separators before one is appended, so C:\site\pages\
            ' and C:\site\pages both become C:\site\pages\.
            Return Context.Server.MapPath(Page.TemplateSourceDirectory).TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Sub goUrlID(ByVal urlID As String)
        ' The id is appended to the query string as given, with no encoding.
        jumpPage("~/go/go.aspx?linkID=" & urlID)
    End Sub

    Public Shared Function getUrlID(ByVal urlID As String) As String
        Dim oUrls As New urls
        Return oUrls.get(urlID)
    End Function


    Public Shared Sub goUrl(ByVal url As String)
        jumpPage("~/go/go.aspx?link=" & url)
    End Sub


    Public Shared Sub goEx()
        Try
            Throw New Exception("Page requested is not available on this server")
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Shared Sub jumpDirectlyToPageUrlID(ByVal urlID As String)

        Try

            Dim Contains As New Contains

            If Contains.Text(urlID) Then

                Dim s As String
                Dim ourls As New urls
                s = ourls.get(urlID)

                If Contains.Text(s) Then
                    jumpPage(s)
                Else
                    goEx()
                End If

            Else
                goEx()
            End If


        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Non usa Response.Redirect con url Http Enabled
    ''' </summary>
    ''' <param name="url"></param>
    ''' <remarks></remarks>
    Public Shared Sub jumpDirectlyToPageUrl(ByVal url As String)

        Try

            Dim Contains As New Contains

            If Contains.Text(url) Then
                jumpPage(url)
            End If


        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Usa Response.redirect con url http enabled
    ''' </summary>
    ''' <param name="url"></param>
    ''' <remarks></remarks>
    Public Shared Sub jumpDirectlyToPageUrl(ByVal url As String, ByVal Context As HttpContext)

        Try

            Dim Contains As New Contains

            If Contains.Text(url) Then
                Context.Response.Redirect(url, False)
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Shared Sub jumpPage(ByVal url As String)

        Try

            ' Any exception from Redirect, including one from a null current context, is
            ' swallowed, so callers cannot tell whether the redirect was set.
            HttpContext.Current.Response.Redirect(url, False)

        Catch ex As Exception

        End Try

    End Sub


End Class
