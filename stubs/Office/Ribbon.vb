' Stand-in for the VSTO ribbon (Microsoft.Office.Tools.Ribbon, VSTO 3.0 style with OfficeRibbon): the ribbon,
' tabs, groups and controls keep what the designer code sets; the host starts the ribbon with PerformLoad,
' clicks with PerformClick and ends it with PerformClose. Layout calls do nothing (Office draws the ribbon).
Imports System.ComponentModel
Imports System.Drawing

Namespace Microsoft.Office.Tools.Ribbon

    Public Enum RibbonControlIdType
        Custom
        Office
    End Enum

    Public Class RibbonControlId
        Public Property ControlIdType As RibbonControlIdType
    End Class

    Public Class RibbonControlEventArgs
        Inherits EventArgs

        Public Sub New(control As RibbonControl)
            Me.Control = control
        End Sub

        Public ReadOnly Property Control As RibbonControl
    End Class

    Public Class RibbonUIEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonComponent
        Inherits Component

        Public Property Name As String

        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(performLayout As Boolean)
        End Sub

        Public Sub PerformLayout()
        End Sub
    End Class

    Public Class RibbonControl
        Inherits RibbonComponent

        Public Property Enabled As Boolean = True
        Public Property Label As String
        Public Property ScreenTip As String
    End Class

    Public Class RibbonDialogLauncher
        Inherits RibbonComponent
    End Class

    Public Class RibbonButton
        Inherits RibbonControl

        Public Event Click As EventHandler(Of RibbonControlEventArgs)

        Public Property Image As Image
        Public Property ShowImage As Boolean

        ''' <summary>What Office does when the user clicks the button; nothing happens while it is disabled.</summary>
        Public Sub PerformClick()
            If Enabled Then RaiseEvent Click(Me, New RibbonControlEventArgs(Me))
        End Sub
    End Class

    Public Class RibbonCheckBox
        Inherits RibbonControl

        Public Event Click As EventHandler(Of RibbonControlEventArgs)

        Public Property Checked As Boolean

        ''' <summary>A user's click: the box changes state, then Click is raised.</summary>
        Public Sub PerformClick()
            If Not Enabled Then Return
            Checked = Not Checked
            RaiseEvent Click(Me, New RibbonControlEventArgs(Me))
        End Sub
    End Class

    Public Class RibbonEditBox
        Inherits RibbonControl

        Public Event TextChanged As EventHandler(Of RibbonControlEventArgs)

        Public Property Text As String

        ''' <summary>A user types text into the box and leaves it: Text changes, then TextChanged is raised.</summary>
        Public Sub PerformTextChanged(value As String)
            If Not Enabled Then Return
            Text = value
            RaiseEvent TextChanged(Me, New RibbonControlEventArgs(Me))
        End Sub
    End Class

    Public Class RibbonLabel
        Inherits RibbonControl
    End Class

    Public Class RibbonSeparator
        Inherits RibbonControl
    End Class

    Public Class RibbonButtonGroup
        Inherits RibbonControl

        Public ReadOnly Property Items As New List(Of RibbonControl)
    End Class

    Public Class RibbonGroup
        Inherits RibbonComponent

        Public Property DialogLauncher As RibbonDialogLauncher
        Public Property Label As String
        Public ReadOnly Property Items As New List(Of RibbonControl)
    End Class

    Public Class RibbonTab
        Inherits RibbonComponent

        Public ReadOnly Property ControlId As New RibbonControlId()
        Public Property Label As String
        Public ReadOnly Property Groups As New List(Of RibbonGroup)
    End Class

    Public Class OfficeRibbon
        Inherits RibbonComponent

        Public Event Load As EventHandler(Of RibbonUIEventArgs)
        Public Event Close As EventHandler

        Public Property RibbonType As String
        Public ReadOnly Property Tabs As New List(Of RibbonTab)

        ''' <summary>Office loading the ribbon into the host window.</summary>
        Public Sub PerformLoad()
            RaiseEvent Load(Me, New RibbonUIEventArgs())
        End Sub

        ''' <summary>Office closing the host window.</summary>
        Public Sub PerformClose()
            RaiseEvent Close(Me, EventArgs.Empty)
        End Sub
    End Class

End Namespace
