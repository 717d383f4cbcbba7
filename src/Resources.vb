' The buttons' images, embedded from Resources\*.png.
Namespace My.Resources
    Friend Module Resources
        Friend ReadOnly _1459289762_folder_16 As Drawing.Bitmap = Load("1459289762_folder_16.png")
        Friend ReadOnly _1459289707_save_32 As Drawing.Bitmap = Load("1459289707_save_32.png")

        Private Function Load(name As String) As Drawing.Bitmap
            ' Each image is read once, when the module is first used; the name is looked up as the
            ' full manifest resource name in this assembly.
            Return New Drawing.Bitmap(GetType(Resources).Assembly.GetManifestResourceStream(name))
        End Function
    End Module
End Namespace
