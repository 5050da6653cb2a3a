' Builds a two-year sales turnover report in an Excel workbook from AccountRight sale invoices
' and, optionally, open sale orders, fetched through the MYOB SDK services. CSTurnOverModule
' drives the whole run. It collects the date and filter choices and works out the prior-year and
' current-year period ranges. ReadCustSales and ReadSaleOrders then pull the records and pass each
' amount to AddValueToArrays through module-level fields (YearMth, WeekNbr, AmtV, sSaleArea). The
' filled period arrays are optionally made cumulative and then rounded; they are written one row
' per year under headings from DoNewPage, totalled by PrintSummary and charted by AddTheChart. For
' one specific company serial number, every step also keeps a three-way split by customer area,
' which the two Print...Figs helpers write out.
Imports System.Reflection
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services

''' <summary>
''' Module-level fields hold all the state shared between the steps below. Each run of
''' CSTurnOverModule re-creates the totals arrays before it reads anything.
''' </summary>
Module ReportCSTRN

    '==========================================================================================
    Dim YearMth, sFirstYearMth, sLastYearMth, sLastPdCol, AreaCol, YearCol, YTDCol As String
    ''' <summary>
    ''' Year 1 spans StartPeriod1 to EndPeriod1 (the prior year) and year 2 spans StartPeriod2 to
    ''' EndPeriod2. In weekly mode each start equals its end, so only the report month qualifies.
    ''' </summary>
    Dim StartPeriod1, StartPeriod2, EndPeriod1, EndPeriod2, Period1Year, Period2Year As String
    Dim sSaleArea As String
    ''' <summary>
    ''' One array per report column (week 1 to 5, or month 1 to 12 of the reporting year), each
    ''' indexed by year number: 1 for the prior year and 2 for the current year; index 0 is not
    ''' used.
    ''' </summary>
    Dim AryPeriod1(), AryPeriod2(), AryPeriod3(), AryPeriod4(), AryPeriod5(), AryPeriod6() As Decimal
    Dim AryPeriod7(), AryPeriod8(), AryPeriod9(), AryPeriod10(), AryPeriod11(), AryPeriod12(), AryYTD() As Decimal
    ''' <summary>
    ''' Area totals indexed by (year, period column); row 0 and column 0 are not used. These are
    ''' filled only for the special serial number.
    ''' </summary>
    Dim PrirorioBlenheim(,) As Decimal = New Decimal(2, 12) {}
    Dim PrirorioWholesale(,) As Decimal = New Decimal(2, 12) {}
    Dim PrirorioRetail(,) As Decimal = New Decimal(2, 12) {}
    ''' <summary>
    ''' Year-to-date totals per area, indexed by year as above.
    ''' </summary>
    Dim PrirorioBlenheimYTD(2), PrirorioWholesaleYTD(2), PrirorioRetailYTD(2) As Decimal
    ''' <summary>
    ''' ReportMth is the month number of the to-date; WeekNbr is the week slot (1 to 5) of the
    ''' record currently being added.
    ''' </summary>
    Dim ReportMth, WeekNbr As Short
    Dim YearNbr, Year2Row As Short
    ''' <summary>
    ''' Excel column letter for each period column 1 to 12; element 0 is unused.
    ''' </summary>
    Dim PeriodCol() As String = New String(12) {}
    ''' <summary>
    ''' Per-column totals summed over both years, printed by PrintSummary; YTDTot holds only the
    ''' year 2 to-date total.
    ''' </summary>
    Dim WeekTot() As Decimal
    Dim YTDTot As Decimal

    Public Sub CSTurnOverModule(ByRef RptNo As String)

        ' YearNbr serves here as the array bound and later as the current-year index. The loops
        ' below and AddValueToArrays reassign it, so these ReDims must come first.
        YearNbr = 2
        ' ReDim without Preserve gives fresh zeroed arrays, clearing totals left from an earlier
        ' run in the same session.
        ReDim WeekTot(12)
        ReDim AryPeriod1(YearNbr), AryPeriod2(YearNbr), AryPeriod3(YearNbr), AryPeriod4(YearNbr), AryPeriod5(YearNbr), AryPeriod6(YearNbr)
        ReDim AryPeriod7(YearNbr), AryPeriod8(YearNbr), AryPeriod9(YearNbr), AryPeriod10(YearNbr), AryPeriod11(YearNbr), AryPeriod12(YearNbr), AryYTD(YearNbr)
        ReDim PrirorioBlenheim(YearNbr, 12), PrirorioWholesale(YearNbr, 12), PrirorioRetail(YearNbr, 12)
        ReDim PrirorioBlenheimYTD(YearNbr), PrirorioWholesaleYTD(YearNbr), PrirorioRetailYTD(YearNbr)

        ' Reset the shared printing state so that the first DoNewPage call prints a heading, the
        ' report starts at page zero and nothing counts as printed yet.
        ArySub = 0 : ChartNbr = 0 : NeedHdg = True : NewPage = 0 : NbrWdth = 11
        PageNbr = 0 : PrtCancelled = 0 : ShowPrtDialog = -1 : SomethingPrinted = 0
        YTDTot = 0

        ' Either date dialog supplies the from and to dates, with the year in characters 7 to 10,
        ' and the financial-year bounds.
        If Not DatefromKeys Then
            DateRangeMth.OnlyToNeeded = True
            DateRangeLabelText = "Select the month for Turnover to:"
            DateRangeMth.ShowDialog()
            ' Cancelling the month dialog ends the report here after the normal wrap-up.
            If Not ExitOkay Then
                MainWrapup()
                Exit Sub
            End If
            sFromDate = DateRangeMth.FromDateX : sToDate = DateRangeMth.ToDateX
            sStartFY = DateRangeMth.StartFinancialYear : sEndFY = DateRangeMth.EndFinancialYear
            DateRangeMth.Dispose()

        Else

            DateRange.OnlyToNeeded = True
            DateRangeLabelText = "Select the month for Turnover to:"
            DateRange.ShowDialog()
            If Not ExitOkay Then Exit Sub
            sFromDate = DateRange.FromDateX : sToDate = DateRange.ToDateX
            sStartFY = DateRange.StartFinancialYear : sEndFY = DateRange.EndFinancialYear
            DateRange.Dispose()

        End If

        ' Rebuild the from-date with the same leading day and month but the year before the
        ' to-date's year, so the date helpers below cover both years being compared.
        YY = CShort(Val(Mid(sToDate, 7, 4)))
        YY -= 1
        sFromDate = Left(sFromDate, 6) & YY
        ' SetDatesForODBC fills the year-first fields (sToYMD, sStartYMD and others); the period
        ' arithmetic below slices them with Left and Mid.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate,
               sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)

        GetFlippedDates(sFromDate, sToDate, sFlippedFromDate, sFlippedToDate, sFlippedStartFinYear, sFlippedEndFinYear)

        ' In weekly mode only records from this month are counted; the month also names the
        ' heading and chart title.
        ReportMth = CShort(Val(Mid(sToYMD, 5, 2)))

        ' The filter dialog must be confirmed before any data is read; cancelling leaves without
        ' the wrap-up call.
        FilterCSTRN.ShowDialog()
        If Not ExitOkay Then Exit Sub

        If MakeChart Then
            ChartType = "BAR"
            ChartTypes.ShowDialog()
            If Not ExitOkay Then Exit Sub
        End If

        ' Year 1 ends at the to-month one year earlier. Example: if sToYMD starts with year Y and
        ' month 03, EndPeriod1 is (Y-1)03 and EndPeriod2 is Y03.
        sMM = Mid(sToYMD, 5, 2)
        sYY = Left(sToYMD, 4)
        YY = CShort(Val(sYY))
        YY -= 1
        sX = YY & sMM
        EndPeriod1 = sX
        Period1Year = Left(EndPeriod1, 4)
        If UseWeekly Then
            StartPeriod1 = EndPeriod1
        Else
            ' Monthly mode starts year 1 at the financial-year start month one year back.
            ' Assigning the Short MM back to sMM drops any leading zero, so it is re-padded to
            ' keep the six-character key comparable. Example: start month 07 in year S gives
            ' StartPeriod1 (S-1)07 and StartPeriod2 S07.
            sMM = Mid(sStartYMD, 5, 2)
            MM = CShort(Val(sMM))
            sYY = Left(sStartYMD, 4)
            YY = CShort(Val(sYY))
            YY -= 1
            sYY = YY : sMM = MM
            If Len(sMM) = 1 Then sMM = "0" & sMM
            StartPeriod1 = sYY & sMM
        End If
        EndPeriod2 = Left(sToYMD, 6)
        Period2Year = Left(sToYMD, 4)
        If UseWeekly Then
            StartPeriod2 = EndPeriod2
        Else
            sMM = Mid(sStartYMD, 5, 2)
            MM = CShort(Val(sMM))
            sYY = Left(sStartYMD, 4)
            YY = CShort(Val(sYY))
            sYY = YY : sMM = MM
            If Len(sMM) = 1 Then sMM = "0" & sMM
            StartPeriod2 = sYY & sMM
        End If
        ' Turn StartPeriod1 into a dashed first-of-month date. Both API filters start here, so the
        ' fetch covers year 1 from its first day.
        sODBCFromDate = Left(StartPeriod1, 4) & "-" & Mid(StartPeriod1, 5, 2) & "-" & "01"

        ' For this serial the customer cards must be loaded before sales are read, because each
        ' sale's area is found by looking its customer up in them. The area arrays are then
        ' cleared.
        If CompanySerialNumber = "644214014009" Then     'TorsaRel
            If Not MainCardsHaveBeenRead Then
                ReadMainCards(TotMainCrdSub)
                If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
            End If
            ReDim PrirorioBlenheim(2, 12), PrirorioWholesale(2, 12), PrirorioRetail(2, 12)
            ReDim PrirorioBlenheimYTD(2), PrirorioWholesaleYTD(2), PrirorioRetailYTD(2)
        End If

        ' Either reader clears Okay when a fetch fails, and the report stops at the checks below.
        Okay = True
        ReadCustSales()
        If Not Okay Then
            MainWrapup()
            Exit Sub
        End If

        ' Orders are read after invoices and add into the same arrays.
        If IncludeOrders Then ReadSaleOrders()
        If Not Okay Then MainWrapup() : Exit Sub

        ' Turn each year's period totals into running totals: each nonzero period adds the
        ' already-accumulated previous period, because the If chain runs in column order. A zero
        ' period stays zero and passes zero to the next. Example: 100, 20, 50 become 100, 120,
        ' 170, while 100, 0, 50 stay as they are.
        If CumulativeValues Then
            For YearNbr = 1 To 2
                For ColNbr = 1 To 12
                    If ColNbr = 2 And AryPeriod2(YearNbr) <> 0 Then AryPeriod2(YearNbr) += AryPeriod1(YearNbr)
                    If ColNbr = 3 And AryPeriod3(YearNbr) <> 0 Then AryPeriod3(YearNbr) += AryPeriod2(YearNbr)
                    If ColNbr = 4 And AryPeriod4(YearNbr) <> 0 Then AryPeriod4(YearNbr) += AryPeriod3(YearNbr)
                    If ColNbr = 5 And AryPeriod5(YearNbr) <> 0 Then AryPeriod5(YearNbr) += AryPeriod4(YearNbr)
                    If ColNbr = 6 And AryPeriod6(YearNbr) <> 0 Then AryPeriod6(YearNbr) += AryPeriod5(YearNbr)
                    If ColNbr = 7 And AryPeriod7(YearNbr) <> 0 Then AryPeriod7(YearNbr) += AryPeriod6(YearNbr)
                    If ColNbr = 8 And AryPeriod8(YearNbr) <> 0 Then AryPeriod8(YearNbr) += AryPeriod7(YearNbr)
                    If ColNbr = 9 And AryPeriod9(YearNbr) <> 0 Then AryPeriod9(YearNbr) += AryPeriod8(YearNbr)
                    If ColNbr = 10 And AryPeriod10(YearNbr) <> 0 Then AryPeriod10(YearNbr) += AryPeriod9(YearNbr)
                    If ColNbr = 11 And AryPeriod11(YearNbr) <> 0 Then AryPeriod11(YearNbr) += AryPeriod10(YearNbr)
                    If ColNbr = 12 And AryPeriod12(YearNbr) <> 0 Then AryPeriod12(YearNbr) += AryPeriod11(YearNbr)
                Next
                If CompanySerialNumber = "644214014009" Then     'TorsaRel
                    For ColNbr = 1 To 12
                        ' The area arrays follow the same rule; a nonzero Decimal used as the If
                        ' condition counts as True.
                        If ColNbr > 1 Then If PrirorioBlenheim(YearNbr, ColNbr) Then PrirorioBlenheim(YearNbr, ColNbr) += PrirorioBlenheim(YearNbr, ColNbr - 1)
                        If ColNbr > 1 Then If PrirorioWholesale(YearNbr, ColNbr) Then PrirorioWholesale(YearNbr, ColNbr) += PrirorioWholesale(YearNbr, ColNbr - 1)
                        If ColNbr > 1 Then If PrirorioRetail(YearNbr, ColNbr) Then PrirorioRetail(YearNbr, ColNbr) += PrirorioRetail(YearNbr, ColNbr - 1)
                    Next
                End If
            Next
        End If

        'Roundup all the values
        For YearNbr = 1 To 2
            ' Each figure is rounded in place to whole units before printing and totalling, so the
            ' summary row adds rounded values.
            For ColNbr = 1 To 12
                If ColNbr = 1 Then Roundup(AryPeriod1(YearNbr), 0)
                If ColNbr = 2 Then Roundup(AryPeriod2(YearNbr), 0)
                If ColNbr = 3 Then Roundup(AryPeriod3(YearNbr), 0)
                If ColNbr = 4 Then Roundup(AryPeriod4(YearNbr), 0)
                If ColNbr = 5 Then Roundup(AryPeriod5(YearNbr), 0)
                If ColNbr = 6 Then Roundup(AryPeriod6(YearNbr), 0)
                If ColNbr = 7 Then Roundup(AryPeriod7(YearNbr), 0)
                If ColNbr = 8 Then Roundup(AryPeriod8(YearNbr), 0)
                If ColNbr = 9 Then Roundup(AryPeriod9(YearNbr), 0)
                If ColNbr = 10 Then Roundup(AryPeriod10(YearNbr), 0)
                If ColNbr = 11 Then Roundup(AryPeriod11(YearNbr), 0)
                If ColNbr = 12 Then Roundup(AryPeriod12(YearNbr), 0)
                If CompanySerialNumber = "644214014009" Then     'TorsaRel
                    Roundup(PrirorioBlenheim(YearNbr, ColNbr), 0)
                    Roundup(PrirorioWholesale(YearNbr, ColNbr), 0)
                    Roundup(PrirorioRetail(YearNbr, ColNbr), 0)
                    Roundup(PrirorioBlenheimYTD(YearNbr), 0)
                    Roundup(PrirorioWholesaleYTD(YearNbr), 0)
                    Roundup(PrirorioRetailYTD(YearNbr), 0)
                End If
            Next
            ' The to-date figure is rounded once per year, after its period columns.
            Roundup(AryYTD(YearNbr), 0)
        Next

        'Get column letters assigned (into array PeriodCol(ColNbr))
        sX = "ABCDEFGHIJKLMNOPQRST"
        ' Columns are laid out left to right: Year, then Area for the special serial, then the
        ' period columns, then the to-date column. Example: monthly without areas gives A for
        ' Year, B to M for the months and N for the to-date; with areas the months move to C to N
        ' and the to-date to O.
        NextCol = 1
        YearCol = Mid(sX, NextCol, 1)
        NextCol += 1
        If CompanySerialNumber = "644214014009" Then     'TorsaRel
            AreaCol = Mid(sX, NextCol, 1)
            NextCol += 1
        End If
        If UseWeekly Then ColNbr = 5 Else ColNbr = 12
        For I = 1 To ColNbr
            PeriodCol(I) = Mid(sX, NextCol, 1)
            NextCol += 1
        Next
        sLastPdCol = PeriodCol(ColNbr)
        YTDCol = Mid(sX, NextCol, 1)
        NextCol += 1
        sRightCol = YTDCol  'This is used in the next sub to draw a line

        ' Default to 9-point body text. If no page length is set, pick both line counts from the
        ' font size; RptLines then takes the LSLines value.
        If BodyFont = 0 Then BodyFont = 9
        If PTLines = 0 Then
            If BodyFont = 8 Then
                PTLines = 75 : LSLines = 58
            End If
            If BodyFont = 9 Then
                PTLines = 70 : LSLines = 53
            End If
            If BodyFont = 10 Then
                PTLines = 65 : LSLines = 48
            End If
        End If
        RptLines = LSLines

        ' Output always goes to an Excel file; cancelling the file-name prompt ends the report.
        PrnOrient = 2 'xlLandscape
        PrintToFile = True
        PrintToPrinter = 0 : OutputFileType = "EXCEL"
        GetOutputFileName(ExitOkay, OutputFileType)
        If ExitOkay Then
            PrintToPrinter = 0 : PrintToFile = -1 : ExcelFile = -1
        Else
            MainWrapup()
            Exit Sub
        End If

        If PrintToFile Then
            If UseWeekly Then sX = "P" Else sX = "L"
            OpenExcelFile(XLAPP, XLWB, XLWS, sX)
            ' Zoom must be False for Excel to apply FitToPages: one page wide, with as many pages
            ' tall as the rows need.
            XLWS.PageSetup.Zoom = False
            XLWS.PageSetup.FitToPagesTall = False
            XLWS.PageSetup.FitToPagesWide = 1
            XLRow = 1 : ExcelFile = -1 : ShowPrtDialog = 0
        End If

        ' One pass per year, year 1 first. Each pass writes the year's row or rows and then adds
        ' its figures into WeekTot.
        For YearNbr = 1 To 2

            If NeedHdg Or NewPage Then DoNewPage()
            If PrtCancelled Then Exit For
            ' Runs not in registered mode stop after the first year unless Lorlaro is set, and
            ' leave a notice on the sheet.
            If SKRunMode <> "Reg" And YearNbr > 1 And Not Lorlaro Then
                sX = "Printing ceased for unregistered version"
                XLRow += 1 : XLWS.Cells(XLRow, "A").Value = sX
                PrtCancelled = True
                Exit For
            End If

            If YearNbr = 1 Then sX = Period1Year
            If YearNbr = 2 Then sX = Period2Year
            XLWS.Cells(XLRow, YearCol).Value = sX

            If UseWeekly Then ColNbr = 5 Else ColNbr = 12

            ' For the special serial, three area rows are written first and XLRow is left on a row
            ' labelled Total, so the period figures below land on that total row.
            If CompanySerialNumber = "644214014009" Then PrintTorsaRelRowFigs()  'TorsaRel

            For I = 1 To ColNbr
                If I = 1 Then XLWS.Cells(XLRow, PeriodCol(I)).Value = CStr(AryPeriod1(YearNbr))
                If I = 2 Then XLWS.Cells(XLRow, PeriodCol(I)).Value = CStr(AryPeriod2(YearNbr))
                If I = 3 Then XLWS.Cells(XLRow, PeriodCol(I)).Value = CStr(AryPeriod3(YearNbr))
                If I = 4 Then XLWS.Cells(XLRow, PeriodCol(I)).Value = CStr(AryPeriod4(YearNbr))
                If I = 5 Then XLWS.Cells(XLRow, PeriodCol(I)).Value = CStr(AryPeriod5(YearNbr))
                If I = 6 Then XLWS.Cells(XLRow, PeriodCol(I)).Value = CStr(AryPeriod6(YearNbr))
                If I = 7 Then XLWS.Cells(XLRow, PeriodCol(I)).Value = CStr(AryPeriod7(YearNbr))
                If I = 8 Then XLWS.Cells(XLRow, PeriodCol(I)).Value = CStr(AryPeriod8(YearNbr))
                If I = 9 Then XLWS.Cells(XLRow, PeriodCol(I)).Value = CStr(AryPeriod9(YearNbr))
                If I = 10 Then XLWS.Cells(XLRow, PeriodCol(I)).Value = CStr(AryPeriod10(YearNbr))
                If I = 11 Then XLWS.Cells(XLRow, PeriodCol(I)).Value = CStr(AryPeriod11(YearNbr))
                If I = 12 Then XLWS.Cells(XLRow, PeriodCol(I)).Value = CStr(AryPeriod12(YearNbr))
            Next

            ' For the special serial, the to-date cell is the sum of the three area totals.
            ' Otherwise it takes AryYTD, which only gets values when that serial is not in use.
            If CompanySerialNumber = "644214014009" Then     'TorsaRel
                XLWS.Cells(XLRow, YTDCol).Value = CStr(PrirorioBlenheimYTD(YearNbr) + PrirorioWholesaleYTD(YearNbr) + PrirorioRetailYTD(YearNbr))
            Else
                XLWS.Cells(XLRow, YTDCol).Value = AryYTD(YearNbr)
            End If

            XLRow += 1
            SomethingPrinted = -1

            ' WeekTot adds both years' figures for each column, so the summary row is the two-year
            ' total per period.
            For I = 1 To ColNbr
                If I = 1 Then WeekTot(1) += AryPeriod1(YearNbr)
                If I = 2 Then WeekTot(2) += AryPeriod2(YearNbr)
                If I = 3 Then WeekTot(3) += AryPeriod3(YearNbr)
                If I = 4 Then WeekTot(4) += AryPeriod4(YearNbr)
                If I = 5 Then WeekTot(5) += AryPeriod5(YearNbr)
                If I = 6 Then WeekTot(6) += AryPeriod6(YearNbr)
                If I = 7 Then WeekTot(7) += AryPeriod7(YearNbr)
                If I = 8 Then WeekTot(8) += AryPeriod8(YearNbr)
                If I = 9 Then WeekTot(9) += AryPeriod9(YearNbr)
                If I = 10 Then WeekTot(10) += AryPeriod10(YearNbr)
                If I = 11 Then WeekTot(11) += AryPeriod11(YearNbr)
                If I = 12 Then WeekTot(12) += AryPeriod12(YearNbr)
            Next
            ' Only year 2's to-date figure goes into YTDTot.
            If YearNbr = 2 Then
                YTDTot += AryYTD(YearNbr)
                Year2Row = CShort(XLRow - 1)
            End If
        Next

        ' The summary row is written only when the area split is not used.
        If CompanySerialNumber = "644214014009" Then     'TorsaRel
        Else
            PrintSummary()
        End If

        If IncludeChart Or MakeChart Then AddTheChart()

        MainWrapup()

    End Sub

    ''' <summary>
    ''' Writes the totals row under the year rows. A rule goes above it, then WeekTot per period and
    ''' YTDTot, each formatted through PrepareFigs, then a double bottom border and fill, then a
    ''' note line naming the options that shaped the figures.
    ''' </summary>
    Private Sub PrintSummary()

        ' XLRow - 1 is the last year row written, so the single rule goes under it.
        XLWS.Range(XLWS.Cells(XLRow - 1, PeriodCol(1)), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous

        FmtStr = WeekTot(1) : PrepareFigs(FmtStr, True, FmtLen, NbrWdth, True, "", FmtBrktFound)
        XLWS.Cells(XLRow, PeriodCol(1)).Value = FmtStr
        FmtStr = WeekTot(2) : PrepareFigs(FmtStr, True, FmtLen, NbrWdth, True, "", FmtBrktFound)
        XLWS.Cells(XLRow, PeriodCol(2)).Value = FmtStr
        FmtStr = WeekTot(3) : PrepareFigs(FmtStr, True, FmtLen, NbrWdth, True, "", FmtBrktFound)
        XLWS.Cells(XLRow, PeriodCol(3)).Value = FmtStr
        FmtStr = WeekTot(4) : PrepareFigs(FmtStr, True, FmtLen, NbrWdth, True, "", FmtBrktFound)
        XLWS.Cells(XLRow, PeriodCol(4)).Value = FmtStr
        FmtStr = WeekTot(5) : PrepareFigs(FmtStr, True, FmtLen, NbrWdth, True, "", FmtBrktFound)
        XLWS.Cells(XLRow, PeriodCol(5)).Value = FmtStr
        ' Columns 6 to 12 exist only in monthly mode; weekly reports stop at week 5.
        If UseMonthly Then
            FmtStr = WeekTot(6) : PrepareFigs(FmtStr, True, FmtLen, NbrWdth, True, "", FmtBrktFound)
            XLWS.Cells(XLRow, PeriodCol(6)).Value = FmtStr
            FmtStr = WeekTot(7) : PrepareFigs(FmtStr, True, FmtLen, NbrWdth, True, "", FmtBrktFound)
            XLWS.Cells(XLRow, PeriodCol(7)).Value = FmtStr
            FmtStr = WeekTot(8) : PrepareFigs(FmtStr, True, FmtLen, NbrWdth, True, "", FmtBrktFound)
            XLWS.Cells(XLRow, PeriodCol(8)).Value = FmtStr
            FmtStr = WeekTot(9) : PrepareFigs(FmtStr, True, FmtLen, NbrWdth, True, "", FmtBrktFound)
            XLWS.Cells(XLRow, PeriodCol(9)).Value = FmtStr
            FmtStr = WeekTot(10) : PrepareFigs(FmtStr, True, FmtLen, NbrWdth, True, "", FmtBrktFound)
            XLWS.Cells(XLRow, PeriodCol(10)).Value = FmtStr
            FmtStr = WeekTot(11) : PrepareFigs(FmtStr, True, FmtLen, NbrWdth, True, "", FmtBrktFound)
            XLWS.Cells(XLRow, PeriodCol(11)).Value = FmtStr
            FmtStr = WeekTot(12) : PrepareFigs(FmtStr, True, FmtLen, NbrWdth, True, "", FmtBrktFound)
            XLWS.Cells(XLRow, PeriodCol(12)).Value = FmtStr
        End If

        FmtStr = YTDTot : PrepareFigs(FmtStr, True, FmtLen, NbrWdth, True, "", FmtBrktFound)
        XLWS.Cells(XLRow, YTDCol).Value = FmtStr

        XLRow += 1

        XLWS.Range(XLWS.Cells(XLRow - 1, PeriodCol(1)), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
        ' The totals row is shaded with the colour held in RGBC1 to RGBC3.
        XLWS.Range(XLWS.Cells(XLRow - 1, PeriodCol(1)), XLWS.Cells(XLRow - 1, sRightCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)

        XLRow += 1
        ' The note is built up from each option in effect and written one row below the totals.
        sX = "Note: "
        If IncludeOrders Then
            sX &= "Values include Sale Orders"
        Else
            sX &= "Values include Sale Invoices only"
        End If
        If GSTInclusive Then sX &= ", Values are GST Inclusive"
        If CumulativeValues Then sX &= ", Weekly Values are Cumulative"
        XLWS.Cells(XLRow, "A").Value = sX

        XLRow += 1

    End Sub

    ''' <summary>
    ''' Writes the current year's three area rows across all period columns, with their to-date
    ''' values. It uses the module-level YearNbr and ColNbr set by the caller. It then rules off and
    ''' labels the next row Total without advancing XLRow, so the caller's period figures fill that
    ''' row.
    ''' </summary>
    Private Sub PrintTorsaRelRowFigs()

        For N = 1 To 3
            If N = 1 Then
                XLWS.Cells(XLRow, AreaCol).Value = "Blenheim"
                For I = 1 To ColNbr
                    XLWS.Cells(XLRow, PeriodCol(I)).Value = CStr(PrirorioBlenheim(YearNbr, I))
                Next I
                XLWS.Cells(XLRow, YTDCol).Value = PrirorioBlenheimYTD(YearNbr)
                XLRow += 1
            End If
            If N = 2 Then
                XLWS.Cells(XLRow, AreaCol).Value = "Wholesale"
                For I = 1 To ColNbr
                    XLWS.Cells(XLRow, PeriodCol(I)).Value = CStr(PrirorioWholesale(YearNbr, I))
                Next I
                XLWS.Cells(XLRow, YTDCol).Value = PrirorioWholesaleYTD(YearNbr)
                XLRow += 1
            End If
            If N = 3 Then
                XLWS.Cells(XLRow, AreaCol).Value = "Retail"
                For I = 1 To ColNbr
                    XLWS.Cells(XLRow, PeriodCol(I)).Value = CStr(PrirorioRetail(YearNbr, I))
                Next I
                XLWS.Cells(XLRow, YTDCol).Value = PrirorioRetailYTD(YearNbr)
                XLRow += 1
            End If
        Next N

        XLWS.Range(XLWS.Cells(XLRow - 1, PeriodCol(1)), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        XLWS.Cells(XLRow, AreaCol).Value = "Total"

    End Sub

    ''' <summary>
    ''' Writes the three area figures for the single period column ColNbr of year YearNbr down from
    ''' XLRow, then a Total row holding their sum, accumulated in TotV. AddTheChart calls it once
    ''' per period and resets XLRow to the same start row each time, so the columns line up side by
    ''' side.
    ''' </summary>
    Private Sub PrintTorsaRelColFigs()
        TotV = 0
        For N = 1 To 3
            If N = 1 Then
                XLWS.Cells(XLRow, AreaCol).Value = "Blenheim"
                XLWS.Cells(XLRow, PeriodCol(ColNbr)).Value = CStr(PrirorioBlenheim(YearNbr, ColNbr))
                TotV += PrirorioBlenheim(YearNbr, ColNbr)
                XLRow += 1
            End If
            If N = 2 Then
                XLWS.Cells(XLRow, AreaCol).Value = "Wholesale"
                XLWS.Cells(XLRow, PeriodCol(ColNbr)).Value = CStr(PrirorioWholesale(YearNbr, ColNbr))
                TotV += PrirorioWholesale(YearNbr, ColNbr)
                XLRow += 1
            End If
            If N = 3 Then
                XLWS.Cells(XLRow, AreaCol).Value = "Retail"
                XLWS.Cells(XLRow, PeriodCol(ColNbr)).Value = CStr(PrirorioRetail(YearNbr, ColNbr))
                TotV += PrirorioRetail(YearNbr, ColNbr)
                XLRow += 1
            End If
        Next N

        ' The rule stops at sLastPdCol, leaving out the to-date column, because the chart block
        ' has no to-date figures.
        XLWS.Range(XLWS.Cells(XLRow - 1, PeriodCol(1)), XLWS.Cells(XLRow - 1, sLastPdCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        XLWS.Cells(XLRow, AreaCol).Value = "Total"
        XLWS.Cells(XLRow, PeriodCol(ColNbr)).Value = CStr(TotV)

    End Sub

    ''' <summary>
    ''' Prints the report heading through ReportHeading, then the bold column-header row (Year,
    ''' period labels, To Date) with a rule under it. XLRow is left on the first data row.
    ''' </summary>
    Private Sub DoNewPage()

        TotLines = 0
        HdgText = "Sales by Customer (Turnover)"
        If UseWeekly Then
            HdgText2 = "Turnover for " & Months(ReportMth)
            ReportDate = ""
            MergeCols = "CF"
        Else
            HdgText2 = "Turnover to " & Months(ReportMth)
            ReportDate = ""
            MergeCols = "EH"
        End If

        ' Page breaks and the fit-to-page settings are set up only before anything has been
        ' printed.
        If SomethingPrinted Then
        Else
            XLWS.ResetAllPageBreaks()
            XLWS.VPageBreaks.Add(XLWS.Cells(1, "P"))
            XLWS.PageSetup.FitToPagesTall = False
            XLWS.PageSetup.FitToPagesWide = 1
            XLWS.PageSetup.Zoom = False
        End If
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs,
                      MergeCols, NoDateStamp,
                      TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then Exit Sub

        XLRow += 1
        If UseWeekly Then
            ' Period columns are wider in weekly mode; the Year column stays narrow in both modes.
            XLWS.Columns("A:" & sRightCol).ColumnWidth = 12
            XLWS.Columns(YearCol & ":" & YearCol).ColumnWidth = 6
        Else
            XLWS.Columns("A:" & sRightCol).ColumnWidth = 9
            XLWS.Columns(YearCol & ":" & YearCol).ColumnWidth = 6
        End If
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True

        XLWS.Range(XLWS.Cells(XLRow, YearCol), XLWS.Cells(XLRow, YearCol)).HorizontalAlignment = Excel.Constants.xlLeft
        XLWS.Range(XLWS.Cells(XLRow, PeriodCol(1)), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Excel.Constants.xlRight
        XLWS.Cells(XLRow, YearCol).Value = "Year"
        If UseWeekly Then
            XLWS.Cells(XLRow, PeriodCol(1)).Value = "Week 1"
            XLWS.Cells(XLRow, PeriodCol(2)).Value = "Week 2"
            XLWS.Cells(XLRow, PeriodCol(3)).Value = "Week 3"
            XLWS.Cells(XLRow, PeriodCol(4)).Value = "Week 4"
            XLWS.Cells(XLRow, PeriodCol(5)).Value = "Week 5"
        Else
            ' Month headings rotate from FirstMonthForReporting and wrap after 12, matching how
            ' AddValueToArrays maps months to columns. Example: a first month of 4 labels the
            ' columns with months 4 to 12 and then 1 to 3.
            MthNbr = CShort(FirstMonthForReporting - 1)
            For I = 1 To 12
                MthNbr += 1
                If MthNbr = 13 Then MthNbr = 1
                XLWS.Cells(XLRow, PeriodCol(I)).Value = Mths(MthNbr)
            Next I
        End If
        XLWS.Cells(XLRow, YTDCol).Value = "To Date"

        XLRow += 1
        XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False

        TotLines = 10

    End Sub

    ''' <summary>
    ''' Writes a small data block for year 2 below the report and builds a chart from it, which is
    ''' embedded on Sheet1 and sized by report mode.
    ''' </summary>
    Private Sub AddTheChart()

        Dim XLSheet As Object
        ' XLSheet is late-bound so that the ChartObjects lookup further down can resolve at run
        ' time.
        XLSheet = XLWB.Sheets("Sheet1")

        ' Leaves three blank rows between the report and the chart data.
        XLRow += 4
        Dim LastRow As Short = CShort(XLRow)
        If UseWeekly Then N = 5 Else N = 12
        ' The chart uses year 2 only; setting the shared YearNbr here also steers
        ' PrintTorsaRelColFigs.
        YearNbr = 2
        If UseWeekly Then
            ColNbr = 5
            sFirstCol = PeriodCol(1)
            sLastCol = PeriodCol(5)
        Else
            ColNbr = 12
            sFirstCol = PeriodCol(1)
            sLastCol = PeriodCol(12)
            ' Starts one before the first reporting month, so the increment inside the loop yields
            ' the first month.
            MthNbr = CShort(FirstMonthForReporting - 1)
        End If
        ' The chart data block starts four rows below the report: a header row of period labels
        ' over the year 2 figures only. With the area split, each column gets the three area rows.
        ' The period total is then written onto the Total row (LastRow + 1), replacing the sum
        ' PrintTorsaRelColFigs put there.
        FirstRow = LastRow
        sFirstRow = FirstRow
        ' VB evaluates the For upper bound once, so resetting ColNbr inside the loop for
        ' PrintTorsaRelColFigs does not change how many periods are written.
        For iNbr = 1 To ColNbr
            If UseWeekly Then
                XLWS.Cells(sFirstRow, PeriodCol(iNbr)).Value = "Week " & iNbr
            Else
                MthNbr += 1
                If MthNbr = 13 Then MthNbr = 1
                XLWS.Cells(sFirstRow, PeriodCol(iNbr)).Value = Mths(MthNbr)
            End If
            If CompanySerialNumber = "644214014009" Then     'TorsaRel
                ' With areas, the chart range widens left to take in the area labels, which become
                ' the series names.
                sFirstCol = AreaCol
                XLRow = FirstRow + 1
                ColNbr = iNbr
                PrintTorsaRelColFigs()
                LastRow = CShort(XLRow - 1)
            End If

            If iNbr = 1 Then XLWS.Cells(LastRow + 1, PeriodCol(iNbr)).Value = AryPeriod1(YearNbr)
            If iNbr = 2 Then XLWS.Cells(LastRow + 1, PeriodCol(iNbr)).Value = AryPeriod2(YearNbr)
            If iNbr = 3 Then XLWS.Cells(LastRow + 1, PeriodCol(iNbr)).Value = AryPeriod3(YearNbr)
            If iNbr = 4 Then XLWS.Cells(LastRow + 1, PeriodCol(iNbr)).Value = AryPeriod4(YearNbr)
            If iNbr = 5 Then XLWS.Cells(LastRow + 1, PeriodCol(iNbr)).Value = AryPeriod5(YearNbr)
            If iNbr = 6 Then XLWS.Cells(LastRow + 1, PeriodCol(iNbr)).Value = AryPeriod6(YearNbr)
            If iNbr = 7 Then XLWS.Cells(LastRow + 1, PeriodCol(iNbr)).Value = AryPeriod7(YearNbr)
            If iNbr = 8 Then XLWS.Cells(LastRow + 1, PeriodCol(iNbr)).Value = AryPeriod8(YearNbr)
            If iNbr = 9 Then XLWS.Cells(LastRow + 1, PeriodCol(iNbr)).Value = AryPeriod9(YearNbr)
            If iNbr = 10 Then XLWS.Cells(LastRow + 1, PeriodCol(iNbr)).Value = AryPeriod10(YearNbr)
            If iNbr = 11 Then XLWS.Cells(LastRow + 1, PeriodCol(iNbr)).Value = AryPeriod11(YearNbr)
            If iNbr = 12 Then XLWS.Cells(LastRow + 1, PeriodCol(iNbr)).Value = AryPeriod12(YearNbr)

        Next
        ' sLastRow is the row holding the period totals and closes the chart source range.
        sLastRow = LastRow + 1

        Try
            XLWS = XLWB.Sheets("Sheet1") : XLWS.Activate()
            ChartNbr += 1
            NHeight = 200 : NLeft = 35
            ' The vertical position is roughly 12 points per row down to the data block, plus 20
            ' per chart already added. Example: FirstRow 30 and the first chart give 30 * 12 + 20
            ' = 380.
            NTop = CShort(FirstRow * 12 + (ChartNbr * 20))
            ' Example: monthly without areas, with data starting at row 30, gives B30:M31, the
            ' header row of month labels above the totals row.
            sRange = sFirstCol & sFirstRow & ":" & sLastCol & sLastRow

            ' Charts.Add creates a chart sheet; Location below moves it onto the first worksheet
            ' as an embedded object.
            BarChart = CType(XLWB.Charts.Add, Excel.Chart)
            With BarChart
                .SetSourceData(Source:=XLWB.Worksheets("Sheet1").Range(sRange))
                .ChartType = Excel.XlChartType.xlBarClustered
                If ChartType = "COLUMN" Then .ChartType = Excel.XlChartType.xlColumnClustered
                If ChartType = "LINE" Then .ChartType = Excel.XlChartType.xlLineMarkers
                If ChartType = "PIE" Then .ChartType = Excel.XlChartType.xlPie
                .HasTitle = True
                If UseWeekly Then
                    sX = "Weekly Turnover for " & Months(ReportMth)
                Else
                    sX = "Monthly Turnover to " & Months(ReportMth)
                End If
                .ChartTitle.Text = sX
                .ChartTitle.Font.Size = 14
                .ChartTitle.Font.Color = ColorTranslator.ToOle(Color.BlueViolet)
                ' The legend is shown only with the area split, where the area rows and the total
                ' form several series.
                If CompanySerialNumber = "644214014009" Then    'TorsaRel
                    .HasLegend = True
                Else
                    .HasLegend = False
                End If
                With .SeriesCollection(1)
                    .HasDataLabels = True
                End With
                sX = CStr(XLWB.Worksheets(1).Name)
                .Location(Where:=Excel.XlChartLocation.xlLocationAsObject, Name:=sX)
            End With
            If UseWeekly Then
                NWidth = 475
            Else
                NWidth = 700
            End If
            ' The embedded chart is found by Excel's default name "Chart n", so ChartNbr has to
            ' match the number of charts already placed on the sheet.
            With XLSheet.ChartObjects("Chart " & ChartNbr).Chart
                .Parent.Width = NWidth
                .Parent.Height = NHeight
                .Parent.Left = NLeft
                .parent.top = NTop
            End With

            ' Moves the row pointer past the space the chart covers.
            XLRow += 15

        Catch ex As Exception
            ' Any failure while building the chart is reported to the user, and the run carries on
            ' to the wrap-up.
            N = MsgBox("We have a problem finalising the chart", MsgBoxStyle.OkCancel)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Fetches every sale invoice dated within the report window through the AccountRight invoice
    ''' service, paging until no NextPageLink remains. It then turns each invoice into an amount, a
    ''' date key and a week slot and hands them to AddValueToArrays.
    ''' </summary>
    Private Sub ReadCustSales()
        sFirstYearMth = "209912" : sLastYearMth = "200001"
        TotArySub = 0 : MaxArySub = 0 : RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Sales Invoices ..."
        ReadingDBase.Show()
        Dim SaleInvoicePage As Contracts.Version2.PagedCollection(Of Sale.Invoice)
        Dim CrtSaleInvReader As Services.Sale.InvoiceService = New Services.Sale.InvoiceService(APIConfig, Nothing, APITokens)
        Dim SalesInvCollection As New Collection()
        Dim CrtSaleInv As New Sale.Invoice
        Try
            ' OData filter from the first day of year 1, inclusive, up to but not including
            ' sAPIToDatePlusOne.
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            SaleInvoicePage = CrtSaleInvReader.GetRange(APIDataFile, sX, APICredentials)
            For Each CrtSaleInv In SaleInvoicePage.Items()
                SalesInvCollection.Add(CrtSaleInv)
            Next

            While SaleInvoicePage.NextPageLink IsNot Nothing
                SaleInvoicePage = CrtSaleInvReader.GetRange(APIDataFile, SaleInvoicePage.NextPageLink.Query, APICredentials)
                For Each CrtSaleInv In SaleInvoicePage.Items()
                    SalesInvCollection.Add(CrtSaleInv)
                Next
            End While

        Catch ex As Exception
            ' Any failure while fetching, even partway through paging, discards everything
            ' gathered and leaves with Okay False. The caller then ends the report without
            ' printing.
            sX = "No Sales Invoices found"
            iMsgR = CShort(MsgBox(sX))
            Okay = False
            Exit Sub
        End Try

        ' All pages are gathered first so that the progress bar maximum is known before processing
        ' starts.
        For Each CrtSaleInv In SalesInvCollection
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0 : Progress.PBar.Maximum = SalesInvCollection.Count
                Progress.Text = "Reading Sales Invoices ..."
                Progress.Show()
                ProgressShowing = True
            End If
            ' Area comes from the customer's card. BinarySearch needs MainCrdRecordUID sorted and
            ' returns below 1 when the UID is missing, and then the sale is skipped. "WHOL" is
            ' tested after "BLEN", so text containing both counts as Wholesale; anything else is
            ' Retail.
            If CompanySerialNumber = "644214014009" Then     'TorsaRel
                sCardUID = CrtSaleInv.Customer.UID.ToString
                CustSub = BinarySearch(MainCrdRecordUID, sCardUID, TotMainCrdSub)
                If CustSub < 1 Then Continue For
                sSaleArea = ""
                If UCase(MainCrdList1Text(CustSub)).Contains("BLEN") Then sSaleArea = "B"
                If UCase(MainCrdList1Text(CustSub)).Contains("WHOL") Then sSaleArea = "W"
                If sSaleArea = "" Then sSaleArea = "R"
            End If
            sCrtRef = CrtSaleInv.Number.ToString
            ' Formatting as dd/MM/yyyy fixes the positions that Left and Mid take below.
            sXDate = Format(CrtSaleInv.Date, "dd/MM/yyyy")
            sDateFlipped = sXDate : FlipDateNZ(sDateFlipped)
            sDD = Left(sXDate, 2) : DD = CShort(Val(sDD))
            sMM = Mid(sXDate, 4, 2) : MM = CShort(Val(sMM))
            sYY = Mid(sXDate, 7, 4) : YY = CShort(Val(sYY))
            YearMth = sYY & sMM
            ' Week slot by day of month in seven-day blocks; days 29 to 31 fall in week 5.
            ' Example: day 15 gives week 3.
            If DD >= 1 And DD <= 7 Then WeekNbr = 1
            If DD >= 8 And DD <= 14 Then WeekNbr = 2
            If DD >= 15 And DD <= 21 Then WeekNbr = 3
            If DD >= 22 And DD <= 28 Then WeekNbr = 4
            If DD >= 29 And DD <= 31 Then WeekNbr = 5
            ' A missing freight tax code throws here. The rate then falls back to 0, so both
            ' freight amounts equal the freight.
            Try
                sCrtTaxCode = CrtSaleInv.FreightTaxCode.Code
                GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
            Catch ex As Exception
                sCrtTaxCode = "" : XTaxRate = 0
            End Try
            ' Derive freight with and without tax from whichever form the invoice carries. Example
            ' at a 15 percent rate: inclusive freight 115 gives 115 / 115 * 100 = 100 exclusive,
            ' and exclusive freight 100 gives 100 * 115 / 100 = 115 inclusive.
            TotV = CrtSaleInv.Freight
            If CrtSaleInv.IsTaxInclusive Then
                FreightInclAmt = CrtSaleInv.Freight
                FreightExclAmt = TotV / (100 + XTaxRate) * 100
            Else
                FreightInclAmt = TotV * (100 + XTaxRate) / 100
                FreightExclAmt = CrtSaleInv.Freight
            End If
            Roundup(FreightInclAmt, 2) : Roundup(FreightExclAmt, 2)
            ' Picks the turnover amount in the basis GSTInclusive asks for. When the invoice's own
            ' basis matches, Subtotal is used directly. Otherwise the amount is worked from
            ' TotalAmount, taking off the freight in the matching basis, and the tax as well when
            ' going to exclusive.
            If CrtSaleInv.IsTaxInclusive Then
                If GSTInclusive Then
                    AmtV = CrtSaleInv.Subtotal
                Else
                    AmtV = CrtSaleInv.TotalAmount - CrtSaleInv.TotalTax - FreightExclAmt
                End If
            Else
                If GSTInclusive Then
                    AmtV = CrtSaleInv.TotalAmount - FreightInclAmt
                Else
                    AmtV = CrtSaleInv.Subtotal
                End If
            End If
            ' AddValueToArrays reads the module-level YearMth, WeekNbr, AmtV and sSaleArea set
            ' above.
            AddValueToArrays()

            RecCount += 1
            Progress.PBar.Value = RecCount
            ' DoEvents lets an Escape press register. The loop then stops, and later records are
            ' left out of the totals.
            Application.DoEvents()
            If EscapeKeyPressed Then Exit For
        Next

        If ProgressShowing Then
            Progress.Hide() : Progress.Close()
            ProgressShowing = False
        End If
    End Sub

    ''' <summary>
    ''' Follows the same flow as ReadCustSales, but for sale orders, adding into the same arrays.
    ''' </summary>
    Private Sub ReadSaleOrders()
        ProgressShowing = False
        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Sale Order details ..."
        ReadingDBase.Show()
        Dim CrtOrderPage As Contracts.Version2.PagedCollection(Of Sale.Order)
        Dim CrtOrdReader As Services.Sale.OrderService = New Services.Sale.OrderService(APIConfig, Nothing, APITokens)
        Dim OrderCollection As New Collection()
        Dim CrtOrder As New Sale.Order
        Try
            ' The start bound here is inclusive (ge), like the invoice filter's. The
            ' end bound is the same exclusive day after.
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            CrtOrderPage = CrtOrdReader.GetRange(APIDataFile, sX, APICredentials)
            For Each CrtOrder In CrtOrderPage.Items()
                OrderCollection.Add(CrtOrder)
            Next

            While CrtOrderPage.NextPageLink IsNot Nothing
                CrtOrderPage = CrtOrdReader.GetRange(APIDataFile, CrtOrderPage.NextPageLink.Query, APICredentials)
                For Each CrtOrder In CrtOrderPage.Items()
                    OrderCollection.Add(CrtOrder)
                Next
            End While

        Catch ex As Exception
            sX = "Error reading Orders: " & ex.Message
            iMsgR = CShort(MsgBox(sX))
            Okay = False
            Exit Sub
        End Try

        For Each CrtOrder In OrderCollection
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0 : Progress.PBar.Maximum = OrderCollection.Count
                Progress.Text = "Reading Sales Orders ..."
                Progress.Show()
                ProgressShowing = True
            End If
            sCrtStatus = CrtOrder.Status.ToString
            ' Orders already converted to invoices are skipped, since the invoice read has already
            ' counted them.
            If sCrtStatus = "ConvertedToInvoice" Then Continue For
            If CompanySerialNumber = "644214014009" Then     'TorsaRel
                sCardUID = CrtOrder.Customer.UID.ToString
                CustSub = BinarySearch(MainCrdRecordUID, sCardUID, TotMainCrdSub)
                If CustSub < 1 Then Continue For
                sSaleArea = ""
                If UCase(MainCrdList1Text(CustSub)).Contains("BLEN") Then sSaleArea = "B"
                If UCase(MainCrdList1Text(CustSub)).Contains("WHOL") Then sSaleArea = "W"
                If sSaleArea = "" Then sSaleArea = "R"
            End If
            sXDate = Format(CrtOrder.Date, "dd/MM/yyyy")
            sDD = Left(sXDate, 2) : DD = CShort(Val(sDD))
            sMM = Mid(sXDate, 4, 2) : MM = CShort(Val(sMM))
            sYY = Mid(sXDate, 7, 4) : YY = CShort(Val(sYY))
            YearMth = sYY & sMM
            If DD >= 1 And DD <= 7 Then WeekNbr = 1
            If DD >= 8 And DD <= 14 Then WeekNbr = 2
            If DD >= 15 And DD <= 21 Then WeekNbr = 3
            If DD >= 22 And DD <= 28 Then WeekNbr = 4
            If DD >= 29 And DD <= 31 Then WeekNbr = 5

            Try
                sCrtTaxCode = CrtOrder.FreightTaxCode.Code
                GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
            Catch ex As Exception
                sCrtTaxCode = "" : XTaxRate = 0
            End Try
            ' Order freight is read through .Value here, unlike the invoice's plain Freight field.
            TotV = CrtOrder.Freight.Value
            If CrtOrder.IsTaxInclusive Then
                FreightInclAmt = CrtOrder.Freight.Value
                FreightExclAmt = TotV / (100 + XTaxRate) * 100
            Else
                FreightInclAmt = TotV * (100 + XTaxRate) / 100
                FreightExclAmt = CrtOrder.Freight.Value
            End If
            Roundup(FreightInclAmt, 2)
            Roundup(FreightExclAmt, 2)
            If CrtOrder.IsTaxInclusive Then
                If GSTInclusive Then
                    AmtV = CrtOrder.Subtotal
                Else
                    AmtV = CrtOrder.TotalAmount - CrtOrder.TotalTax - FreightExclAmt
                End If
            Else
                If GSTInclusive Then
                    AmtV = CrtOrder.TotalAmount - FreightInclAmt
                Else
                    AmtV = CrtOrder.Subtotal
                End If
            End If
            AddValueToArrays()

            RecCount += 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
            If EscapeKeyPressed Then Exit For
        Next

        If ProgressShowing Then
            Progress.Hide() : Progress.Close()
        End If

        If EscapeKeyPressed Then Exit Sub

    End Sub

    ''' <summary>
    ''' Adds AmtV into the slots for its year and period. YearMth is matched by text comparison
    ''' against the two year ranges, and anything outside both ranges is ignored.
    ''' </summary>
    Private Sub AddValueToArrays()
        If YearMth < StartPeriod1 Then Exit Sub
        If YearMth > EndPeriod2 Then Exit Sub
        sX = YearMth : YearNbr = 0
        ' Year 2 is tested second, so a month inside both ranges counts as year 2.
        If sX >= StartPeriod1 And sX <= EndPeriod1 Then YearNbr = 1
        If sX >= StartPeriod2 And sX <= EndPeriod2 Then YearNbr = 2
        If YearNbr = 0 Then Exit Sub
        MM = CShort(Val(Mid(sX, 5, 2)))
        ' Weekly mode counts only records in ReportMth, placed by WeekNbr; the weekly ranges
        ' already hold only that month in each year.
        If MM = ReportMth And UseWeekly Then
            If WeekNbr = 1 Then AryPeriod1(YearNbr) += AmtV
            If WeekNbr = 2 Then AryPeriod2(YearNbr) += AmtV
            If WeekNbr = 3 Then AryPeriod3(YearNbr) += AmtV
            If WeekNbr = 4 Then AryPeriod4(YearNbr) += AmtV
            If WeekNbr = 5 Then AryPeriod5(YearNbr) += AmtV
            If CompanySerialNumber = "644214014009" Then     'TorsaRel
                If sSaleArea = "B" Then PrirorioBlenheim(YearNbr, WeekNbr) += AmtV
                If sSaleArea = "W" Then PrirorioWholesale(YearNbr, WeekNbr) += AmtV
                If sSaleArea = "R" Then PrirorioRetail(YearNbr, WeekNbr) += AmtV
            End If
        End If
        If UseMonthly Then
            ' Maps the calendar month to its reporting column, counting from
            ' FirstMonthForReporting and wrapping. Example: month 3 with a first month of 7 gives
            ' 3 - 7 + 1 = -3, plus 12 = column 9.
            MthNbr = CShort(MM - FirstMonthForReporting + 1)
            If MthNbr < 1 Then MthNbr += 12
            If MthNbr = 1 Then AryPeriod1(YearNbr) += AmtV
            If MthNbr = 2 Then AryPeriod2(YearNbr) += AmtV
            If MthNbr = 3 Then AryPeriod3(YearNbr) += AmtV
            If MthNbr = 4 Then AryPeriod4(YearNbr) += AmtV
            If MthNbr = 5 Then AryPeriod5(YearNbr) += AmtV
            If MthNbr = 6 Then AryPeriod6(YearNbr) += AmtV
            If MthNbr = 7 Then AryPeriod7(YearNbr) += AmtV
            If MthNbr = 8 Then AryPeriod8(YearNbr) += AmtV
            If MthNbr = 9 Then AryPeriod9(YearNbr) += AmtV
            If MthNbr = 10 Then AryPeriod10(YearNbr) += AmtV
            If MthNbr = 11 Then AryPeriod11(YearNbr) += AmtV
            If MthNbr = 12 Then AryPeriod12(YearNbr) += AmtV
            If CompanySerialNumber = "644214014009" Then     'TorsaRel
                If sSaleArea = "B" Then PrirorioBlenheim(YearNbr, MthNbr) += AmtV
                If sSaleArea = "W" Then PrirorioWholesale(YearNbr, MthNbr) += AmtV
                If sSaleArea = "R" Then PrirorioRetail(YearNbr, MthNbr) += AmtV
            End If

        End If
        ' To-date totals take every record that reaches this point, so in weekly mode they equal
        ' the month total. For the special serial they go only to the area to-date arrays, and
        ' AryYTD is left untouched.
        If CompanySerialNumber = "644214014009" Then     'TorsaRel
            If sSaleArea = "B" Then PrirorioBlenheimYTD(YearNbr) += AmtV
            If sSaleArea = "W" Then PrirorioWholesaleYTD(YearNbr) += AmtV
            If sSaleArea = "R" Then PrirorioRetailYTD(YearNbr) += AmtV
        Else
            If YearNbr > 0 Then AryYTD(YearNbr) += AmtV
        End If

    End Sub

End Module
