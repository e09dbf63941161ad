' Stand-in for Telerik WinControls UI tab strip (Telerik.WinControls.UI.RadTabStrip, TabItem) on a
' Windows Forms TabControl: each TabItem's ContentPanel is the tab page that holds its controls.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports Telerik.WinControls

Namespace Telerik.WinControls.UI

    Public Enum TabScrollButtonsPosition
        RightBottom
        LeftAndRight
    End Enum

    Public Class TabItem
        Inherits RadItem

        Public ReadOnly Property ContentPanel As New TabPage()
        Public Property Alignment As ContentAlignment
        Public Property CanFocus As Boolean
        Public Property [Class] As String
        Public Property Margin As Padding
        Public Property StretchHorizontally As Boolean

        Public Overrides Property Text As String
            Get
                Return ContentPanel.Text
            End Get
            Set(value As String)
                ContentPanel.Text = value
            End Set
        End Property

        Public Property IsSelected As Boolean
            Get
                Dim strip As TabControl = TryCast(ContentPanel.Parent, TabControl)
                Return strip IsNot Nothing AndAlso strip.SelectedTab Is ContentPanel
            End Get
            Set(value As Boolean)
                Dim strip As TabControl = TryCast(ContentPanel.Parent, TabControl)
                If value AndAlso strip IsNot Nothing Then strip.SelectedTab = ContentPanel
            End Set
        End Property
    End Class

    ''' <summary>Each TabItem added to Items becomes a tab page; their images go on the tabs at EndInit.</summary>
    Public Class RadTabStrip
        Inherits TabControl
        Implements ISupportInitialize

        Public Sub New()
            Items = New RadItemCollection(Sub(index, item) TabPages.Insert(index, CType(item, TabItem).ContentPanel))
        End Sub

        Public ReadOnly Property Items As RadItemCollection
        Public Property AutoScrollMargin As Size
        Public Property AutoScrollMinSize As Size
        Public Property ItemsOffset As Integer
        Public Property ScrollOffsetStep As Integer
        Public Property TabScrollButtonsPosition As TabScrollButtonsPosition
        ''' <summary>
        ''' ThemeName is only stored here and changes nothing on screen, unlike Telerik, where it
        ''' picks the theme the strip is drawn with.
        ''' </summary>
        Public Property ThemeName As String

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            For Each item As TabItem In Items.OfType(Of TabItem)()
                If item.Image Is Nothing Then Continue For
                If ImageList Is Nothing Then
                    ImageList = New ImageList() With {.ColorDepth = ColorDepth.Depth32Bit,
                        .ImageSize = New Size(Math.Min(item.Image.Width, 256), Math.Min(item.Image.Height, 256))}
                End If
                ImageList.Images.Add(item.Image)
                item.ContentPanel.ImageIndex = ImageList.Images.Count - 1
            Next
        End Sub
    End Class

End Namespace
