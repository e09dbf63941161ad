Namespace My.Resources

    ''' <summary>
    ''' The logos of the database kinds (Form_Principale, Database_Access, Database_SqlServer) are
    ''' absent from the repository: blank placeholders of the same kind.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources
        Friend ReadOnly Property database As New System.Drawing.Bitmap(72, 72)
        Friend ReadOnly Property sqlServer As New System.Drawing.Bitmap(72, 72)
        Friend ReadOnly Property access72 As New System.Drawing.Bitmap(72, 72)
        Friend ReadOnly Property access As New System.Drawing.Bitmap(72, 72)
    End Module

End Namespace
