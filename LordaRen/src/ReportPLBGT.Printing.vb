' Loads monthly budget amounts from the MYOB AccountRight API and writes a budget profit-and-loss
' report into an Excel worksheet. The budget reader maps each calendar month to its position in
' the reporting year and passes non-zero amounts to UpdateGLBudget. PrintReport sets page-break
' flags for printer output, calls DoNewPage when needed, stops after 30 rows in demo mode, and
' sends accounts at or above PrintLevel to PrintTheLine. PrintTheLine and PrintSummaryFigures put
' preformatted strings into columns chosen by the display flags and move the shared XLRow cursor
' down. DrawExcelLine always underlines the row above XLRow.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic

Imports Microsoft.VisualBasic.Constants
Imports System.Math
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.GeneralLedger

Partial Module ReportPLBGT

   ''' <summary>
   ''' Period actual text that both PrintSummaryFigures and PrintTheLine write to the month-actual
   ''' column.
   ''' </summary>
   Dim sActPd As String

   ''' <summary>
   ''' Works on XLRow - 1, so callers run it after XLRow has moved past the row to be underlined.
   ''' </summary>
   Private Sub DrawExcelLine()

      With XLWS
         'Draw a line under the column headings
         If ShowLastYearYTD And Not ShowLastYearRight Then
            ' Last-year columns on the left lie outside the main range, which starts after the
            ' account name column, so they get their own underline.
            XLWS.Range(XLWS.Cells(XLRow - 1, XLLYYTDCol), XLWS.Cells(XLRow - 1, XLLYANNCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle =
               Excel.XlLineStyle.xlContinuous
         End If
         XLWS.Range(XLWS.Cells(XLRow - 1, AcNameColNbr + 1), XLWS.Cells(XLRow - 1, XLLastCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle =
            Excel.XlLineStyle.xlContinuous
      End With

   End Sub

   Public Sub PLBGT_GetBudgetsFromMYOB(ByRef TotAcSub As Short, ByRef TotRptSub As Short, ByRef MaxRptSub As Short,
                                 ByRef sODBCFromDate As String, ByRef sODBCToDate As String, ByRef sFromYMD As String,
                                 ByRef sToYMD As String, ByRef sStartYMD As String, ByRef sEndYMD As String, ByRef sPeriodFromYMD As String)
      'reads the account budgets for the selected year and updates the budget arrays
      Dim FoundPeriod As Short
      Dim SubMnth As Short

      ' Takes the year from characters 1-4 and the month from 6-7 of a yyyy-mm-dd value and forces
      ' day 01, giving yyyymm01.
      sXFromDate = Left(sODBCFromDate, 4) & Mid(sODBCFromDate, 6, 2) & "01"
      ' Keeps the real day from characters 9-10, giving yyyymmdd.
      sXToDate = Left(sODBCToDate, 4) & Mid(sODBCToDate, 6, 2) & Mid(sODBCToDate, 9, 2)

      Progress.PBar.Minimum = 0
      Progress.Text = "Reading Budget figures ..."

      RecCount = 0
      FoundPeriod = 0

      Dim accountBudgets As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of AccountBudget)
      Dim budgetService = New AccountBudgetService(APIConfig, Nothing, APITokens)
      Dim myBudgets As New Collection
      Dim oneBudget As New AccountBudget

      Try
         ' Any failure of the API call is reported as no budgets, clears Okay and returns before
         ' any budget array is touched.
         accountBudgets = budgetService.GetRange(APIDataFile, "", APICredentials, Nothing)
      Catch ex As Exception
         sX = "No Account Budgets found"
         iMsgR = MsgBox(sX)
         Okay = False
         Exit Sub
      End Try

      For Each oneBudget In accountBudgets.Items
         ' Only budgets for SelectedYear are used; other years are skipped.
         If oneBudget.FinancialYear = SelectedYear Then
            For RecNbr = 0 To UBound(oneBudget.Budgets)
               sCrtAcCode = oneBudget.Budgets(RecNbr).Account.DisplayID
               ' The first character of the display ID is compared as a string: a "B" in BPFlag
               ' accepts codes below "4", a "P" accepts codes above "3", and both flags together
               ' accept all codes.
               If (InStr(BPFlag, "B") > 0 And Left(sCrtAcCode, 1) < "4") Or (InStr(BPFlag, "P") > 0 And Left(sCrtAcCode, 1) > "3") Then
                  For iMth = 0 To 11
                     ' A failure on one month, such as a budget with fewer than 12 monthly
                     ' entries, is swallowed, so only that month is skipped.
                     Try
                        MM = oneBudget.Budgets(RecNbr).MonthlyBudgets(iMth).Month
                        ' Turns the calendar month into its position in the reporting year. With
                        ' FirstMonthForReporting 7, month 7 gives 1 and month 3 gives 3 - 7 + 1 =
                        ' -3, plus 12 = 9.
                        SubMnth = (MM - FirstMonthForReporting) + 1
                        If SubMnth < 1 Then SubMnth = SubMnth + 12
                        XYear = oneBudget.Budgets(RecNbr).MonthlyBudgets(iMth).Year
                        XAmt = oneBudget.Budgets(RecNbr).MonthlyBudgets(iMth).Amount
                        ' Zero amounts are not passed on.
                        If XAmt <> 0 Then UpdateGLBudget(sCrtAcUID, XYear, SubMnth, XAmt, RptAcSub, RptBgtPd, RptBgtYtd, RptBgtTot)
                     Catch ex As Exception

                     End Try
                     FoundPeriod = -1
                  Next
               End If
            Next
         End If
      Next
      ' After loading, TotV takes element 4 of the budget totals.
      TotV = RptBgtTot(4)

    End Sub

   ''' <summary>
   ''' Writes one row with the same column rules as PrintTheLine's Excel branch, but without
   ''' shading, bolding or spacer rows.
   ''' </summary>
   Private Sub PrintSummaryFigures()

      If ShowLastYearYTD And Not ShowLastYearRight Then
         XLWS.Cells(XLRow, XLLYYTDCol).Value = sLyYtd
         XLWS.Cells(XLRow, XLLYANNCol).Value = sLyAnn
      End If
      XLWS.Cells(XLRow, AcNameCol).Value = sCrtAcName
      If ShowLastYearMth Then XLWS.Cells(XLRow, XLLyMTHCol).Value = sLyMth
      If IncludeMonths Then
         XLWS.Cells(XLRow, XLMACol).Value = sActPd
         XLWS.Cells(XLRow, XLMBCol).Value = sBgtPd
         If ShowVariance Or ShowBoth Or ShowVarLastYear Or ShowLastYearCol Then XLWS.Cells(XLRow, XLMVCol).Value = sDiffPd
         ' Percent is written after variance into the same column, so it replaces the variance
         ' when both flags are set; ShowBoth puts the percent in its own column.
         If ShowPercent Then XLWS.Cells(XLRow, XLMVCol).Value = sPCentPD
         If ShowBoth Then XLWS.Cells(XLRow, XLMPCol).Value = sPCentPD
      End If
      XLWS.Cells(XLRow, XLYACol).Value = sActYtd
      XLWS.Cells(XLRow, XLYBCol).Value = sBgtYtd
      If ShowVariance Or ShowBoth Or ShowVarLastYear Or ShowLastYearCol Then XLWS.Cells(XLRow, XLYVCol).Value = sDiffYtd
      If ShowPercent Then XLWS.Cells(XLRow, XLYVCol).Value = sPCentYtd
      If ShowBoth Then XLWS.Cells(XLRow, XLYPCol).Value = sPCentYtd

      ' The annual budget column appears only when BudgetAnnual > 0. The percent of budget also
      ' needs BudgetAnnual below 4, orientation 2 and PrintTotPercent.
      If BudgetAnnual > 0 Then
         XLWS.Cells(XLRow, XLBGTCol).Value = sTotBgt
         If BudgetAnnual < 4 And PrnOrient = 2 And PrintTotPercent Then
            If ShowPercent Or ShowBoth Then XLWS.Cells(XLRow, XLBPCol).Value = sPCentBgt
         End If
      End If

      ' Last-year figures on the right are written only in orientation 2.
      If ShowLastYearYTD And ShowLastYearRight And PrnOrient = 2 Then
         XLWS.Cells(XLRow, XLLYYTDCol).Value = sLyYtd
         XLWS.Cells(XLRow, XLLYANNCol).Value = sLyAnn
      End If
      XLRow = XLRow + 1
   End Sub

   Private Sub PrintReport()

      If PrintToPrinter Then
         If sCrtAcType = "H" And CrtAcLevel = 1 Then
            If TotLines >= RptLines - 15 Then
               NewPage = True
               NeedHdg = 0
            End If
         End If
         If sCrtAcType = "H" And TotalLine = 0 Then
            If TotLines >= RptLines - 10 Then
               NewPage = True
               NeedHdg = 0
            End If
         End If
         If TotalLine = 10 Then
            If TotLines >= RptLines - 6 Then
               NewPage = True
               NeedHdg = 0
            End If
         End If
         If TotLines >= RptLines Then
            NewPage = True
            NeedHdg = 0
         End If
      End If
      ' Blank names return after any page-break flags are set but before any output.
      If sCrtAcName = "" Then Exit Sub
      If NeedHdg Or NewPage Then Call DoNewPage()
      If PrtCancelled Then Exit Sub
      ' Demo runs write the stop message one row down and set both cancel flags, so no later lines
      ' print.
      If SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30) And Not Clearwater Then
         XLRow = XLRow + 1
         XLWS.Cells(XLRow, "A").Value = sCeasePrinting
         PrtCancelled = True
         Finished = True
         Exit Sub
      End If

      ' TotalLine is reset whether or not the line printed, so a total flag applies to one call
      ' only.
      If CrtAcLevel <= PrintLevel Then PrintTheLine()
      TotalLine = 0
   End Sub

   Private Sub PrintTheLine()

      If PrintLevel > 1 And (TotalLine >= 1 And TotalLine <= 9) Then
         If CrtAcLevel < PrintLevel And (HdgLineItems(CrtAcLevel) >= 1 Or sCrtLD <> sLastLD) Then Call DrawExcelLine()
      End If

      If TotalLine = 10 Then Call DrawExcelLine()
      ' A sub-total skips the last-year and account-number cells and is labelled "Sub-Total"
      ' instead of the account name.
      If PBrkTotal Then GoTo Skipper

      If sCrtAcType <> "H" Then
         If ShowLastYearYTD And Not ShowLastYearRight Then
            XLWS.Cells(XLRow, XLLYYTDCol).Value = sLyYtd
            XLWS.Cells(XLRow, XLLYANNCol).Value = sLyAnn
         End If
      End If

      ' The leading apostrophe makes Excel keep the account number as text.
      If PrintAcNbrs And sCrtAcType <> "H" And TotalLine = 0 Then XLWS.Cells(XLRow, AcCodeCol).Value = "'" & sCrtAcNbr
      If sCrtAcType = "H" And CrtAcLevel = 1 Then
         XLWS.Cells(XLRow, AcNameCol).Font.Bold = True
      End If

Skipper:
      If CrtAcLevel = 1 Then sInDent = ""
      If CrtAcLevel = 2 Then sInDent = sAcInDent
      If CrtAcLevel = 3 Then sInDent = sAcInDent & sAcInDent
      If CrtAcLevel = 4 Then sInDent = sAcInDent & sAcInDent & sAcInDent
      If PBrkTotal Then
         sX = "Sub-Total"
      Else
         sX = sCrtAcName
      End If

      If TotalLine = 10 Or CrtAcLevel = 1 Then XLWS.Cells(XLRow, AcNameCol).Font.Bold = True
      XLWS.Cells(XLRow, AcNameCol).Value = sX

      ' A heading above the print level takes only its name row and returns, unless it is a
      ' sub-total.
      If sCrtAcType = "H" And CrtAcLevel < PrintLevel Then
         XLRow = XLRow + 1
         TotLines = TotLines + 1
         If Not PBrkTotal Then Exit Sub
      End If

      If CrtAcLevel = 1 Then If PrintToPrinter Then Printer.FontBold = False

      If PrintToPrinter Then
      End If
      If PrintToFile Then
         If ExcelFile Then
            ' Level-1 total rows are shaded from the column after the name to XLLastCol.
            If TotalLine > 0 And CrtAcLevel = 1 Then
               XLWS.Range(XLWS.Cells(XLRow, AcNameColNbr + 1), XLWS.Cells(XLRow, XLLastCol)).Interior.Color =
                  RGB(RGBC1, RGBC2, RGBC3)
            End If
            If ShowLastYearMth Then XLWS.Cells(XLRow, XLLyMTHCol).Value = sLyMth
            If IncludeMonths Then
               XLWS.Cells(XLRow, XLMACol).Value = sActPd
               XLWS.Cells(XLRow, XLMBCol).Value = sBgtPd
               If (ShowVariance Or ShowBoth Or ShowVarLastYear Or ShowLastYearCol) Then _
                  XLWS.Cells(XLRow, XLMVCol).Value = sDiffPd
               If ShowPercent Then XLWS.Cells(XLRow, XLMVCol).Value = sPCentPD
               If ShowBoth Then XLWS.Cells(XLRow, XLMPCol).Value = sPCentPD
               If ShowLastYearBoth Then XLWS.Cells(XLRow, XLLyMTHCol).Value = sLyMth
            End If
            XLWS.Cells(XLRow, XLYACol).Value = sActYtd
            XLWS.Cells(XLRow, XLYBCol).Value = sBgtYtd
            If ShowVariance Or ShowBoth Or ShowVarLastYear Or ShowLastYearCol Then XLWS.Cells(XLRow, XLYVCol).Value = sDiffYtd
            If ShowPercent Then XLWS.Cells(XLRow, XLYVCol).Value = sPCentYtd
            If ShowBoth Then XLWS.Cells(XLRow, XLYPCol).Value = sPCentYtd
            If ShowLastYearBoth Then XLWS.Cells(XLRow, XLLYYTDCol).Value = sLyYtd
            If BudgetAnnual > 0 Then
               XLWS.Cells(XLRow, XLBGTCol).Value = sTotBgt
               If BudgetAnnual < 4 And PrnOrient = 2 And PrintTotPercent Then
                  If ShowPercent Or ShowBoth Then XLWS.Cells(XLRow, XLBPCol).Value = sPCentBgt
               End If
            End If
            ' BudgetAnnual 5 also fills the forecast column.
            If BudgetAnnual = 5 Then XLWS.Cells(XLRow, XLFCSTCol).Value = sFCast
            If ShowLastYearYTD And ShowLastYearRight And PrnOrient = 2 Then
               XLWS.Cells(XLRow, XLLYYTDCol).Value = sLyYtd
               XLWS.Cells(XLRow, XLLYANNCol).Value = sLyAnn
            End If
            XLRow = XLRow + 1
         End If
      End If
      SomethingPrinted = True
      TotLines = TotLines + 1
      ' XLRow has already moved down, so this clears bold on the next row and not on the total
      ' row.
      If TotalLine = 10 Then XLWS.Cells(XLRow, AcNameCol).Font.Bold = False
      ' DrawExcelLine targets XLRow - 1, which is now the total row just written, so that row is
      ' underlined.
      If sTotalType = "P" And TotalLine = 10 Then DrawExcelLine()
      ' And binds tighter than Or, so a spacer row follows a total line, any TotalLine above 0
      ' when PrintLevel > 2, or a line above the print level when PrintLevel < 3.
      If (PrintLevel > 2 And TotalLine > 0) Or PrintLevel < 3 And CrtAcLevel < PrintLevel Or TotalLine = 10 Then
         XLRow = XLRow + 1
         TotLines = TotLines + 1
      End If

   End Sub


End Module
