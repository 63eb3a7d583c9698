' Test helpers: the host window on one UI thread, the parts loaded as the program loads them,
' modal dialogs and message boxes answered from a queue, and the test database.
Imports System.Reflection
Imports System.Threading
Imports RSObjectModel
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Ui
    Private host As HostWindow
    Private ReadOnly started As New ManualResetEventSlim
    Private ReadOnly handlers As New Queue(Of Action(Of Form))
    Private ReadOnly seen As New HashSet(Of Form)
    Private handlerFailure As Exception
    Private startFailure As Exception
    ''' <summary>Texts of the message boxes shown, oldest first.</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>Answers for the next message boxes; OK (or Yes) when empty.</summary>
    Public ReadOnly Answers As New Queue(Of DialogResult)

    ''' <summary>The host window with every part loaded, started once on its own UI thread.</summary>
    Public ReadOnly Property Window As HostWindow
        Get
            SyncLock handlers
                If host Is Nothing AndAlso startFailure Is Nothing Then Start()
            End SyncLock
            If startFailure IsNot Nothing Then Throw New Exception("Starting the host: " & startFailure.Message, startFailure)
            Return host
        End Get
    End Property

    Private Sub Start()
        Db.Create()
        Dim t As New Thread(
            Sub()
                Try
                    ' An exception a part lets escape fails the running test instead of ending the UI thread.
                    System.Windows.Forms.Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
                    AddHandler System.Windows.Forms.Application.ThreadException, Sub(s, e) If Not IsPlatformLimit(e.Exception) Then handlerFailure = e.Exception
                    host = New HostWindow
                    Dim failed = HostWindow.LoadParts(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "parts.txt"))
                    If failed.Count > 0 Then Console.Error.WriteLine(String.Join(vbLf, failed))
                    Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
                    AddHandler timer.Tick, AddressOf AnswerDialogs
                    timer.Start()
                    AddHandler host.Shown, Sub() started.Set()
                    System.Windows.Forms.Application.Run(host)
                Catch ex As Exception When Not started.IsSet
                    ' Under the host's config a thread's unhandled exception no longer ends the run: report it.
                    startFailure = ex
                    started.Set()
                End Try
            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        If Not started.Wait(TimeSpan.FromSeconds(120)) Then startFailure = New TimeoutException("The host window did not show")
    End Sub

    ''' <summary>Runs an action on the UI thread and waits for it; a failure in a dialog handler fails it too.</summary>
    Public Sub Run(action As Action)
        Dim failure As Exception = Nothing
        Dim result = Window.BeginInvoke(New Action(Sub()
                                                       Try
                                                           action()
                                                       Catch ex As Exception
                                                           failure = ex
                                                       End Try
                                                   End Sub))
        ' A dialog nobody answers would hang the whole run: close the open dialogs and fail instead.
        If Not result.AsyncWaitHandle.WaitOne(TimeSpan.FromSeconds(90)) Then
            Window.BeginInvoke(New Action(Sub()
                                              For Each f In System.Windows.Forms.Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).Reverse.ToList
                                                  f.Close()
                                              Next
                                          End Sub))
            result.AsyncWaitHandle.WaitOne(TimeSpan.FromSeconds(30))
            If failure Is Nothing Then failure = New TimeoutException("A dialog was left open")
        End If
        If failure Is Nothing Then failure = handlerFailure
        handlerFailure = Nothing
        handlers.Clear()
        Answers.Clear()
        If failure IsNot Nothing Then Throw New Exception("On the UI thread: " & failure.Message, failure)
    End Sub

    ''' <summary>Queues a handler for the next modal form (not a message box) that opens.</summary>
    Public Sub OnDialog(handler As Action(Of Form))
        handlers.Enqueue(handler)
    End Sub

    ''' <summary>Clicks the host menu item of a part; queued handlers work its dialogs.</summary>
    Public Sub ClickMenu(name As String)
        Run(Sub() Window.ClickMenuItem(name))
    End Sub

    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        For Each f In System.Windows.Forms.Application.OpenForms.Cast(Of Form).ToList
            If Not f.Modal OrElse Not f.Visible OrElse seen.Contains(f) Then Continue For
            If f.GetType.FullName.Contains("MessageBox") Then
                seen.Add(f)
                Messages.Add(MessageText(f))
                f.DialogResult = If(Answers.Count > 0, Answers.Dequeue, DialogResult.OK)
            ElseIf handlers.Count > 0 Then
                seen.Add(f)
                ' A closed dialog may be shown again (Mono's file dialogs keep their form): answer it again then.
                AddHandler f.VisibleChanged, Sub() If Not f.Visible Then seen.Remove(f)
                Dim handler = handlers.Dequeue
                ' Posted, not run inside Tick, so the timer goes on answering the dialogs the handler opens.
                f.BeginInvoke(New Action(Sub()
                                             Try
                                                 handler(f)
                                             Catch ex As Exception
                                                 handlerFailure = ex
                                                 f.Close()
                                             End Try
                                         End Sub))
            End If
            Exit For
        Next
    End Sub

    ''' <summary>What Mono cannot do on this machine (the Windows event log's overflow policy), which the host reports and goes on.</summary>
    Private Function IsPlatformLimit(ex As Exception) As Boolean
        Return TypeOf ex Is NotSupportedException AndAlso ex.StackTrace.Contains("EventLog")
    End Function

    Private Function MessageText(f As Form) As String
        Dim field = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(field Is Nothing, f.Text, CStr(field.GetValue(f)))
    End Function

    ''' <summary>A control of a form found by its designer name.</summary>
    Public Function Find(Of T As Control)(parent As Control, name As String) As T
        Return CType(parent.Controls.Find(name, True).First, T)
    End Function

    ''' <summary>Clicks the mouse on the middle of a control as the screen shows it: finds the control seen at that
    ''' point of the host window (parents clip their children) and sends it the button-down and button-up messages.</summary>
    Public Sub ClickOnScreen(target As Control)
        Dim point = target.PointToScreen(New Point(target.Width \ 2, target.Height \ 2))
        Dim seenThere As Control = Window
        Do
            Dim local = seenThere.PointToClient(point)
            If Not seenThere.ClientRectangle.Contains(local) Then Exit Do
            Dim child = seenThere.Controls.Cast(Of Control).FirstOrDefault(Function(c) c.Visible AndAlso c.Bounds.Contains(local))
            If child Is Nothing Then Exit Do
            seenThere = child
        Loop
        Assert.Same(target, seenThere)
        Dim at = target.PointToClient(point)
        Dim wndProc = GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance)
        For Each msg In {&H201, &H202}
            wndProc.Invoke(target, {Message.Create(target.Handle, msg, New IntPtr(If(msg = &H201, 1, 0)), New IntPtr(at.Y << 16 Or at.X))})
        Next
    End Sub

    ''' <summary>A form's private or designer member (controls, components, fields) by name.</summary>
    Public Function Field(owner As Object, name As String) As Object
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase
        Dim p = owner.GetType.GetProperty(name, flags)
        If p IsNot Nothing Then Return p.GetValue(owner)
        Return owner.GetType.GetField(name, flags).GetValue(owner)
    End Function

    ''' <summary>Closes the document tab shown, as the host's Close Tab does.</summary>
    Public Sub CloseTab()
        Run(Sub() Window.CloseDocument(Window.DocumentTabs.SelectedTab))
    End Sub

    ''' <summary>The Inspector form of the document tab most recently opened.</summary>
    Public Function ActiveInspector() As Form
        Return CType(RSObjectModel.Application.ActiveDocument.Inspector, Form)
    End Function
End Module

''' <summary>The test database on the MariaDB stand-in, made afresh from stubs/db/schema.sql.</summary>
Public Module Db
    ''' <summary>The test database: RS_TEST_DB, else rs_test.</summary>
    Private ReadOnly Name As String = HostSettings.Value("RS_TEST_DB", "rs_test")

    Friend Sub Create()
        Environment.SetEnvironmentVariable("RS_DB_NAME", Name)
        Dim schema = IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "schema.sql"))
        Using cn As New MySqlConnector.MySqlConnection(HostSettings.ConnectionString.Replace("Database=" & Name & ";", ""))
            cn.Open()
            Using cmd As New MySqlConnector.MySqlCommand(String.Format("DROP DATABASE IF EXISTS {0}; CREATE DATABASE {0}; USE {0}; ", Name) & schema, cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>Runs SQL on the test database; values fill @p0, @p1, ...</summary>
    Public Sub Exec(sql As String, ParamArray values() As Object)
        RSObjectModel.Application.DataService.Datasave.SQLNonQuery(sql, values)
    End Sub

    Public Function Query(sql As String, ParamArray values() As Object) As DataTable
        Return RSObjectModel.Application.DataService.DataServer.SQLQuery(sql, values)
    End Function

    ''' <summary>Starts the host if needed, empties the named tables and drops the host's cached lookup tables.</summary>
    Public Sub Reset(ParamArray tables() As String)
        Dim started = Window
        For Each t In tables
            Exec("DELETE FROM " & t)
        Next
        RSObjectModel.Application.CustomTables = Nothing
        RSObjectModel.Application.Factory.Opened.Clear()
        Messages.Clear()
    End Sub
End Module
