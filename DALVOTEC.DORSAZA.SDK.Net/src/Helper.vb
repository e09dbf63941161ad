' Adds sound feedback to Helper. PlaySound plays an embedded alert or message sound in the
' background, or a system beep for other types, but only while the Sounds setting is on.
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Enums

Partial Public Class Helper
    Inherits Base

#Region "Constructor"

    Sub New(ByVal connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Sub New()
        MyBase.New()
    End Sub

#End Region

    Event Message(ByVal Message As String)

#Region "Public Methods"
    Public Sub PlaySound(ByVal [Type] As SoundType)
        Try
            ' The setting is read on every call. Any failure, from the setting lookup or from
            ' playback, is discarded, so PlaySound never throws to its caller.
            If Classi.Impostazioni.Get(Objects.Enums.Impostazioni.Sounds) = True Then
                Select Case [Type]
                    Case SoundType.ERROR_
                        My.Computer.Audio.Play(My.Resources.alert, AudioPlayMode.Background)
                    Case SoundType.MESSAGE
                        My.Computer.Audio.Play(My.Resources.message, AudioPlayMode.Background)
                    Case Else
                        Beep()
                End Select
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
