' Stand-in for the Excel program's interop library (Microsoft.Office.Interop.Excel): worksheets and
' ranges. A sheet keeps, per cell, a set of named settings ("Value", "NumberFormat", "Font.Bold",
' "Interior.Color", "Border9.LineStyle", ...); a setting made on whole columns is kept per column.
' A Range is an area of a sheet: what is set on it goes to all its cells, what is read comes from
' its top-left cell.
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.Excel
    Public Interface _Worksheet
        Default ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
    End Interface

    Public Class Worksheet
        Implements _Worksheet
        Friend Const MaxRow As Integer = 1048576, MaxCol As Integer = 16384, K As Long = 100000
        Friend ReadOnly Book As Workbook
        Friend ReadOnly CellSet As New Dictionary(Of Long, Dictionary(Of String, Object))
        Friend ReadOnly ColSet As New Dictionary(Of Long, Dictionary(Of String, Object))
        Friend ReadOnly RowSet As New Dictionary(Of Long, Dictionary(Of String, Object))
        Friend ReadOnly ChartList As New List(Of ChartObject)
        Friend Selection, AutoFilterRange As Range
        Public Property Name As String
        Public ReadOnly Property PageSetup As New PageSetup()
        Public ReadOnly Property HPageBreaks As New HPageBreaks()
        Public ReadOnly Property VPageBreaks As New VPageBreaks()
        Public ReadOnly Property Shapes As New Shapes()

        Friend Sub New(book As Workbook, name As String)
            Me.Book = book
            Me.Name = name
        End Sub

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, MaxRow, MaxCol)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Me, 1, 1, MaxRow, MaxCol) With {.ByColumn = True}
            End Get
        End Property

        ' Excel's Worksheet has no default member; the program calls XLWS(cell, cell) for Range.
        Default Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range Implements _Worksheet.Range
            Get
                Dim a = Area(Cell1), b = If(Cell2 Is Nothing, a, Area(Cell2))
                Return New Range(Me, Math.Min(a.R1, b.R1), Math.Min(a.C1, b.C1), Math.Max(a.R2, b.R2), Math.Max(a.C2, b.C2))
            End Get
        End Property

        ' A Range, or an address: "B2", "A1:Z100", "$A$1", "C:H", "F" (a column), "3:5" (rows).
        Friend Function Area(x As Object) As Range
            If TypeOf x Is Range Then Return x
            ' A lone letter group such as "F" or a lone number such as "3" reads here as a whole
            ' column or row; Excel accepts such text only as a defined name and otherwise fails.
            Dim p = CStr(x).Replace("$", "").ToUpperInvariant().Split(":"c)
            Dim a = Part(p(0)), b = Part(p(p.Length - 1))
            Return New Range(Me, a(0), a(1), b(2), b(3))
        End Function

        Private Shared Function Part(s As String) As Integer()
            Dim n = 0
            While n < s.Length AndAlso Char.IsLetter(s(n))
                n += 1
            End While
            Dim c = If(n = 0, 0, ColumnNumber(s.Substring(0, n))), r = If(n = s.Length, 0, CInt(s.Substring(n)))
            If n = 0 AndAlso n = s.Length Then Throw New COMException("Bad range address.", &H800A03EC)
            Return {If(n = s.Length, 1, r), If(n = 0, 1, c), If(n = s.Length, MaxRow, r), If(n = 0, MaxCol, c)}
        End Function

        ' "A" -> 1, "AB" -> 28; a number (or numeric text) as it is.
        Friend Shared Function ColumnNumber(x As Object) As Integer
            If Not TypeOf x Is String OrElse IsNumeric(x) Then Return CInt(x)
            Dim n = 0
            For Each ch In CStr(x).ToUpperInvariant()
                n = n * 26 + AscW(ch) - 64
            Next
            Return n
        End Function

        Friend Shared Function Bag(d As Dictionary(Of Long, Dictionary(Of String, Object)), key As Long) As Dictionary(Of String, Object)
            Dim b As Dictionary(Of String, Object) = Nothing
            If Not d.TryGetValue(key, b) Then b = New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) : d(key) = b
            Return b
        End Function

        ' A cell's own setting, else its column's.
        Friend Function GetProp(r As Integer, c As Integer, name As String) As Object
            Dim b As Dictionary(Of String, Object) = Nothing, v As Object = Nothing
            If CellSet.TryGetValue(r * K + c, b) AndAlso b.TryGetValue(name, v) Then Return v
            If ColSet.TryGetValue(c, b) AndAlso b.TryGetValue(name, v) Then Return v
            Return Nothing
        End Function

        ' The last row and column holding a value (0 when the sheet is empty).
        Friend Sub Extent(ByRef rows As Integer, ByRef cols As Integer)
            rows = 0 : cols = 0
            For Each kv In CellSet
                Dim v As Object = Nothing
                If kv.Value.TryGetValue("Value", v) AndAlso v IsNot Nothing Then
                    rows = Math.Max(rows, CInt(kv.Key \ K)) : cols = Math.Max(cols, CInt(kv.Key Mod K))
                End If
            Next
        End Sub

        Public Sub Activate()
            Book.ActiveSheet = Me
        End Sub

        ''' <summary>
        ''' The sheet goes without a prompt, even when it is the last one; Excel asks first while
        ''' DisplayAlerts is True and refuses to delete a workbook's only visible sheet.
        ''' </summary>
        Public Sub Delete()
            Book.Sheets.List.Remove(Me)
        End Sub

        Public Sub ResetAllPageBreaks()
            HPageBreaks.List.Clear()
            VPageBreaks.List.Clear()
        End Sub

        ' Pastes the clipboard's picture at the selected cell, as a picture shape.
        Public Sub PasteSpecial(Optional Format As Object = Nothing)
            ' The clipboard is not read in this stub: each call adds an empty shape at the
            ' selection (or A1) and Format is ignored; Excel pastes what the clipboard holds, in
            ' the given format.
            Dim at = If(Selection, Range("A1"))
            Shapes.List.Add(New Shape With {.Left = CSng(at.Left), .Top = CSng(at.Top)})
        End Sub

        ' An embedded chart by its name ("Chart 1") or number.
        Public Function ChartObjects(Index As Object) As Object
            ' Index is required here; Excel's ChartObjects with no argument returns the collection
            ' of the sheet's embedded charts.
            For Each co In ChartList
                If TypeOf Index Is String AndAlso String.Equals(co.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return co
            Next
            If Not TypeOf Index Is String AndAlso CInt(Index) >= 1 AndAlso CInt(Index) <= ChartList.Count Then Return ChartList(CInt(Index) - 1)
            Throw New COMException("Unable to get the ChartObjects property.", &H800A03EC)
        End Function
    End Class

    Public Class Range
        Friend ReadOnly Sheet As Worksheet
        Friend ReadOnly R1, C1, R2, C2 As Integer
        Friend ByColumn As Boolean

        Friend Sub New(ws As Worksheet, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
            If Math.Min(r1, r2) < 1 OrElse Math.Min(c1, c2) < 1 OrElse Math.Max(r1, r2) > Worksheet.MaxRow OrElse Math.Max(c1, c2) > Worksheet.MaxCol Then
                Throw New COMException("Application-defined or object-defined error.", &H800A03EC)
            End If
            Sheet = ws
            Me.R1 = Math.Min(r1, r2) : Me.R2 = Math.Max(r1, r2) : Me.C1 = Math.Min(c1, c2) : Me.C2 = Math.Max(c1, c2)
        End Sub

        ' Cells(row, column) counts from this area's top-left cell; column may be a letter. With
        ' one index: the n-th cell row by row, or for Columns the n-th column or "C:H".
        Default Public Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
            Get
                If ByColumn Then
                    If TypeOf RowIndex Is String AndAlso Not IsNumeric(RowIndex) Then Return Sheet.Area(RowIndex)
                    Return New Range(Sheet, R1, C1 + CInt(RowIndex) - 1, R2, C1 + CInt(RowIndex) - 1)
                End If
                Dim r As Integer, c As Integer
                If ColumnIndex Is Nothing OrElse TypeOf ColumnIndex Is System.Reflection.Missing Then
                    r = R1 + (CInt(RowIndex) - 1) \ (C2 - C1 + 1) : c = C1 + (CInt(RowIndex) - 1) Mod (C2 - C1 + 1)
                Else
                    r = R1 + CInt(RowIndex) - 1 : c = C1 + Worksheet.ColumnNumber(ColumnIndex) - 1
                End If
                Return New Range(Sheet, r, c, r, c)
            End Get
            Set(value As Object)
                CType(Item(RowIndex, ColumnIndex), Range).Value = value
            End Set
        End Property

        Public Property _Default(Optional RowIndex As Object = Nothing, Optional ColumnIndex As Object = Nothing) As Object
            Get
                Return If(RowIndex Is Nothing, Value, Item(RowIndex, ColumnIndex))
            End Get
            Set(value As Object)
                If RowIndex Is Nothing Then Me.Value = value Else Item(RowIndex, ColumnIndex) = value
            End Set
        End Property

        Friend Function GetProp(name As String) As Object
            Return Sheet.GetProp(R1, C1, name)
        End Function

        ' Whole columns keep the setting per column (their cells' own settings give way to it).
        Friend Sub SetProp(name As String, v As Object)
            If R1 = 1 AndAlso R2 = Worksheet.MaxRow AndAlso name <> "Value" Then
                For c = C1 To C2
                    Worksheet.Bag(Sheet.ColSet, c)(name) = v
                Next
                For Each kv In Sheet.CellSet
                    If kv.Key Mod Worksheet.K >= C1 AndAlso kv.Key Mod Worksheet.K <= C2 Then kv.Value.Remove(name)
                Next
            Else
                For r = R1 To R2
                    For c = C1 To C2
                        Worksheet.Bag(Sheet.CellSet, r * Worksheet.K + c)(name) = v
                    Next
                Next
            End If
        End Sub

        ' As in Excel: a leading apostrophe marks text and is not kept; "" empties the cell.
        Public Property Value As Object
            Get
                ' For an area of several cells Excel returns a two-dimensional array of values;
                ' here only the top-left cell's value comes back.
                Return GetProp("Value")
            End Get
            Set(v As Object)
                If TypeOf v Is Range Then v = CType(v, Range).Value
                If TypeOf v Is String AndAlso CStr(v).StartsWith("'") Then v = CStr(v).Substring(1)
                If TypeOf v Is String AndAlso CStr(v) = "" Then v = Nothing
                ' Text is stored as given in this stub; Excel turns text that reads as a number or
                ' date into that number or date.
                SetProp("Value", v)
            End Set
        End Property

        Public Property NumberFormat As Object
            Get
                Return If(GetProp("NumberFormat"), "General")
            End Get
            Set(v As Object)
                SetProp("NumberFormat", v)
            End Set
        End Property

        Public Property HorizontalAlignment As Object
            Get
                Return GetProp("HorizontalAlignment")
            End Get
            Set(v As Object)
                SetProp("HorizontalAlignment", v)
            End Set
        End Property

        Public Property VerticalAlignment As Object
            Get
                Return GetProp("VerticalAlignment")
            End Get
            Set(v As Object)
                SetProp("VerticalAlignment", v)
            End Set
        End Property

        Public Property MergeCells As Object
            Get
                Return If(GetProp("MergeCells"), False)
            End Get
            Set(v As Object)
                ' Only the flag is stored; Excel's merge also keeps just the top-left value of the
                ' area and clears the other cells.
                SetProp("MergeCells", v)
            End Set
        End Property

        Public Property WrapText As Object
            Get
                Return If(GetProp("WrapText"), False)
            End Get
            Set(v As Object)
                SetProp("WrapText", v)
            End Set
        End Property

        ' Widths are in characters (default 8.43), heights in points (default 15), kept per column/row.
        Public Property ColumnWidth As Object
            Get
                Return Width(C1)
            End Get
            Set(v As Object)
                For c = C1 To C2
                    Worksheet.Bag(Sheet.ColSet, c)("ColumnWidth") = CDbl(v)
                Next
            End Set
        End Property

        Public Property RowHeight As Object
            Get
                Return Height(R1)
            End Get
            Set(v As Object)
                For r = R1 To R2
                    Worksheet.Bag(Sheet.RowSet, r)("RowHeight") = CDbl(v)
                Next
            End Set
        End Property

        Private Function Width(c As Integer) As Double
            Dim b As Dictionary(Of String, Object) = Nothing
            Return If(Sheet.ColSet.TryGetValue(c, b) AndAlso b.ContainsKey("ColumnWidth"), CDbl(b("ColumnWidth")), 8.43)
        End Function

        Private Function Height(r As Integer) As Double
            Dim b As Dictionary(Of String, Object) = Nothing
            Return If(Sheet.RowSet.TryGetValue(r, b) AndAlso b.ContainsKey("RowHeight"), CDbl(b("RowHeight")), 15.0)
        End Function

        ' Distance in points from the sheet's left edge / top (a character of width is 7 pixels,
        ' plus 5 pixels of padding, at 0.75 point a pixel).
        Public ReadOnly Property Left As Object
            Get
                Dim x = 0.0
                For c = 1 To C1 - 1
                    Dim w = Width(c)
                    If w > 0 Then x += (w * 7 + 5) * 0.75
                Next
                Return x
            End Get
        End Property

        Public ReadOnly Property Top As Object
            Get
                Dim y = 0.0
                For r = 1 To R1 - 1
                    y += Height(r)
                Next
                Return y
            End Get
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return R1
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return C1
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(Sheet, 1, C1, Worksheet.MaxRow, C2)
            End Get
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(AddressOf GetProp, AddressOf SetProp)
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        Public ReadOnly Property Borders As Borders
            Get
                Return New Borders(Me)
            End Get
        End Property

        ' Lines on the area's outside edges (left 7, top 8, bottom 9, right 10).
        Public Function BorderAround(Optional LineStyle As Object = Nothing, Optional Weight As XlBorderWeight = XlBorderWeight.xlThin,
                Optional ColorIndex As XlColorIndex = XlColorIndex.xlColorIndexAutomatic, Optional Color As Object = Nothing) As Object
            ' ColorIndex and Color are ignored in this stub, so no border color is kept; Excel
            ' draws the border in the given color.
            Dim edges = {New Range(Sheet, R1, C1, R2, C1), New Range(Sheet, R1, C1, R1, C2), New Range(Sheet, R2, C1, R2, C2), New Range(Sheet, R1, C2, R2, C2)}
            For i = 0 To 3
                edges(i).SetProp("Border" & (7 + i) & ".LineStyle", If(LineStyle, XlLineStyle.xlContinuous))
                edges(i).SetProp("Border" & (7 + i) & ".Weight", Weight)
            Next
            Return True
        End Function

        Public Function SpecialCells(Type As XlCellType, Optional Value As Object = Nothing) As Range
            ' The last cell here is the last row and column holding a value; Excel's last cell
            ' also counts cells that carry only formatting.
            If Type <> XlCellType.xlCellTypeLastCell Then Throw New COMException("No cells were found.", &H800A03EC)
            Dim r, c As Integer
            Sheet.Extent(r, c)
            Return New Range(Sheet, Math.Max(r, 1), Math.Max(c, 1), Math.Max(r, 1), Math.Max(c, 1))
        End Function

        Public Function [Select]() As Object
            Sheet.Selection = Me
            Return True
        End Function

        ' With no field, turns the sheet's filter on (on this area) or off; with a field, sets it here.
        Public Function AutoFilter(Optional Field As Object = Nothing) As Object
            ' The area is only recorded and no rows are hidden; Excel's AutoFilter with a field
            ' hides the rows that fail its criteria.
            Sheet.AutoFilterRange = If(Field Is Nothing AndAlso Sheet.AutoFilterRange IsNot Nothing, Nothing, Me)
            Return True
        End Function
    End Class

    Public Class Font
        Private ReadOnly G As Func(Of String, Object), S As Action(Of String, Object)

        Friend Sub New(g As Func(Of String, Object), s As Action(Of String, Object))
            Me.G = g : Me.S = s
        End Sub

        ' A font of its own (chart title, legend).
        Friend Sub New()
            Dim own As New Dictionary(Of String, Object)
            G = Function(k) If(own.ContainsKey(k), own(k), Nothing)
            S = Sub(k, v) own(k) = v
        End Sub

        Public Property Bold As Object
            Get
                Return If(G("Font.Bold"), False)
            End Get
            Set(v As Object)
                S("Font.Bold", v)
            End Set
        End Property

        Public Property Size As Object
            Get
                Return If(G("Font.Size"), 11.0)
            End Get
            Set(v As Object)
                S("Font.Size", v)
            End Set
        End Property

        Public Property Name As Object
            Get
                Return If(G("Font.Name"), "Calibri")
            End Get
            Set(v As Object)
                S("Font.Name", v)
            End Set
        End Property

        Public Property Color As Object
            Get
                Return G("Font.Color")
            End Get
            Set(v As Object)
                S("Font.Color", v)
            End Set
        End Property

        Public Property ColorIndex As Object
            Get
                Return G("Font.ColorIndex")
            End Get
            Set(v As Object)
                S("Font.ColorIndex", v)
            End Set
        End Property
    End Class

    Public Class Interior
        Private ReadOnly R As Range

        Friend Sub New(r As Range)
            Me.R = r
        End Sub

        Public Property Color As Object
            Get
                Return R.GetProp("Interior.Color")
            End Get
            Set(v As Object)
                R.SetProp("Interior.Color", v)
            End Set
        End Property
    End Class

    Public Class Borders
        Private ReadOnly R As Range

        Friend Sub New(r As Range)
            Me.R = r
        End Sub

        Default Public ReadOnly Property Item(Index As XlBordersIndex) As Border
            Get
                Return New Border(R, "Border" & CInt(Index) & ".")
            End Get
        End Property
    End Class

    Public Class Border
        Private ReadOnly R As Range, Key As String

        Friend Sub New(r As Range, key As String)
            Me.R = r : Me.Key = key
        End Sub

        Public Property LineStyle As Object
            Get
                Return R.GetProp(Key & "LineStyle")
            End Get
            Set(v As Object)
                R.SetProp(Key & "LineStyle", v)
            End Set
        End Property
    End Class

    Public Class PageSetup
        Public Property Orientation As XlPageOrientation = XlPageOrientation.xlPortrait
        Public Property Zoom As Object = 100
        Public Property FitToPagesTall As Object = 1
        Public Property FitToPagesWide As Object = 1
        ''' <summary>
        ''' Margins start at 0 in this stub, where a new Excel sheet has nonzero default margins.
        ''' </summary>
        Public Property TopMargin As Double
        Public Property BottomMargin As Double
        Public Property LeftMargin As Double
        Public Property RightMargin As Double
        Public Property HeaderMargin As Double
        Public Property FooterMargin As Double
        Public Property FirstPageNumber As Integer
        Public Property LeftFooter As String = ""
        Public Property PrintGridlines As Boolean
    End Class

    Public Class HPageBreaks
        Friend ReadOnly List As New List(Of HPageBreak)

        ' A break above the row of Before.
        Public Function Add(Before As Object) As HPageBreak
            Dim b As New HPageBreak With {.Location = Before}
            List.Add(b)
            Return b
        End Function
    End Class

    Public Class HPageBreak
        Public Property Location As Range
    End Class

    Public Class VPageBreaks
        Friend ReadOnly List As New List(Of VPageBreak)

        ' A break left of the column of Before.
        Public Function Add(Before As Object) As VPageBreak
            Dim b As New VPageBreak With {.Location = Before}
            List.Add(b)
            Return b
        End Function
    End Class

    Public Class VPageBreak
        Public Property Location As Range
    End Class

    Public Class Shapes
        Friend ReadOnly List As New List(Of Shape)

        Public Function AddShape(Type As MsoAutoShapeType, Left As Single, Top As Single, Width As Single, Height As Single) As Shape
            Dim s As New Shape With {.AutoShapeType = Type, .Left = Left, .Top = Top, .Width = Width, .Height = Height}
            List.Add(s)
            Return s
        End Function
    End Class

    Public Class Shape
        Public Property AutoShapeType As MsoAutoShapeType
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public ReadOnly Property Fill As New FillFormat()
    End Class

    Public Class FillFormat
        Public Property Transparency As Single
    End Class
End Namespace
