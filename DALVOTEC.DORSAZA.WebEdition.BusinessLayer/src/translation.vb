' Decides the user's language and keeps it in step across Session and the request thread.
' get_CurrentCulture starts from the thread culture, lets a culture code stored under
' session_Language override it, and then calls set_CurrentCulture. That call writes the code back
' to Session and sets both thread cultures, so each read also applies the language. Only Italiano
' and English come out, and set_CurrentCulture writes only it-IT or en-US.
Option Explicit On
Option Strict On

Imports System
Imports System.Web
Imports DALVOTEC.DORSAZA.WebEdition.BusinessLayer.Costants


Public Class Translation


    Public Shared Function translate(ByVal Code As Integer, ByVal DefaultText As String) As String
        Return "n/a"
    End Function


    ''' <summary> prende lo specifico valore in Session cercato con la SessionKey </summary>
    Public Shared Function get_CurrentCulture() As Enums.Language
        Dim lRet As Enums.Language = Enums.Language.English

        Try


            If System.Threading.Thread.CurrentThread.CurrentCulture.TwoLetterISOLanguageName.ToLower = "it" Then
                lRet = Enums.Language.Italiano
            Else
                lRet = Enums.Language.English
            End If

            Dim Contains As New DALVOTEC.Business.DataBase.Utilities.Formatter.Contains

            ' Any stored code other than it-IT, even one for another language, counts as English.
            ' An exception such as a missing session falls to the Catch and gives Italiano.
            If Contains.Data(HttpContext.Current.Session(session_Language)) Then

                If HttpContext.Current.Session(session_Language).ToString = cultureDefault Then
                    lRet = Enums.Language.Italiano
                Else
                    lRet = Enums.Language.English
                End If

            End If

        Catch ex As Exception
            lRet = Enums.Language.Italiano

        End Try

        ' Errors while saving are ignored so the computed language is still returned.
        Try
            set_CurrentCulture(lRet)
        Catch ex As Exception

        End Try

        Return lRet

    End Function

    Public Shared Function get_CurrentCulturePrefix() As String

        Dim sRet As String = String.Empty

        Try

            Dim Language As Enums.Language = get_CurrentCulture()

            If Language = Enums.Language.Italiano Then
                sRet = "it"
            Else
                sRet = "en"
            End If

        Catch ex As Exception
            Throw ex
        End Try
         
        Return sRet

    End Function

    Public Shared Function set_CurrentCulture(ByVal currentLanguage As Enums.Language) As Enums.Language

        Select Case currentLanguage
            Case Is = Enums.Language.Italiano
                HttpContext.Current.Session(session_Language) = cultureDefault
            Case Else
                HttpContext.Current.Session(session_Language) = cultureNeutral
        End Select

        Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo(HttpContext.Current.Session(session_Language).ToString())
        Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(HttpContext.Current.Session(session_Language).ToString())
        ' Neutral is stored as en-US and reported as English.
        Return If(currentLanguage = Enums.Language.Italiano, currentLanguage, Enums.Language.English)

    End Function

End Class
