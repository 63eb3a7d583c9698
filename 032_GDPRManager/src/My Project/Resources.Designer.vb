' The part's My.Resources: the images that Form1 and its designer name are not in the repository, so
' each name gives the one blank placeholder image (My Project/blank.png, embedded as "blank.png").
Namespace My.Resources
    Friend Module Resources
        Private Function Blank() As System.Drawing.Bitmap
            Return New System.Drawing.Bitmap(GetType(Resources).Assembly.GetManifestResourceStream("blank.png"))
        End Function
        Friend ReadOnly Property upload2 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property edit As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property check2 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property cancel2 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property questionmark1 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property delete1 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property add1 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property minus As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property candidate30 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property mail2 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property delete_32 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property property_sheet_32x32 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property LegendHS As System.Drawing.Bitmap = Blank()
    End Module
End Namespace
