' The part's My.Resources: the images that Form1's designer names are not in the repository, so
' each name gives the one blank placeholder image (My Project/blank.png, embedded as "blank.png");
' the help text is plain RTF telling what the form's views show.
Namespace My.Resources
    Friend Module Resources
        Private Function Blank() As System.Drawing.Bitmap
            Return New System.Drawing.Bitmap(GetType(Resources).Assembly.GetManifestResourceStream("blank.png"))
        End Function
        Friend ReadOnly Property users1_16x16 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property Calendar_scheduleHS As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property vacancy321 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property Vacancy_Work_Flow_Report As String =
            "{\rtf1\ansi{\fonttbl{\f0 Segoe UI;}}\f0\fs20 {\b Vacancy Work Flow Report}\par\par " &
            "Show Vacancies lists the Open or Closed vacancies registered since the period's start date, for the consultant shown or for All Users. " &
            "Select User picks a consultant; Period sets the start date (this month, the last 3, 6 or 12 months, or all vacancies).\par\par " &
            "Select a vacancy, then: Shortlisted lists its shortlisted candidates; CVs Sent those whose CV was sent; " &
            "1st Interviews and 2nd Interviews its interviews; Offered the offers made; Placed its placements.\par\par " &
            "Double-click a vacancy to open it.\par}"
    End Module
End Namespace
