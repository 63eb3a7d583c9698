' The part's My.Resources: the images that Form1's designer names are not in the repository, so
' each name gives the one blank placeholder image (My Project/blank.png, embedded as "blank.png").
Namespace My.Resources
    Friend Module Resources
        Private Function Blank() As System.Drawing.Bitmap
            Return New System.Drawing.Bitmap(GetType(Resources).Assembly.GetManifestResourceStream("blank.png"))
        End Function
        Friend ReadOnly Property Delete As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property redo_16 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property contact_16x16 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property OptionsHS As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property table_delete_32x321 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property EnvelopeHS As System.Drawing.Bitmap = Blank()
    End Module
End Namespace
