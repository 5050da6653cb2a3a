' Formats Excel worksheet rows for a profit-and-loss trading report and loads monthly account
' budgets from an AccountRight company file through the MYOB SDK. DrawPLLine styles the row at
' XLRow and the row above it, based on module-level settings such as sLineType, sTotalType,
' PrintLastYear and YTDFormat. It then clears sLineType so the next call starts from a normal
' line. GetAccountType and GetColType classify an account number and a report column.
' IncreaseMainArrays grows the module-level report arrays to a new upper bound while keeping their
' contents. TRD_ReadBudgetFigs pages through every budget record and passes each month's amount to
' UpdateTRDAC_Budgets.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop.Excel
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.GeneralLedger

Partial Module ReportTRDAC
    
    ''' <summary>
    ''' Sets the module-level Underline and LastLevel from SubTotLevel, then shades and bolds the
    ''' current row and borders the row above, for the prior-year and current-year column blocks.
    ''' Level 2 gives Underline 1 and LastLevel 2, and any other level gives Underline 2 and
    ''' LastLevel 1. For a non-level-2 call, the LastLevel left by the previous call chooses the X
    ''' offsets.
    ''' </summary>
    Private Sub DrawPLLine(ByRef BgtFigsRequired As Short, ByRef BudgetAnnual As Short, ByRef SubTotLevel As Short)
        Dim DrawXHigh As Short
        Dim DrawXLow As Short

        DrawXLow = 100
        If SubTotLevel = 2 Then
            DrawXHigh = 10
            DrawXLow = 180
            Underline = 1
            LastLevel = 2
        Else
            If LastLevel = 2 Then
                DrawXHigh = 250
                DrawXLow = 100
            Else
                DrawXHigh = 50
                DrawXLow = 100
            End If
            Underline = 2
            LastLevel = 1
        End If

        ' The prior-year block spans MthLYCol to YtdLyCol. It is styled only when prior-year
        ' printing is on and the layout is not year-to-date only.
        If PrintLastYear <> 0 Then               ''' {Do this stuff if Printing Prior Yr}
            If YTDFormat <> "YTDONLY" Then
                If sLineType <> "Under" And (sTotalType = "TRD" Or sTotalType = "GP") Then
                    XLWS.Range(XLWS.Cells(XLRow, MthLYCol), XLWS.Cells(XLRow, YtdLyCol)).Interior.Color = RGB(RGBVLG1, RGBVLG1, RGBVLG1)
                End If

                ' Total rows get the accent colour, and bold starts at column A so the row label
                ' is bold too.
                If sLineType <> "Under" And (sTotalType = "TINC" Or sTotalType = "TCOS" Or sTotalType = "TEXP" Or sTotalType = "NP" Or sTotalType = "NS" Or sTotalType = "GT" Or sTotalType = "TGP" Or sTotalType = "TOINC" Or sTotalType = "TOEXP") Then
                    XLWS.Range(XLWS.Cells(XLRow, MthLYCol), XLWS.Cells(XLRow, YtdLyCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                    XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, YtdLyCol)).Font.Bold = True
                End If

                ' The border goes on the bottom edge of row XLRow - 1, between the previous row
                ' and this one. A grand-total under-line gets a double rule, and every other case
                ' gets a single continuous rule.
                If sLineType = "Under" And sTotalType = "GT" Then
                    XLWS.Range(XLWS.Cells(XLRow - 1, MthLYCol), XLWS.Cells(XLRow - 1, YtdLyCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlDouble
                Else
                    XLWS.Range(XLWS.Cells(XLRow - 1, MthLYCol), XLWS.Cells(XLRow - 1, YtdLyCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
                End If
            End If
        End If

        ' In the full layout the current-year block runs from MthActCol to RightHandCol. In
        ' YTDONLY mode it narrows to YtdActCol through RightHandCol.
        If YTDFormat <> "YTDONLY" Then           ''' {Do this stuff if Printing Current Yr}
            If sLineType <> "Under" And (sTotalType = "TRD" Or sTotalType = "GP") Then
                XLWS.Range(XLWS.Cells(XLRow, MthActCol), XLWS.Cells(XLRow, RightHandCol)).Interior.Color = RGB(RGBVLG1, RGBVLG2, RGBVLG3)
            End If

            If sLineType <> "Under" And (sTotalType = "TINC" Or sTotalType = "TCOS" Or sTotalType = "TEXP" Or sTotalType = "NP" Or sTotalType = "NS" Or sTotalType = "GT" Or sTotalType = "TGP" Or sTotalType = "TOINC" Or sTotalType = "TOEXP") Then
                XLWS.Range(XLWS.Cells(XLRow, MthActCol), XLWS.Cells(XLRow, RightHandCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, RightHandCol)).Font.Bold = True
            End If

            If sLineType = "Under" And sTotalType = "GT" Then
                XLWS.Range(XLWS.Cells(XLRow - 1, MthActCol), XLWS.Cells(XLRow - 1, RightHandCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlDouble
            Else
                XLWS.Range(XLWS.Cells(XLRow - 1, MthActCol), XLWS.Cells(XLRow - 1, RightHandCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
            End If
        Else
            ' Unlike the full layout, a blank sTotalType also gets the light fill here.
            If sLineType <> "Under" And (sTotalType = "" Or sTotalType = "TRD" Or sTotalType = "GP") Then
                XLWS.Range(XLWS.Cells(XLRow, YtdActCol), XLWS.Cells(XLRow, RightHandCol)).Interior.Color = RGB(RGBVLG1, RGBVLG2, RGBVLG3)
            End If

            ' GP appears in both lists, so in YTDONLY mode a GP row first gets the light fill and
            ' is then repainted in the accent colour. Bold covers only the YtdActCol block, not
            ' the label column.
            If sLineType <> "Under" And (sTotalType = "TINC" Or sTotalType = "TCOS" Or sTotalType = "TEXP" Or sTotalType = "NP" Or sTotalType = "NS" Or sTotalType = "GP" Or sTotalType = "GT" Or sTotalType = "TGP" Or sTotalType = "TOINC" Or sTotalType = "TOEXP") Then
                XLWS.Range(XLWS.Cells(XLRow, YtdActCol), XLWS.Cells(XLRow, RightHandCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
                XLWS.Range(XLWS.Cells(XLRow, YtdActCol), XLWS.Cells(XLRow, RightHandCol)).Font.Bold = True
            End If

            If sLineType = "Under" And sTotalType = "GT" Then
                XLWS.Range(XLWS.Cells(XLRow - 1, YtdActCol), XLWS.Cells(XLRow - 1, RightHandCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlDouble
            Else
                XLWS.Range(XLWS.Cells(XLRow - 1, YtdActCol), XLWS.Cells(XLRow - 1, RightHandCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
            End If
        End If

        ' Resets the line type so a later call without a fresh "Under" setting styles the row as a
        ' normal line.
        sLineType = ""

    End Sub
    
    ''' <summary>
    ''' Maps the first character of an account number to a category code: "4" gives 1, "5" gives 2,
    ''' "6" gives 3, "8" gives 4, "9" gives 5, "1" gives 6, "2" gives 7 and "3" gives 8. For
    ''' example, "6-1100" yields 3. The module-level sX is overwritten along the way.
    ''' </summary>
    Private Sub GetAccountType(ByRef sCrtAcNbr As String, ByRef iAcType As Integer)
        sX = Left(sCrtAcNbr, 1)
        ' Any other leading character, such as "7", or an empty account number leaves the code at
        ' 0.
        iAcType = 0
        Select Case sX
            Case "4"
                iAcType = 1
            Case "5"
                iAcType = 2
            Case "6"
                iAcType = 3
            Case "8"
                iAcType = 4
            Case "9"
                iAcType = 5
            Case "1"
                iAcType = 6

            Case "2"
                iAcType = 7
            Case "3"
                iAcType = 8
        End Select
    End Sub

    ''' <summary>
    ''' All arguments are late-bound Objects under Option Strict Off. Sets sThisCol to "A" for
    ''' actual or "B" for budget, and sThisMth to the matching heading suffix. If sColType is not
    ''' "A", "B" or "AB", sThisCol keeps whatever value the caller passed in.
    ''' </summary>
    Private Sub GetColType(ByRef sColType As Object, ByRef sThisCol As Object, ByRef sThisMth As Object, ByRef NbrBudgets As Object, ByRef iNbr As Object, ByRef NbrActuals As Object)
        If sColType = "A" Then sThisCol = "A"
        If sColType = "B" Then sThisCol = "B"
        If sColType = "AB" Then
            If NbrBudgets = 0 Then                  ''' {Only printing Actual}
                sThisCol = "A"
            Else                                    ''' {Printing Both Actual & Budget}
                ' In a mixed layout the actual columns come first. With NbrActuals = 3, iNbr
                ' values up to 3 give "A" and iNbr = 4 gives "B".
                If iNbr <= NbrActuals Then
                    sThisCol = "A"
                Else
                    sThisCol = "B"
                End If
            End If
        End If

        ' Any value other than "A", including an unset one, labels the column as budget.
        If sThisCol = "A" Then
            sThisMth = "(Act)"
        Else
            sThisMth = "(Bgt)"
        End If
    End Sub
    ''' <summary>
    ''' Grows the report arrays to an upper bound of MaxRptSub while keeping their existing
    ''' contents. RptNo decides which arrays grow, and a RptNo other than PLTRD or BFTRD grows only
    ''' SortArray.
    ''' </summary>
    Private Sub IncreaseMainArrays(ByRef MaxRptSub As Short)
        If RptNo = "PLTRD" Then                                                             ''' {P&L Totals ONLY Report}
            ReDim Preserve RptAcSub(MaxRptSub)                                              ''' {Build Ac Sub List in RptAcSub() Array}
            ReDim Preserve RptLastMth(MaxRptSub)                                            ''' {This Prd Last Yr for each RptAcSub() Array Position}
            ReDim Preserve RptLastYtd(MaxRptSub)                                            ''' {This Yr To Date Last Yr for each RptAcSub() Array Position}
            ReDim Preserve RptLastAnn(MaxRptSub)                                            ''' {This Full Yr To Date Last Yr for each RptAcSub() Array Position}
            ReDim Preserve RptActPd(MaxRptSub)                                              ''' {All Actual Figures for current Month}
            ReDim Preserve RptBgtPd(MaxRptSub)                                              ''' {All Budget Figures for current Month}
            ReDim Preserve RptActYtd(MaxRptSub)                                             ''' {All Actual Figures for Year To date}
            ReDim Preserve RptBgtYtd(MaxRptSub)                                             ''' {All Budget Figures for Year To date}
            ReDim Preserve RptBgtTot(MaxRptSub)                                             ''' {All Budget Figures for Full Year}
            ' Once the array exists, ReDim Preserve can change only its last dimension, so the
            ' month dimension must already have an upper bound of 12 (13 slots).
            ReDim Preserve RptAct12Mths(12, MaxRptSub)                                      ''' {All Actual Figures for Each Month}
        ElseIf RptNo = "BFTRD" Then                                             ''' {Balance Forward}
            ReDim Preserve RptAcSub(MaxRptSub)                                  ''' {List of Ac Subs}
            ReDim Preserve RptAct12Mths(12, MaxRptSub)                          ''' {All Actual Figures for Each Month}
            ReDim Preserve RptBgt12Mths(12, MaxRptSub)                          ''' {All Budget Figures for Each Month}
        End If

        ' SortArray is grown for every report type.
        ReDim Preserve SortArray(MaxRptSub)                                     ''' {Budgets Sort Array}
    End Sub
    
    ''' <summary>
    ''' Fills AryBgt12Mths with monthly budget amounts for SelectedYear. It first downloads every
    ''' AccountBudget page into bdgColl, then walks that year's account budgets one month at a time.
    ''' If the download fails, it shows a message, sets Okay to False and returns before any budget
    ''' figure is passed on.
    ''' </summary>
    Public Sub TRD_ReadBudgetFigs(ByRef AcCode() As String, ByRef AcName() As String, ByRef AcType() As String,
                                  ByRef TotAcSub As Short, ByRef sStartYMD As String, ByRef sEndYMD As String, ByRef sODBCFromDate As String, ByRef sODBCToDate As String,
                                  ByRef AryAcSub() As Short, ByRef TotRptSub As Short, ByRef AryBgt12Mths(,) As Decimal)

        '    Index to AryBgt12Mths()
        '    |     AryBgt12Mths(0-11, 0)  First Account
        '    |            (0-11, 1)  Second..
        '    |            (0-11, 2)  Third..
        '    _     TotRptSub   TotalSub


        Dim AccountBudgets As PagedCollection(Of AccountBudget)
        Dim bdgColl As New Collection
        Dim TotalBpMths As Short

        ' Takes characters 1 to 4 and 6 to 7 of the ODBC date and appends "01", so a "YYYY-MM-DD"
        ' value becomes "YYYYMM01", the first day of that month.
        sXFromDate = Left(sODBCFromDate, 4) & Mid(sODBCFromDate, 6, 2) & "01"
        sXToDate = sEndYMD

        TotalBpMths = 0

        ''' Initialise Account Budget Request End Point
        Dim apiBudgetV2 = New AccountBudgetService(APIConfig, Nothing, APITokens)

        Dim x As New AccountBudget
        Dim eBgtYear As Short

        Try
            ' An empty query string requests the first page with no filter.
            AccountBudgets = apiBudgetV2.GetRange(APIDataFile, "", APICredentials)
            ' We will now need to loop around to draw down the next batches of data.
            ' Add the API budgets to our budget collection.
            For Each x In AccountBudgets.Items
                bdgColl.Add(x)
            Next

            ' Loop to get the rest of the Budget data until NextPageLink is nothing.
            ' A successful read should return a Nothing NextPageLink
            Do While AccountBudgets.NextPageLink IsNot Nothing
                ' Each follow-up page is requested with the query part of the previous page's
                ' NextPageLink. The loop ends when a page comes back without a link.
                AccountBudgets = apiBudgetV2.GetRange(APIDataFile, AccountBudgets.NextPageLink.Query, APICredentials)
                For Each x In AccountBudgets.Items
                    bdgColl.Add(x)
                Next
            Loop
        Catch ex As Exception
            ' Any exception during the first request or the paging lands here, not only an empty
            ' result. Pages already collected are dropped because the sub exits.
            sX = "No Account Budgets found"
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try

        For Each x In bdgColl

            eBgtYear = x.FinancialYear

            ' Budget records for other financial years are skipped entirely.
            If x.FinancialYear = SelectedYear Then   ''' {If A Budget for this Year}

                ' Got the Budget record
                ' If it is a Budget
                ' for this Account.
                For RecNbr = 0 To UBound(x.Budgets)
                    ' sCrtAcCode holds the current account's display ID while its months are
                    ' passed to UpdateTRDAC_Budgets.
                    sCrtAcCode = x.Budgets(RecNbr).Account.DisplayID

                    ' Process each MonthlyBudget.
                    For iMth = 0 To 11
                        ' Months are read by index 0 to 11. If an account has fewer than twelve
                        ' monthly entries, or a month's update throws, the exception is swallowed
                        ' and only that month is skipped.
                        Try
                            XMth = x.Budgets(RecNbr).MonthlyBudgets(iMth).Month
                            XYear = x.Budgets(RecNbr).MonthlyBudgets(iMth).Year
                            XAmount = x.Budgets(RecNbr).MonthlyBudgets(iMth).Amount

                            Call UpdateTRDAC_Budgets(XMth, XYear, XAmount, AryAcSub, AryBgt12Mths)
                        Catch ex As Exception
                        End Try

                        ' -1 is the VB True value. It is set on every month iteration, including
                        ' ones that threw.
                        TotalBpMths = -1 ' True
                    Next iMth
                Next RecNbr
            End If
        Next
    End Sub
    
End Module
