Imports System.Drawing

Namespace My.Resources

    ''' <summary>The ribbon's images, embedded from Resources\ (blank placeholders).</summary>
    Friend Module Resources

        ''' <summary>
        ''' Each property builds a new Bitmap from the manifest resource stream of the same name in
        ''' this assembly, so every read returns a separate image.
        ''' </summary>
        Private Function Image(ByVal name As String) As Bitmap
            Return New Bitmap(GetType(Resources).Assembly.GetManifestResourceStream(name))
        End Function

        ''' <summary>
        ''' GetManifestResourceStream matches names case-sensitively, so each name must match the
        ''' embedded resource exactly.
        ''' </summary>
        Friend ReadOnly Property ico7474() As Bitmap
            Get
                Return Image("ico7474")
            End Get
        End Property

        Friend ReadOnly Property Excel() As Bitmap
            Get
                Return Image("Excel")
            End Get
        End Property

        Friend ReadOnly Property NewVersion() As Bitmap
            Get
                Return Image("NewVersion")
            End Get
        End Property

        Friend ReadOnly Property help() As Bitmap
            Get
                Return Image("help")
            End Get
        End Property

        Friend ReadOnly Property Reg() As Bitmap
            Get
                Return Image("Reg")
            End Get
        End Property

        Friend ReadOnly Property ico859() As Bitmap
            Get
                Return Image("ico859")
            End Get
        End Property
    End Module

End Namespace
