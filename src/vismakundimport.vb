' Imports rows from an Excel sheet into a Visma company as customers, suppliers, articles or
' prices, chosen by objekttyp, through the AdkNetWrapper Api. The user picks the Visma folders and
' a workbook, and then a sheet, which fills the grid's Excel column choices with numbered headers.
' objekttyp fills the Visma field choices with numbered field names. ButtonImport_Click opens the
' company, checks the grid's pairings against the chosen field table and the field lengths, then
' writes each sheet row as one new record. Every Visma call passes its error to handleAdkError,
' which throws and so ends the running handler.
Imports Excel = Microsoft.Office.Interop.Excel
Imports AdkNetWrapper

Public Class vismakundimport

    ' Hantera val av Visma-företag
    Private Sub ButtonCompanyFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCompanyFolder.Click
        Dim FolderDialog As New FolderBrowserDialog
        With FolderDialog
            .RootFolder = Environment.SpecialFolder.Desktop
            .SelectedPath = CompanyPath.Text
            .Description = "Välj katalog för Visma-företag"
            ' A cancelled dialog leaves the path box unchanged. The current text seeds the dialog,
            ' so it reopens at the last choice.
            If .ShowDialog() = DialogResult.OK Then
                CompanyPath.Text = .SelectedPath
            End If
        End With
    End Sub

    Private Sub ButtonExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExit.Click
        ' The bar counts as mid-import only while strictly between 0 and Maximum. A finished
        ' import sets Value to Maximum, so closing then asks nothing.
        If StatusBar.Value > 0 And StatusBar.Value < StatusBar.Maximum Then
            Dim Response As Integer
            Response = MsgBox("Import pågår, är du säker på att du vill avsluta?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)
            If Response = MsgBoxResult.No Then ' User chose No.
                Exit Sub ' Bail out.
            End If
        End If
        ' The Visma session is closed before End ends the whole process, including any import in
        ' progress.
        Api.AdkClose()
        End
    End Sub

    Private Sub ButtonCommonFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCommonFiles.Click
        Dim FolderDialog As New FolderBrowserDialog
        With FolderDialog
            .RootFolder = Environment.SpecialFolder.Desktop
            .SelectedPath = CommonPath.Text
            .Description = "Välj katalog för gemensamma filer"
            ' Cancelling keeps the previous folder.
            If .ShowDialog() = DialogResult.OK Then
                CommonPath.Text = .SelectedPath
            End If
        End With
    End Sub

    Private Sub ButtonExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExcel.Click
        Dim FileDialog As New OpenFileDialog
        With FileDialog
            .Filter = "Excel (*.xls;*.xlsx) |*.xls;*.xlsx"
            .FileName = ExcelFile.Text
            .Title = "Välj Excel-fil att importera från"
            If .ShowDialog() = DialogResult.OK Then
                ExcelFile.Text = .FileName
                ' A separate Excel instance is started only to read sheet names. It is quit and
                ' released straight away, so the workbook is reopened whenever it is needed again.
                Dim xlApp As New Excel.ApplicationClass
                Dim xlBook As Excel.Workbook = xlApp.Workbooks.Open(ExcelFile.Text)
                ' The list is cleared first so that sheets from a previously chosen file do not
                ' remain.
                ExcelSheet.Items.Clear()
                For Each xlSheet As Excel.Worksheet In xlBook.Sheets
                    ExcelSheet.Items.Add(xlSheet.Name)
                Next xlSheet
                xlBook.Close()
                xlApp.Quit()
                releaseObject(xlApp)
                releaseObject(xlBook)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Closing the form ends the application outright, as ButtonExit does but without AdkClose or
    ''' the in-progress prompt.
    ''' </summary>
    Private Sub vismakundimport_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        End
    End Sub

    Private Sub vismakundimport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting the index raises objekttyp_SelectedIndexChanged, which fills the Visma field
        ' choices for the first object type.
        objekttyp.SelectedIndex = 0
    End Sub

    Private Sub ExcelSheet_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcelSheet.SelectedIndexChanged
        Dim xlApp As New Excel.ApplicationClass
        Dim xlBook As Excel.Workbook = xlApp.Workbooks.Open(ExcelFile.Text)
        ' The sheet is looked up by the name shown in the combo box, which ButtonExcel_Click
        ' filled from the same workbook.
        Dim xlSheet = xlBook.Worksheets(ExcelSheet.Text)
        Dim xlRange = xlSheet.UsedRange
        ' Under Mono, changing a combo column's items refills the grid's open cell editor and fails
        ' when nothing is chosen in it, so the edit is ended first.
        FieldConnections.EndEdit()
        ExcelColumn.Items.Clear()
        ' For a used range of three columns with headers "Namn", "Ort" and "Tel", the items become
        ' "1. Namn", "2. Ort" and "3. Tel".
        For xlColumn = 1 To xlRange.Columns.Count
            Dim xlCell As Excel.Range = xlRange.Cells(1, xlColumn)
            ' Items read as "column number. header", counted from the used range's first column.
            ' Later code keeps only the text before the first dot, so dots in a header do no harm.
            ExcelColumn.Items.Add(xlColumn & ". " & xlCell.Value())
        Next xlColumn
        xlBook.Close()
        xlApp.Quit()
        releaseObject(xlApp)
        releaseObject(xlBook)
        releaseObject(xlSheet)
    End Sub

    Private Sub vismakundimport_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The 23 pixels leave room for the 20-pixel delete column. The two combo columns share the
        ' rest.
        FieldConnections.Columns(0).Width = (FieldConnections.Width - 23) / 2
        FieldConnections.Columns(1).Width = FieldConnections.Columns(0).Width
    End Sub

    Private Sub FieldConnections_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles FieldConnections.CellContentClick
        ' Column 2 holds the delete button. The grid's last row is excluded, so clicking delete
        ' there does nothing.
        If e.ColumnIndex = 2 And e.RowIndex < FieldConnections.RowCount - 1 Then
            FieldConnections.Rows.RemoveAt(e.RowIndex)
        End If
    End Sub

    Public Sub addStatus(ByVal statusinfo)
        ' Each entry gets a timestamp prefix. Selecting the newest item keeps it in view as the
        ' list grows.
        Status.Items.Add(Now() & " - " & statusinfo)
        Status.SelectedIndex = Status.Items.Count - 1
    End Sub

    Private Sub handleAdkError(ByVal adkError, ByVal adkErrtype)
        ' The string is pre-filled with 200 spaces so AdkGetErrorText has a buffer of the size
        ' passed to it. The text may therefore carry trailing spaces.
        Dim msgTextOut As String = New String(" ", 200)
        Api.AdkGetErrorText(adkError, adkErrtype, msgTextOut, 200)
        ' Throwing aborts the caller at that point. In ButtonImport_Click, the later Excel cleanup
        ' and AdkClose are then not reached.
        Throw New Exception("Ett fel uppstod vid kommunikation med Visma." & vbCrLf & vbCrLf & "Felbeskrivning: " & msgTextOut)
    End Sub

    Private Sub releaseObject(ByVal obj)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally
            ' Forcing a collection after the release helps the Excel process exit once its last
            ' references are gone.
            GC.Collect()
        End Try
    End Sub

    Private Sub ButtonImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonImport.Click

        ' Kolla att allt behövligt är valt
        If ExcelFile.Text = "" Or ExcelSheet.Text = "" Or CompanyPath.Text = "" Or CommonPath.Text = "" Then
            MsgBox("Du måste välja Visma-sökvägar, Excel-fil och blad för att kunna importera.", MsgBoxStyle.Exclamation, "Importera " & objekttyp.Text)
            Exit Sub
        End If

        Dim adkErr As Api.ADKERROR
        Dim statusmsg As String = ""
        Dim retry As Boolean = False

        ' Skapa Excel-objekt
        Dim xlApp As New Excel.ApplicationClass
        Dim xlBook As Excel.Workbook = xlApp.Workbooks.Open(ExcelFile.Text)
        Dim xlSheet = xlBook.Worksheets(ExcelSheet.Text)
        Dim xlRange = xlSheet.UsedRange

        ' Förbered progressbar och status
        addStatus("Öppnar företaget i Visma.")

        ' Öppna företag
        adkErr = Api.AdkOpen(CommonPath.Text, CompanyPath.Text)
        If adkErr.lRc Then
            handleAdkError(adkErr, Api.ADK_ERROR_TEXT_TYPE.elRc)
        End If
        addStatus("Företaget öppnat.")

        ' Kolla att inget ogiltigt kopplas
        For Each row As DataGridViewRow In FieldConnections.Rows
            ' A row with only one side chosen is flagged. In VB an unset cell (Nothing) compares
            ' equal to "", so a row with both sides empty passes.
            If (row.Cells(0).Value = "") Xor (row.Cells(1).Value = "") Then
                retry = True
                statusmsg &= "- Det finns ofullständiga fältkopplingar" & vbCrLf
                Exit For
            End If
        Next
        For Each row As DataGridViewRow In FieldConnections.Rows
            For Each row2 As DataGridViewRow In FieldConnections.Rows
                ' Each row is compared with every other row. A single shared Visma field sets
                ' retry, and InStr keeps the message from being added once per matching pair.
                If row2.Cells(0).Value = row.Cells(0).Value And Not row.Equals(row2) Then
                    retry = True
                    If InStr(statusmsg, "förekommer mer än en gång") Then
                        Exit For
                    Else
                        statusmsg &= "- Ett eller flera Visma-fält förekommer mer än en gång" & vbCrLf
                        Exit For
                    End If
                End If
            Next
        Next
        Dim localFields = Nothing
        ' The same index-to-table mapping is used in objekttyp_SelectedIndexChanged, so the tables
        ' checked here match the choices offered in the grid.
        Select Case objekttyp.SelectedIndex
            Case 0
                localFields = customerFields
            Case 1
                localFields = supplierFields
            Case 2
                localFields = articleFields
            Case 3
                localFields = priceFields
        End Select
        For i = 0 To UBound(localFields)
            ' Column 0 of a table entry marks the field as required, column 1 holds its number,
            ' and column 2 holds its name. A required entry numbered 100 is satisfied by a grid
            ' row reading "100. Name", because Split keeps "100".
            If localFields(i, 0) Then
                Dim found As Boolean = False
                For Each row As DataGridViewRow In FieldConnections.Rows
                    If Split(row.Cells(0).Value, ".")(0) = CStr(localFields(i, 1)) Then
                        found = True
                        Exit For
                    End If
                Next row
                If Not found Then
                    retry = True
                    statusmsg &= "- Koppling till obligatoriska Visma-fältet " & localFields(i, 2) & " saknas." & vbCrLf
                End If
            End If
        Next i

        ' Kolla att texten i Excel-filen ryms i Visma
        Dim length As Integer = 0
        Dim excelcol As Integer = 0
        Dim kunddata = Nothing
        ' The selected type picks the argument for AdkCreateData. This object is used only to look
        ' up field lengths before the import.
        Select Case objekttyp.SelectedIndex
            Case 0
                kunddata = Api.AdkCreateData(0)
            Case 1
                kunddata = Api.AdkCreateData(12)
            Case 2
                kunddata = Api.AdkCreateData(1)
            Case 3
                kunddata = Api.AdkCreateData(37)
        End Select
        For Each row As DataGridViewRow In FieldConnections.Rows
            If row.Cells(0).Value <> "" And row.Cells(1).Value <> "" Then
                Dim vfield As String = Split(row.Cells(0).Value, ".")(0)
                adkErr = Api.AdkGetLength(kunddata, vfield, length)
                If adkErr.lRc Then
                    handleAdkError(adkErr, Api.ADK_ERROR_TEXT_TYPE.elRc)
                End If
                ' The number refers to the used range, not the sheet. If the used range starts in
                ' column B, "1. Namn" means sheet column B.
                excelcol = Split(row.Cells(1).Value, ".")(0)
                ' Row 1 of the used range holds the headers. Only the first over-long value per
                ' mapping is reported. It is a warning rather than a retry error, because the import
                ' truncates the value.
                For xlRow = 2 To xlRange.Rows.Count
                    Dim xlCell = xlRange.Cells(xlRow, excelcol)
                    ' Values are trimmed before measuring. With a field length of 30, a
                    ' 35-character value triggers the warning, and the rest of that column is not
                    ' checked.
                    If Len(Trim(xlCell.value)) > length Then
                        statusmsg &= "- Minst ett värde på '" & row.Cells(1).Value & "' (rad " & xlCell.Row & ") överskrider max antal tecken (" & length & ") för '" & row.Cells(0).Value & "', värdet kommer trunkeras." & vbCrLf
                        Exit For
                    End If
                Next xlRow
            End If
        Next row


        ' Any retry error blocks the import. Length warnings alone only ask the user whether to
        ' continue.
        If retry Then
            MsgBox("Importen kan inte genomföras på grund av följande fel:" & vbCrLf & vbCrLf & statusmsg, MsgBoxStyle.Exclamation, "Importera " & objekttyp.Text)
        Else
            If statusmsg <> "" Then ' Kolla om det finns en status som tyder på en import men som kan gå att göra ändå
                Dim response As Integer
                response = MsgBox("Följande kan påverka importen, vill du fortsätta ändå?" & vbCrLf & vbCrLf & statusmsg, MsgBoxStyle.Information + MsgBoxStyle.YesNo, "Importera " & objekttyp.Text)
                If response = MsgBoxResult.No Then ' User chose No.
                    ' Declining closes Excel and the company but does not call releaseObject the
                    ' way the normal path does.
                    xlBook.Close()
                    xlApp.Quit()
                    Api.AdkClose()
                    Exit Sub ' Bail out.
                End If
            End If
            addStatus("Import påbörjad.")
            StatusBar.Value = 0
            ' Value is set to each row number, so after the last row it equals Maximum.
            ' ButtonExit_Click reads that state to decide whether an import is running.
            StatusBar.Maximum = xlRange.Rows.Count
            Dim fieldnum As Integer = 0
            Dim fieldval As String = ""
            ' Loopa igenom rader i källdatabasen
            For xlRow = 2 To xlRange.Rows.Count
                Select Case objekttyp.SelectedIndex
                    Case 0
                        ' A new data object per row keeps values from the previous row out of the
                        ' next record.
                        kunddata = Api.AdkCreateData(0)
                    Case 1
                        kunddata = Api.AdkCreateData(12)
                    Case 2
                        kunddata = Api.AdkCreateData(1)
                    Case 3
                        kunddata = Api.AdkCreateData(37)
                End Select
                If adkErr.lRc Then
                    handleAdkError(adkErr, Api.ADK_ERROR_TEXT_TYPE.elRc)
                End If
                ' Loopa igenom det som kopplas mellan källdatabasen-Visma
                For Each row As DataGridViewRow In FieldConnections.Rows
                    ' Validation has already rejected half-filled rows, so a non-empty Visma side
                    ' here means the Excel side is set too.
                    If row.Cells(0).Value <> "" Then
                        fieldnum = Split(row.Cells(0).Value, ".")(0)
                        excelcol = Split(row.Cells(1).Value, ".")(0)
                        Dim xlCell = xlRange.Cells(xlRow, excelcol)
                        Dim fieldtype As Api.ADK_FIELD_TYPE
                        fieldval = Trim(xlCell.value)
                        ' An empty cell leaves the field as AdkCreateData made it.
                        If fieldval = "" Then Continue For
                        adkErr = Api.AdkGetType(kunddata, fieldnum, fieldtype)
                        If adkErr.lRc Then
                            handleAdkError(adkErr, Api.ADK_ERROR_TEXT_TYPE.elRc)
                        End If
                        ' The field type chooses the setter. A type not listed leaves the field
                        ' untouched and adkErr holding the AdkGetType result.
                        Select Case fieldtype
                            Case 2
                                adkErr = Api.AdkGetLength(kunddata, fieldnum, length)
                                If adkErr.lRc Then
                                    handleAdkError(adkErr, Api.ADK_ERROR_TEXT_TYPE.elRc)
                                End If
                                ' The string is cut to the field's maximum length.
                                adkErr = Api.AdkSetStr(kunddata, fieldnum, Mid$(fieldval, 1, length))
                            Case 4
                                adkErr = Api.AdkSetDouble(kunddata, fieldnum, fieldval)
                            Case 1
                                adkErr = Api.AdkSetBool(kunddata, fieldnum, fieldval)
                            Case 5
                                Dim lngValue As Long
                                ' Dashes are removed, so a hyphenated date reaches AdkDateToLong
                                ' as digits only, and the resulting number is what AdkSetDate
                                ' stores.
                                adkErr = Api.AdkDateToLong(Replace(fieldval, "-", ""), lngValue)
                                If adkErr.lRc Then
                                    handleAdkError(adkErr, Api.ADK_ERROR_TEXT_TYPE.elRc)
                                End If
                                adkErr = Api.AdkSetDate(kunddata, fieldnum, lngValue)
                        End Select
                        If adkErr.lRc Then
                            handleAdkError(adkErr, Api.ADK_ERROR_TEXT_TYPE.elRc)
                        End If
                    End If
                Next row
                ' Each row of UsedRange after the first becomes one AdkAdd call, blank rows
                ' included. An error thrown later does not undo rows already added.
                adkErr = Api.AdkAdd(kunddata)
                If adkErr.lRc Then
                    handleAdkError(adkErr, Api.ADK_ERROR_TEXT_TYPE.elRc)
                End If
                ' The bar moves once per added record.
                StatusBar.Value = xlRow
            Next xlRow
            addStatus("Import avslutad.")
        End If

        ' The workbook is closed whether the import ran or was blocked by retry errors.
        xlBook.Close()
        xlApp.Quit()
        releaseObject(xlApp)
        releaseObject(xlBook)
        releaseObject(xlSheet)

        ' Stäng ner Adk
        Api.AdkClose()
        ' AdkClose's result is not assigned, so this tests whatever the last Visma call returned.
        If adkErr.lRc Then
            handleAdkError(adkErr, Api.ADK_ERROR_TEXT_TYPE.elRc)
        End If
        addStatus("Företaget stängt i Visma.")
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click

    End Sub

    Private Sub objekttyp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles objekttyp.SelectedIndexChanged
        ' The chosen object type selects which field table fills the Visma column.
        Dim localFields = Nothing

        Select Case objekttyp.SelectedIndex
            Case 0
                localFields = customerFields
            Case 1
                localFields = supplierFields
            Case 2
                localFields = articleFields
            Case 3
                localFields = priceFields
        End Select

        ' Under Mono, changing a combo column's items refills the grid's open cell editor and fails
        ' when nothing is chosen in it, so the edit is ended first.
        FieldConnections.EndEdit()
        VismaField.Items.Clear()
        ' Each item reads "number. name", for example "100. Name". The import recovers the field
        ' number by splitting the item at its first dot.
        For i = 0 To UBound(localFields)
            VismaField.Items.Add(localFields(i, 1) & ". " & localFields(i, 2))
        Next
    End Sub
End Class
