' Stand-in for Telerik WinControls UI (namespace Telerik.WinControls.UI): each Rad control is the plain
' Windows Forms control it looks like, with the Telerik members that DORSAZA's control panels use.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Globalization
Imports System.Windows.Forms
Imports Telerik.WinControls
Imports Telerik.WinControls.Enumerations

Namespace Telerik.WinControls.UI

    Public Class StateChangedEventArgs
        Inherits EventArgs

        Public Sub New(state As ToggleState)
            ToggleState = state
        End Sub

        Public ReadOnly Property ToggleState As ToggleState
    End Class

    ''' <summary>Raised before the state changes; Cancel keeps the old state.</summary>
    Public Class StateChangingEventArgs
        Inherits CancelEventArgs

        Public Sub New(newValue As ToggleState)
            Me.NewValue = newValue
        End Sub

        Public ReadOnly Property NewValue As ToggleState
    End Class

    Public Delegate Sub StateChangedEventHandler(sender As Object, args As StateChangedEventArgs)
    Public Delegate Sub StateChangingEventHandler(sender As Object, args As StateChangingEventArgs)

    Public Enum MaskType
        None
        Numeric
    End Enum

    Public Enum SizingMode
        UpDownAndRightBottom
    End Enum

    Public Class RadButton
        Inherits Button
        Implements ISupportInitialize

        Public Property AllowShowFocusCues As Boolean

        Public Property ImageAlignment As ContentAlignment
            Get
                Return ImageAlign
            End Get
            Set(value As ContentAlignment)
                ImageAlign = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A push-style check box: a click goes On/Off through ToggleStateChanging and ToggleStateChanged.</summary>
    Public Class RadToggleButton
        Inherits CheckBox
        Implements ISupportInitialize

        Public Event ToggleStateChanging As StateChangingEventHandler
        Public Event ToggleStateChanged As StateChangedEventHandler

        Public Sub New()
            Appearance = Appearance.Button
            AutoCheck = False
            TextAlign = ContentAlignment.MiddleCenter
        End Sub

        Public Property AllowShowFocusCues As Boolean
        ''' <summary>
        ''' TextWrap and ThemeName are only kept: the text is not wrapped and no theme is applied
        ''' here, whereas Telerik's RadToggleButton wraps its text and applies the named theme.
        ''' </summary>
        Public Property TextWrap As Boolean
        Public Property ThemeName As String

        Public Property ImageAlignment As ContentAlignment
            Get
                Return ImageAlign
            End Get
            Set(value As ContentAlignment)
                ImageAlign = value
            End Set
        End Property

        Public Property ToggleState As ToggleState
            Get
                Return CType(CheckState, ToggleState)
            End Get
            Set(value As ToggleState)
                If value = CType(CheckState, ToggleState) Then Return
                Dim args As New StateChangingEventArgs(value)
                RaiseEvent ToggleStateChanging(Me, args)
                If Not args.Cancel Then CheckState = CType(value, CheckState)
            End Set
        End Property

        Public Property IsChecked As Boolean
            Get
                Return ToggleState = ToggleState.On
            End Get
            Set(value As Boolean)
                ToggleState = If(value, ToggleState.On, ToggleState.Off)
            End Set
        End Property

        Protected Overrides Sub OnClick(e As EventArgs)
            IsChecked = Not IsChecked
            MyBase.OnClick(e)
        End Sub

        Protected Overrides Sub OnCheckStateChanged(e As EventArgs)
            MyBase.OnCheckStateChanged(e)
            RaiseEvent ToggleStateChanged(Me, New StateChangedEventArgs(ToggleState))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>Radio buttons in one container exclude each other, as in Windows Forms.</summary>
    Public Class RadRadioButton
        Inherits RadioButton
        Implements ISupportInitialize

        Public Event ToggleStateChanged As StateChangedEventHandler

        Public Property AllowShowFocusCues As Boolean
        Public Property DisplayStyle As DisplayStyle

        Public Property ImageAlignment As ContentAlignment
            Get
                Return ImageAlign
            End Get
            Set(value As ContentAlignment)
                ImageAlign = value
            End Set
        End Property

        Public Property RadioCheckAlignment As ContentAlignment
            Get
                Return CheckAlign
            End Get
            Set(value As ContentAlignment)
                CheckAlign = value
            End Set
        End Property

        Public Property TextAlignment As ContentAlignment
            Get
                Return TextAlign
            End Get
            Set(value As ContentAlignment)
                TextAlign = value
            End Set
        End Property

        Public Property IsChecked As Boolean
            Get
                Return Checked
            End Get
            Set(value As Boolean)
                Checked = value
            End Set
        End Property

        Public Property ToggleState As ToggleState
            Get
                Return If(Checked, ToggleState.On, ToggleState.Off)
            End Get
            Set(value As ToggleState)
                Checked = (value = ToggleState.On)
            End Set
        End Property

        Protected Overrides Sub OnCheckedChanged(e As EventArgs)
            MyBase.OnCheckedChanged(e)
            RaiseEvent ToggleStateChanged(Me, New StateChangedEventArgs(ToggleState))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RadTextBox
        Inherits TextBox
        Implements ISupportInitialize

        Public ReadOnly Property RootElement As New RootRadElement()

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>With MaskType.Numeric only digits, the culture's decimal separator and minus sign can be typed.</summary>
    Public Class RadMaskedEditBox
        Inherits TextBox
        Implements ISupportInitialize

        Public Property Culture As CultureInfo
        Public Property MaskType As MaskType

        Public Property Value As Object
            Get
                Return Text
            End Get
            Set(value As Object)
                Text = Convert.ToString(value, If(Culture, CultureInfo.CurrentCulture))
            End Set
        End Property

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            If MaskType = MaskType.Numeric AndAlso Not (Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar)) Then
                Dim format As NumberFormatInfo = If(Culture, CultureInfo.CurrentCulture).NumberFormat
                If e.KeyChar <> format.NumberDecimalSeparator AndAlso e.KeyChar <> format.NegativeSign Then e.Handled = True
            End If
            MyBase.OnKeyPress(e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>Sizes itself to its text unless AutoSize is turned off, as the Telerik label does.</summary>
    Public Class RadLabel
        Inherits Label
        Implements ISupportInitialize

        Public Sub New()
            AutoSize = True
        End Sub

        Public ReadOnly Property RootElement As New RootRadElement()

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RadComboBox
        Inherits ComboBox
        Implements ISupportInitialize

        ''' <summary>
        ''' DropDownAnimationEnabled, NullText and Virtualized are only stored: the drop-down opens
        ''' without animation and an empty box shows no null text, unlike Telerik's RadComboBox,
        ''' which acts on each of them.
        ''' </summary>
        Public Property DropDownAnimationEnabled As Boolean
        Public Property DropDownSizingMode As SizingMode
        Public Property NullText As String
        Public Property Virtualized As Boolean
        Public ReadOnly Property RootElement As New RootRadElement()

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>An entry of a RadListBox; the list shows its Text.</summary>
    Public Class RadListBoxItem
        Inherits RadItem

        Public Sub New()
        End Sub

        Public Sub New(text As String)
            Me.Text = text
        End Sub

        Public Property AutoToolTip As Boolean
        Public Property DescriptionText As String
        Public Property Font As Font
        Public Property TextImageRelation As TextImageRelation
        Public Property TextSeparatorVisibility As ElementVisibility
        Public Property ToolTipText As String

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    Public Class RadListBox
        Inherits ListBox
        Implements ISupportInitialize

        ''' <summary>
        ''' Sorted ignores the value set: the list stays unsorted and always reads back
        ''' SortStyle.None, unlike Telerik's RadListBox, which sorts its items in the chosen
        ''' ascending or descending order.
        ''' </summary>
        Public Shadows Property Sorted As SortStyle
            Get
                Return SortStyle.None
            End Get
            Set(value As SortStyle)
                MyBase.Sorted = False
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>The header text is the group box's caption; header and footer images are kept, not drawn.</summary>
    Public Class RadGroupBox
        Inherits GroupBox
        Implements ISupportInitialize

        Public Property FooterImageIndex As Integer
        Public Property FooterImageKey As String
        Public Property HeaderImageIndex As Integer
        Public Property HeaderImageKey As String
        Public Property HeaderMargin As Padding

        Public Property HeaderText As String
            Get
                Return Text
            End Get
            Set(value As String)
                Text = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RadPanel
        Inherits Panel
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
