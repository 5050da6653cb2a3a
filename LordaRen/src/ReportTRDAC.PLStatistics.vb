' Writes the occupancy block of the report worksheet: a bold heading, then rows for rooms
' available, rooms sold, average daily room rate and occupancy percentage. Each row has month,
' year-to-date and optional right-hand figures. Figures come from per-month occupancy arrays
' indexed by month and OccupancySub and are summed over the reporting year. Each value is put into
' the shared FmtStr, passed to PrepareFigs or CalculatePercent, and written at row XLRow. Later
' rows reuse totals built by earlier rows, because the rate and occupancy rows depend on the
' rooms-sold sums, so the row order cannot change.
Partial Module ReportTRDAC

    ''' <summary>
    ''' BudgetAnnual chooses the right-hand column, and any value of 0 or less leaves it out. Mode 1
    ''' uses full-year figures. Modes 2 and 3 use a full-year figure minus a year-to-date figure.
    ''' Mode 4 uses last year's year-to-date figures. BgtFigsRequired and SubTotLevel are only
    ''' passed on to DrawPLLine here.
    ''' </summary>
    Private Sub PrintPLStatistics(ByRef BgtFigsRequired As Short,
                                 ByRef BudgetAnnual As Short,
                                 ByRef SubTotLevel As Short,
                                 ByRef TotLines As Short)

        XLWS.Cells(XLRow, "A").Font.Bold = True
        XLWS.Cells(XLRow, "A").Value = "Occupancy Details"
        XLRow += 1
        ' The heading is bold; the row labels below it are written without bold.
        XLWS.Cells(XLRow, "A").Font.Bold = False

        FmtStr = "Rooms Available"
        XLWS.Cells(XLRow, "A").Value = FmtStr
        Dim OccPcF, OccPcB As Decimal

        'First Line is the Occupancy Stats
        Dim PeriodToPrintDate As Short = Val(Mid(sToYMD, 5, 2))
        ' These totals are Integer, so sums of monthly rooms may go past 32,767.
        Dim MthLstYrRmsAvlbl, YtdLYRmsAvlb, YtdLstYr, YtdLYBget, YrLYRmsAvlb, YrLYBget As Integer
        ' Characters 5 and 6 of sToYMD, read as a number, give the print month. The single
        ' rooms-available figure fills both the actual and budget month columns.
        Dim RmsAvlblForM As Short = OccupancyRmsAvail(PeriodToPrintDate, OccupancySub)
        MthLstYrRmsAvlbl = OccupancyLYRmsAvail(PeriodToPrintDate, OccupancySub)

        FmtStr = RmsAvlblForM
        Dim RmsSoldThisYrM, RmsSoldBegetT As Short
        Dim AvRmRateAct, AvRmRateBgt As Decimal
        Dim YtdRmsAvlb, YtdThisYr, YtdTotalBget, YrRmsAvlb, YtdThisBget, FmtInt As Integer
        Dim PcFig1, PcFig2 As Decimal
        PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        XLWS.Cells(XLRow, MthActCol).Value = FmtStr
        XLWS.Cells(XLRow, MthBgtCol).Value = FmtStr

        YtdRmsAvlb = 0
        YtdLYRmsAvlb = 0
        ' Walks the months from FirstMonthForReporting, wrapping 13 back to 1, and stops after the
        ' print month. For example, a start month of 7 with print month 3 sums months 7 through 12
        ' and then 1 through 3, which is nine months.
        MthNbr = FirstMonthForReporting - 1
        For iNbr = 1 To 12
            MthNbr += 1
            If MthNbr = 13 Then MthNbr = 1
            YtdRmsAvlb += OccupancyRmsAvail(MthNbr, OccupancySub)
            YtdLYRmsAvlb += OccupancyLYRmsAvail(MthNbr, OccupancySub)
            ' If the print month is never reached (for example, it reads as 0), all twelve months
            ' are summed.
            If MthNbr = PeriodToPrintDate Then Exit For
        Next
        FmtStr = YtdRmsAvlb
        PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        XLWS.Cells(XLRow, YtdActCol).Value = FmtStr
        XLWS.Cells(XLRow, YtdBgtCol).Value = FmtStr


        ' The full-year sums run over months 1 to 12 directly, since the order of months does not
        ' change a total.
        If BudgetAnnual > 0 Then
            YrRmsAvlb = 0
            YrLYRmsAvlb = 0
            For iNbr = 1 To 12
                YrRmsAvlb += OccupancyRmsAvail(iNbr, OccupancySub)
                YrLYRmsAvlb += OccupancyLYRmsAvail(iNbr, OccupancySub)
            Next
            ' With YrRmsAvlb = 36500 and YtdRmsAvlb = 9000, modes 2 and 3 both give 27500. Mode 1
            ' gives 36500, and mode 4 gives last year's year-to-date total.
            If BudgetAnnual = 1 Then FmtInt = YrRmsAvlb
            If BudgetAnnual = 2 Then FmtInt = YrRmsAvlb - YtdRmsAvlb
            If BudgetAnnual = 3 Then FmtInt = YrRmsAvlb - YtdRmsAvlb
            If BudgetAnnual = 4 Then FmtInt = YtdLYRmsAvlb
            FmtStr = FmtInt
            PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            XLWS.Cells(XLRow, TotBgtCol).Value = FmtStr
        End If
        ' Moves to the next row, where the rooms-sold figures are written.
        XLRow += 1

        'Rooms Sold
        FmtStr = "Rooms Sold"
        XLWS.Cells(XLRow, "A").Value = FmtStr
        ' The print month is read again, though the value is unchanged since it was first read.
        PeriodToPrintDate = Val(Mid(sToYMD, 5, 2))

        ' RmsSoldThisYrM and RmsSoldBegetT are kept for the rate and occupancy rows below.
        RmsSoldThisYrM = OccupancyActRmsSold(PeriodToPrintDate, OccupancySub)
        FmtStr = RmsSoldThisYrM
        PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        XLWS.Cells(XLRow, MthActCol).Value = FmtStr
        RmsSoldBegetT = OccupancyBgtRmsSold(PeriodToPrintDate, OccupancySub)
        FmtStr = RmsSoldBegetT
        PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        XLWS.Cells(XLRow, MthBgtCol).Value = FmtStr
        If ShowPercent <> 0 Then
            FmtStr = ""
            ' The percent cell is written blank unless both figures are non-zero, so
            ' CalculatePercent never receives a zero.
            If RmsSoldThisYrM <> 0 And RmsSoldBegetT <> 0 Then
                PcFig1 = RmsSoldThisYrM
                PcFig2 = RmsSoldBegetT
                XLen = 4
                CalculatePercent(PcFig1, PcFig2, XPC, NegativePC, XLen)
            End If
            XLWS.Cells(XLRow, MthPCCol).Value = FmtStr
        End If
        If ShowDollars <> 0 Then
            ' Variance is actual minus budget; for example, 310 sold against 300 budgeted gives
            ' 10.
            TempV = RmsSoldThisYrM - RmsSoldBegetT
            FmtStr = TempV
            PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            XLWS.Cells(XLRow, MthVarCol).Value = FmtStr
        End If


        ' Year-to-date actual sold and last year's sold are summed over the same wrapped month
        ' walk used for rooms available.
        YtdThisYr = 0
        YtdLstYr = 0
        MthNbr = FirstMonthForReporting - 1
        For iNbr = 1 To 12
            MthNbr += 1
            If MthNbr = 13 Then MthNbr = 1
            YtdThisYr += OccupancyActRmsSold(MthNbr, OccupancySub)
            YtdLstYr += OccupancyLYActRmsSold(MthNbr, OccupancySub)
            If MthNbr = PeriodToPrintDate Then Exit For
        Next
        FmtStr = YtdThisYr
        PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        XLWS.Cells(XLRow, YtdActCol).Value = FmtStr
        YtdTotalBget = 0
        YtdLYBget = 0
        ' Repeats the same walk for this year's and last year's budgeted rooms sold.
        MthNbr = FirstMonthForReporting - 1
        For iNbr = 1 To 12
            MthNbr += 1
            If MthNbr = 13 Then MthNbr = 1
            YtdTotalBget += OccupancyBgtRmsSold(MthNbr, OccupancySub)
            YtdLYBget += OccupancyLYBgtRmsSold(MthNbr, OccupancySub)
            If MthNbr = PeriodToPrintDate Then Exit For
        Next
        FmtStr = YtdTotalBget
        PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
        XLWS.Cells(XLRow, YtdBgtCol).Value = FmtStr

        If ShowPercent <> 0 Then
            FmtStr = ""
            If YtdThisYr <> 0 And YtdTotalBget <> 0 Then
                PcFig1 = YtdThisYr
                PcFig2 = YtdTotalBget
                XLen = 4
                CalculatePercent(PcFig1, PcFig2, XPC, NegativePC, XLen)
            End If
            XLWS.Cells(XLRow, YtdPcCol).Value = FmtStr
        End If
        If ShowDollars <> 0 Then
            TempV = YtdThisYr - YtdTotalBget
            FmtStr = TempV
            PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            XLWS.Cells(XLRow, YtdVarCol).Value = FmtStr
        End If

        ' YtdThisBget and YrLYBget hold twelve-month sums of budgeted rooms sold for this year and
        ' last year.
        If BudgetAnnual > 0 Then
            YtdThisBget = 0
            YrLYBget = 0
            For iNbr = 1 To 12
                YtdThisBget += OccupancyBgtRmsSold(iNbr, OccupancySub)
                YrLYBget += OccupancyLYBgtRmsSold(iNbr, OccupancySub)
            Next
            ' Each mode sets both the figure shown and the pair later compared. Mode 1 compares
            ' year-to-date actual with the full-year budget.
            If BudgetAnnual = 1 Then
                FmtInt = YtdThisBget
                PcFig1 = YtdThisYr
                PcFig2 = YtdThisBget
            End If
            ' Mode 2 shows the full-year budget minus the year-to-date budget, and compares that
            ' remainder with the full-year budget.
            If BudgetAnnual = 2 Then
                FmtInt = YtdThisBget - YtdTotalBget
                PcFig1 = FmtInt
                PcFig2 = YtdThisBget
            End If
            ' Mode 3 subtracts year-to-date actual rather than year-to-date budget.
            If BudgetAnnual = 3 Then
                FmtInt = YtdThisBget - YtdThisYr
                PcFig1 = FmtInt
                PcFig2 = YtdThisBget
            End If
            If BudgetAnnual = 4 Then
                FmtInt = YtdLstYr
                PcFig1 = YtdThisYr
                PcFig2 = YtdLstYr
            End If
            FmtStr = FmtInt
            PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            XLWS.Cells(XLRow, TotBgtCol).Value = FmtStr
        End If

        ' When BudgetAnnual is 0 or less, PcFig1 and PcFig2 still hold whatever the year-to-date
        ' percent step above left in them.
        If ShowPercent <> 0 Then
            FmtStr = ""
            If PcFig1 <> 0 And PcFig2 <> 0 Then
                XLen = 4
                CalculatePercent(PcFig1, PcFig2, XPC, NegativePC, XLen)
            End If
            XLWS.Cells(XLRow, TotPCCol).Value = FmtStr
        End If
        If ShowDollars <> 0 Then
            TempV = PcFig1 - PcFig2
            FmtStr = TempV
            PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            XLWS.Cells(XLRow, TotVarCol).Value = FmtStr
        End If
        XLRow += 1

        'Av Daily Room Rate
        FmtStr = "Av Daily Room Rate"
        XLWS.Cells(XLRow, "A").Value = FmtStr

        'Last Month Av Room Rate
        AvRmRateAct = 0.0
        PeriodToPrintDate = Val(Mid(sToYMD, 5, 2))
        ' Divides OccupancyActPd by the month's rooms sold; for example, 45000 over 300 gives 150.
        ' The cell stays empty when either value is zero.
        If OccupancyActPd <> 0 And RmsSoldThisYrM <> 0 Then
            AvRmRateAct = OccupancyActPd / RmsSoldThisYrM
            FmtStr = AvRmRateAct
            PrepareFigs(FmtStr, 0, FmtLen, NbrWdth, -1, "", FmtBrktFound)
            XLWS.Cells(XLRow, MthActCol).Value = FmtStr
        End If
        AvRmRateBgt = 0.0
        ' The budget rate uses OccupancyBgtPd over budgeted rooms sold, with the same zero guard.
        If OccupancyBgtPd <> 0 And RmsSoldBegetT <> 0 Then
            AvRmRateBgt = OccupancyBgtPd / RmsSoldBegetT
            FmtStr = AvRmRateBgt
            PrepareFigs(FmtStr, 0, FmtLen, NbrWdth, -1, "", FmtBrktFound)
            XLWS.Cells(XLRow, MthBgtCol).Value = FmtStr
        End If
        If ShowPercent <> 0 Then
            FmtStr = ""
            ' AvRmRateAct and AvRmRateBgt are reset to 0 above, so a skipped rate also blanks the
            ' percent here.
            If AvRmRateAct <> 0 And AvRmRateBgt <> 0 Then
                PcFig1 = AvRmRateAct
                PcFig2 = AvRmRateBgt
                XLen = 4
                CalculatePercent(PcFig1, PcFig2, XPC, NegativePC, XLen)
            End If
            XLWS.Cells(XLRow, MthPCCol).Value = FmtStr
        End If
        If ShowDollars <> 0 Then
            TempV = AvRmRateAct - AvRmRateBgt
            FmtStr = TempV
            PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            XLWS.Cells(XLRow, MthVarCol).Value = FmtStr
        End If
        'Year To Date Av Room Rate
        AvRmRateAct = 0.0
        ' The year-to-date rate divides OccupancyActYtd by the year-to-date rooms sold summed
        ' earlier.
        If OccupancyActYtd <> 0 And YtdThisYr <> 0 Then
            AvRmRateAct = OccupancyActYtd / YtdThisYr
            FmtStr = AvRmRateAct
            PrepareFigs(FmtStr, 0, FmtLen, NbrWdth, -1, "", FmtBrktFound)
            XLWS.Cells(XLRow, YtdActCol).Value = FmtStr
        End If
        AvRmRateBgt = 0.0
        If OccupancyBgtYtd <> 0 And YtdTotalBget <> 0 Then
            AvRmRateBgt = OccupancyBgtYtd / YtdTotalBget
            FmtStr = AvRmRateBgt
            PrepareFigs(FmtStr, 0, FmtLen, NbrWdth, -1, "", FmtBrktFound)
            XLWS.Cells(XLRow, YtdBgtCol).Value = FmtStr
        End If
        If ShowPercent <> 0 Then
            FmtStr = ""
            If AvRmRateAct <> 0 And AvRmRateBgt <> 0 Then
                PcFig1 = AvRmRateAct
                PcFig2 = AvRmRateBgt
                XLen = 4
                CalculatePercent(PcFig1, PcFig2, XPC, NegativePC, XLen)
            End If
            XLWS.Cells(XLRow, YtdPcCol).Value = FmtStr
        End If
        If ShowDollars <> 0 Then
            TempV = AvRmRateAct - AvRmRateBgt
            FmtStr = TempV
            PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            XLWS.Cells(XLRow, YtdVarCol).Value = FmtStr
        End If
        'Budget Annual Av Room Rate
        If BudgetAnnual > 0 Then
            ' If a mode's guard fails, AvRmRateBgt keeps the year-to-date budget rate and that
            ' value is written to TotBgtCol.
            If BudgetAnnual = 1 Then
                If OccupancyRightCol <> 0 And YtdThisBget <> 0 Then
                    AvRmRateBgt = OccupancyRightCol / YtdThisBget
                End If
            End If
            ' Mode 2 spreads OccupancyRightCol over the budgeted rooms left after year-to-date
            ' budget.
            If BudgetAnnual = 2 Then
                If OccupancyRightCol <> 0 And YtdThisBget <> 0 Then
                    AvRmRateBgt = OccupancyRightCol / (YtdThisBget - YtdTotalBget)
                End If
            End If
            ' Mode 3 spreads OccupancyRightCol over the budgeted rooms left after year-to-date
            ' actual.
            If BudgetAnnual = 3 Then
                If OccupancyRightCol <> 0 And YtdThisBget <> 0 Then
                    AvRmRateBgt = OccupancyRightCol / (YtdThisBget - YtdThisYr)
                End If
            End If
            ' Mode 4 divides by last year's year-to-date rooms sold.
            If BudgetAnnual = 4 Then
                If OccupancyRightCol <> 0 And YtdLstYr <> 0 Then
                    AvRmRateBgt = OccupancyRightCol / YtdLstYr
                End If
            End If
            FmtStr = AvRmRateBgt
            PrepareFigs(FmtStr, 0, FmtLen, NbrWdth, -1, "", FmtBrktFound)
            XLWS.Cells(XLRow, TotBgtCol).Value = FmtStr
        End If
        ' AvRmRateAct still holds the year-to-date actual rate, so the total percent and variance
        ' compare it with the right-hand rate.
        If ShowPercent <> 0 Then
            FmtStr = ""
            If AvRmRateAct <> 0 And AvRmRateBgt <> 0 Then
                PcFig1 = AvRmRateAct
                PcFig2 = AvRmRateBgt
                XLen = 4
                CalculatePercent(PcFig1, PcFig2, XPC, NegativePC, XLen)
            End If
            XLWS.Cells(XLRow, TotPCCol).Value = FmtStr
        End If
        If ShowDollars <> 0 Then
            TempV = AvRmRateAct - AvRmRateBgt
            FmtStr = TempV
            PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            XLWS.Cells(XLRow, TotVarCol).Value = FmtStr
        End If
        XLRow += 1

        'Occupancy %
        FmtStr = "Occupancy %"
        XLWS.Cells(XLRow, "A").Value = FmtStr
        ' Occupancy is rooms sold against rooms available; for example, 300 of 1000 is passed with
        ' XLen 10. The cell receives whatever FmtStr holds after the call.
        If RmsSoldThisYrM <> 0 And RmsAvlblForM <> 0 Then
            PcFig1 = RmsSoldThisYrM
            PcFig2 = RmsAvlblForM
            XLen = 10
            CalculatePercent(PcFig1, PcFig2, XPC, NegativePC, XLen)
            ' XPC is kept in OccPcF so the percent and variance columns can compare actual with
            ' budget occupancy.
            OccPcF = XPC
            XLWS.Cells(XLRow, MthActCol).Value = FmtStr
        End If
        If RmsSoldBegetT <> 0 And RmsAvlblForM <> 0 Then
            PcFig1 = RmsSoldBegetT
            PcFig2 = RmsAvlblForM
            XLen = 10
            CalculatePercent(PcFig1, PcFig2, XPC, NegativePC, XLen)
            OccPcB = XPC
            XLWS.Cells(XLRow, MthBgtCol).Value = FmtStr
        End If
        If ShowPercent <> 0 Then
            FmtStr = ""
            ' Both occupancies must be non-zero; otherwise the percent cell is blank.
            If OccPcF <> 0 And OccPcB <> 0 Then
                PcFig1 = OccPcF
                PcFig2 = OccPcB
                XLen = 4
                CalculatePercent(PcFig1, PcFig2, XPC, NegativePC, XLen)
            End If
            XLWS.Cells(XLRow, MthPCCol).Value = FmtStr
        End If
        If ShowDollars <> 0 Then
            ' The variance is the difference in occupancy points, actual minus budget.
            TempV = OccPcF - OccPcB
            FmtStr = TempV
            PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            XLWS.Cells(XLRow, MthVarCol).Value = FmtStr
        End If
        ' If this guard fails, OccPcF keeps the month's actual occupancy for the comparisons
        ' below.
        If YtdThisYr <> 0 And YtdRmsAvlb <> 0 Then
            PcFig1 = YtdThisYr
            PcFig2 = YtdRmsAvlb
            XLen = 10
            CalculatePercent(PcFig1, PcFig2, XPC, NegativePC, XLen)
            OccPcF = XPC
            XLWS.Cells(XLRow, YtdActCol).Value = FmtStr
        End If
        ' If this guard fails, OccPcB keeps the month's budget occupancy.
        If YtdTotalBget <> 0 And YtdRmsAvlb <> 0 Then
            PcFig1 = YtdTotalBget
            PcFig2 = YtdRmsAvlb
            XLen = 10
            CalculatePercent(PcFig1, PcFig2, XPC, NegativePC, XLen)
            OccPcB = XPC
            XLWS.Cells(XLRow, YtdBgtCol).Value = FmtStr
        End If
        If ShowPercent <> 0 Then
            FmtStr = ""
            If OccPcF <> 0 And OccPcB <> 0 Then
                PcFig1 = OccPcF
                PcFig2 = OccPcB
                XLen = 4
                CalculatePercent(PcFig1, PcFig2, XPC, NegativePC, XLen)
            End If
            XLWS.Cells(XLRow, YtdPcCol).Value = FmtStr
        End If
        If ShowDollars <> 0 Then
            TempV = OccPcF - OccPcB
            FmtStr = TempV
            PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            XLWS.Cells(XLRow, YtdVarCol).Value = FmtStr
        End If
        'Full Year Occupancy %
        If BudgetAnnual > 0 Then
            ' The pair is cleared so that a mode whose guard fails yields no percentage rather
            ' than a leftover one.
            PcFig1 = 0
            PcFig2 = 0
            ' Mode 1 gives full-year budget sold over full-year available; for example, 20000 over
            ' 36500.
            If BudgetAnnual = 1 Then
                If YtdThisBget <> 0 And YrRmsAvlb <> 0 Then
                    PcFig1 = YtdThisBget
                    PcFig2 = YrRmsAvlb
                End If
            End If
            ' Modes 2 and 3 compare the rooms still to be sold with the rooms still available
            ' after the year-to-date months.
            If BudgetAnnual = 2 Then
                If YtdThisBget <> 0 And YrRmsAvlb <> 0 Then
                    PcFig1 = YtdThisBget - YtdTotalBget
                    PcFig2 = YrRmsAvlb - YtdRmsAvlb
                End If
            End If
            If BudgetAnnual = 3 Then
                If YtdThisBget <> 0 And YrRmsAvlb <> 0 Then
                    PcFig1 = YtdThisBget - YtdThisYr
                    PcFig2 = YrRmsAvlb - YtdRmsAvlb
                End If
            End If
            If BudgetAnnual = 4 Then
                ' Mode 4 is gated on last year's full-year totals but computes from last year's
                ' year-to-date sold and available.
                If YrLYBget <> 0 And YrLYRmsAvlb <> 0 Then
                    PcFig1 = YtdLstYr
                    PcFig2 = YtdLYRmsAvlb
                End If
            End If
            FmtStr = ""
            ' OccPcB is reset so the total comparison uses only the right-hand occupancy, not the
            ' year-to-date budget.
            OccPcB = 0
            If PcFig1 <> 0 And PcFig2 <> 0 Then
                XLen = 10
                CalculatePercent(PcFig1, PcFig2, XPC, NegativePC, XLen)
                OccPcB = XPC
            End If
            XLWS.Cells(XLRow, TotBgtCol).Value = FmtStr
        End If
        If ShowPercent <> 0 Then
            FmtStr = ""
            ' OccPcF still holds the year-to-date actual occupancy, which is compared with the
            ' right-hand figure.
            If OccPcF <> 0 And OccPcB <> 0 Then
                PcFig1 = OccPcF
                PcFig2 = OccPcB
                XLen = 4
                CalculatePercent(PcFig1, PcFig2, XPC, NegativePC, XLen)
            End If
            XLWS.Cells(XLRow, TotPCCol).Value = FmtStr
        End If
        If ShowDollars <> 0 Then
            TempV = OccPcF - OccPcB
            FmtStr = TempV
            PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            XLWS.Cells(XLRow, TotVarCol).Value = FmtStr
        End If

        '80 Skip a line
        XLRow += 1
        ' The two increments leave one blank row before the ruled line.
        XLRow += 1

        '80 Draw Matching Horizontal Line in A:J or A:N /O /P /Q
        DrawPLLine(BgtFigsRequired, BudgetAnnual, SubTotLevel)
        ' Moves past the line drawn by DrawPLLine so the caller continues on a fresh row.
        XLRow += 1

    End Sub

End Module
