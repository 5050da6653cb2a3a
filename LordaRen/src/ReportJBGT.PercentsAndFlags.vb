' Builds the percentage row of the job and budget report, finds or adds report slots, and sorts
' each transaction by amount sign and date. CalculatePercents turns pairs of totals into padded
' percentage strings, and PrintPercentages writes them into the current worksheet row.
' JBGT_FindCurrentArraySub looks up a slot by account, job and consolidation flag across shared
' parallel arrays, and calls IncreaseMainArrays when a new slot passes their capacity.
' SetPeriodFlags reads sXDate into a year-month key and sets the flags that decide which columns
' an amount counts toward.
Option Strict Off
Option Explicit On

Partial Module ReportJBGT

    ''' <summary>
    ''' Writes only when ExcelFile is set. The heading goes in the account column, then each
    ''' percentage string goes in its column. An empty string leaves its cell blank, but the cell
    ''' still gets the percent format.
    ''' </summary>
    Private Sub PrintPercentages(ByRef sXHeading As String)

        If ExcelFile Then
            XLWS.Cells(XLRow, AcCol).Value = sXHeading
            If IncludeMonths Then
                ' Positive values show as whole percents and negatives in parentheses.
                XLWS.Cells(XLRow, ActPdCol).NumberFormat = "#,##0%;(#,##0%)"
                XLWS.Cells(XLRow, BgtPdCol).NumberFormat = "#,##0%;(#,##0%)"
                If sPcActPd <> "" Then XLWS.Cells(XLRow, ActPdCol).Value = sPcActPd
                If sPcBgtPd <> "" Then XLWS.Cells(XLRow, BgtPdCol).Value = sPcBgtPd
            End If
            XLWS.Cells(XLRow, ActYtdCol).NumberFormat = "#,##0%;(#,##0%)"
            XLWS.Cells(XLRow, BgtYtdCol).NumberFormat = "#,##0%;(#,##0%)"
            XLWS.Cells(XLRow, BgtAnnCol).NumberFormat = "#,##0%;(#,##0%)"
            If sPcActYtd <> "" Then XLWS.Cells(XLRow, ActYtdCol).Value = sPcActYtd
            If sPcBgtYtd <> "" Then XLWS.Cells(XLRow, BgtYtdCol).Value = sPcBgtYtd
            If sPcTotBgt <> "" Then XLWS.Cells(XLRow, BgtAnnCol).Value = sPcTotBgt
            If IncludeLastYTDANN Then
                XLWS.Cells(XLRow, LyYtdCol).NumberFormat = "#,##0%;(#,##0%)"
                XLWS.Cells(XLRow, LyAnnCol).NumberFormat = "#,##0%;(#,##0%)"
                If sPcLyYtd <> "" Then XLWS.Cells(XLRow, LyYtdCol).Value = sPcLyYtd
                If sPcLyAnn <> "" Then XLWS.Cells(XLRow, LyAnnCol).Value = sPcLyAnn
            End If
            If IncludeLastMTHYTD Then
                XLWS.Cells(XLRow, LyMthCol).NumberFormat = "#,##0%;(#,##0%)"
                XLWS.Cells(XLRow, LyYtdCol).NumberFormat = "#,##0%;(#,##0%)"
                XLWS.Cells(XLRow, LyAnnCol).NumberFormat = "#,##0%;(#,##0%)"
                If sPcLyPd <> "" Then XLWS.Cells(XLRow, LyMthCol).Value = sPcLyPd
                If sPcLyYtd <> "" Then XLWS.Cells(XLRow, LyYtdCol).Value = sPcLyYtd
                If sPcLyAnn <> "" Then XLWS.Cells(XLRow, LyAnnCol).Value = sPcLyAnn
            End If
            ' Moves to the next row, so the next output lands below the percentages.
            XLRow += 1
        End If

    End Sub

    ''' <summary>
    ''' For each column, divides the V6 total by the V1 total and multiplies by 100. Both totals are
    ''' first rounded by CInt. For example, 250.4 and 1000 become 250 and 1000, which gives 25. If
    ''' either rounded total is zero, the column gets an empty string. A total outside the Integer
    ''' range makes CInt throw.
    ''' </summary>
    Private Sub CalculatePercents(
        ByRef sPcText As String,
      ByRef ActPdV6 As Decimal, ByRef ActPdV1 As Decimal, ByRef sPcActPd As String,
      ByRef BgtPdV6 As Decimal, ByRef BgtPdV1 As Decimal, ByRef sPcBgtPd As String,
      ByRef ActYtdV6 As Decimal, ByRef ActYtdV1 As Decimal, ByRef sPcActYtd As String,
      ByRef BgtYtdV6 As Decimal, ByRef BgtYtdV1 As Decimal, ByRef sPcBgtYtd As String,
      ByRef TotBgtV6 As Decimal, ByRef TotBgtV1 As Decimal, ByRef sPcTotBgt As String,
      ByRef LyPdV6 As Decimal, ByRef LyPdV1 As Decimal, ByRef sPcLyPd As String,
      ByRef LyYtdV6 As Decimal, ByRef LyYtdV1 As Decimal, ByRef sPcLyYtd As String,
      ByRef LyAnnV6 As Decimal, ByRef LyAnnV1 As Decimal, ByRef sPcLyAnn As String,
      ByRef IncludeLastYTDANN As Short, ByRef IncludeLastMTHYTD As Short
      )
        Dim Divide1 As Double

        ' Cleared first, so sPcText is always rebuilt below.
        sPcText = ""
        If CInt(ActPdV6) <> 0 And CInt(ActPdV1) <> 0 Then
            Divide1 = CInt(ActPdV6) / CInt(ActPdV1) * 100
            ' Str puts a leading space before non-negative numbers, and LTrim removes it. FmtStr
            ' is shared state, and PreparePercent gets it before the six-space prefix is added.
            FmtStr = LTrim(Str(Divide1))
            PreparePercent(FmtStr)
            sPcActPd = Space(6) & FmtStr
        Else
            sPcActPd = ""
        End If
        If CInt(BgtPdV6) <> 0 And CInt(BgtPdV1) <> 0 Then
            Divide1 = CInt(BgtPdV6) / CInt(BgtPdV1) * 100
            FmtStr = LTrim(Str(Divide1))
            PreparePercent(FmtStr)
            sPcBgtPd = Space(6) & FmtStr
        Else
            sPcBgtPd = ""
        End If
        If CInt(ActYtdV6) <> 0 And CInt(ActYtdV1) <> 0 Then
            Divide1 = CInt(ActYtdV6) / CInt(ActYtdV1) * 100
            FmtStr = LTrim(Str(Divide1))
            PreparePercent(FmtStr)
            sPcActYtd = Space(6) & FmtStr
        Else
            sPcActYtd = ""
        End If
        If CInt(BgtYtdV6) <> 0 And CInt(BgtYtdV1) <> 0 Then
            Divide1 = CInt(BgtYtdV6) / CInt(BgtYtdV1) * 100
            FmtStr = LTrim(Str(Divide1))
            PreparePercent(FmtStr)
            sPcBgtYtd = Space(6) & FmtStr
        Else
            sPcBgtYtd = ""
        End If
        If CInt(TotBgtV6) <> 0 And CInt(TotBgtV1) <> 0 Then
            Divide1 = CInt(TotBgtV6) / CInt(TotBgtV1) * 100
            FmtStr = LTrim(Str(Divide1))
            PreparePercent(FmtStr)
            sPcTotBgt = Space(6) & FmtStr
        Else
            sPcTotBgt = ""
        End If
        ' Last-year columns are worked out only for the mode that is on. If neither mode is on,
        ' the last-year strings keep the values the caller passed in.
        If IncludeLastYTDANN Then
            If CInt(LyYtdV6) <> 0 And CInt(LyYtdV1) <> 0 Then
                Divide1 = CInt(LyYtdV6) / CInt(LyYtdV1) * 100
                FmtStr = LTrim(Str(Divide1))
                PreparePercent(FmtStr)
                sPcLyYtd = Space(6) & FmtStr
                ' Last-year ratios under one percent in size are blanked after formatting. For
                ' example, 5 against 1000 gives 0.5, which becomes "". The current-year columns
                ' above have no such cut-off.
                If Divide1 > -1 And Divide1 < 1 Then sPcLyYtd = ""
            Else
                sPcLyYtd = ""
            End If
            If CInt(LyAnnV6) <> 0 And CInt(LyAnnV1) <> 0 Then
                Divide1 = CInt(LyAnnV6) / CInt(LyAnnV1) * 100
                FmtStr = LTrim(Str(Divide1))
                PreparePercent(FmtStr)
                sPcLyAnn = Space(6) & FmtStr
                If Divide1 > -1 And Divide1 < 1 Then sPcLyAnn = ""
            Else
                sPcLyAnn = ""
            End If
        ElseIf IncludeLastMTHYTD Then
            If CInt(LyPdV6) <> 0 And CInt(LyPdV1) <> 0 Then
                Divide1 = CInt(LyPdV6) / CInt(LyPdV1) * 100
                FmtStr = LTrim(Str(Divide1))
                PreparePercent(FmtStr)
                sPcLyPd = Space(6) & FmtStr
                If Divide1 > -1 And Divide1 < 1 Then sPcLyPd = ""
            Else
                sPcLyPd = ""
            End If
            If CInt(LyYtdV6) <> 0 And CInt(LyYtdV1) <> 0 Then
                Divide1 = CInt(LyYtdV6) / CInt(LyYtdV1) * 100
                FmtStr = LTrim(Str(Divide1))
                PreparePercent(FmtStr)
                sPcLyYtd = Space(6) & FmtStr
                If Divide1 > -1 And Divide1 < 1 Then sPcLyYtd = ""
            Else
                sPcLyYtd = ""
            End If
            If CInt(LyAnnV6) <> 0 And CInt(LyAnnV1) <> 0 Then
                Divide1 = CInt(LyAnnV6) / CInt(LyAnnV1) * 100
                FmtStr = LTrim(Str(Divide1))
                PreparePercent(FmtStr)
                sPcLyAnn = Space(6) & FmtStr
                If Divide1 > -1 And Divide1 < 1 Then sPcLyAnn = ""
            Else
                sPcLyAnn = ""
            End If
        End If

        ' Joins the strings in column order, and each non-empty part brings its six leading
        ' spaces.
        sPcText = sPcActPd & sPcBgtPd & sPcActYtd & sPcBgtYtd & sPcTotBgt
        If IncludeLastYTDANN Then
            sPcText = sPcText & sPcLyYtd & sPcLyAnn
        ElseIf IncludeLastMTHYTD Then
            sPcText = sPcText & sPcLyPd & sPcLyYtd & sPcLyAnn
        End If

    End Sub

    ''' <summary>
    ''' Leaves a blank worksheet row by moving the row on without writing. Unlike PrintPercentages,
    ''' it does this whether or not ExcelFile is set.
    ''' </summary>
    Private Sub PrintSpace()

        XLRow += 1

    End Sub

    ''' <summary>
    ''' Searches slots 1 to TotRptSub one by one, so slot 0 is never used. Account codes must match
    ''' exactly, job codes are compared without case, and the consolidation flag must also match. If
    ''' nothing matches, a new slot is added at the end.
    ''' </summary>
    Private Sub JBGT_FindCurrentArraySub(ByRef RptAcCode() As String, ByRef RptJobCode() As String, ByRef RptSub As Short, ByRef sCrtAcCode As String, ByRef sCrtJobCode As String, ByRef sConsFlag As String)

        RptSub = 0
        For I = 1 To TotRptSub
            If RptAcCode(I) = sCrtAcCode And UCase(RptJobCode(I)) = UCase(sCrtJobCode) Then
                If RptJobCons(I) = sConsFlag Then
                    RptSub = I
                    Exit For
                End If
            End If
        Next I

        If RptSub = 0 Then
            TotRptSub += 1
            ' MaxRptSub is passed ByRef, so the shared capacity grows by 100 as soon as the new
            ' count would go past it.
            If TotRptSub > MaxRptSub Then IncreaseMainArrays(MaxRptSub)
            RptSub = TotRptSub
            RptAcCode(RptSub) = sCrtAcCode
            RptJobCode(RptSub) = sCrtJobCode
            RptJobCons(RptSub) = sConsFlag
            ' Stores the current JobSub, so JobSub must be set before this call.
            RptJobSub(RptSub) = JobSub
            ' ReDim Preserve can only change the last dimension, so the 12-month budget table
            ' keeps its 0 to 12 rows and grows in slots.
            ReDim Preserve RptBgt12Mths(12, MaxRptSub)
        End If

    End Sub

    Private Sub SetAmountFlags()

        ' For JCBS and CCBS the amount keeps its sign. Other reports store its absolute value and
        ' use the credit flag to carry the sign. A zero amount counts as a credit. For example,
        ' -150 becomes a credit of 150, while under JCBS it stays -150.
        If RptNo = "JCBS" Or RptNo = "CCBS" Then
            If CrtAmt > 0 Then
                DebitEntry = True
                CreditEntry = False
            Else
                CreditEntry = True
                DebitEntry = False
            End If
        Else
            If CrtAmt > 0 Then
                DebitEntry = True
                CreditEntry = False
            Else
                CreditEntry = True
                DebitEntry = False
                CrtAmt = 0 - CrtAmt
            End If
        End If

    End Sub

    Private Sub SetPeriodFlags()

        If WinDateFormat = "DMY" Then
            ' Reads fixed positions. "31/03/24" gives day 31, month 03 and year 2024, so
            ' sXThisDate is "202403". The other branch reads month-first dates.
            sXDay = Left(sXDate, 2)
            sXMonth = Mid(sXDate, 4, 2)
            sXYear = Mid(sXDate, 7)
            If Len(sXYear) = 2 Then sXYear = "20" & sXYear
        Else
            sXDay = Mid(sXDate, 4, 2)
            sXMonth = Mid(sXDate, 1, 2)
            sXYear = Mid(sXDate, 7)
            If Len(sXYear) = 2 Then sXYear = "20" & sXYear
        End If
        ' This key is six characters wide, so string comparisons against other year-month values
        ' order correctly by date.
        sXThisDate = sXYear & sXMonth

        ' Every flag is reset on each call, so a flag only holds for the current transaction.
        PdOkay = False
        YtdOkay = False
        LyPdOkay = False
        LyYTDOkay = False
        LyAnnOkay = False

        If UseStockAccounts Then
            If sCrtAcCode = OpeningStockAc Then
                ' Val turns "03" into 3. The opening-stock amount is recorded only in the first
                ' reporting month.
                If Val(sXMonth) = FirstMonthForReporting Then JobOpeningStock(JobSub) = CrtAmt
            End If
        End If

        If IncludeLastYTDANN Then
            If sXThisDate >= sLyFromYMD And sXThisDate <= sLyToYMD Then LyYTDOkay = True
            ' Last year's annual total runs from the month of sLyStartYMD up to, but not
            ' including, the month of sStartYMD.
            If sXThisDate >= Left(sLyStartYMD, 6) And sXThisDate < Left(sStartYMD, 6) Then LyAnnOkay = True
        ElseIf IncludeLastMTHYTD Then
            If Left(sXThisDate, 6) = Left(sLyToYMD, 6) Then LyPdOkay = True
            If sXThisDate >= sLyFromYMD And sXThisDate <= sLyToYMD Then LyYTDOkay = True
            If sXThisDate >= Left(sLyStartYMD, 6) And sXThisDate < Left(sStartYMD, 6) Then LyAnnOkay = True
        End If

        ' Current-year flags are set only when actuals for last year are not being gathered. With
        ' ShowSelectedYTD, the period runs from sPeriodFromYMD to sToYMD. Otherwise it is only the
        ' month of sToYMD.
        If Not GetActualsforLastYear Then
            If ShowSelectedYTD Then
                If Left(sXThisDate, 6) >= Left(sPeriodFromYMD, 6) And Left(sXThisDate, 6) <= Left(sToYMD, 6) Then PdOkay = True
            Else
                If Left(sXThisDate, 6) = Left(sToYMD, 6) Then PdOkay = True
            End If
            If sXThisDate >= Left(sFromYMD, 6) And sXThisDate <= Left(sToYMD, 6) Then YtdOkay = True
        End If

    End Sub

    ''' <summary>
    ''' Adds 100 slots to every parallel array and keeps their contents. Each array must grow here
    ''' so that indexes stay in step across them.
    ''' </summary>
    Private Sub IncreaseMainArrays(ByRef MaxRptSub As Integer)

        MaxRptSub += 100
        ReDim Preserve RptAcSub(MaxRptSub)
        ReDim Preserve RptAcCode(MaxRptSub)
        ReDim Preserve RptJobCode(MaxRptSub)
        ReDim Preserve RptJobCons(MaxRptSub)
        ReDim Preserve RptJobSub(MaxRptSub)
        ReDim Preserve RptActPd(MaxRptSub)
        ReDim Preserve RptActYtd(MaxRptSub)
        ReDim Preserve RptBgtPd(MaxRptSub)
        ReDim Preserve RptBgtYtd(MaxRptSub)
        ReDim Preserve RptBgtTot(MaxRptSub)
        ReDim Preserve RptDiffPd(MaxRptSub)
        ReDim Preserve RptDiffYtd(MaxRptSub)
        ReDim Preserve RptLyPd(MaxRptSub)
        ReDim Preserve RptLyYtd(MaxRptSub)
        ReDim Preserve RptLyAnn(MaxRptSub)
        ReDim Preserve RptBgt12Mths(12, MaxRptSub)
        ReDim Preserve RptAct12Mths(12, MaxRptSub)

    End Sub

End Module
