Imports System.IO
Imports System.Reflection
Imports Xunit

' Drives the import form as the program joins it, with the Excel and ADK stand-ins from stubs/, on
' a copy of data/kunder.xlsx in a company folder made for each test.
Public Class ImportFormTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own form and its own
    ''' random folder under the temp path, which serves as company path, common path and home of the
    ''' Excel copy and the Kunder.txt that imports append to.
    ''' </summary>
    Private ReadOnly form As New Global.vismakundimport.vismakundimport
    Private ReadOnly company As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    Private ReadOnly excelFile As String = Path.Combine(company, "kunder.xlsx")
    Private ReadOnly messages As New List(Of String)

    Public Sub New()
        ' Working on a copy lets a test demand that the file is released again and lets Dispose
        ' delete it with the rest of the folder.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "kunder.xlsx"), excelFile)
        ' Showing the form raises its Load event and creates its controls' handles before any test
        ' touches them.
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        Directory.Delete(company, True)
    End Sub

    ''' <summary>
    ''' Only the form's own child controls are searched, so a name that is not among them gives
    ''' Nothing.
    ''' </summary>
    Private Function Find(Of T As Control)(ByVal name As String) As T
        Return CType(form.Controls(name), T)
    End Function

    Private ReadOnly Property Grid As DataGridView
        Get
            Return Find(Of DataGridView)("FieldConnections")
        End Get
    End Property

    ''' <summary>
    ''' Column 0 lists the field choices and column 1 the Excel columns, each as "number. name", so
    ''' Items(0)(0) is "1. Kundnummer".
    ''' </summary>
    Private Function Items(ByVal column As Integer) As String()
        Return CType(Grid.Columns(column), DataGridViewComboBoxColumn).Items.Cast(Of String)().ToArray()
    End Function

    ' Clicks a button, accepts the file dialog it opens as it stands, and answers each message box it
    ' opens, keeping the box's text.
    Private Sub Click(ByVal button As String, Optional ByVal answer As DialogResult = DialogResult.No)
        ' This Timer ticks through the message loop, and a modal box runs its own loop, so the
        ' ticks keep coming while PerformClick waits for the handler; leaving Using stops it once
        ' the click returns.
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    ' Both dialogs are non-public types, so they are matched by type name; ToList
                    ' takes a snapshot because closing a form changes OpenForms.
                    For Each dialog In Application.OpenForms.Cast(Of Form)().Where(Function(open) open.GetType().Name = "DialogForm").ToList()
                        dialog.AcceptButton.PerformClick()
                    Next
                    For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(open) open.GetType().Name = "MessageBoxForm").ToList()
                        ' The box's text is read by reflection from its non-public msgbox_text
                        ' field, and setting DialogResult closes the modal box.
                        messages.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                        box.DialogResult = answer
                    Next
                End Sub
            timer.Start()
            Find(Of Button)(button).PerformClick()
        End Using
    End Sub

    ' Fills in what the Bläddra buttons leave behind their dialogs, and chooses a sheet.
    Private Sub Choose(ByVal sheet As String, Optional ByVal companyPath As String = Nothing)
        ' Selecting the sheet comes last, after path and file are set, so the form can read that
        ' sheet's header row into the Excel column list.
        Find(Of TextBox)("CompanyPath").Text = If(companyPath, company)
        Find(Of TextBox)("CommonPath").Text = company
        Find(Of TextBox)("ExcelFile").Text = excelFile
        Dim sheets = Find(Of ComboBox)("ExcelSheet")
        sheets.Items.AddRange({"Kunder", "Fel", "Förskjuten"})
        sheets.SelectedItem = sheet
    End Sub

    ' Fills the grid's rows from the top, as a user does, with a Visma field number and an Excel
    ' column number each; 0 leaves the cell empty.
    Private Sub Map(ParamArray ByVal pairs As Integer()())
        For i = 0 To pairs.Length - 1
            ' The empty new row sits last; Rows.Add puts a row in front of it, so row i is a real
            ' row and the new row moves to i + 1.
            If i = Grid.NewRowIndex Then Grid.Rows.Add()
            ' For example {6, 3} picks Items(0)(5), "6. Kreditgräns", and Items(1)(2), "3.
            ' Kreditgräns".
            Grid.Rows(i).Cells(0).Value = If(pairs(i)(0) = 0, Nothing, Items(0)(pairs(i)(0) - 1))
            Grid.Rows(i).Cells(1).Value = If(pairs(i)(1) = 0, Nothing, Items(1)(pairs(i)(1) - 1))
        Next
    End Sub

    Private Function Imported() As String()
        Dim file = Path.Combine(company, "Kunder.txt")
        ' An empty array when no import has written the file, so Assert.Empty means nothing was
        ' imported.
        Return If(IO.File.Exists(file), IO.File.ReadAllLines(file), {})
    End Function

    ' Fails while a workbook still holds the Excel file open.
    Private Sub AssertExcelFileIsFree()
        ' FileShare.None makes the open throw while any other handle to the file remains.
        File.Open(excelFile, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Dispose()
    End Sub

    <Fact>
    Public Sub StartListsCustomerFields()
        Assert.Equal("Visma Dataimport 0.94", form.Text)
        Assert.Equal("Kunder", Find(Of ComboBox)("objekttyp").Text)
        Assert.Equal({"1. Kundnummer", "2. Namn", "3. Adress", "4. Postnummer", "5. Ort", "6. Kreditgräns", "7. Spärrad", "8. Kund sedan"}, Items(0))
    End Sub

    <Fact>
    Public Sub ExcelFileListsItsSheets()
        Find(Of TextBox)("ExcelFile").Text = excelFile
        Click("ButtonExcel")
        Assert.Equal({"Kunder", "Fel", "Förskjuten"}, Find(Of ComboBox)("ExcelSheet").Items.Cast(Of String)())
        AssertExcelFileIsFree()
    End Sub

    <Fact>
    Public Sub SheetListsItsHeaderRow()
        Choose("Kunder")
        ' The sheet's header cells are numbered from 1 in column order.
        Assert.Equal({"1. Kundnummer", "2. Namn", "3. Kreditgräns", "4. Spärrad", "5. Kund sedan"}, Items(1))
        AssertExcelFileIsFree()
    End Sub

    <Fact>
    Public Sub EachObjectTypeListsItsFields()
        Dim types = Find(Of ComboBox)("objekttyp")
        types.SelectedIndex = 1
        Assert.Equal("9. Leverantör sedan", Items(0).Last())
        types.SelectedIndex = 2
        Assert.Equal("2. Benämning", Items(0)(1))
        types.SelectedIndex = 3
        Assert.Equal({"1. Artikelnummer", "2. Prislista", "3. Pris", "4. Inklusive moms", "5. Giltig från"}, Items(0))
    End Sub

    <Fact>
    Public Sub GridRemovesRowsAndSharesItsWidth()
        Choose("Kunder")
        Map({1, 1}, {2, 2})
        Dim deleteClick = Grid.GetType().GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' Column 2 is the delete column: row 0 goes, while a click on the new row leaves it, so
        ' one mapped row plus the new row remain.
        deleteClick.Invoke(Grid, {New DataGridViewCellEventArgs(2, 0)})
        deleteClick.Invoke(Grid, {New DataGridViewCellEventArgs(2, Grid.NewRowIndex)})
        Assert.Equal(2, Grid.RowCount)
        Assert.Equal("2. Namn", Grid.Rows(0).Cells(0).Value)
        form.Width += 201
        ' The two choice columns share the width left after 23 pixels, so a grid 423 wide gives
        ' each 200.
        Assert.Equal(CInt((Grid.Width - 23) / 2), Grid.Columns(0).Width)
        Assert.Equal(Grid.Columns(0).Width, Grid.Columns(1).Width)
    End Sub

    <Fact>
    Public Sub ImportNeedsPathsFileAndSheet()
        Click("ButtonImport")
        Assert.Equal({"Du måste välja Visma-sökvägar, Excel-fil och blad för att kunna importera."}, messages)
        Assert.Empty(Find(Of ListBox)("Status").Items)
    End Sub

    <Fact>
    Public Sub ImportBlocksAndListsMappingFaults()
        Choose("Kunder")
        ' Row two has no Excel column, Namn is mapped twice and Kundnummer not at all, while Namn
        ' itself is present.
        Map({2, 2}, {2, 0})
        Click("ButtonImport")
        Dim message = Assert.Single(messages)
        Assert.Contains("- Det finns ofullständiga fältkopplingar", message)
        Assert.Contains("- Ett eller flera Visma-fält förekommer mer än en gång", message)
        Assert.Contains("- Koppling till obligatoriska Visma-fältet Kundnummer saknas.", message)
        Assert.DoesNotContain("Namn saknas", message)
        Assert.Empty(Imported())
    End Sub

    <Fact>
    Public Sub OverlongCellAnsweredNoImportsNothing()
        Choose("Kunder")
        Map({1, 1}, {2, 2})
        Click("ButtonImport", DialogResult.No)
        ' The name in sheet row 2 is longer than the 50 characters the ADK gives the Namn field;
        ' answering No stops the import.
        Assert.Contains("- Minst ett värde på '2. Namn' (rad 2) överskrider max antal tecken (50) för '2. Namn', värdet kommer trunkeras.", Assert.Single(messages))
        Assert.Empty(Imported())
    End Sub

    <Fact>
    Public Sub ImportAddsEachRowWithItsFieldTypes()
        Choose("Kunder")
        Map({1, 1}, {2, 2}, {6, 3}, {7, 4}, {8, 5})
        ' Yes lets the import go on: the name arrives cut to 50 characters, numbers use the
        ' invariant culture, booleans read True or False, and a date cell becomes 20261215 and is
        ' stored as 2026-12-15.
        Click("ButtonImport", DialogResult.Yes)
        Assert.Equal({"1=K001" & vbTab & "2=Anna Andersson Bygg och Måleri i Norra Sverige Akt" & vbTab & "6=12500.5" & vbTab & "7=True" & vbTab & "8=2026-12-15",
                      "1=K002" & vbTab & "2=Bo AB" & vbTab & "6=0" & vbTab & "7=False" & vbTab & "8=2025-01-31"}, Imported())
        ' Each status line starts with a time stamp ending in " - ", which is cut off here.
        Dim log = Find(Of ListBox)("Status").Items.Cast(Of String)().Select(Function(line) line.Substring(line.IndexOf(" - ") + 3))
        Assert.Equal({"Öppnar företaget i Visma.", "Företaget öppnat.", "Import påbörjad.", "Import avslutad.", "Företaget stängt i Visma."}, log)
        Dim progress = Find(Of ProgressBar)("StatusBar")
        Assert.Equal(3, progress.Maximum)
        Assert.Equal(3, progress.Value)
        AssertExcelFileIsFree()

        ' Data that starts at B3, with a row whose number and yes/no cells are empty.
        Find(Of ComboBox)("ExcelSheet").SelectedItem = "Förskjuten"
        Map({1, 1}, {2, 2}, {6, 3}, {7, 4})
        ' Map only fills rows 0 to 3, so row 4 from the first mapping, field 8, is removed by
        ' hand.
        Grid.Rows.RemoveAt(4)
        Click("ButtonImport")
        ' The file is appended to, so the two lines of the first import are skipped; K004's empty
        ' number and yes/no cells leave fields 6 and 7 out of its line entirely.
        Assert.Equal({"1=K004" & vbTab & "2=Dan", "1=K005" & vbTab & "2=Eva" & vbTab & "6=100" & vbTab & "7=True"}, Imported().Skip(2))
    End Sub

    <Fact>
    Public Sub AdkErrorsReachTheCallerWithTheirText()
        ' A company folder that does not exist makes the open fail, and the ADK's error text must
        ' come back in the exception's message.
        Choose("Kunder", Path.Combine(company, "saknas"))
        Map({1, 1}, {2, 2})
        Dim missing = Assert.Throws(Of Exception)(Sub() Click("ButtonImport"))
        Assert.Contains("Felbeskrivning: Katalogen '" & Path.Combine(company, "saknas") & "' finns inte.", missing.Message)

        Find(Of TextBox)("CompanyPath").Text = company
        Find(Of ComboBox)("ExcelSheet").SelectedItem = "Fel"
        ' The Fel sheet holds a date cell reading 'imorgon', which is not YYYYMMDD.
        Map({1, 1}, {2, 2}, {8, 3})
        Dim noDate = Assert.Throws(Of Exception)(Sub() Click("ButtonImport"))
        Assert.Contains("Felbeskrivning: 'imorgon' är inget datum", noDate.Message)
        Assert.Empty(Imported())
    End Sub

    <Fact>
    Public Sub ExitAsksWhileImportIsInProgress()
        Dim progress = Find(Of ProgressBar)("StatusBar")
        progress.Maximum = 3
        ' A bar part way, at 1 of 3, is what the exit button takes as an import in progress;
        ' answering No keeps the form open.
        progress.Value = 1
        Click("ButtonExit", DialogResult.No)
        Assert.Equal({"Import pågår, är du säker på att du vill avsluta?"}, messages)
        Assert.True(form.Visible)
    End Sub
End Class
