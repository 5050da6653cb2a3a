' Module-level state for the ReportJBCOMP partial module: public Boolean switches, plus private
' arrays, totals, counters and label strings. All of it lives for the whole application run, so a
' value stays until code assigns it again. Option Strict Off permits implicit narrowing, so
' assignments such as Decimal into the Short fields compile without explicit conversion.
Option Strict Off
Option Explicit On
Imports System.Diagnostics.Eventing.Reader
Imports MYOB.AccountRight.SDK.Contracts.Account
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports LordaRen.MyGlobals

Partial Module ReportJBCOMP

    ''' <summary>
    ''' Public Boolean switches that code outside the module can read and set; each starts as False
    ''' until assigned.
    ''' </summary>
    Public InclJobCode As Boolean
    Public InclJobName As Boolean
    Public InclInc As Boolean
    Public InclCos As Boolean
    Public InclGP As Boolean
    Public InclExp As Boolean
    Public InclNP As Boolean
    Public InclOInc As Boolean
    Public InclOexp As Boolean
    Public InclSurplus As Boolean

    ''' <summary>
    ''' Arrays declared without bounds stay Nothing until ReDim sizes them, so indexing any of them
    ''' before that throws a NullReferenceException.
    ''' </summary>
    Private AryJobCode() As String
    Private AryJobSub() As Integer
    Private AryAcCode() As String
    Private AryAcSub() As Short
    Private AryAcLevel() As Short
    Private AryAcType() As String
    Private AryParentAcCode() As String
    Private AryParentSub() As Integer
    Private AryAcBal() As Decimal
    ''' <summary>
    ''' Both dimensions of these two-dimensional Decimal arrays must be set by ReDim, and ReDim
    ''' Preserve can change only the last dimension.
    ''' </summary>
    Private AryAcMonth(,) As Decimal
    Private AryAcMonthLY(,) As Decimal

    Private RptJobSub() As Short
    Private RptJobCode() As String
    Private RptJobName() As String
    Private RptJobDescr() As String
    Private RptJobTot4() As Decimal
    Private RptJobTot5() As Decimal
    Private RptJobTot6() As Decimal
    Private RptJobTot8() As Decimal
    Private RptJobTot9() As Decimal

    Private AcFiguresFound() As Short
    Private JobFiguresFound() As Short


    Private JobTotSales() As Decimal
    Private JobTotInc() As Decimal
    Private JobTotCos() As Decimal
    Private JobTotExp() As Decimal
    Private JobTotOInc() As Decimal
    Private JobTotOExp() As Decimal

    Private TotMonth() As Decimal
    Private TotMonthLY() As Decimal

    Private ColumnName() As String

    Private GrTotInc As Decimal
    Private GrTotCos As Decimal
    Private GrTotExp As Decimal
    Private GrTotOInc As Decimal
    Private GrTotOExp As Decimal
    Private GrJobTotal As Decimal
    Private GrJobTotalLY As Decimal
    ''' <summary>
    ''' These Short counters hold at most 32767, and with VB's default overflow checking a larger
    ''' value raises an OverflowException.
    ''' </summary>
    Private CrtJobCol As Short
    Private FiguresFound As Short
    Private Finishing As Short
    Private JobSet As Short
    Private NbrCols As Short
    Private NbrColsNeeded As Short
    Private Pcnt As Decimal
    Private SectionTotal4 As Decimal
    Private SectionTotal5 As Decimal
    Private SectionTotal6 As Decimal
    Private SectionTotal8 As Decimal
    Private SectionTotal9 As Decimal
    Private TotSortedJobs As Integer
    Private TotJob As Decimal
    Private TotJobLY As Decimal
    Private TotalJobs As Short
    Private TotJobSets As Short
    ''' <summary>
    ''' Unlike sTitle and the other string fields, which start as Nothing, this one starts as an
    ''' empty string, so comparisons against it work before any assignment.
    ''' </summary>
    Private sLastHdgPrinted As String = ""
    Private sTitle As String
    Private sCrtAcBal As String
    Private sXJobDefinition As String
    Private HdgCols As Short = 0
    Private JobTab() As Short
    Private ValueCol() As String
    Private PercentageCol() As String
    Private IncCol As String
    Private CosCol As String
    Private GPCol As String
    Private ExpCol As String
    Private NPCol As String
    Private OIncCol As String
    Private OExpCol As String
    Private SurplusCol As String
    Private TotalLineV As Decimal
    Private IncRow As String
    Private CosRow As String
    Private GPRow As String
    Private ExpRow As String
    Private NPRow As String
    Private OIncRow As String
    Private OExpRow As String
    Private SurplusRow As String
End Module
