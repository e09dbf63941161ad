Namespace My.Resources

    ''' <summary>
    ''' The program's image resources, absent from the sources: blank placeholders.
    ''' </summary>
    Friend Module Resources

        ''' <summary>The picture of the delete button.</summary>
        Friend ReadOnly Property FEARED() As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(32, 32)
            End Get
        End Property

    End Module

End Namespace
