' The part's My.Resources: the images the designers name are not in the repository, so each name
' gives the one blank placeholder image (My Project/blank.png, embedded as "blank.png").
Namespace My.Resources
    Friend Module Resources
        Private Function Blank() As System.Drawing.Bitmap
            Return New System.Drawing.Bitmap(GetType(Resources).Assembly.GetManifestResourceStream("blank.png"))
        End Function
        Friend ReadOnly Property CascadeWindowsHS As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property Help As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property client As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property Delete As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property candidate As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property company2 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property TaskHS As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property add_16 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property delete_16 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property excel_new As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property download_pay_runs_32x32 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property salary As System.Drawing.Bitmap = Blank()
    End Module
End Namespace
