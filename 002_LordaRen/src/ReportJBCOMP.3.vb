Partial Module ReportJBCOMP

    ''' <summary>
    ''' A zero total writes nothing and leaves XLRow unchanged.
    ''' </summary>
    Private Sub PrintLineTotal(ByRef TotalLineV As Decimal)
        If TotalLineV <> 0 Then
            FmtStr = Str(TotalLineV)
            PrepareFigs(FmtStr, -1, FmtLen, NbrWdth, FmtDlsn, Currsn, FmtBrktFound)
            sCrtAcBal = FmtStr

            XLWS.Cells(XLRow, ValueCol(TotSortedJobs + 1)).Value = sCrtAcBal

            If IncludePercentCols Then
                TotV = JobTotSales(TotSortedJobs + 1)
                ' The TotV check avoids dividing by zero when overall sales are zero.
                If TotalLineV <> 0 And TotV <> 0 Then

                    ' For example, 250 against sales of 1000 gives 25.
                    Pcnt = (TotalLineV / TotV) * 100
                    FmtStr = LTrim(Str(Pcnt))
                    PreparePercent(FmtStr)
                    sCrtPC = Space(6) & FmtStr
                Else
                    FmtStr = "0"
                    PreparePercent(FmtStr)
                    sCrtPC = FmtStr
                    If SpacesforZeroValues <> 0 Then
                        sCrtPC = ""
                    End If
                End If

                XLWS.Cells(XLRow, PercentageCol(TotSortedJobs + 1)).Value = sCrtPC
            End If

            XLRow += 1
            ' ByRef, so this clears the caller's running total, not the module field of the same
            ' name.
            TotalLineV = 0
        End If
    End Sub
End Module
