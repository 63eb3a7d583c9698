' Stand-in for the CRM host program's main window: the main menu that the parts add their items to,
' a tab area for documents (a document's Inspector form shown in its tab) and a status line.
Namespace RSObjectModel

    Public Class HostWindow
        Inherits Form

        Public ReadOnly Property MainMenu As New MenuStrip
        Public ReadOnly Property DocumentTabs As New TabControl With {.Dock = DockStyle.Fill}
        Public ReadOnly Property Status As New ToolStripStatusLabel
        Private ReadOnly menuItems As New Dictionary(Of MainMenuItem, ToolStripMenuItem)

        Public Sub New()
            Text = "Recruitment CRM (host stand-in) - " & Application.LoginName
            Size = New Size(1200, 800)
            For Each m In Application.Menus
                MainMenu.Items.Add(New ToolStripMenuItem(m.Name) With {.Tag = m.Tag})
            Next
            Dim closeTab As New ToolStripMenuItem("Close Tab")
            AddHandler closeTab.Click, Sub() CloseDocument(DocumentTabs.SelectedTab)
            CType(MainMenu.Items(1), ToolStripMenuItem).DropDownItems.Add(closeTab)
            Dim statusStrip As New StatusStrip
            statusStrip.Items.Add(Status)
            Controls.Add(DocumentTabs)
            Controls.Add(MainMenu)
            Controls.Add(statusStrip)
            MainMenuStrip = MainMenu
            For Each item In Application.MainMenuItems
                AddMenuItem(item, Nothing)
            Next
            AddHandler Application.MainMenuItems.ItemAdded, AddressOf AddMenuItem
            AddHandler Application.Documents.DocumentAdded, AddressOf ShowDocument
            AddHandler Application.StatusChanged, Sub() Status.Text = Application.StatusText
        End Sub

        ''' <summary>Constructs each part's start class named in the list file ("Namespace.Class, Assembly" a line).</summary>
        Public Shared Function LoadParts(listFile As String) As List(Of String)
            Dim failed As New List(Of String)
            For Each line In IO.File.ReadAllLines(listFile)
                If line.Trim = "" OrElse line.StartsWith("#") Then Continue For
                Try
                    Activator.CreateInstance(Type.GetType(line.Trim, True))
                Catch ex As Exception
                    failed.Add(line & ": " & ex.GetBaseException.Message)
                End Try
            Next
            Return failed
        End Function

        Private Sub AddMenuItem(item As MainMenuItem, source As Object)
            Dim parent = MainMenu.Items.OfType(Of ToolStripMenuItem).FirstOrDefault(Function(m) Equals(m.Tag, item.ParentTag))
            If parent Is Nothing Then parent = CType(MainMenu.Items(0), ToolStripMenuItem)
            Dim mi As New ToolStripMenuItem(item.Name)
            AddHandler mi.Click, Sub(s, e) Application.MainMenuItems.Click(item, s)
            parent.DropDownItems.Add(mi)
            menuItems(item) = mi
        End Sub

        ''' <summary>Clicks the menu item a part added under this name, as the user would.</summary>
        Public Sub ClickMenuItem(name As String)
            menuItems.First(Function(kv) kv.Key.Name = name).Value.PerformClick()
        End Sub

        Private Sub ShowDocument(sender As Object, e As EventArgs)
            Dim doc = CType(sender, Document)
            Dim page As New TabPage(doc.Title) With {.Size = DocumentTabs.DisplayRectangle.Size} ' the Inspector lays out at its tab's size
            Dim tab As New Tab With {.Name = doc.Name, .Document = doc, .Page = page}
            page.Tag = tab
            ' The page joins the tabs before its Inspector is shown: Mono overflows the stack when a tab whose
            ' Inspector shows child forms of its own (019) is added after the Inspector was shown.
            DocumentTabs.TabPages.Add(page)
            Dim f = TryCast(doc.Inspector, Form)
            If f IsNot Nothing Then
                f.TopLevel = False
                f.FormBorderStyle = FormBorderStyle.None
                f.Dock = DockStyle.Fill
                page.Controls.Add(f)
                f.Show()
            ElseIf TypeOf doc.Inspector Is Control Then
                CType(doc.Inspector, Control).Dock = DockStyle.Fill
                page.Controls.Add(CType(doc.Inspector, Control))
            End If
            Application.Tabs.Add(tab)
            tab.Show()
        End Sub

        ''' <summary>Closes a document tab, asking its Inspector's CloseQuery first when it has one.</summary>
        Public Function CloseDocument(page As TabPage) As Boolean
            If page Is Nothing Then Return False
            Dim tab = CType(page.Tag, Tab)
            Dim inspector = tab.Document.Inspector
            If inspector IsNot Nothing AndAlso inspector.GetType.GetMethod("CloseQuery") IsNot Nothing Then
                If Not CBool(CallByName(inspector, "CloseQuery", CallType.Method)) Then Return False
            End If
            ' The page's controls go first, so the focus leaves it while it is still there: Mono's TabControl fails
            ' when the page removed holds the focus and was the last one.
            page.Controls.Clear()
            ActiveControl = Nothing
            DocumentTabs.TabPages.Remove(page)
            Application.Tabs.Remove(tab)
            Application.Documents.Remove(tab.Document)
            If TypeOf inspector Is IDisposable Then CType(inspector, IDisposable).Dispose()
            Application.ActiveDocument = If(Application.Tabs.Count > 0, Application.Tabs.Last.Document, Nothing)
            Return True
        End Function
    End Class

End Namespace
