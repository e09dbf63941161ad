' Stands in for the option flags (Stimulsoft.Report.StiOptions), the choice of designer GUI
' (StiSelectGuiHelper, Stimulsoft.Base.StiGuiMode) and the exception dialog
' (Stimulsoft.Base.StiExceptionProvider) of Stimulsoft Reports.Net.
Imports System.Windows.Forms

Namespace Stimulsoft.Report

    Public NotInheritable Class StiOptions

        Public NotInheritable Class Dictionary
            ''' <summary>Which database adapters the designer may load; the stand-in has none and only keeps the flags.</summary>
            Public NotInheritable Class DataAdapters
                Public Shared Property TryToLoadDB2Adapter As Boolean
                Public Shared Property TryToLoadFirebirdAdapter As Boolean
                Public Shared Property TryToLoadMySqlAdapter As Boolean
                Public Shared Property TryToLoadOracleClientAdapter As Boolean
                Public Shared Property TryToLoadPostgreSQLAdapter As Boolean
                Public Shared Property TryToLoadSqlCeAdapter As Boolean
                Public Shared Property TryToLoadSQLiteAdapter As Boolean
                Public Shared Property TryToLoadVistaDBAdapter As Boolean
                Public Shared Property TryToLoadUniDirectAdapter As Boolean
            End Class
        End Class

        Public NotInheritable Class Viewer
            Public NotInheritable Class Windows
                Public Shared Property ShowInTaskbar As Boolean
            End Class
        End Class

        Public NotInheritable Class Designer
            Public Shared Property ShowDesignerInTaskbar As Boolean
        End Class

    End Class

    ''' <summary>Keeps the chosen GUI mode; the ribbon designer (Stimulsoft's default) is the one used.</summary>
    Public NotInheritable Class StiSelectGuiHelper

        Friend Shared Property Mode As Base.StiGuiMode

        Public Shared Sub SelectGui(guiMode As Base.StiGuiMode)
            Mode = guiMode
        End Sub

        Public Shared ReadOnly Property IsRibbonGui As Boolean = True

    End Class

End Namespace

Namespace Stimulsoft.Base

    Public Enum StiGuiMode
        Gdi
    End Enum

    Public NotInheritable Class StiExceptionProvider

        ''' <summary>Shows the exception (message and details) in a dialog.</summary>
        Public Shared Sub Show(exception As Exception)
            Using form As New Form With {.Text = "Exception", .Width = 600, .Height = 400, .StartPosition = FormStartPosition.CenterScreen}
                form.Controls.Add(New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill,
                                                    .Text = exception.Message & Environment.NewLine & Environment.NewLine & exception.ToString()})
                form.ShowDialog()
            End Using
        End Sub

    End Class

End Namespace
