' Resolves a redirect target for the current language, as read through
' Translation.get_CurrentCulture.
Option Explicit On
Option Strict Off



Public Class drive

    Public ReadOnly Property redirectURL(ByVal where As String) As String
        Get

            Dim sRet As String = String.Empty

            Try

                ' Both variables start from where, so Italian and English each return it
                ' unchanged. get_CurrentCulture returns only those two values, so the empty
                ' default is not reached that way.
                Dim urlLanguageDependent As String = where
                Dim urlLanguageIndipendent As String = where

                Select Case DALVOTEC.DORSAZA.WebEdition.BusinessLayer.Translation.get_CurrentCulture()
                    Case Is = Enums.Language.Italiano
                        sRet = urlLanguageDependent
                    Case Is = Enums.Language.English
                        sRet = urlLanguageIndipendent
                End Select

            Catch ex As Exception
                Throw ex
            End Try

            Return sRet

        End Get
    End Property


End Class
