''' <summary>
''' Adds log-item count bars to the active chart for one user, called from GetData per user key or
''' for the selected user. GetLogData chooses the case. With LogType -1 it counts all logs in
''' all-consultants mode, or adds one bar per entry of icons in single-user mode. Otherwise it adds
''' a single bar for LogType with LogIndex. Both counting methods query LogItems with Type&gt;4 over
''' the period and skip zero counts.
''' </summary>
Public Class LogData
  Private ObjectModel1 As ObjectModel
  ''' <summary>
  ''' Icon values queried when one user wants all log types; each value's position is passed on as
  ''' the index, which picks colour 8+index and entries 0 to 3 of LogText and LogLabel.
  ''' </summary>
  Private icons As Integer() = New Integer() {1, 2, 13, 14}

  Public Sub New(ByVal objM As ObjectModel)
    ObjectModel1 = objM
  End Sub

  Private Shared Function SqlText(ByVal value As String) As String
    If value Is Nothing Then Return ""
    Return value.Replace("'", "''")
  End Function

  Public Sub GetLogData(ByVal user As String)
    If ObjectModel1.AllConsultants = True Then
      'we are adding to the all consultants chart
      If ObjectModel1.LogType = -1 Then   'all log items entered for this user
        AddAllLogsCount(user)
      Else
        AddSpecificLogsCount(user, ObjectModel1.LogType, ObjectModel1.LogIndex)
      End If
    Else
      If ObjectModel1.LogType = -1 Then    'all log items required for this user
        Dim index As Integer = 0
        ' For example, index 2 queries Icon=13, colours the bar 10 and uses LogText(2) and
        ' LogLabel(2).
        For index = 0 To 3
          AddSpecificLogsCount(user, icons(index), index)
        Next
      Else
        AddSpecificLogsCount(user, ObjectModel1.LogType, ObjectModel1.LogIndex)
      End If
    End If
  End Sub

  Private Sub AddAllLogsCount(ByVal user As String)
    Dim logCount As Integer
    Dim dbRow As DataRow
    Dim dtChart As DataTable = ObjectModel1.ActiveChartObject.ChartData

    ' LogItems is matched on ShortUser, which is the UserTable value for the key rather than the
    ' key itself; that value is escaped before use.
    Dim ReqItem As String = String.Format("Select count(*) From LogItems Where (Type>4 AND ShortUser = '{0}' AND LogDate>='{1}T00:00:00' AND LogDate<='{2}T23:59:59')", SqlText(ObjectModel1.UserTable(user)), ObjectModel1.PeriodStarting.ToString("yyyy-MM-dd"), ObjectModel1.PeriodEnd.ToString("yyyy-MM-dd"))
    logCount = RSObjectModel.Application.DataService.DataProperties.GetCount(ReqItem)
    If logCount = 0 Then Exit Sub
    dbRow = dtChart.NewRow
    dbRow("BarIndex") = 0
    dbRow("Function") = 1
    dbRow("BarColourIndex") = 7
    dbRow("Value") = logCount
    dbRow("Text") = "All Logs"
    If ObjectModel1.AllConsultants = True Then
      dbRow("AddToIndex") = True
      dbRow("BarLabel") = ObjectModel1.UserTable(user)
      dbRow("Username") = user
    Else
      dbRow("AddToIndex") = True
      dbRow("BarLabel") = "Logs"
      dbRow("Username") = ""
    End If
    dtChart.Rows.Add(dbRow)
  End Sub

  Private Sub AddSpecificLogsCount(ByVal user As String, ByVal logType As Integer, ByVal index As Integer)
    Dim logCount As Integer
    Dim dbRow As DataRow
    Dim dtChart As DataTable = ObjectModel1.ActiveChartObject.ChartData
    Dim ReqItem As String = String.Format("Select count(*) From LogItems Where (Type>4 AND Icon={3} AND ShortUser = '{0}' AND LogDate>='{1}T00:00:00' AND LogDate<='{2}T23:59:59')", SqlText(ObjectModel1.UserTable(user)), ObjectModel1.PeriodStarting.ToString("yyyy-MM-dd"), ObjectModel1.PeriodEnd.ToString("yyyy-MM-dd"), logType)
    logCount = RSObjectModel.Application.DataService.DataProperties.GetCount(ReqItem)
    If logCount = 0 Then Exit Sub
    dbRow = dtChart.NewRow
    dbRow("BarIndex") = 0
    dbRow("Function") = 1
    ' Specific-icon bars take colours 8 upwards by index, separate from colour 7 used for the
    ' all-logs bar.
    dbRow("BarColourIndex") = 8 + index
    dbRow("Value") = logCount
    dbRow("Text") = "Logs - " & ObjectModel1.LogText(index)
    If ObjectModel1.AllConsultants = True Then
      dbRow("AddToIndex") = True
      dbRow("BarLabel") = ObjectModel1.UserTable(user)
      dbRow("Username") = user
    Else
      dbRow("AddToIndex") = True
      dbRow("BarLabel") = ObjectModel1.LogLabel(index)
      dbRow("Username") = ""
    End If
    dtChart.Rows.Add(dbRow)
  End Sub


End Class
