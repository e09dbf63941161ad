' Keeps the toggle button's image in step with its toggle state: image index 1 when on and 0
' otherwise. It also beeps on each click. Both the changing and the changed handlers set the
' image, so the image that stays is the one the changed handler picks from the new state.
Option Explicit On
Option Strict On

Imports Telerik.WinControls.Enumerations
Imports Telerik.WinControls.UI

Partial Public Class RadToggleButton_Extended
    Inherits Telerik.WinControls.UI.RadToggleButton

#Region " Constructor "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#End Region

#Region " Additional Method "

    ''' <summary>
    ''' This runs before the state switches, so IsChecked still reports the old state here.
    ''' </summary>
    Private Sub ToggleStateChanging_Extended()
        If (Me.IsChecked = False) Then
            OffImage()
        Else
            OnImage()
        End If

    End Sub

    Private Sub ToggleStateClick_Extended()
        Call Beep()
    End Sub

    Private Sub ToggleStateChanged_Extended()
        ' The indeterminate state falls to the else branch and shows image 0.
        If (Me.ToggleState = ToggleState.[On]) Then
            OnImage()
        Else
            OffImage()
        End If
    End Sub

   
    Private Sub OnImage()
        Me.ImageIndex = 1
    End Sub

    Private Sub OffImage()
        Me.ImageIndex = 0
    End Sub

#End Region

#Region "Handler RadToggleButton Extended"

    Private Sub Me_Click(sender As System.Object, e As System.EventArgs) Handles Me.Click
        Call ToggleStateClick_Extended()
    End Sub

    Private Sub Me_ToggleStateChanging(sender As Object, args As StateChangingEventArgs) Handles Me.ToggleStateChanging
        Call ToggleStateChanging_Extended()
    End Sub

    Private Sub Me_ToggleStateChanged(sender As Object, args As StateChangedEventArgs) Handles Me.ToggleStateChanged
        Call ToggleStateChanged_Extended()
    End Sub

#End Region

End Class
