' Fills the active chart's data table with count rows queried from the database, then asks the
' object model to display the chart. The constructor subscribes OnCreateChartData to the model's
' CreateChartData event, and that handler is the entry point. It clears the chart, copies the
' period into the chart object, and then calls the Get methods. In all-consultants mode it calls
' them per UserTable key for each checked category; otherwise it calls every category for the
' selected user. Each Get method builds a COUNT query with String.Format, escapes text through
' SqlText, and appends a DataRow whose BarLabel, Username and AddToIndex depend on AllConsultants.
Imports System.Windows.Forms

Public Class GetData
  Private ObjectModel1 As ObjectModel
  Private dtChart As DataTable
  ''' <summary>
  ''' Indexed by the descriptor passed to GetContactData, which the shown callers set to 1 or 2, so
  ''' entry 0 is never read here.
  ''' </summary>
  Private barLabel As String() = New String() {"", "Clients", "Cands"}

  Public Sub New(ByVal objmod As ObjectModel)
    ObjectModel1 = objmod
    AddHandler ObjectModel1.CreateChartData, AddressOf OnCreateChartData
  End Sub

  ''' <summary>
  ''' Doubles each single quote so a value can sit inside a quoted SQL literal, for example O'Neil
  ''' becomes O''Neil; Nothing becomes an empty string.
  ''' </summary>
  Private Shared Function SqlText(ByVal value As String) As String
    If value Is Nothing Then Return ""
    Return value.Replace("'", "''")
  End Function

  Private Sub OnCreateChartData()
    ObjectModel1.ClearChart()
    ' ClearChart and the page reset run before any Get method, so the rows appended below are the
    ' only ones this run contributes.
    ObjectModel1.ActiveChartObject.Page = 1
    Try
      Dim chartData As DataTable = ObjectModel1.ActiveChartObject.ChartData
      Cursor.Current = Cursors.WaitCursor
      ObjectModel1.ActiveChartObject.StartDate = ObjectModel1.PeriodStarting
      ObjectModel1.ActiveChartObject.EndDate = ObjectModel1.PeriodEnd

      ' Every checked category is queried for every user key, giving up to one bar per user per
      ' category. The title is overwritten at each check, so with Clients and Logs both ticked the
      ' Logs title is the one left set.
      If ObjectModel1.AllConsultants = True Then
        For Each item As KeyValuePair(Of String, String) In ObjectModel1.UserTable
          If ObjectModel1.ClientsChecked = True Then
            ObjectModel1.ActiveChartObject.Title = "Number of New Clients entered by each Consultant"
            GetContactData(1, item.Key)
          End If
          If ObjectModel1.CandidatesChecked = True Then
            ObjectModel1.ActiveChartObject.Title = "Number of New Candidates entered by each Consultant"
            GetContactData(2, item.Key)
          End If
          If ObjectModel1.VacanciesChecked = True Then
            ObjectModel1.ActiveChartObject.Title = "Number of New Vacancies entered by each Consultant"
            GetVacanciesData(item.Key)
          End If
          If ObjectModel1.InterviewsChecked = True Then
            ObjectModel1.ActiveChartObject.Title = "Number of New Interviews arranged by each Consultant"
            GetInterviewsData(item.Key)
          End If
          If ObjectModel1.CVsSentChecked = True Then
            ObjectModel1.ActiveChartObject.Title = "Number of CVs sent by each Consultant"
            GetCVData(item.Key)
          End If
          If ObjectModel1.LogsChecked = True Then
            ObjectModel1.ActiveChartObject.Title = "Number of Logs entered by each Consultant"
            ObjectModel1.LogData1.GetLogData(item.Key)
          End If
        Next
      Else
        ' Single-user mode ignores the category check boxes and queries every category plus the
        ' status counts. An empty SelectedUser returns before DisplayChart, so the cleared chart
        ' is not redisplayed.
        If ObjectModel1.SelectedUser <> "" Then
          ObjectModel1.ActiveChartObject.Title = "Data Entered by " & ObjectModel1.SelectedUser
          GetContactData(1, ObjectModel1.SelectedUser)
          GetContactData(2, ObjectModel1.SelectedUser)
          GetVacanciesData(ObjectModel1.SelectedUser)
          GetInterviewsData(ObjectModel1.SelectedUser)
          GetCVData(ObjectModel1.SelectedUser)
          ObjectModel1.LogData1.GetLogData(ObjectModel1.SelectedUser)
          GetStatusData(ObjectModel1.SelectedUser)
        Else
          Return
        End If
      End If
      ObjectModel1.DisplayChart()
    Catch ex As Exception
      MessageBox.Show("DisplayBuilder error " & ex.ToString)
    End Try
  End Sub

  ''' <summary>
  ''' Descriptor 1 gets the New Clients text and colour 1, and any other value gets the Candidates
  ''' text and colour 2. In single-user mode a descriptor above 2 falls outside barLabel, and the
  ''' resulting error ends in this method's own message box.
  ''' </summary>
  Public Sub GetContactData(ByVal descriptor As Integer, ByVal user As String)
    Try

      dtChart = ObjectModel1.ActiveChartObject.ChartData
      ' Each date is written as yyyy-MM-dd with T00:00:00 or T23:59:59 appended, so the whole
      ' start day and the whole end day are inside the range. The descriptor goes in unquoted, and
      ' the user name is escaped.
      Dim ReqItem As String = String.Format("Select Count (*) From Contacts Where Descriptor={0} AND RegDate>='{1}T00:00:00' AND RegDate<= '{2}T23:59:59' AND Username='{3}'", descriptor.ToString, ObjectModel1.PeriodStarting.ToString("yyyy-MM-dd"), ObjectModel1.PeriodEnd.ToString("yyyy-MM-dd"), SqlText(user))
      Dim contactCount As Integer = RSObjectModel.Application.DataService.DataProperties.GetCount(ReqItem)
      ' A zero count adds no row, so a user with no contacts in the period gets no bar for this
      ' category.
      If contactCount = 0 Then Exit Sub
      Dim dbRow As DataRow = dtChart.NewRow

      dbRow("BarIndex") = 0
      dbRow("Function") = 1
      dbRow("Value") = contactCount
      If descriptor = 1 Then
        dbRow("Text") = "New Clients"
        dbRow("BarColourIndex") = 1
      Else
        dbRow("Text") = "New Candidates"

        dbRow("BarColourIndex") = 2
      End If
      ' With all consultants, the bar is labelled with the UserTable value and keeps the key in
      ' Username, and AddToIndex is False. With one user, the label comes from barLabel and
      ' Username is blank.
      If ObjectModel1.AllConsultants = True Then
        dbRow("AddToIndex") = False
        dbRow("BarLabel") = ObjectModel1.UserTable(user)
        dbRow("Username") = user
      Else
        dbRow("AddToIndex") = True
        dbRow("BarLabel") = barLabel(descriptor)
        dbRow("Username") = ""
      End If
      dtChart.Rows.Add(dbRow)
    Catch ex As Exception
      MessageBox.Show(ex.ToString)
    End Try
  End Sub

  ''' <summary>
  ''' Unlike the contact and vacancy methods, there is no zero check, so a CVs row is added even
  ''' when the count is 0. There is no Try either, so errors reach OnCreateChartData's handler.
  ''' </summary>
  Public Sub GetCVData(ByVal user As String)

    dtChart = ObjectModel1.ActiveChartObject.ChartData
    Dim ReqItem As String = String.Format("Select Count (*) From Journal Where Event=9 AND EventDate>='{0}T00:00:00' AND EventDate<= '{1}T23:59:59' AND Username='{2}'", ObjectModel1.PeriodStarting.ToString("yyyy-MM-dd"), ObjectModel1.PeriodEnd.ToString("yyyy-MM-dd"), SqlText(user))
    Dim cvCount As Integer = RSObjectModel.Application.DataService.DataProperties.GetCount(ReqItem)
    Dim dbRow As DataRow = dtChart.NewRow

    dbRow("BarIndex") = 0
    dbRow("Function") = 1
    dbRow("Value") = cvCount
    dbRow("Text") = "CVs Sent"
    dbRow("BarColourIndex") = 6
    If ObjectModel1.AllConsultants = True Then
      dbRow("AddToIndex") = False
      dbRow("BarLabel") = ObjectModel1.UserTable(user)
      dbRow("Username") = user
    Else
      dbRow("AddToIndex") = True
      dbRow("BarLabel") = "CVs"
      dbRow("Username") = ""
    End If
    dtChart.Rows.Add(dbRow)
  End Sub

  ''' <summary>
  ''' With all consultants, one row counts every interview for the user, and zero counts are
  ''' skipped. With one user, rows for InterviewNo=1 and InterviewNo&gt;1 are added. The second
  ''' query only runs when first interviews are nonzero, so 3 first and 0 later interviews gives two
  ''' rows (3 and 0), while 0 first and 2 later gives none.
  ''' </summary>
  Public Sub GetInterviewsData(ByVal user As String)


    dtChart = ObjectModel1.ActiveChartObject.ChartData
    If ObjectModel1.AllConsultants = True Then
      Dim ReqItem As String = String.Format("Select Count (*) From Interviews Where RegDate>='{0}T00:00:00' AND RegDate<= '{1}T23:59:59' AND Username='{2}'", ObjectModel1.PeriodStarting.ToString("yyyy-MM-dd"), ObjectModel1.PeriodEnd.ToString("yyyy-MM-dd"), SqlText(user))
      Dim interviewCount As Integer = RSObjectModel.Application.DataService.DataProperties.GetCount(ReqItem)
      If interviewCount = 0 Then Exit Sub

      Dim dbRow As DataRow = dtChart.NewRow
      dbRow.Item("Username") = user
      dbRow("BarIndex") = 0
      dbRow("Function") = 1
      dbRow("Value") = interviewCount
      dbRow("Text") = "All Interviews"
      dbRow("BarLabel") = ObjectModel1.UserTable(user)

      dbRow("BarColourIndex") = 4
      dbRow("AddToIndex") = False
      dtChart.Rows.Add(dbRow)

    Else


      Dim ReqItem As String = String.Format("Select Count (*) From Interviews Where RegDate>='{0}T00:00:00' AND RegDate<= '{1}T23:59:59' AND Username='{2}' AND InterviewNo=1", ObjectModel1.PeriodStarting.ToString("yyyy-MM-dd"), ObjectModel1.PeriodEnd.ToString("yyyy-MM-dd"), SqlText(user))
      Dim interviewCount As Integer = RSObjectModel.Application.DataService.DataProperties.GetCount(ReqItem)
      If interviewCount <> 0 Then

        Dim dbRow As DataRow = dtChart.NewRow
        dbRow("BarIndex") = 0
        dbRow("Function") = 1
        dbRow("Value") = interviewCount
        dbRow("Text") = "First Interviews"

        dbRow("BarLabel") = "1stIntv"
        dbRow("BarColourIndex") = 4
        dbRow("AddToIndex") = True
        dtChart.Rows.Add(dbRow)

        ' ReqItem and dbRow are reused; NewRow gives a fresh row, so the first row already added
        ' is not changed.
        ReqItem = String.Format("Select Count (*) From Interviews Where RegDate>='{0}T00:00:00' AND RegDate<= '{1}T23:59:59' AND Username='{2}' AND InterviewNo>1", ObjectModel1.PeriodStarting.ToString("yyyy-MM-dd"), ObjectModel1.PeriodEnd.ToString("yyyy-MM-dd"), SqlText(user))
        interviewCount = RSObjectModel.Application.DataService.DataProperties.GetCount(ReqItem)

        dbRow = dtChart.NewRow
        dbRow("BarIndex") = 0
        dbRow("Function") = 1
        dbRow("Value") = interviewCount
        dbRow("Text") = "Subsequent Interviews"

        dbRow("BarLabel") = "2ndIntv"
        dbRow("BarColourIndex") = 5
        dbRow("Username") = ""
        dbRow("AddToIndex") = True
        dtChart.Rows.Add(dbRow)
      End If
    End If

  End Sub

  ''' <summary>
  ''' Follows the contact pattern: zero counts add nothing, colour index 3, and the label is "Jobs"
  ''' in single-user mode.
  ''' </summary>
  Public Sub GetVacanciesData(ByVal user As String)
    dtChart = ObjectModel1.ActiveChartObject.ChartData
    Dim ReqItem As String = String.Format("Select Count (*) From Vacancies Where RegDate>='{0}T00:00:00' AND RegDate<= '{1}T23:59:59' AND Username='{2}'", ObjectModel1.PeriodStarting.ToString("yyyy-MM-dd"), ObjectModel1.PeriodEnd.ToString("yyyy-MM-dd"), SqlText(user))
    Dim vacCount As Integer = RSObjectModel.Application.DataService.DataProperties.GetCount(ReqItem)
    If vacCount <> 0 Then
      Dim dbRow As DataRow = dtChart.NewRow

      dbRow("BarIndex") = 0
      dbRow("Function") = 1
      dbRow("Value") = vacCount
      dbRow("Text") = "New Vacancies (Jobs)"
      dbRow("BarColourIndex") = 3
      If ObjectModel1.AllConsultants = True Then
        dbRow("AddToIndex") = False
        dbRow("BarLabel") = ObjectModel1.UserTable(user)
        dbRow("Username") = user
      Else
        dbRow("AddToIndex") = True
        dbRow("BarLabel") = "Jobs"
        dbRow("Username") = ""
      End If
      dtChart.Rows.Add(dbRow)
    End If
  End Sub

  ''' <summary>
  ''' Adds one bar per Settings row with Id 52. StrValue1 is the journal Text matched, StrValue2 the
  ''' bar text, and IntValue1 the colour index. There is no zero check, so each configured status
  ''' gets a row even with a count of 0. The method is only called in single-user mode, which fits
  ''' the blank Username and the fixed AddToIndex True.
  ''' </summary>
  Public Sub GetStatusData(ByVal user As String)
    Dim statusCount As Integer

    dtChart = ObjectModel1.ActiveChartObject.ChartData
    Dim drv As DataRow()
    ' The Settings table is read from CustomTables cast to a DataSet; when no row has Id 52 the
    ' method adds nothing.
    drv = DirectCast(RSObjectModel.Application.CustomTables, System.Data.DataSet).Tables("Settings").Select("Id = 52")
    If drv.Length = 0 Then Exit Sub
    For Each dr In drv
      Dim ReqItem As String = String.Format("Select Count (*) From Journal Where Event=23 AND Text = '{3}' AND EventDate>='{0}T00:00:00' AND EventDate<= '{1}T23:59:59' AND Username='{2}'", ObjectModel1.PeriodStarting.ToString("yyyy-MM-dd"), ObjectModel1.PeriodEnd.ToString("yyyy-MM-dd"), SqlText(user), SqlText(dr("StrValue1").ToString))
      statusCount = RSObjectModel.Application.DataService.DataProperties.GetCount(ReqItem)
      Dim dbRow As DataRow = dtChart.NewRow

      dbRow("BarIndex") = 0
      dbRow("Function") = 1
      dbRow("Value") = statusCount
      dbRow("Text") = dr("StrValue2").ToString
      dbRow("BarColourIndex") = CInt(dr("IntValue1"))

      dbRow("Username") = ""

      dbRow("AddToIndex") = True
      ' Left keeps at most five characters, so a 9-character StrValue1 is cut to its first 5 and a
      ' 3-character one stays whole.
      dbRow("BarLabel") = Left(dr("StrValue1").ToString, 5)
      dtChart.Rows.Add(dbRow)
    Next
  End Sub


End Class
