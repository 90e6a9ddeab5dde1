' Stand-in for Visma's ADK (AdkNetWrapper), the programming interface of Visma's business system,
' which cannot be had here. It holds only what the import form calls. A company is a folder: AdkAdd
' appends each record as one line to a text file in it, one file per database.
Imports System.Globalization
Imports System.IO

Public Class Api

    Public Structure ADKERROR
        ' Non-zero on error.
        Public lRc As Integer
        Friend Text As String
    End Structure

    Public Enum ADK_ERROR_TEXT_TYPE
        elRc
    End Enum

    Public Enum ADK_FIELD_TYPE
        YesNo = 1
        Text = 2
        Number = 4
        [Date] = 5
    End Enum

    Private Class Record
        Public Database As Integer
        Public ReadOnly Values As New SortedDictionary(Of Integer, String)
    End Class

    ' Number, date and yes/no fields are as long as their usual text.
    Private Shared ReadOnly Number As (ADK_FIELD_TYPE, Integer) = (ADK_FIELD_TYPE.Number, 15)
    Private Shared ReadOnly YesNo As (ADK_FIELD_TYPE, Integer) = (ADK_FIELD_TYPE.YesNo, 5)
    Private Shared ReadOnly [Date] As (ADK_FIELD_TYPE, Integer) = (ADK_FIELD_TYPE.Date, 10)

    Private Shared Function Text(ByVal length As Integer) As (ADK_FIELD_TYPE, Integer)
        Return (ADK_FIELD_TYPE.Text, length)
    End Function

    ' Per database: the file its records go to, and its fields from number 1 on.
    Private Shared ReadOnly Databases As New Dictionary(Of Integer, (File As String, Fields As (Type As ADK_FIELD_TYPE, Length As Integer)())) From {
        {0, ("Kunder.txt", {Text(16), Text(50), Text(35), Text(10), Text(35), Number, YesNo, [Date]})},
        {12, ("Leverantorer.txt", {Text(16), Text(50), Text(35), Text(10), Text(35), Text(10), Number, YesNo, [Date]})},
        {1, ("Artiklar.txt", {Text(16), Text(30), Text(5), Number, YesNo, [Date]})},
        {37, ("Priser.txt", {Text(16), Text(10), Number, YesNo, [Date]})}
    }

    ' The open company's folder, Nothing while none is open.
    Private Shared company As String

    Private Shared Function Fail(ByVal message As String) As ADKERROR
        Return New ADKERROR With {.lRc = 1, .Text = message}
    End Function

    Public Shared Function AdkOpen(ByVal commonPath As String, ByVal companyPath As String) As ADKERROR
        For Each folder In {commonPath, companyPath}
            If Not Directory.Exists(folder) Then Return Fail("Katalogen '" & folder & "' finns inte.")
        Next
        company = companyPath
        Return Nothing
    End Function

    Public Shared Function AdkClose() As ADKERROR
        If company Is Nothing Then Return Fail("Inget företag är öppet.")
        company = Nothing
        Return Nothing
    End Function

    Public Shared Function AdkGetErrorText(ByVal adkError As ADKERROR, ByVal type As ADK_ERROR_TEXT_TYPE, ByRef text As String, ByVal length As Integer) As ADKERROR
        text = If(adkError.Text, "")
        If text.Length > length Then text = text.Substring(0, length)
        Return Nothing
    End Function

    Public Shared Function AdkCreateData(ByVal database As Integer) As Object
        Return New Record With {.Database = database}
    End Function

    Private Shared Function Lookup(ByVal data As Object, ByVal field As Integer, ByRef spec As (Type As ADK_FIELD_TYPE, Length As Integer)) As ADKERROR
        Dim fields = Databases(CType(data, Record).Database).Fields
        If field < 1 Or field > fields.Length Then Return Fail("Fält " & field & " finns inte i databas " & CType(data, Record).Database & ".")
        spec = fields(field - 1)
        Return Nothing
    End Function

    Public Shared Function AdkGetType(ByVal data As Object, ByVal field As Integer, ByRef type As ADK_FIELD_TYPE) As ADKERROR
        Dim spec As (Type As ADK_FIELD_TYPE, Length As Integer)
        AdkGetType = Lookup(data, field, spec)
        type = spec.Type
    End Function

    Public Shared Function AdkGetLength(ByVal data As Object, ByVal field As Integer, ByRef length As Integer) As ADKERROR
        Dim spec As (Type As ADK_FIELD_TYPE, Length As Integer)
        AdkGetLength = Lookup(data, field, spec)
        length = spec.Length
    End Function

    ' Keeps the value on the record when the field has the type and room for it.
    Private Shared Function Store(ByVal data As Object, ByVal field As Integer, ByVal type As ADK_FIELD_TYPE, ByVal value As String) As ADKERROR
        Dim spec As (Type As ADK_FIELD_TYPE, Length As Integer)
        Dim adkError = Lookup(data, field, spec)
        If adkError.lRc <> 0 Then Return adkError
        If spec.Type <> type Then Return Fail("Fält " & field & " är inte av typen " & type.ToString() & ".")
        If value.Length > spec.Length Then Return Fail("'" & value & "' är längre än fält " & field & " (" & spec.Length & " tecken).")
        CType(data, Record).Values(field) = value
        Return Nothing
    End Function

    Public Shared Function AdkSetStr(ByVal data As Object, ByVal field As Integer, ByVal value As String) As ADKERROR
        Return Store(data, field, ADK_FIELD_TYPE.Text, value)
    End Function

    Public Shared Function AdkSetDouble(ByVal data As Object, ByVal field As Integer, ByVal value As Double) As ADKERROR
        Return Store(data, field, ADK_FIELD_TYPE.Number, value.ToString(CultureInfo.InvariantCulture))
    End Function

    Public Shared Function AdkSetBool(ByVal data As Object, ByVal field As Integer, ByVal value As Boolean) As ADKERROR
        Return Store(data, field, ADK_FIELD_TYPE.YesNo, value.ToString())
    End Function

    ' Takes a date as YYYYMMDD and gives it as that number.
    Public Shared Function AdkDateToLong(ByVal text As String, ByRef value As Integer) As ADKERROR
        Dim day As DateTime
        If Not DateTime.TryParseExact(text, "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, day) Then Return Fail("'" & text & "' är inget datum (ÅÅÅÅMMDD).")
        value = day.Year * 10000 + day.Month * 100 + day.Day
        Return Nothing
    End Function

    Public Shared Function AdkSetDate(ByVal data As Object, ByVal field As Integer, ByVal value As Integer) As ADKERROR
        Return Store(data, field, ADK_FIELD_TYPE.Date, value.ToString("0000-00-00"))
    End Function

    ' Adds the record to the open company: a line of field=value pairs, split by tabs.
    Public Shared Function AdkAdd(ByVal data As Object) As ADKERROR
        If company Is Nothing Then Return Fail("Inget företag är öppet.")
        Dim record = CType(data, Record)
        Dim pairs = record.Values.Select(Function(pair) pair.Key & "=" & pair.Value)
        File.AppendAllText(Path.Combine(company, Databases(record.Database).File), String.Join(vbTab, pairs) & Environment.NewLine)
        Return Nothing
    End Function
End Class
