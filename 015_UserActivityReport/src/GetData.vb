' Lists each user activity in a date range, one row per event, with a type label and the related
' record's name. GetUserData turns the two dates into whole-day bounds and runs a single UNION
' query over UserActivities, joined to Contacts, Companies or Vacancies where an event refers to a
' record. It then hands the resulting table to ProcessData. ProcessData adds an "Open/Close"
' column and appends the entity id to the labels of entity-less events. If anything throws, the
' error is shown in a message box and Nothing is returned.
Imports RSObjectModel
Public Class GetData
    Private startDate, endDate As Date
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Returns the processed table, or Nothing after an exception, so callers must check for
    ''' Nothing.
    ''' </summary>
    Public Function GetUserData(st As Date, en As Date) As DataTable
        ' The time of day in st and en is dropped: the range runs from the start of st's day to
        ' 23:59:59 on en's day. The invariant culture keeps the separators as "-" and ":" whatever
        ' the user's locale.
        Dim start As String = st.ToString("yyyy-MM-ddT00:00:00", System.Globalization.CultureInfo.InvariantCulture)
        Dim nd As String = en.ToString("yyyy-MM-ddT23:59:59", System.Globalization.CultureInfo.InvariantCulture)
        Try
            Cursor.Current = Cursors.WaitCursor
            ' The 18 placeholders alternate start and nd, so every branch filters on the same
            ' range. Output columns take their names from the first SELECT: Username, EventDate,
            ' Event, Type, DisplayName, EntityId. Contact events are split into Client (Descriptor
            ' 1) and Candidate (Descriptor 2). The inner joins drop activities whose EntityId
            ' matches no record. UNION also removes duplicate rows, and Order By sorts the
            ' combined result.
            Dim dt As DataTable = Application.DataService.DataServer.SQLQuery(String.Format("SELECT UserActivities.Username, UserActivities.EventDate, UserActivities.Event, Type='Client', Contacts.DisplayName, UserActivities.EntityId FROM UserActivities INNER JOIN 
                Contacts ON UserActivities.EntityId = Contacts.ContactId WHERE (UserActivities.EventDate >= '{0}') AND (UserActivities.EventDate <= '{1}') AND (UserActivities.Event = 3 OR
             UserActivities.Event = 4) AND UserActivities.Descriptor=1  Union
			 SELECT UserActivities.Username, UserActivities.EventDate, UserActivities.Event, Type='Candidate', Contacts.DisplayName, UserActivities.EntityId
             FROM UserActivities INNER JOIN Contacts ON UserActivities.EntityId = Contacts.ContactId WHERE (UserActivities.EventDate >= '{2}') AND (UserActivities.EventDate <= '{3}') 
             AND (UserActivities.Event = 3 OR UserActivities.Event = 4) AND UserActivities.Descriptor=2 Union
			 SELECT UserActivities.Username, UserActivities.EventDate, UserActivities.Event, Type='Company', Companies.CompanyName,  UserActivities.EntityId FROM UserActivities INNER JOIN 
              Companies ON UserActivities.EntityId = Companies.CompanyId WHERE (UserActivities.EventDate >= '{4}') AND (UserActivities.EventDate <= '{5}') AND (UserActivities.Event = 5 OR
             UserActivities.Event = 6) union  SELECT UserActivities.Username, UserActivities.EventDate, UserActivities.Event, Type='Vacancy', Vacancies.Company,  UserActivities.EntityId FROM UserActivities INNER JOIN
             Vacancies ON UserActivities.EntityId = Vacancies.JobNumber  WHERE (UserActivities.EventDate >= '{6}') AND (UserActivities.EventDate <= '{7}') AND (UserActivities.Event = 7 OR
             UserActivities.Event = 8)  union SELECT UserActivities.Username, UserActivities.EventDate, UserActivities.Event, Type='RS Log In', '',  UserActivities.EntityId FROM UserActivities 
             WHERE (UserActivities.EventDate >= '{8}') AND (UserActivities.EventDate <= '{9}') AND (UserActivities.Event = 1) union SELECT UserActivities.Username, UserActivities.EventDate, UserActivities.Event, Type='RS Log Out', '', UserActivities.EntityId
             FROM UserActivities  WHERE (UserActivities.EventDate >= '{10}') AND (UserActivities.EventDate <= '{11}') AND (UserActivities.Event = 2) 
            Union
            Select UserActivities.Username, UserActivities.EventDate, UserActivities.Event, Type='Database Setup', '', UserActivities.EntityId FROM UserActivities  WHERE (UserActivities.EventDate >= '{12}') AND 
            (UserActivities.EventDate <= '{13}') AND (UserActivities.Event = 9)
            union
             Select UserActivities.Username, UserActivities.EventDate, UserActivities.Event, Type='Database Update', '', UserActivities.EntityId FROM UserActivities  WHERE (UserActivities.EventDate >= '{14}') AND 
            (UserActivities.EventDate <= '{15}') AND (UserActivities.Event = 10)  
            union
             SELECT UserActivities.Username, UserActivities.EventDate, UserActivities.Event, Type='ContactPreview', Contacts.DisplayName, UserActivities.EntityId FROM UserActivities INNER JOIN 
                Contacts ON UserActivities.EntityId = Contacts.ContactId WHERE (UserActivities.EventDate >= '{16}') AND (UserActivities.EventDate <= '{17}') AND (UserActivities.Event = 11)             
            Order By EventDate", start, nd, start, nd, start, nd, start, nd, start, nd, start, nd, start, nd, start, nd, start, nd))
            Return ProcessData(dt)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            ' Runs on both the success and the error path, so the wait cursor never stays on.
            Cursor.Current = Cursors.Default

        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Changes the passed table in place and returns that same instance.
    ''' </summary>
    Private Function ProcessData(dt As DataTable) As DataTable
        Dim col As New DataColumn
        col.DataType = Type.GetType("System.String")
        col.ColumnName = "Open/Close"
        dt.Columns.Add(col)
        For Each dr As DataRow In dt.Rows

            ' Rows for event 11, and for codes 1, 2, 9 and 10, leave "Open/Close" as DBNull.
            Select Case CInt(dr.Item("Event"))
                Case 1, 2, 9, 10
                    If Not String.IsNullOrEmpty(dr.Item("EntityId").ToString) Then
                        ' For example, a "RS Log In" row with EntityId 42 ends up labelled "RS Log
                        ' In (42)"; an empty EntityId leaves the label unchanged.
                        dr.Item("Type") += " (" & dr.Item("EntityId").ToString & ")"
                    End If
                Case 3, 5, 7

                    dr.Item("Open/Close") = "Open"
                Case 4, 6, 8
                    dr.Item("Open/Close") = "Close"
            End Select
            dr.EndEdit()
        Next
        Return dt
    End Function
End Class
