' The part's My.Resources: the images that Form1's designer names are not in the repository, so
' each name gives the one blank placeholder image (My Project/blank.png, embedded as "blank.png").
Namespace My.Resources
    Friend Module Resources
        Private Function Blank() As System.Drawing.Bitmap
            Return New System.Drawing.Bitmap(GetType(Resources).Assembly.GetManifestResourceStream("blank.png"))
        End Function
        Friend ReadOnly Property Calendar_scheduleHS As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property outline_group_32x32 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property table_add_32x32 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property property_sheet_32x32 As System.Drawing.Bitmap = Blank()
    End Module
End Namespace
