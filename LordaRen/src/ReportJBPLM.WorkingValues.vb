Option Strict Off
Option Explicit On

''' <summary>
''' Module-level working values of the job/category profit-and-loss report. They keep their values
''' between runs, so JBPLMReportModule resets the ones it relies on.
''' </summary>
Partial Module ReportJBPLM
    Private AccountCol, LoadingCol, LYTotalCol As String
    Private PercentageCol(), ValueLyMthCol() As String
    Private ActPdV, ActYtdV, LastYearV, LastYearTotalV, LineTot As Decimal
    Private V As Decimal
    Private GrandTot(), GrandTotLastYear() As Decimal
    Private PLSGrandTotActPd, PLSGrandTotActYtd, PLSGrandTotActLastYr As Decimal
    Private JobMthSalesPLM(,), JobYtdSalesPLM(), JobLastYtdSalesPLM() As Decimal
    Private CrtLoading As Double
    Private UseLoading, DisplayLoadingPC, Finished, JobJustPrinted As Boolean
    ' Indexed by account level 1 to 4.
    Private LastHeadingPrinted(4), LastHeadingNeedsTotal(4) As Boolean
    Private HeadingCode(), HeadingName() As String
    Private HeadingNeeded() As Short
    Private CrtAcSub, LastAcLevel, CrtParentAcLevel, LastParentAcLevel, ActNameLen As Short
    Private PrintRqd, SubTotLine As Short
    Private LYMthNbr(), ValidMthColNbr(), MTab() As Short
    Private ParentAcSub, LastJobSub, CrtParentID, LastParentID As Integer
    Private CrtAcParentCode, LastAcParentCode, sSelectedJob, sTotal, sLastYearPC, sInDent As String
    Private sThisYearTo, sCopyFromDate, sSavedODBCFromDate, sSavedODBCToDate As String
End Module
