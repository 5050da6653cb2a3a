' Declares the shared state for the ReportJBGT report. It holds groups of Decimal arrays for
' period, year-to-date, budget and last-year figures at grand-total, job, monitor and subtotal
' level, Single arrays for percentages, scalar accumulators, string working values and Short
' column positions. Every member is a module-level field, so the module's methods share them and
' they keep their values between calls until reassigned. All fields except GotGap are Private.
' Each array is Nothing until it is given bounds.
Partial Module ReportJBGT
    '
    'Processes a Journal File to extract information for Job/Budget and P and L Analysis Reports (Based on the GL Code Analysis
    ' Report which will now be used ONLY for Balance Sheet reporting).
    '
    Public GotGap As Short
    ''' <summary>
    ''' At module level, Dim gives Private access, so both fields are as hidden as the Private
    ''' declarations below. Each name in the list takes the Short type.
    ''' </summary>
    Dim BgtAcNbrFld, BgtAcNameFld As Short
    '
    '   JOBS
    Private JobBgtOpenStock() As Decimal
    ''' <summary>
    ''' Boolean elements read as False after ReDim until a slot is explicitly set.
    ''' </summary>
    Private JobGotFigures() As Boolean
    Private JobOpeningStock() As Decimal
    ''' <summary>
    ''' One statement declares three separate Short arrays. Each stays Nothing until it is given
    ''' bounds with ReDim, and their elements cannot exceed 32767.
    ''' </summary>
    Private JobOneLineSub(), JobIncAcs(), JobExpAcs() As Short
    '
    ' TOTAL ARRAYS
    Private GrActPd(), GrBgtPd(), GrDiffPd() As Decimal
    Private GrActYtd(), GrBgtYtd(), GrDiffYtd() As Decimal
    Private GrTotBgt(), GrLyPd(), GrLyYtd(), GrLyAnn() As Decimal
    ''' <summary>
    ''' Percentages are held as Single while the amounts they relate to are Decimal, so storing a
    ''' ratio here keeps only about seven significant digits.
    ''' </summary>
    Private GrPcntPd(), GrPcntYtd() As Single
    Private Heading() As String
    '
    '   JOB ARRAYS
    Private JobActPd(), JobBgtPd(), JobDiffPd() As Decimal
    Private JobActYtd(), JobBgtYtd(), JobDiffYtd() As Decimal
    Private JobTotBgt(), JobLyPd(), JobLyYtd(), JobLyAnn() As Decimal
    Private JobPcntPd(), JobPcntYtd() As Single
    '
    '   MONITOR ARRAYS
    Private MonitorAcCode(), MonitorAcName() As String
    ''' <summary>
    ''' Monitor amounts are Decimal like the other groups, but this group has no percentage arrays
    ''' alongside them.
    ''' </summary>
    Private MonitorActPd(), MonitorBgtPd(), MonitorDiffPd() As Decimal
    Private MonitorActYtd(), MonitorBgtYtd(), MonitorDiffYtd() As Decimal
    Private MonitorBgtTot(), MonitorLyPd(), MonitorLyYtd(), MonitorLyAnn() As Decimal
    ' 
    '   SUBTOTAL ARRAYS
    Private SubTotActPd(), SubTotBgtPd(), SubTotDiffPD() As Decimal
    Private SubTotActYtd(), SubTotBgtYtd(), SubTotDiffYtd() As Decimal
    Private SubTotBgtTot(), SubTotLyPd(), SubTotLyYtd(), SubTotLyAnn() As Decimal
    ''' <summary>
    ''' SubTotEntries is the only Short array in the subtotal group. Its elements start at 0 after
    ''' ReDim.
    ''' </summary>
    Private SubTotEntries() As Short

    Private AcNbrTabComma As String
    Private CombineSubCodes As Short
    Private CreditEntry As Short
    Private DebitEntry As Short
    Private FiguresFound As Boolean
    Private Finishing As Short
    Private FirstMonthCol As Short
    Private FoundYearRow As Short
    Private GotHypen As Short
    Private HeadingLine As Short
    Private HeadingType As Short
    Private HoldAc As Short
    Private HYNbr As Short
    Private IncludeGPP As Short
    Private IncludeNPP As Short
    Private IncludeMonths As Boolean
    Private IncludeNoActivityAcs As Boolean
    Private JBGTError As Short
    Private JBGTFileOkay As Short
    Private JBGTRecs As Short
    Private JobsAdded As Short
    Private JobsFound As Short
    Private JobHdrSub As Short
    Private JnlRecsRead As Short
    Private JobRecsRead As Short
    Private LastAcLevel As Short
    Private LastTotalsGotSub As Short
    Private LastPrintedLevel As Short
    Private LineGap As Short
    Private LyAnnOkay As Short
    Private LyPdOkay As Short
    Private LyYTDOkay As Short
    Private MaxAdjSub As Short
    Private MthOkay As Boolean
    Private MonSub As Short
    Private MPos As Short
    Private NbrExcelFields As Short
    Private NbrTypes As Short
    Private NeedProfit As Short
    Private NeedtoExit As Short
    Private NeedSpace As Short
    Private NeedValueLine As Short
    Private NoFigs As Short
    Private NSub As Short
    Private OneLinePerJob As Short
    Private OPDone As Short
    Private ParentSub As Short
    Private Pcnt As Double
    Private PrintingGP, PrintingNP As Boolean
    Private PrintingSummary As Boolean
    Private PrintingTotals As Boolean
    Private PrintRqd As Short
    Private SheetNbr As Short
    Private TabFileHdg As Short
    Private TotalLine As Short
    Private TotalSheets As Short
    Private TotallingLevel As Short
    Private TotAdjSub As Short
    ''' <summary>
    ''' TotCrtJobSub is Integer while the other counters are Short, so it alone can pass 32767
    ''' without an overflow exception.
    ''' </summary>
    Private TotCrtJobSub As Integer
    Private TotHyphens As Short
    Private TotMonitorSub As Short
    Private TotSortRecs As Short
    Private UseJobHeaders As Short
    Private UseStockAccounts As Short
    Private UserIsEvvovik As Short
    Private ValidJob As Boolean
    Private XAcLevel As Short
    Private HdgAcName() As String
    Private HdgAcCode() As String
    Private HdgWaiting() As Short
    ''' <summary>
    ''' The explicit Nothing initializer matches the default the other arrays get implicitly.
    ''' HdgLineItems still needs ReDim or an assignment before any element is used.
    ''' </summary>
    Private HdgLineItems As Short() = Nothing
    Private NbrHeadings As Short

    Private WKRevSub As Short
    Private WKActPdV As Decimal
    Private WKBgtPdV As Decimal
    Private WKActYtdV As Decimal
    Private WKBgtYtdV As Decimal
    Private WKTotBgtV As Decimal
    Private WKLyPdV As Decimal
    Private WKLyYtdV As Decimal
    Private WKLyAnnV As Decimal

    Private ActPdV As Decimal
    Private BgtPdV As Decimal
    Private DiffPdV As Decimal
    Private ActYtdV As Decimal
    Private BgtYtdV As Decimal
    Private DiffYtdV As Decimal
    Private TotBgtV As Decimal
    Private LyPdV As Decimal
    Private LyYtdV As Decimal
    Private LyAnnV As Decimal
    ''' <summary>
    ''' These percentage fields are Double, wider than the Single percentage arrays, so copying one
    ''' into a GrPcntPd or JobPcntPd element narrows it.
    ''' </summary>
    Private PcntPdV As Double
    Private PcntYtdV As Double
    Private PcntBgtV As Double

    ''' <summary>
    ''' Scalar Decimal fields start at 0 and keep their last value between calls. Unless they are
    ''' reset, adding into them builds on figures left from earlier processing; for example, 150
    ''' added to a leftover 200 gives 350, not 150.
    ''' </summary>
    Private ActPdV1 As Decimal
    Private BgtPdV1 As Decimal
    Private ActYtdV1 As Decimal
    Private BgtYtdV1 As Decimal
    Private TotBgtV1 As Decimal
    Private LyPdV1 As Decimal
    Private LyYtdV1 As Decimal
    Private LyAnnV1 As Decimal

    Private ActPdV6 As Decimal
    Private BgtPdV6 As Decimal
    Private ActYtdV6 As Decimal
    Private BgtYtdV6 As Decimal
    Private TotBgtV6 As Decimal
    Private LyPdV6 As Decimal
    Private LyYtdV6 As Decimal
    Private LyAnnV6 As Decimal

    ''' <summary>
    ''' String fields start as Nothing. Calling an instance member such as Length on one before it
    ''' is assigned throws a NullReferenceException.
    ''' </summary>
    Private sBgtAcNbr As String
    Private sConsFlag As String
    Private sColType As String
    Private sCostCentreDefn As String
    Private sCrtBGTJob As String
    Private sCrtGPName As String
    Private sCrtJob As String
    Private sCrtJobHdrCode As String
    Private sCrtJobHdrName As String
    Private sCrtJobManager As String
    Private sAlphaCols As String
    Private sInDent As String
    Private sEachSideHyph As String
    Private sFromYM As String
    Private sToYM As String
    Private sJobCatFlag As String
    Private sLastJobHdrCode As String
    Private sLastJobName As String
    Private sLyStartYMD As String
    Private sLyFromYMD As String
    Private sLyToYMD As String
    Private sLyODBCBeginDate As String
    Private sNetProfitHdg As String
    Private sSurplusHdg As String
    Private sThisMth As String
    Private sPcText As String
    Private sXAcName As String
    Private sXHeading As String
    Private sXJobCode As String
    Private sXJobName As String
    Private sXJobDate As String
    Private sXMonAcCode As String
    Private sXMonAcName As String


    Private sActPdAmt, sBgtPdAmt, sVarPdAmt As String
    Private sActYtdAmt, sBgtYtdAmt, sVarYtdAmt, sBgtAnnAmt As String
    Private sLyPdAmt, sLyYtdAmt, sLyAnnAmt As String
    Private sPcnPdAmt, sPcnYtdAmt As String
    Private sPcnAnn, sPcnLYTD As String
    Private sPcActPd, sPcBgtPd, sPcActYtd, sPcBgtYtd As String
    Private sPcTotBgt, sPcLyPd, sPcLyYtd, sPcLyAnn As String
    '
    '   COLUMNS COMMON TO EVERYONE
    Private sActPdCol, sBgtPdCol, sVarPdCol As String
    Private sActYtdCol, sBgtYtdCol, sVarYtdCol As String
    Private sBgtAnnCol As String
    '
    Private sLyMthCol, sLyYtdCol, sLyAnnCol As String
    '
    '   FOR % OF SALES WE INSERT NEW COLUMNS
    Private sPcnPdCol, sPcnYtdCol, sPcnAnnCol As String
    '
    '   DEFINING COL POSITIONS AFTER EITHER INSERTING A NEW % OF SALES COLUMN OR
    '   ALTERING THE FIRST ACCOUNT COL POSITIONS TO PLACE THE MONTH AMTS AT THE END.
    Private AcCol As Short
    ''' <summary>
    ''' These position fields all default to 0. Any one used before it is assigned refers to column
    ''' index 0, the same as every other unset position.
    ''' </summary>
    Private ActPdCol As Short
    Private BgtPdCol As Short
    Private VarPdCol As Short
    Private PcnPdCol As Short
    Private ActYtdCol As Short
    Private BgtYtdCol As Short
    Private VarYtdCol As Short
    Private PcnYtdCol As Short
    Private BgtAnnCol As Short
    Private PcnAnnCol As Short
    Private LyMthCol As Short
    Private LyYtdCol As Short
    Private LyAnnCol As Short

End Module
