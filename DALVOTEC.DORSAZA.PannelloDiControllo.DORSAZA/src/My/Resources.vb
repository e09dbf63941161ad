Namespace My.Resources

    ''' <summary>
    ''' The pictures of the tabs and buttons (Principale.designer.vb) are absent from the repository:
    ''' blank placeholders of the same kind.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources
        Friend ReadOnly Property generiche32 As New System.Drawing.Bitmap(32, 32)
        Friend ReadOnly Property test As New System.Drawing.Bitmap(32, 32)
        Friend ReadOnly Property SCANNER_32_flipped As New System.Drawing.Bitmap(32, 32)
        Friend ReadOnly Property identita As New System.Drawing.Bitmap(32, 32)
        Friend ReadOnly Property ecr As New System.Drawing.Bitmap(32, 32)
        Friend ReadOnly Property banco2 As New System.Drawing.Bitmap(32, 32)
        Friend ReadOnly Property banco3 As New System.Drawing.Bitmap(32, 32)
        Friend ReadOnly Property giacenzeManuali As New System.Drawing.Bitmap(32, 32)
        Friend ReadOnly Property banco32 As New System.Drawing.Bitmap(32, 32)
        Friend ReadOnly Property A_squared__3D As New System.Drawing.Bitmap(32, 32)
    End Module

End Namespace
