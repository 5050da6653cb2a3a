' Holds the shared state for the ReportPLBGT module: company-file arrays typed by the MYOB
' AccountRight SDK, Decimal running totals, account arrays, heading and column bookkeeping, and
' scratch values and strings. Every member is a module-level field, so a value persists between
' calls until code reassigns it. Fields declared with Dim are private to the module, while the
' Temp account arrays are Public and reachable elsewhere in the project.
Partial Module ReportPLBGT
    ''' <summary>
    ''' These arrays are declared without bounds, so each is Nothing until sized with ReDim, and
    ''' indexing one earlier throws a NullReferenceException.
    ''' </summary>
    Dim AryAPIFileID() As String
    Dim AryAPIFile() As MYOB.AccountRight.SDK.Contracts.CompanyFile
    Dim AryAPIFileName() As String
    Dim AryAPIFileVersion() As String
    Dim AryAPIFileInValid() As Boolean

    ''' <summary>
    ''' Money totals use Decimal rather than Double, so sums of currency amounts keep exact decimal
    ''' cents instead of picking up binary rounding errors.
    ''' </summary>
    Dim GrSBLActPd() As Decimal
    Dim GrSBLBgtPd() As Decimal
    Dim GrSBLDiffPd() As Decimal
    Dim GrSBLActYtd() As Decimal
    Dim GrSBLBgtYtd() As Decimal
    Dim GrSBLDiffYtd() As Decimal
    Dim GrSBLBgtTot() As Decimal
    Dim GrSBLFCast() As Decimal
    Dim GrSBLLyMth() As Decimal
    Dim GrSBLLyYtd() As Decimal
    Dim GrSBLLyAnn() As Decimal

    'ReportPLBGT Report Variables
    Public TempAcUID() As String
    ''' <summary>
    ''' These are Public, unlike the surrounding Dim fields, so code outside this module can read
    ''' and resize them. TempAcLevel is Short and TempAcOpBal is Decimal, while the others hold
    ''' text.
    ''' </summary>
    Public TempAcCode() As String
    Public TempAcName() As String
    Public TempAcType() As String
    Public TempAcSubType() As String
    Public TempAcLevel() As Short
    Public TempAcParentCode() As String
    Public TempAcGSTCode() As String
    Public TempAcOpBal() As Decimal

    Dim SubTotLyMth() As Decimal
    Dim SubTotActPd() As Decimal
    Dim SubTotBgtPd() As Decimal
    Dim SubTotDiffPD() As Decimal
    Dim SubTotActYtd() As Decimal
    Dim SubTotBgtYtd() As Decimal
    Dim SubTotDiffYtd() As Decimal
    Dim SubTotBgtAnn() As Decimal
    Dim SubTotLyYtd() As Decimal
    Dim SubTotLyAnn() As Decimal
    ''' <summary>
    ''' SubTotEntries is Short, so a count stored in it cannot go past 32767 without an
    ''' OverflowException under default overflow checking.
    ''' </summary>
    Dim SubTotEntries() As Short

    Dim GrActPd() As Decimal
    Dim GrBgtPd() As Decimal
    Dim GrDiffPd() As Decimal
    Dim GrActYtd() As Decimal
    Dim GrBgtYtd() As Decimal
    Dim GrDiffYtd() As Decimal
    Dim GrBgtTot() As Decimal
    Dim GrFCast() As Decimal
    Dim GrLyMth() As Decimal
    Dim GrLyYtd() As Decimal
    Dim GrLyAnn() As Decimal

    Dim HdgName() As String
    Dim HdgWaiting() As Short
    Dim HdgLineItems() As Short
    Dim PageBreakAccount() As String

    Dim AcCodeCol As String
    Dim AcNameCol As String
    Dim AcCodeColNbr As Short
    Dim AcNameColNbr As Short
    Dim AccountGroupNbr As Short
    Dim ActNameLen As Short
    Dim AcNbrTabComma As String
    Dim BgtTotisLYAct As Short
    Dim CrtYPos As Short
    Dim Gap As Short
    Dim GPDone As Short
    Dim GTLine As Short
    Dim IncludeMonths As Boolean
    Dim LastAcLevel As Short
    Dim NextAc As Short
    Dim FirstColNbr As Short
    Dim LastNbr As Short
    Dim XAcLevel As Short
    Dim BgtFigsRequired As Short
    Dim BudgetAnnual As Short
    Dim CrtEngsAcSub As Short
    Dim FileAcSub As Short
    Dim FileNbr As Short
    Dim FilesFound As Short
    Dim Finished As Short
    Dim FullYear As Short
    Dim LHS0 As Short
    Dim LHS3 As Short
    Dim RHS0 As Short
    Dim RHS3 As Short
    Dim NPDone As Short
    Dim OPDone As Short
    Dim Original_APIDataFile As MYOB.AccountRight.SDK.Contracts.CompanyFile
    Dim PBrkTotal As Short
    Dim PrintAccount As Short
    Dim SBLFinal As Short
    Dim TabFileHdg As Short
    Dim TempTotCOS As Decimal
    Dim TotallingLevel As Short
    Dim TotalLine As Short
    Dim TotHyphens As Short
    Dim TabAdj As Short

    Dim PageBreakSub As Short
    Dim PrintTotPercent As Short
    Dim ShowBoth As Short
    Dim ShowPercent As Short
    Dim SkipLevelOne As Short
    Dim SurplusPrinted As Short
    Dim SurplusDone As Short
    Dim UseFU As Short

    Dim FCastV As Decimal
    Dim LyMthV As Decimal
    Dim ActPdV As Decimal
    Dim ActYtdV As Decimal
    Dim AnnBgtV As Decimal
    Dim BgtPdV As Decimal
    Dim DiffPdV As Decimal
    Dim BgtYtdV As Decimal
    Dim DiffYtdV As Decimal
    Dim BgtTotV As Decimal
    Dim LyYtdV As Decimal
    Dim LyAnnV As Decimal
    ''' <summary>
    ''' These percentage values are Double while the amounts beside them are Decimal, so any
    ''' arithmetic that combines the two converts between the types.
    ''' </summary>
    Dim PcntPdV As Double
    Dim PcntYtdV As Double
    Dim PcntBgtV As Double
    Dim PcPdV As Double
    Dim PcYtdV As Double
    Dim TotBgtV As Decimal

    ''' <summary>
    ''' String fields start as Nothing rather than an empty string until they are assigned.
    ''' </summary>
    Dim sAccountingType As String
    Dim sActYtd As String
    Dim sBgtColHdg1 As String
    Dim sBgtColHdg2 As String
    Dim sBgtPd As String
    Dim sBgtYtd As String
    Dim sCrtGroupName As String
    Dim sDiffPd As String
    Dim sDiffYtd As String
    Dim sEachSideHyph As String
    Dim sHyphens1 As String
    Dim sHyphens2 As String
    Dim sInDent As String
    Dim sLastAcNbr As String
    Dim sLastAcType As String
    Dim sLastSortFlag As String
    Dim sLyMth As String
    Dim sLyYtd As String
    Dim sLyAnn As String
    Dim sMonth As String
    Dim sPCentPD As String
    Dim sPCentYtd As String
    Dim sPCentBgt As String
    Dim sSrcRef As String
    Dim sSortFlag As String
    Dim sTotBgt As String
    Dim sFCast As String
    Dim sVarianceHdg As String
    Dim sLeftHdg As String
    Dim sRightHdg As String
    Dim sMonthTxt As String
    Dim sSelPdTxt As String
    Dim sYTDTxt As String

    ''' <summary>
    ''' Column positions are Short and, like every numeric field in the module, start at zero until
    ''' they are assigned.
    ''' </summary>
    Dim XLMACol As Short
    Dim XLMBCol As Short
    Dim XLMPCol As Short
    Dim XLMVCol As Short
    Dim XLYACol As Short
    Dim XLYBCol As Short
    Dim XLYPCol As Short
    Dim XLYVCol As Short
    Dim XLBGTCol As Short
    Dim XLBPCol As Short
    Dim XLFCSTCol As Short
    Dim XLLyMTHCol As Short
    Dim XLLYYTDCol As Short
    Dim XLLYANNCol As Short

End Module
