''' <summary>
''' Shows progress for long work: each Value update moves the bar, sets or hides the info label,
''' then runs DoEvents so the form repaints and the Stop link can set the shared stopCommand flag.
''' </summary>
Public Class Form_Status

    Public WriteOnly Property Value() As Integer
        Set(ByVal value As Integer)
            ' Delegates with empty info to reuse the bar update and DoEvents.
            Me.Value(value) = String.Empty
        End Set
    End Property


    Public WriteOnly Property Value(ByVal progress As Integer) As String
        Set(ByVal info As String)
            ' Throws ArgumentOutOfRangeException if progress lies outside the bar's Minimum to
            ' Maximum.
            ProgressBar1.Value = progress

            Dim contains As New DALVOTEC.Business.DataBase.Utilities.Formatter.Contains
            If contains.Text(info) Then
                Label_Info.Visible = True
                Label_Info.Text = info
            Else
                Label_Info.Visible = False
            End If
            System.Windows.Forms.Application.DoEvents()
        End Set
    End Property

    Private Sub LinkLabel_Stop_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel_Stop.LinkClicked
        stopCommand = True
    End Sub
End Class
