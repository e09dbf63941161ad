' Looks up a string setting by key in the application's appSettings configuration section.
Option Strict On
Imports System.Configuration
Imports DALVOTEC.Business.DataBase.Utilities

Public Class Utility

    Public Shared ReadOnly Property Value(ByVal key As String) As String
        Get
            Dim _sRet As String = String.Empty
            Try

                ' appSettings is read only when Formatter.Contains.AnyText accepts the key;
                ' otherwise, or on any exception, the empty string is returned.
                If Formatter.Contains.AnyText(key) Then
                    ' Get returns Nothing, not the empty string, for a key missing from
                    ' appSettings.
                    _sRet = ConfigurationManager.AppSettings.Get(key)
                End If

            Catch ex As Exception

            End Try
            Return _sRet
        End Get
    End Property

End Class
