Namespace My.Resources
    ' The project's resources: the image of the GUARDAR button, embedded as "accept (1).png"
    ' (a blank placeholder; the art is not in the repository).
    Friend Module Resources
        Friend ReadOnly Property accept_1_ As Bitmap
            Get
                Return New Bitmap(GetType(Resources).Assembly.GetManifestResourceStream("accept (1).png"))
            End Get
        End Property
    End Module
End Namespace
