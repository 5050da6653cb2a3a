' Stand-in for the VB6 printer of the Visual Basic Power Packs
' (Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6: Printer, Printers). The device is a
' text printer: a page is a grid of 120 x 240 twip cells (one character, one line), lines are drawn
' with - = | / \ on a row of their own above the text row they fall in, and EndDoc writes the
' document, pages separated by form feeds, as one text file into the folder named by the
' environment variable STANDIN_OUTBOX (default: the temp folder).
Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Text

Namespace Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6

    Public Module GlobalModule
        ''' <summary>The installed printers: the one text device.</summary>
        Public ReadOnly Property Printers As Printer()
            Get
                Return {New Printer()}
            End Get
        End Property
    End Module

    Public Class Printer
        Private Const CellW As Integer = 120, CellH As Integer = 240
        Private ReadOnly _pages As New List(Of String)
        Private ReadOnly _text As New Dictionary(Of Integer, StringBuilder)
        Private ReadOnly _lines As New Dictionary(Of Integer, StringBuilder)

        Public Property DeviceName As String = "Outbox"
        ''' <summary>Print position in twips from the page's top left corner.</summary>
        Public Property CurrentX As Single
        Public Property CurrentY As Single
        Public Property DrawWidth As Short = 1
        Public Property FontBold As Boolean
        Public Property FontSize As Single = 10
        Public Property FontName As String = "Arial"
        ''' <summary>1 portrait, 2 landscape.</summary>
        Public Property Orientation As Short = 1

        ''' <summary>Page width in twips (A4).</summary>
        Public ReadOnly Property Width As Integer
            Get
                Return If(Orientation = 2, 16838, 11906)
            End Get
        End Property

        Public ReadOnly Property ScaleWidth As Single
            Get
                Return Width
            End Get
        End Property

        Public Function TextWidth(text As String) As Single
            Return Len(text) * CellW
        End Function

        ''' <summary>Prints the items, then moves to the start of the next line.</summary>
        Public Sub Print(ParamArray args() As Object)
            Write(args)
            CurrentX = 0
            CurrentY = (Row(CurrentY) + 1) * CellH
        End Sub

        ''' <summary>Prints the items on the current line; TAB(n) moves to column n, on the next
        ''' line when the print position is already past it.</summary>
        Public Sub Write(ParamArray args() As Object)
            For Each a In args
                If TypeOf a Is TabInfo Then
                    Dim x = Math.Max(0, DirectCast(a, TabInfo).Column - 1) * CellW
                    If CurrentX > x Then Print()
                    CurrentX = x
                Else
                    Dim s = Convert.ToString(a)
                    Put(_text, Row(CurrentY), Col(CurrentX), s)
                    CurrentX += s.Length * CellW
                End If
            Next
        End Sub

        ''' <summary>Draws a line (or, with box, a rectangle) and leaves the position at its end.</summary>
        Public Sub Line(x1 As Single, y1 As Single, x2 As Single, y2 As Single, Optional color As Integer = -1, Optional box As Boolean = False, Optional fill As Boolean = False)
            If box Then
                Line(x1, y1, x2, y1) : Line(x2, y1, x2, y2) : Line(x2, y2, x1, y2) : Line(x1, y2, x1, y1)
            Else
                Dim c1 = Col(x1), r1 = Row(y1), c2 = Col(x2), r2 = Row(y2)
                Dim n = Math.Max(Math.Abs(c2 - c1), Math.Abs(r2 - r1))
                Dim ch = If(r1 = r2, If(DrawWidth > 1, "=", "-"), If(c1 = c2, "|", If((c2 - c1) * (r2 - r1) > 0, "\", "/")))
                For i = 0 To n
                    Put(_lines, r1 + If(n = 0, 0, (r2 - r1) * i \ n), c1 + If(n = 0, 0, (c2 - c1) * i \ n), ch)
                Next
            End If
            CurrentX = x2
            CurrentY = y2
        End Sub

        Public Sub NewPage()
            Dim last = _text.Keys.Concat(_lines.Keys).DefaultIfEmpty(-1).Max()
            Dim page As New StringBuilder
            For r = 0 To last
                Dim sb As StringBuilder = Nothing
                Dim drawn = _lines.TryGetValue(r, sb)
                If drawn Then page.AppendLine(sb.ToString())
                If _text.TryGetValue(r, sb) Then
                    page.AppendLine(sb.ToString())
                ElseIf Not drawn Then
                    page.AppendLine()
                End If
            Next
            _pages.Add(page.ToString())
            _text.Clear()
            _lines.Clear()
            CurrentX = 0
            CurrentY = 0
        End Sub

        ''' <summary>Ends the document: its pages go to the outbox as one file.</summary>
        Public Sub EndDoc()
            If _text.Count > 0 OrElse _lines.Count > 0 Then NewPage()
            If _pages.Count = 0 Then Return
            Dim dir = Environment.GetEnvironmentVariable("STANDIN_OUTBOX")
            If String.IsNullOrEmpty(dir) Then dir = Path.GetTempPath()
            Directory.CreateDirectory(dir)
            File.WriteAllText(Path.Combine(dir, "printer-" & Date.Now.ToString("yyyyMMdd-HHmmss-fffffff") & ".txt"), String.Join(vbFormFeed, _pages))
            _pages.Clear()
        End Sub

        Private Shared Function Col(x As Single) As Integer
            Return Math.Max(0, CInt(x / CellW))
        End Function

        Private Shared Function Row(y As Single) As Integer
            Return Math.Max(0, CInt(y / CellH))
        End Function

        Private Shared Sub Put(rows As Dictionary(Of Integer, StringBuilder), r As Integer, c As Integer, s As String)
            Dim sb As StringBuilder = Nothing
            If Not rows.TryGetValue(r, sb) Then
                sb = New StringBuilder()
                rows(r) = sb
            End If
            If sb.Length < c + s.Length Then sb.Append(" "c, c + s.Length - sb.Length)
            sb.Remove(c, s.Length).Insert(c, s)
        End Sub
    End Class

End Namespace
