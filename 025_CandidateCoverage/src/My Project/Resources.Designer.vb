' The part's My.Resources: the images that Form1's designer names are not in the repository, so
' each name gives the one blank placeholder image (My Project/blank.png, embedded as "blank.png").
Namespace My.Resources
    Friend Module Resources
        Private Function Blank() As System.Drawing.Bitmap
            Return New System.Drawing.Bitmap(GetType(Resources).Assembly.GetManifestResourceStream("blank.png"))
        End Function
        Friend ReadOnly Property Calendar_scheduleHS As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property Candidate30_transp1 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property users1_32x32 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property view_select_area_32x32 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property delete_16 As System.Drawing.Bitmap = Blank()
    End Module
End Namespace
