' Stand-in for the Excel program's interop library (Microsoft.Office.Interop.Excel): the file form
' of a workbook. SaveAs, Save and ExportAsFixedFormat write, whatever the file's extension, this
' plain text (UTF-8, lines ended by CR LF), and Workbooks.Open reads it back:
'   a line  [SheetName]  starts each sheet, in the workbook's order; then one CSV line (RFC 4180)
'   per row from row 1 to the sheet's last row holding a value, each with the fields of columns 1
'   to the sheet's last column holding a value; an empty cell is an empty field.
' A field is quoted ("", doubled inside) when it holds a comma, a quote, a line break or starts with
' "[", so a line starting with "[" is always a sheet heading. Values are written plainly, not in
' their number format: numbers with "." as the decimal point and no grouping, dates yyyy-MM-dd
' (with " HH:mm:ss" when they have a time), booleans TRUE/FALSE. Open keeps every field as text.
' Text with no heading before its first row reads as one sheet named after the file, as Excel
' does with a .csv file. PrintOut and PrintPreview write the same text as a new file in the folder
' named by the environment variable STANDIN_OUTBOX (default: the temp folder).
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

Namespace Microsoft.Office.Interop.Excel
    Friend Module Csv
        Friend Function Text(wb As Workbook) As String
            Dim t As New StringBuilder()
            For Each ws In wb.Sheets.List
                t.Append("["c).Append(ws.Name).Append("]"c).Append(vbCrLf)
                Dim rows, cols As Integer
                ws.Extent(rows, cols)
                For r = 1 To rows
                    For c = 1 To cols
                        If c > 1 Then t.Append(","c)
                        t.Append(Field(ws.GetProp(r, c, "Value")))
                    Next
                    t.Append(vbCrLf)
                Next
            Next
            Return t.ToString()
        End Function

        Private Function Field(v As Object) As String
            Dim s As String
            If TypeOf v Is Date Then
                Dim d = CDate(v)
                s = d.ToString(If(d.TimeOfDay = TimeSpan.Zero, "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss"), CultureInfo.InvariantCulture)
            ElseIf TypeOf v Is Boolean Then
                s = If(CBool(v), "TRUE", "FALSE")
            ElseIf TypeOf v Is IFormattable Then
                s = CType(v, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture)
            Else
                s = If(v Is Nothing, "", v.ToString())
            End If
            If s.StartsWith("[") OrElse s.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then s = """" & s.Replace("""", """""") & """"
            Return s
        End Function

        Friend Sub Write(path As String, wb As Workbook)
            Try
                File.WriteAllText(path, Text(wb), New UTF8Encoding(False))
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
                Throw Fail(ex)
            End Try
        End Sub

        ' Excel's error for a file it cannot read or write: 0x800A03EC, Err.Number 1004 in VB.
        Friend Function Fail(ex As Exception) As COMException
            Return New COMException(ex.Message, &H800A03EC)
        End Function

        Friend Sub ToOutbox(kind As String, wb As Workbook)
            Dim dir = Environment.GetEnvironmentVariable("STANDIN_OUTBOX")
            If String.IsNullOrEmpty(dir) Then dir = Path.GetTempPath()
            Directory.CreateDirectory(dir)
            Write(Path.Combine(dir, kind & "-" & Path.GetFileNameWithoutExtension(wb.Name) & "-" & DateTime.Now.ToString("yyyyMMdd-HHmmss-fffffff") & "-" & Guid.NewGuid().ToString("N").Substring(0, 8) & ".csv"), wb)
        End Sub

        Friend Sub Read(wb As Workbook, text As String, name As String)
            Dim ws As Worksheet = Nothing, r = 0, i = 0
            While i < text.Length
                If text(i) = "["c Then
                    Dim e = text.IndexOfAny({ControlChars.Cr, ControlChars.Lf}, i)
                    If e < 0 Then e = text.Length
                    ws = wb.Sheets.Insert(text.Substring(i + 1, e - i - 1).TrimEnd().TrimEnd("]"c), wb.Sheets.Count)
                    r = 0 : i = e
                Else
                    If ws Is Nothing Then ws = wb.Sheets.Insert(name, 0)
                    r += 1
                    Dim c = 0
                    Do
                        c += 1
                        Dim f As New StringBuilder()
                        If i < text.Length AndAlso text(i) = """"c Then
                            i += 1
                            While i < text.Length AndAlso Not (text(i) = """"c AndAlso (i + 1 = text.Length OrElse text(i + 1) <> """"c))
                                f.Append(text(i))
                                i += If(text(i) = """"c, 2, 1)
                            End While
                            i += 1
                        End If
                        While i < text.Length AndAlso text(i) <> ","c AndAlso text(i) <> ControlChars.Cr AndAlso text(i) <> ControlChars.Lf
                            f.Append(text(i))
                            i += 1
                        End While
                        If f.Length > 0 Then Worksheet.Bag(ws.CellSet, r * Worksheet.K + c)("Value") = f.ToString()
                        If i >= text.Length OrElse text(i) <> ","c Then Exit Do
                        i += 1
                    Loop
                End If
                If i < text.Length AndAlso text(i) = ControlChars.Cr Then i += 1
                If i < text.Length AndAlso text(i) = ControlChars.Lf Then i += 1
            End While
            If wb.Sheets.Count = 0 Then wb.Sheets.Insert(name, 0)
            wb.ActiveSheet = wb.Sheets.List(0)
        End Sub
    End Module
End Namespace
