' Stands in for the windows of Stimulsoft Reports.Net: the report designers (StiDesigner,
' StiRibbonDesigner), the style designer (StiStyleDesigner) and its designer control, the viewer and
' the password dialog (StiLoadPasswordForm). Plain forms that list what the report holds.
Imports System.Windows.Forms

Namespace Stimulsoft.Report.Design

    ''' <summary>The report designer: lists the report's components and registered data.</summary>
    Public Class StiDesigner
        Inherits Form

        Public Shared Property RunInDesignMode As Boolean

        Public Sub New(report As StiReport)
            Text = "Designer - " & report.ReportName
            Width = 640 : Height = 480
            ShowInTaskbar = StiOptions.Designer.ShowDesignerInTaskbar
            Dim list As New ListBox With {.Dock = DockStyle.Fill}
            list.Items.AddRange(report.TextLines().ToArray())
            list.Items.AddRange(report.Data.Keys.Select(Function(k) "Data: " & k).ToArray())
            Controls.Add(list)
        End Sub

    End Class

    Public Class StiRibbonDesigner
        Inherits StiDesigner

        Public Sub New(report As StiReport)
            MyBase.New(report)
        End Sub

    End Class

    ''' <summary>The style designer: lists the styles.</summary>
    Public Class StiStyleDesigner
        Inherits Form

        Public Sub New(designer As Base.Design.StiDesignerControl, report As StiReport, styles As StiStylesCollection)
            Text = "Style Designer - " & styles.Names.Count & " styles"
            Width = 480 : Height = 360
            Dim list As New ListBox With {.Dock = DockStyle.Fill}
            list.Items.AddRange(styles.Names.ToArray())
            Controls.Add(list)
        End Sub

    End Class

End Namespace

Namespace Stimulsoft.Base.Design

    ''' <summary>The designer's surface, which a style designer may be bound to.</summary>
    Public Class StiDesignerControl
        Inherits UserControl
    End Class

End Namespace

Namespace Stimulsoft.Report

    ''' <summary>The viewer: the report's texts, then one grid per data source registered through RegData.</summary>
    Friend Class StiViewerForm
        Inherits Form

        Public Sub New(report As StiReport)
            Text = "Preview - " & report.ReportName
            Width = 800 : Height = 600
            ShowInTaskbar = StiOptions.Viewer.Windows.ShowInTaskbar
            Dim tabs As New TabControl With {.Dock = DockStyle.Fill}
            Dim page As New TabPage(report.ReportName)
            Dim list As New ListBox With {.Dock = DockStyle.Fill}
            list.Items.AddRange(report.TextLines().ToArray())
            page.Controls.Add(list)
            tabs.TabPages.Add(page)
            For Each source In report.Data
                page = New TabPage(source.Key)
                page.Controls.Add(New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .DataSource = StiReport.AsList(source.Value)})
                tabs.TabPages.Add(page)
            Next
            Controls.Add(tabs)
        End Sub

    End Class

    ''' <summary>Asks the password of an encrypted file.</summary>
    Public Class StiLoadPasswordForm
        Inherits Form

        Private ReadOnly label As New Label With {.Left = 12, .Top = 12, .Width = 360}
        Private ReadOnly box As New TextBox With {.Left = 12, .Top = 40, .Width = 360, .UseSystemPasswordChar = True}

        Public Sub New()
            Text = "Password"
            Width = 400 : Height = 150
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            Dim ok As New Button With {.Text = "OK", .Left = 216, .Top = 72, .DialogResult = DialogResult.OK}
            Dim cancel As New Button With {.Text = "Cancel", .Left = 297, .Top = 72, .DialogResult = DialogResult.Cancel}
            Controls.AddRange({label, box, ok, cancel})
            AcceptButton = ok
            CancelButton = cancel
        End Sub

        Public Property FileName As String
            Get
                Return label.Text
            End Get
            Set(value As String)
                label.Text = value
            End Set
        End Property

        Public ReadOnly Property Password As String
            Get
                Return box.Text
            End Get
        End Property

    End Class

End Namespace
