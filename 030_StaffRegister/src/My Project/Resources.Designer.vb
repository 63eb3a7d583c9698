' The part's My.Resources: the images that DayView's designer names are not in the repository, so
' each name gives the one blank placeholder image (My Project/blank.png, embedded as "blank.png").
Namespace My.Resources
    Friend Module Resources
        Private Function Blank() As System.Drawing.Bitmap
            Return New System.Drawing.Bitmap(GetType(Resources).Assembly.GetManifestResourceStream("blank.png"))
        End Function
        Friend ReadOnly Property appointment_2_16x16 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property select_date_16x16 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property view_select_column_16x16 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property task_16x16 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property add_16 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property brightness_16x16 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property applications_16 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property arrow_forward_32 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property arrow_back_32 As System.Drawing.Bitmap = Blank()
    End Module
End Namespace
