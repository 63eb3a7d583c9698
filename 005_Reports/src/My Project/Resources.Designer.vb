' The part's My.Resources: the images that ReportForm's designer names are not in the repository, so
' each name gives the one blank placeholder image (My Project/blank.png, embedded as "blank.png").
Namespace My.Resources
    Friend Module Resources
        Private Function Blank() As System.Drawing.Bitmap
            Return New System.Drawing.Bitmap(GetType(Resources).Assembly.GetManifestResourceStream("blank.png"))
        End Function
        Friend ReadOnly Property calendar As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property arrow_back_161 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property arrow_forward_16 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property applications_32 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property Icon1 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property print_24 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property graphhs As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property pageNumberHS As System.Drawing.Bitmap = Blank()
    End Module
End Namespace
