''' <summary>
''' The "RS Operatives" tab: pick an operative, see and edit the Contacts, Candidates, BankDetails
''' and LogItems rows that ContactModel loads for them, and save them back.
''' </summary>
Public Class RSOpsMain
    Inherits Form

    Private ReadOnly Model As New ContactModel
    Private ReadOnly Operatives As New ComboBox With {.Name = "Operatives", .Dock = DockStyle.Top, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly Tables As New TabControl With {.Dock = DockStyle.Fill}
    Private ReadOnly SaveButton As New Button With {.Name = "SaveButton", .Text = "Save", .Dock = DockStyle.Bottom}

    Public Sub New()
        Text = "RS Operatives"
        For Each table In {"Contacts", "Candidates", "BankDetails", "LogItems"}
            Dim page As New TabPage(table)
            page.Controls.Add(New DataGridView With {.Name = table, .Dock = DockStyle.Fill, .AllowUserToAddRows = False, .DataSource = Model.ContactData.Tables(table)})
            Tables.TabPages.Add(page)
        Next
        Controls.Add(Tables)
        Controls.Add(Operatives)
        Controls.Add(SaveButton)
        ' The operatives are the contacts that have a candidate record.
        Operatives.DisplayMember = "DisplayName"
        Operatives.ValueMember = "ContactId"
        Operatives.DataSource = RSObjectModel.Application.DataService.DataServer.SQLQuery(
            "SELECT c.ContactId, c.DisplayName FROM Contacts c JOIN Candidates ca ON ca.ContactId = c.ContactId ORDER BY c.DisplayName")
        Operatives.SelectedIndex = -1
        AddHandler Operatives.SelectedIndexChanged, AddressOf LoadOperative
        AddHandler SaveButton.Click, AddressOf Save
    End Sub

    Private Sub Save(sender As Object, e As EventArgs)
        ' Edits still open in a grid count too.
        For Each page As TabPage In Tables.TabPages
            Dim grid = CType(page.Controls(0), DataGridView)
            grid.EndEdit()
            grid.BindingContext(grid.DataSource).EndCurrentEdit()
        Next
        Model.SaveChanges()
    End Sub

    Private Sub LoadOperative(sender As Object, e As EventArgs)
        If Operatives.SelectedValue Is Nothing Then Exit Sub
        Model.GetContactData(Operatives.SelectedValue.ToString)
        Text = Model.DisplayName
    End Sub
End Class
