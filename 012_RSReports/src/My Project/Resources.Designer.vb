' The part's My.Resources: the images that ReportForm1's designer names are not in the repository, so
' each name gives the one blank placeholder image (My Project/blank.png, embedded as "blank.png").
Namespace My.Resources
    Friend Module Resources
        Private Function Blank() As System.Drawing.Bitmap
            Return New System.Drawing.Bitmap(GetType(Resources).Assembly.GetManifestResourceStream("blank.png"))
        End Function
        Friend ReadOnly Property execute As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property documents_24 As System.Drawing.Bitmap = Blank()
    End Module
End Namespace
