''' <summary>
''' Reports a picked date span: OK raises Click_OK with the calendar's selection start and end plus
''' the stored Caller, which stays Banco_Esporta, the enum's first value, unless set before OK.
''' </summary>
Public Class Form_DateSelection

    Public Event Click_OK(ByVal from As Date, ByVal [to] As Date, ByVal caller As Enums.Caller)

    Private Sub Button_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_OK.Click
        RaiseEvent Click_OK(Me.MonthCalendar_Selection.SelectionStart, Me.MonthCalendar_Selection.SelectionEnd, Me._Caller)
    End Sub

    Private _Caller As Enums.Caller
    Public Property Caller() As Enums.Caller
        Get
            Return Me._Caller
        End Get
        Set(ByVal value As Enums.Caller)
            Me._Caller = value
        End Set
    End Property
End Class
