' Stand-in for the Excel program's interop library (Microsoft.Office.Interop.Excel): charts. A chart
' made by Charts.Add keeps its settings; Location(xlLocationAsObject, sheet) embeds it in that sheet
' as a ChartObject named "Chart <n>", n counting the workbook's embedded charts from 1. Charts are
' not drawn and not written to the CSV text.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel
    Public Class Charts
        Friend ReadOnly List As New List(Of Chart)
        Private ReadOnly Book As Workbook

        Friend Sub New(book As Workbook)
            Me.Book = book
        End Sub

        Public Function Add(Optional Before As Object = Nothing, Optional After As Object = Nothing, Optional Count As Object = Nothing) As Chart
            Dim ch As New Chart(Book)
            List.Add(ch)
            Return ch
        End Function
    End Class

    Public Class Chart
        Private ReadOnly Book As Workbook
        Private ReadOnly Series As New List(Of Series)
        Private ParentObject As Object
        Friend Source As Range
        Public Property ChartType As XlChartType = XlChartType.xlColumnClustered
        Public Property PlotBy As XlRowCol = XlRowCol.xlColumns
        Public Property HasTitle As Boolean
        Public ReadOnly Property ChartTitle As New ChartTitle()
        Public Property HasLegend As Boolean = True
        Public ReadOnly Property Legend As New Legend()

        Friend Sub New(book As Workbook)
            Me.Book = book
            ParentObject = book
        End Sub

        ' The workbook while the chart is on its own sheet; its ChartObject once embedded.
        Public ReadOnly Property Parent As Object
            Get
                Return ParentObject
            End Get
        End Property

        Public Sub SetSourceData(Source As Range, Optional PlotBy As Object = Nothing)
            Me.Source = Source
            If PlotBy IsNot Nothing Then Me.PlotBy = CType(PlotBy, XlRowCol)
        End Sub

        ' Series n (from 1), made on first use.
        Public Function SeriesCollection(Index As Object) As Object
            While Series.Count < CInt(Index)
                Series.Add(New Series())
            End While
            Return Series(CInt(Index) - 1)
        End Function

        Public Function Location(Where As XlChartLocation, Optional Name As Object = Nothing) As Chart
            If Where <> XlChartLocation.xlLocationAsObject Then Throw New COMException("Only xlLocationAsObject is supported.", &H800A03EC)
            Dim ws = Book.Sheets.Find(Name)
            Book.ChartsMade += 1
            Dim co As New ChartObject With {.Name = "Chart " & Book.ChartsMade, .Chart = Me}
            ws.ChartList.Add(co)
            Book.Charts.List.Remove(Me)
            ParentObject = co
            Return Me
        End Function
    End Class

    Public Class ChartTitle
        Public Property Text As String = ""
        Public ReadOnly Property Font As New Font()
    End Class

    Public Class Legend
        Public ReadOnly Property Font As New Font()
    End Class

    Public Class Series
        Public Property Name As String = ""
        Public Property HasDataLabels As Boolean
        Private ReadOnly Labels As New DataLabels()

        Public Function DataLabels(Optional Index As Object = Nothing) As Object
            Return Labels
        End Function
    End Class

    Public Class DataLabels
        Friend Sub New()
        End Sub
    End Class

    ' Sizes in points; Excel's default embedded chart is 360 x 216.
    Public Class ChartObject
        Public Property Name As String
        Public Property Chart As Chart
        Public Property Left As Double
        Public Property Top As Double
        Public Property Width As Double = 360
        Public Property Height As Double = 216
    End Class
End Namespace
