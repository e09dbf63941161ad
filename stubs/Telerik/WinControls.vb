' Stand-in for Telerik WinControls (namespaces Telerik.WinControls and Telerik.WinControls.Enumerations):
' the items, root element, themes, message box and enums that DORSAZA's control panels use. Themes do nothing.
Imports System.Drawing
Imports System.Windows.Forms

Namespace Telerik.WinControls.Enumerations

    ''' <summary>Same order as CheckState, so the two convert one into the other.</summary>
    Public Enum ToggleState
        Off = 0
        [On] = 1
        Indeterminate = 2
    End Enum

    Public Enum SortStyle
        None
    End Enum

End Namespace

Namespace Telerik.WinControls

    Public Enum ElementVisibility
        Visible
    End Enum

    Public Enum DisplayStyle
        Text
    End Enum

    Public Enum RadAutoSizeMode
        WrapAroundChildren
    End Enum

    Public Enum ThemeStorageType
        Resource
    End Enum

    ''' <summary>Values of the MessageBoxIcon each one shows.</summary>
    Public Enum RadMessageIcon
        [Error] = MessageBoxIcon.Error
        Exclamation = MessageBoxIcon.Exclamation
        Info = MessageBoxIcon.Information
    End Enum

    Public NotInheritable Class RadMessageBox
        Private Sub New()
        End Sub

        Public Shared Function Show(text As String, caption As String, buttons As MessageBoxButtons, icon As RadMessageIcon) As DialogResult
            Return MessageBox.Show(text, caption, buttons, CType(icon, MessageBoxIcon))
        End Function
    End Class

    ''' <summary>An element of a strip or list (tab, list entry); not a control of its own.</summary>
    Public Class RadItem
        Inherits System.ComponentModel.Component

        Public Property Name As String
        Public Property Image As Image

        Public Overridable Property Text As String
    End Class

    ''' <summary>Items of a strip; the owner is told of each one added so it can show it.</summary>
    Public Class RadItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of RadItem)

        Private ReadOnly onInsert As Action(Of Integer, RadItem)

        Friend Sub New(onInsert As Action(Of Integer, RadItem))
            Me.onInsert = onInsert
        End Sub

        Public Sub AddRange(items As RadItem())
            For Each item As RadItem In items
                Add(item)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As RadItem)
            MyBase.InsertItem(index, item)
            onInsert(index, item)
        End Sub
    End Class

    ''' <summary>Layout settings of a control's element tree: kept, not drawn.</summary>
    Public Class RootRadElement
        Public Property StretchHorizontally As Boolean
        Public Property StretchVertically As Boolean
        Public Property AutoSizeMode As RadAutoSizeMode
        Public Property ForeColor As Color
        Public Property ToolTipText As String
    End Class

    Public Class ThemeSource
        Public Property StorageType As ThemeStorageType
        Public Property ThemeLocation As String
    End Class

    ''' <summary>Holds the themes a form loads; plain Windows Forms drawing ignores them.</summary>
    Public Class RadThemeManager
        Inherits System.ComponentModel.Component

        Public ReadOnly Property LoadedThemes As New List(Of ThemeSource)
    End Class

End Namespace
