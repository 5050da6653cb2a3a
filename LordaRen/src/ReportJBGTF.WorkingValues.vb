Option Strict Off
Option Explicit On

''' <summary>
''' Module-level working values of the job budget-versus-actual report. They keep their values
''' between runs, so JBGTFReportModule resets the ones it relies on.
''' </summary>
Partial Module ReportJBGTF
    Private sCrtManager, sLastAcNbr, AcNbrTabComma, sCrtJobHdrCode As String
    Private ConsAcCode() As String
    Private ConsAcSub(), JobOneLineSub(), JobIncluded() As Short
    Private JobGotFigures() As Boolean
    Private NbrActuals, FirstBgtMth, OneLineSub, NbrJobsAdded, Gap, LastAcLevel As Short
    Private UseJobHeaders, UseJobBudgetFile, ExcelChosen, JBGTFileOkay As Short
End Module
