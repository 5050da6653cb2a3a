' Stand-in for the Excel program's interop library (Microsoft.Office.Interop.Excel): the application,
' its workbooks and their sheet collections, and the enums the program uses (values as in Excel).
' Workbooks live in memory; SaveAs, Save and ExportAsFixedFormat write them as CSV text (Csv.vb),
' Workbooks.Open reads that text back, PrintOut and PrintPreview write it into STANDIN_OUTBOX.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel
    Public Enum Constants
        xlCenter = -4108
        xlLeft = -4131
        xlRight = -4152
    End Enum

    ' xlRight and xlLeft are the program's own uses (ReportJBGT); Excel's XlHAlign lacks them.
    Public Enum XlHAlign
        xlHAlignCenter = -4108
        xlHAlignLeft = -4131
        xlHAlignRight = -4152
        xlLeft = -4131
        xlRight = -4152
    End Enum

    Public Enum XlBordersIndex
        xlEdgeBottom = 9
    End Enum

    Public Enum XlLineStyle
        xlContinuous = 1
        xlDouble = -4119
    End Enum

    Public Enum XlBorderWeight
        xlThin = 2
        xlMedium = -4138
    End Enum

    Public Enum XlColorIndex
        xlColorIndexAutomatic = -4105
    End Enum

    Public Enum XlCellType
        xlCellTypeLastCell = 11
    End Enum

    Public Enum XlPageOrientation
        xlPortrait = 1
        xlLandscape = 2
    End Enum

    Public Enum XlChartType
        xlLine = 4
        xlPie = 5
        xlColumnClustered = 51
        xlBarClustered = 57
        xlLineMarkers = 65
    End Enum

    Public Enum XlChartLocation
        xlLocationAsObject = 2
    End Enum

    Public Enum XlRowCol
        xlColumns = 2
    End Enum

    Public Enum XlFixedFormatType
        xlTypePDF = 0
    End Enum

    <ProgId("Excel.Application"), ComVisible(True)>
    Public Class Application
        Public ReadOnly Property Workbooks As Workbooks
        Public ReadOnly Property ActiveWindow As New Window()
        ''' <summary>
        ''' A fixed value in this stub; Excel reports the version actually installed.
        ''' </summary>
        Public ReadOnly Property Version As String = "16.0"
        Public Property Visible As Boolean
        Public Property DisplayAlerts As Boolean = True

        Public Sub New()
            Workbooks = New Workbooks(Me)
        End Sub

        ' Used with cells as arguments: the area they span on their sheet.
        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                ' Cell1 must be a Range here, or the cast fails; Excel's Application.Range also
                ' takes an address string, read on the active sheet.
                Return CType(Cell1, Range).Sheet.Range(Cell1, Cell2)
            End Get
        End Property

        ''' <summary>
        ''' Open workbooks are dropped unsaved and without a prompt in this stub; Excel, while
        ''' DisplayAlerts is True, asks about unsaved changes before it quits.
        ''' </summary>
        Public Sub Quit()
            Workbooks.List.Clear()
        End Sub
    End Class

    Public Class Window
        Public Property FreezePanes As Boolean
    End Class

    Public Class [Global]
    End Class

    Public Class Workbooks
        Friend ReadOnly List As New List(Of Workbook)
        Private ReadOnly App As Application
        Private Made As Integer

        Friend Sub New(app As Application)
            Me.App = app
        End Sub

        ''' <summary>
        ''' Template is ignored in this stub; Excel builds the new workbook from the given template
        ''' file or sheet type.
        ''' </summary>
        Public Function Add(Optional Template As Object = Nothing) As Workbook
            Made += 1
            Dim wb As New Workbook(App, "Book" & Made)
            wb.Sheets.Add()
            List.Add(wb)
            Return wb
        End Function

        Public Function Open(Filename As String) As Workbook
            Dim wb As New Workbook(App, Path.GetFileName(Filename)) With {.FullName = Filename}
            Dim text As String
            Try
                text = File.ReadAllText(Filename)
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
                Throw Csv.Fail(ex)
            End Try
            Csv.Read(wb, text, Path.GetFileNameWithoutExtension(Filename))
            List.Add(wb)
            Return wb
        End Function
    End Class

    Public Class Workbook
        Public ReadOnly Property Application As Application
        Public ReadOnly Property Sheets As Sheets
        Public ReadOnly Property Charts As Charts
        Friend Name As String
        Friend FullName As String
        Friend ActiveSheet As Worksheet
        Friend SheetsMade, ChartsMade As Integer

        Friend Sub New(app As Application, name As String)
            Application = app
            Me.Name = name
            Sheets = New Sheets(Me)
            Charts = New Charts(Me)
        End Sub

        ' Excel has no separate worksheet list here: every sheet of this stand-in is a worksheet.
        Public ReadOnly Property Worksheets As Sheets
            Get
                Return Sheets
            End Get
        End Property

        Public Sub Save()
            If FullName Is Nothing Then FullName = Path.GetFullPath(Name & ".xlsx")
            Csv.Write(FullName, Me)
        End Sub

        Public Sub SaveAs(Filename As Object)
            Csv.Write(CStr(Filename), Me)
            FullName = CStr(Filename)
            Name = Path.GetFileName(FullName)
        End Sub

        Public Sub ExportAsFixedFormat(Type As XlFixedFormatType, Optional Filename As Object = Nothing)
            Csv.Write(If(Filename Is Nothing, Path.ChangeExtension(If(FullName, Name), ".pdf"), CStr(Filename)), Me)
        End Sub

        Public Sub PrintOut()
            Csv.ToOutbox("PrintOut", Me)
        End Sub

        Public Sub PrintPreview()
            Csv.ToOutbox("PrintPreview", Me)
        End Sub

        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional Filename As Object = Nothing, Optional RouteWorkbook As Object = Nothing)
            ' With SaveChanges left out, the book closes unsaved here; Excel asks whether to save
            ' a changed book.
            If TypeOf SaveChanges Is Boolean AndAlso CBool(SaveChanges) Then
                If TypeOf Filename Is String Then SaveAs(Filename) Else Save()
            End If
            Application.Workbooks.List.Remove(Me)
        End Sub
    End Class

    Public Class Sheets
        Friend ReadOnly List As New List(Of Worksheet)
        Private ReadOnly Book As Workbook

        Friend Sub New(book As Workbook)
            Me.Book = book
        End Sub

        ' A sheet by its number (from 1) or its name.
        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                Return Find(Index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        ' A new sheet "Sheet<n>" (n counting the book's sheets made), before Before, after After, or
        ' else before the active sheet; it becomes the active sheet.
        Public Function Add(Optional Before As Object = Nothing, Optional After As Object = Nothing) As Object
            Book.SheetsMade += 1
            Return Insert("Sheet" & Book.SheetsMade, If(TypeOf Before Is Worksheet, List.IndexOf(Before),
                If(TypeOf After Is Worksheet, List.IndexOf(After) + 1, Math.Max(0, List.IndexOf(Book.ActiveSheet)))))
        End Function

        Friend Function Insert(name As String, at As Integer) As Worksheet
            Dim ws As New Worksheet(Book, name)
            List.Insert(at, ws)
            Book.ActiveSheet = ws
            Return ws
        End Function

        Friend Function Find(Index As Object) As Worksheet
            If TypeOf Index Is String Then
                For Each ws In List
                    If String.Equals(ws.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return ws
                Next
            ElseIf CInt(Index) >= 1 AndAlso CInt(Index) <= List.Count Then
                Return List(CInt(Index) - 1)
            End If
            Throw New COMException("Invalid index.", &H8002000B)
        End Function
    End Class
End Namespace
