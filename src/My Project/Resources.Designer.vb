Namespace My.Resources

    ''' <summary>
    ''' The program's images, read from the files that are embedded in the assembly.
    ''' </summary>
    Friend Module Resources

        Friend ReadOnly Property tick() As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(GetType(Resources).Assembly.GetManifestResourceStream("tick.png"))
            End Get
        End Property
    End Module
End Namespace
