' Reads an appSettings value by key. A blank key or any exception gives String.Empty, while a
' missing key gives what AppSettings.Get returns, Nothing.
Option Explicit On
Option Strict On

Imports DALVOTEC.Business.DataBase.Utilities.Formatter
Imports System.Configuration


Public Class Utility

    Public Shared Function get_Value(ByVal key As String) As String
        Dim sRet As String = String.Empty

        Try

            Dim oContains As New Contains
            If oContains.Text(key) Then
                sRet = ConfigurationManager.AppSettings.Get(key)
            End If


        Catch
        End Try

        Return sRet
    End Function

End Class
