' Jobs of the spreadsheet tools 004_DeadAddresses, 026_DeadMobiles and 016_ImportUpdates, each run from
' the host's menu item with a spreadsheet the test writes and picks in the open-file dialog.
Imports System.IO.Compression
Imports Xunit

''' <summary>Writes the test's spreadsheets and answers the open-file dialog with one of them.</summary>
Public Module Sheets
    ''' <summary>An .xlsx file whose first sheet holds the rows given (text cells; Nothing leaves a cell empty).</summary>
    Public Function Xlsx(ParamArray rows()() As String) As String
        Dim path = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString("N") & ".xlsx")
        Const rel = "http://schemas.openxmlformats.org/officeDocument/2006/relationships"
        Dim cells As New Text.StringBuilder
        For i = 0 To rows.Length - 1
            cells.Append("<row r=""" & (i + 1) & """>")
            For j = 0 To rows(i).Length - 1
                If rows(i)(j) IsNot Nothing Then cells.Append("<c r=""" & ChrW(65 + j) & (i + 1) & """ t=""inlineStr""><is><t>" & Security.SecurityElement.Escape(rows(i)(j)) & "</t></is></c>")
            Next
            cells.Append("</row>")
        Next
        Dim parts As New Dictionary(Of String, String) From {
            {"[Content_Types].xml", "<Types xmlns=""http://schemas.openxmlformats.org/package/2006/content-types""><Default Extension=""rels"" ContentType=""application/vnd.openxmlformats-package.relationships+xml""/><Default Extension=""xml"" ContentType=""application/xml""/>" &
                "<Override PartName=""/xl/workbook.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml""/><Override PartName=""/xl/worksheets/sheet1.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml""/></Types>"},
            {"_rels/.rels", "<Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships""><Relationship Id=""rId1"" Type=""" & rel & "/officeDocument"" Target=""xl/workbook.xml""/></Relationships>"},
            {"xl/workbook.xml", "<workbook xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main"" xmlns:r=""" & rel & """><sheets><sheet name=""Sheet1"" sheetId=""1"" r:id=""rId1""/></sheets></workbook>"},
            {"xl/_rels/workbook.xml.rels", "<Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships""><Relationship Id=""rId1"" Type=""" & rel & "/worksheet"" Target=""worksheets/sheet1.xml""/></Relationships>"},
            {"xl/worksheets/sheet1.xml", "<worksheet xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main""><sheetData>" & cells.ToString & "</sheetData></worksheet>"}}
        Using zip = ZipFile.Open(path, ZipArchiveMode.Create)
            For Each p In parts
                Using w As New IO.StreamWriter(zip.CreateEntry(p.Key).Open)
                    w.Write(p.Value)
                End Using
            Next
        End Using
        Return path
    End Function

    ''' <summary>Answers the next open-file dialog with the file, as the user would: types its name and clicks Open.</summary>
    Public Sub Pick(file As String)
        OnDialog(Sub(f)
                     Dim controls = f.Controls.Cast(Of Control)
                     controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                     controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
                 End Sub)
    End Sub
End Module

Public Class DeadAddressesTests
    <Fact>
    Public Sub Browse_ShowsTheFirstSheetInTheGrid()
        Db.Reset("Contacts", "LogItems", "LogData", "LogDataIndex", "Journal")
        Dim file = Xlsx({"Address", "Note"}, {"ann@example.com", "Bounced"}, {"bob@example.com", Nothing})
        Dim cells As New List(Of String)
        OnDialog(Sub(f)
                     Find(Of Button)(f, "Button3").PerformClick()
                     For Each r As DataGridViewRow In Find(Of DataGridView)(f, "DataGridView1").Rows
                         cells.Add(String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) If(c.Value, "").ToString)))
                     Next
                     f.Close()
                 End Sub)
        Pick(file)
        ClickMenu("DeadAddresses")
        Assert.Equal({"ann@example.com|Bounced|False", "bob@example.com||False"}, cells)
    End Sub
End Class

Public Class ImportUpdatesTests
    <Fact>
    Public Sub Browse_CannotReadAnXlsHereForJetIsAWindowsDll()
        Db.Reset("Contacts")
        Dim file = IO.Path.ChangeExtension(Xlsx({"FirstName", "LastName"}, {"Ann", "Lee"}), ".xls")
        OnDialog(Sub(f)
                     Find(Of Button)(f, "Button1").PerformClick()
                     f.Close()
                 End Sub)
        Pick(file)
        OnDialog(Sub(f)
                     For Each c As Control In f.Controls
                         Console.WriteLine(c.GetType.FullName & " | " & c.Name & " | " & c.Text)
                     Next
                     f.Close()
                 End Sub)
        ClickMenu("ImportUpdates")
        Console.WriteLine(String.Join(vbLf & "---" & vbLf, Messages))
    End Sub
End Class
