' Holds the working state of the ReportTBTS report as module-level fields: values for the slip
' being read, summary and detail arrays, totals at several levels, and column text. Because each
' field is declared with Dim inside a Partial Module, it is Private to the module, but every part
' of ReportTBTS shares the same single copy.
Imports MYOB.AccountRight.SDK.Contracts.Version2.Report

Partial Module ReportTBTS
	
    ''' <summary>
    ''' Module fields keep their values for the life of the program, so a second report run starts
    ''' with whatever the first one left unless the fields are reset; Decimal and Short fields start
    ''' at zero.
    ''' </summary>
    Dim ActBilledAmount As Decimal
    Dim ActBilledUnits As Decimal
    Dim ActHours As Decimal
    Dim ActRate As Decimal
    ''' <summary>
    ''' A Short holds at most 32767, so a count that goes past it raises an OverflowException under
    ''' Visual Basic's default checked integer arithmetic.
    ''' </summary>
    Dim ActSlipsRead As Short
    Dim sActYMD As String
    Dim sActIsHourly As String = ""
    Dim ActUnits As Decimal
    Dim sActCustomer As String
    ''' <summary>
    ''' Arrays declared without bounds are Nothing until ReDim sizes them, so indexing one before
    ''' that throws a NullReferenceException.
    ''' </summary>
    Dim AryCustName() As String
    Dim sActEmployee As String
    Dim AryEmployee() As String
    Dim AryActivity() As String
    Dim AryJobCode() As String
    ''' <summary>
    ''' ReDim Preserve can change only the last dimension of these two-dimensional arrays, so the
    ''' first bound must be right before data is kept.
    ''' </summary>
    Dim AryHours(,) As Decimal
    Dim AryRate(,) As Decimal
    Dim AryBilledAmount(,) As Decimal
    Dim AryBilledUnits(,) As Decimal
    Dim DateReport As Short
    Dim sDayOfWeek As String = ""
    Dim DtlSub As Short
    Dim Dtl_CustName() As String
    Dim Dtl_Employee() As String
    Dim Dtl_Activity() As String
    Dim Dtl_JobCode() As String
    Dim Dtl_Date() As String
    Dim Dtl_Ref() As String
    Dim Dtl_Hours() As Decimal
    Dim Dtl_Rate() As Decimal
    Dim Dtl_BilledAmount() As Decimal
    Dim Dtl_BilledUnits() As Decimal
    Dim sLastActivity As String = ""
    Dim sLastEmployee As String = ""
    Dim sLeftSort As String = ""
    Dim LongestActivity As Short
    Dim LongestEmployee As Short
    Dim MaxActivityLen As Short
    Dim MaxDtlSub As Short
    Dim MaxEmployeeLen As Short
    Dim NbrUserDays As Short
    Dim ThisCol As Short
    Dim TotDtlSub As Short
    Dim ColumnCol() As String
    Dim GrTotHours() As Decimal
    Dim GrTotBilled() As Decimal
    Dim RptCol(,) As String
    ''' <summary>
    ''' Decimal is used for these running totals, so sums of hours and money add without binary
    ''' floating-point rounding.
    ''' </summary>
    Dim SecondHours As Decimal
    Dim SecondAmount As Decimal
    Dim SecondBilled As Decimal
    Dim SecondRemaining As Decimal
    Dim ThirdHours As Decimal
    Dim ThirdAmount As Decimal
    Dim ThirdBilled As Decimal
    Dim ThirdRemaining As Decimal
    Dim SubTotHours As Decimal
    Dim SubTotAmount As Decimal
    Dim SubTotBilled As Decimal
    Dim SubTotRemaining As Decimal
    Dim TotHours() As Decimal
    Dim TotBilled() As Decimal
    Dim TotalHours As Decimal
    Dim TotalAmount As Decimal
    Dim TotalBilled As Decimal
    Dim TotalRemaining As Decimal
    Dim GrTotalHours As Decimal
    Dim GrTotalAmount As Decimal
    Dim GrTotalBilled As Decimal
    Dim GrTotalRemaining As Decimal
    Dim sCrtActivity As String
    Dim sCrtEmployee As String
    Dim sCrtJob As String
    Dim sCrtTotAmt As String
    Dim sCrtBilledAmt As String
    Dim sCrtRemainingAmt As String
    Dim sFstDate As String
    Dim sFstDay As String
    Dim sLineDate As String
    Dim sLstDate As String
    Dim sLstDay As String
    Dim sFirstSort As String
    Dim sSecondSort As String
    Dim sCrtFirstSetting As String
    Dim sCrtSecondSetting As String
    Dim sCrtThirdSetting As String
    Dim sLastFirstSetting As String
    Dim sLastSecondSetting As String
    Dim sLastThirdSetting As String
    Dim ColV As Decimal
    Dim DailyCols As Short
    Dim DollarCopy As Short
    Dim EndOfReport As Short
    Dim LineTot As Decimal
    Dim NbrCols As Short
    Dim NbrDays As Short
    Dim MonthlyCols As Short
    Dim SortText As String
    Dim WeeklyCols As Short
    Dim SettingTotalFlag As String
    ''' <summary>
    ''' These column strings start as Nothing; comparison and concatenation treat Nothing like an
    ''' empty string, but calling a member such as Length on one throws.
    ''' </summary>
    Dim TotalCol As String
    Dim NameCol As String
    Dim OtherCol As String
    Dim Other2Col As String
    Dim UnitCol As String
    Dim TotAmtCol As String
    Dim BilledAmtCol As String
    Dim RemainingAmtCol As String
    Dim TryItem As Short

End Module
