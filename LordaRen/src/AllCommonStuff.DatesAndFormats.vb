' Shared helpers for reading report period headings, formatting figures for display and reordering
' or checking typed dates. GetReportDate parses a heading into period and year-to-date month
' ranges and month counts, using RDFindMonth for month words. PrepareFigs formats a figure in a
' fixed chain: Roundup, AddZeros, AddCommas, an optional "$", AddBrackets, AddSpaces and
' RJustSpace. CheckBrackets turns bracketed input back into a minus sign and sets the same flag
' that AddBrackets reads. The procedures read and write many variables they do not declare, such
' as FmtStr, sX, N, Months and SpacesforZeroValues.
Partial Module AllCommonStuff

    ''' <summary>
    ''' Month counts come back through XNbrMthsPd and XNbrMthsYtd. A nonzero DontSetDates leaves
    ''' ReportDate and the FstMth, LstMth and NbrMths values alone, but sFromDate, sToDate, FstYear
    ''' and LstYear are assigned either way.
    ''' </summary>
    Public Sub GetReportDate(ByRef ReportDate As String, ByRef sDataRec As String, ByRef RptNo As String, ByRef DontSetDates As Object, ByRef XNbrMthsPd As Object, ByRef XNbrMthsYtd As Object)

        Dim iCount As Short
        Dim iNbrSlash, iNbrDash As Short
        Dim sPeriodSeperator As String
        Dim iMth As Short
        Dim sXYZ As String
        Dim sMthText As String

        Dim iXFstMthPd, iXLstMthPd As Short
        Dim iXFstMthYtd, iXLstMthYtd As Short
        Dim iFstPd, iLstPd As Short
        Dim iFstYtd, iLstYtd As Short

        Dim NamedPeriod As Short
        Dim DoingPd, DoingYtd As Short

        If DontSetDates = 0 Then ReportDate = ReplaceChar(sDataRec, vbTab, "")

        FmtStr = sDataRec
        CountChar(FmtStr, "/", iCount)
        iNbrSlash = iCount
        CountChar(FmtStr, "-", iCount)
        iNbrDash = iCount

        ' Exactly four slashes means two slash dates. Any other count falls back to "-".
        If iNbrSlash = 4 Then
            sPeriodSeperator = "/"
        Else
            sPeriodSeperator = "-"
        End If

        NamedPeriod = 0
        ' A named period is parsed by month words rather than by digit positions.
        If RptNo = "BFTRD" Or RptNo = "BGTFC" Or RptNo = "PLBGT" Or RptNo = "PLWLY" Then NamedPeriod = -1

        If InStr(sDataRec, "through") > 0 And iNbrSlash = 0 And iNbrDash = 0 Then NamedPeriod = -1

        For iNbr = 1 To 12
            If InStr(sDataRec, Months(iNbr)) > 0 Then NamedPeriod = -1
        Next iNbr

        If NamedPeriod Then
            ' sX drops the character just before "through", and N + 7 skips the word itself. With
            ' no "through", the one month becomes both ends of the range.
            N = InStr(sDataRec, "through")
            If N > 0 Then
                sX = Left(sDataRec, N - 2)
                sXYZ = Mid(sDataRec, N + 7)
            Else
                sX = sDataRec
                sXYZ = ""
            End If

            sMthText = sX
            RDFindMonth(sMthText, iMth)
            If iMth > 0 Then sFromDate = LTrim(Str(iMth))

            If sXYZ <> "" Then
                sMthText = sXYZ
                RDFindMonth(sMthText, iMth)
                If iMth > 0 Then sToDate = LTrim(Str(iMth))
            Else
                sToDate = sFromDate
            End If

            ' With no "through", sXYZ is empty and LstYear is 0.
            FstYear = Val(Right(sX, 4))
            LstYear = Val(Right(sXYZ, 4))
        Else

            ' Characters 1 to 10 hold the first date. The first separator marks where the month
            ' starts and the last marks where the year starts. For "dd/mm/yyyy dd/mm/yyyy",
            ' separators at 3 and 6 give 4 and 7, so L = 2, sFromDate is mm and FstYear is yyyy.
            For N = 1 To 10
                sX = Mid(sDataRec, N, 1)
                If sX = sPeriodSeperator Then
                    If iXFstMthPd = 0 Then
                        iXFstMthPd = N + 1
                    Else
                        iXLstMthPd = N + 1
                    End If
                End If
            Next N

            If iXFstMthPd > 0 And iXLstMthPd > 0 Then
                L = iXLstMthPd - iXFstMthPd - 1
                sFromDate = Mid(sDataRec, iXFstMthPd, L)
                FstYear = Val(Mid(sDataRec, iXLstMthPd, 4))
            End If

            ' Characters 11 to 30 hold the second date. In the same example, separators at 14 and
            ' 17 give sToDate from 15 and LstYear from 18.
            For N = 11 To 30
                sX = Mid(sDataRec, N, 1)
                If sX = sPeriodSeperator Then
                    If iXFstMthYtd = 0 Then
                        iXFstMthYtd = N + 1
                    Else
                        iXLstMthYtd = N + 1
                    End If
                End If
            Next N

            If iXFstMthYtd > 0 And iXLstMthYtd > 0 Then
                L = iXLstMthYtd - iXFstMthYtd - 1
                sToDate = Mid(sDataRec, iXFstMthYtd, L)
                LstYear = Val(Mid(sDataRec, iXLstMthYtd, 4))
            End If

        End If

        DoingPd = 0 : DoingYtd = 0

        If sFromDate = "" Or sToDate = "" Then
        Else
            ' Ordinary reports get both ranges, and year-to-date runs from FirstMonthForReporting
            ' to the period's last month.
            If RptNo <> "BFTRD" And RptNo <> "BGTFC" And RptNo <> "PLBGT" And RptNo <> "PLWLY" Then
                iFstPd = Val(sFromDate)
                iLstPd = Val(sToDate)
                iFstYtd = FirstMonthForReporting
                iLstYtd = iLstPd
                DoingPd = -1 : DoingYtd = -1
            End If

            ' For these codes FileType picks a single range. Any other FileType leaves both flags
            ' at 0.
            If RptNo = "BFTRD" Or RptNo = "BGTFC" Or RptNo = "PLBGT" Then
                If FileType = "BGT" Or FileType = "YTD" Then
                    iFstYtd = FirstMonthForReporting
                    iLstYtd = Val(sToDate)
                    DoingYtd = -1
                ElseIf FileType = "ACT" Or FileType = "MTH" Then
                    iFstPd = Val(sFromDate)
                    iLstPd = Val(sToDate)
                    DoingPd = -1
                ElseIf FileType = "LYR" Then
                    iFstYtd = Val(sFromDate)
                    iLstYtd = Val(sToDate)
                    DoingYtd = -1
                End If
            End If

            If RptNo = "PLWLY" Then
                iFstPd = Val(sFromDate)
                iLstPd = Val(sToDate)
                iFstYtd = FirstMonthForReporting
                iLstYtd = Val(sToDate)
                DoingPd = -1 : DoingYtd = -1
            End If

            ' A range whose last month comes before its first wraps past month 12. First 10 and
            ' last 3 give 12 - 10 + 1 + 3 = 6.
            If DoingPd Then
                If iLstPd >= iFstPd Then
                    XNbrMthsPd = iLstPd - iFstPd + 1
                Else
                    XNbrMthsPd = 12 - iFstPd + 1 + iLstPd
                End If
            End If

            If DoingYtd Then
                If iLstYtd >= iFstYtd Then
                    XNbrMthsYtd = iLstYtd - iFstYtd + 1
                Else
                    XNbrMthsYtd = 12 - iFstYtd + 1 + iLstYtd
                End If
            End If

        End If

        If DontSetDates Then Exit Sub

        If DoingPd Then
            FstMthPd = iFstPd
            LstMthPd = iLstPd
            NbrMthsPd = XNbrMthsPd
        End If

        If DoingYtd Then
            FstMthYtd = iFstYtd
            LstMthYtd = iLstYtd
            NbrMthsYtd = XNbrMthsYtd
        End If

    End Sub

    ''' <summary>
    ''' Every Mths entry is tried before any Months entry, and the lowest matching index wins. Mth
    ''' is 0 when nothing matches.
    ''' </summary>
    Private Sub RDFindMonth(ByRef sXZ As Object, ByRef Mth As Object)
        Mth = 0
        For I = 1 To 12
            If InStr(sXZ, Mths(I)) > 0 Then
                Mth = I
                Exit For
            End If
        Next I
        If Mth = 0 Then
            For I = 1 To 12
                If InStr(sXZ, Months(I)) > 0 Then
                    Mth = I
                    Exit For
                End If
            Next I
        End If
    End Sub

    Public Sub ExtractPathAndFile(ByRef sXData As String, ByRef sXPath As String, ByRef sXFile As String)
        ' Scanning backwards makes the last separator split the string, so "C:\a\b.txt" gives
        ' "C:\a\" and "b.txt".
        For I = Len(sXData) To 1 Step -1
            sChr = Mid(sXData, I, 1)
            If sChr = "\" Or sChr = "/" Then
                ' The path keeps its trailing "\" or "/". With neither, both outputs are left
                ' unchanged.
                sXPath = Left(sXData, I)
                sXFile = Mid(sXData, I + 1)
                Exit For
            End If
        Next I

    End Sub

    ''' <summary>
    ''' The width, decimal and dollar settings are cleared at the end, so callers must set them for
    ''' each value.
    ''' </summary>
    Public Sub PrepareFigs(ByRef FmtStr As String, ByRef FmtDecimals As Short, ByRef FmtLen As Short, ByRef NbrWdth As Short, ByRef FmtDlsn As Short, ByRef Currsn As String, ByRef FmtBrktFound As Short)

        If FmtLen = 0 Then FmtLen = NbrWdth

        Dim iNbrDecimals As Short
        ' FmtDecimals 0 means two places and -1 means none.
        If FmtDecimals = 0 Then : iNbrDecimals = 2
        ElseIf FmtDecimals = -1 Then : iNbrDecimals = 0
        Else : iNbrDecimals = FmtDecimals
        End If

        Dim iNbrCommas As Short
        Dim fValue As Double
        fValue = Val(FmtStr)
        Roundup(fValue, iNbrDecimals)
        ' Str puts a leading space on positives and writes 0.5 as ".5". The next lines restore the
        ' leading zero.
        FmtStr = LTrim(Str(fValue))

        If Left(FmtStr, 1) = "." Then FmtStr = "0" + FmtStr
        If Left(FmtStr, 2) = "-." Then FmtStr = "-0" + Mid(FmtStr, 2)
        ' Trace for "-1234.5" with two places: AddZeros gives "-1234.50", AddCommas gives
        ' "-1,234.50", FmtDlsn -1 gives "-$1,234.50", and the minus sign then makes AddBrackets
        ' produce "($1,234.50)".
        If iNbrDecimals > 0 Then AddZeros(FmtStr, iNbrDecimals)

        AddCommas(FmtStr, iNbrCommas)

        If FmtDlsn = -1 Then
            If Left(FmtStr, 1) = "-" Then
                FmtStr = "-$" + Mid(FmtStr, 2)
            Else
                FmtStr = "$" + FmtStr
            End If
        End If

        ' FmtBrktFound may already be set by the caller, for example through CheckBrackets.
        If Left(FmtStr, 1) = "-" Then FmtBrktFound = -1

        AddBrackets(FmtStr, FmtBrktFound)
        ' Passing iNbrCommas makes AddSpaces add one extra space per comma.
        AddSpaces(FmtStr, FmtLen, iNbrCommas)

        FmtStr = RJustSpace(FmtStr, FmtLen)

        If 0 And Currsn <> "" Then
            L = Len(Currsn)
            If L = 1 Then
                FmtStr = Replace(FmtStr, "$", Currsn)
            Else
                Okay = False
                If Left(FmtStr, L) = Space(L) Then Okay = True
                If Okay Then FmtStr = Currsn + Mid(FmtStr, L + 1)
            End If
        End If

        FmtDecimals = 0 : FmtDlsn = 0 : FmtLen = 0

        ' This runs after padding, so a blanked zero loses its width.
        If fValue = 0 And SpacesforZeroValues Then FmtStr = ""

    End Sub

    Public Sub PreparePercent(ByRef FmtStr As String)
        Dim fValue As Double
        fValue = Val(FmtStr)
        Roundup(fValue, DecimalsForPercent)
        ' Assigning the Double converts it without the leading space that Str adds.
        FmtStr = fValue
        AddZeros(FmtStr, DecimalsForPercent)
        AddSpaces(FmtStr, 5, 0)
        FmtStr = FmtStr + "%"
        ' The Else belongs to the inner If. Zero gives "" when SpacesforZeroValues is set and "0%"
        ' otherwise, and other values are left alone.
        If fValue = 0 Then If SpacesforZeroValues Then FmtStr = "" Else FmtStr = "0%"
    End Sub

    Public Sub AddZeros(ByRef FmtStr As String, ByRef iPlaces As Short)
        N = Len(FmtStr)
        Dim N1 As Short : N1 = InStr(FmtStr, ".")
        ' K counts the characters after the point. With no point, InStr gives 0 and K equals N. So
        ' "12" with two places becomes "12.00" and "12.5" becomes "12.50". Other shapes are
        ' returned unchanged.
        K = N - N1
        Select Case K
            Case N
                If iPlaces = 3 Then FmtStr = FmtStr + ".000"
                If iPlaces = 2 Then FmtStr = FmtStr + ".00"
                If iPlaces = 1 Then FmtStr = FmtStr + ".0"
            Case 1
                If iPlaces = 2 Then FmtStr = FmtStr + "0"
        End Select

    End Sub

    ''' <summary>
    ''' The first "-" becomes "(" and ")" is appended, so "-$5.00" becomes "($5.00)".
    ''' </summary>
    Public Sub AddBrackets(ByRef FmtStr As Object, ByRef FmtBrktFound As Object)
        If FmtBrktFound Then
            N = InStr(FmtStr, "-")
            If N > 0 Then
                sX = Left(FmtStr, N - 1) + "(" + Mid(FmtStr, N + 1) + ")"
                FmtStr = sX
            End If
        End If
    End Sub

    ''' <summary>
    ''' "(" becomes "-" in place and ")" is removed. FmtBrktFound is set only when one of them is
    ''' found.
    ''' </summary>
    Public Sub CheckBrackets(ByRef FmtStr As Object, ByRef FmtBrktFound As Object)
        N = InStr(FmtStr, "(")
        If N > 0 Then
            Mid(FmtStr, N, 1) = "-"
            FmtBrktFound = -1
        End If

        N = InStr(FmtStr, ")")
        If N > 0 Then
            FmtStr = Left(FmtStr, N - 1) + Mid(FmtStr, N + 1)
            FmtBrktFound = -1
        End If
    End Sub

    Public Sub AddCommas(ByRef FmtStr As Object, ByRef iNbrCommas As Object)
        Dim iXdp As Short

        iXdp = 0

        Dim N2 As Short
        N2 = InStr(FmtStr, ".")
        ' iXdp is 3 with no point, otherwise 2 minus the number of decimals. "12345.6" gives 1.
        If N2 = 0 Then iXdp = 3 Else iXdp = 2 - (Len(FmtStr) - N2)

        ' The sign is set aside so that only digits are measured, then it is put back in front.
        If Left(FmtStr, 1) = "-" Then
            sX = Mid(FmtStr, 2)
            FmtStr = "-"
        Else
            sX = FmtStr
            FmtStr = ""
        End If

        iNbrCommas = 0
        ' Each threshold assumes a point and two decimals. iXdp shifts the thresholds so they
        ' apply to whole numbers and other decimal counts. For example, "1234567.89" becomes
        ' "1,234,567.89" with iNbrCommas = 2. Integer parts over nine digits get no commas.
        If Len(sX) = 12 - iXdp Then : FmtStr = FmtStr + Left(sX, 3) + "," : sX = Mid(sX, 4) : iNbrCommas = iNbrCommas + 1
        End If
        If Len(sX) = 11 - iXdp Then : FmtStr = FmtStr + Left(sX, 2) + "," : sX = Mid(sX, 3) : iNbrCommas = iNbrCommas + 1
        End If
        If Len(sX) = 10 - iXdp Then : FmtStr = FmtStr + Left(sX, 1) + "," : sX = Mid(sX, 2) : iNbrCommas = iNbrCommas + 1
        End If
        If Len(sX) = 9 - iXdp Then : FmtStr = FmtStr + Left(sX, 3) + "," : sX = Mid(sX, 4) : iNbrCommas = iNbrCommas + 1
        End If
        If Len(sX) = 8 - iXdp Then : FmtStr = FmtStr + Left(sX, 2) + "," : sX = Mid(sX, 3) : iNbrCommas = iNbrCommas + 1
        End If
        If Len(sX) = 7 - iXdp Then : FmtStr = FmtStr + Left(sX, 1) + "," : sX = Mid(sX, 2) : iNbrCommas = iNbrCommas + 1
        End If

        FmtStr = FmtStr + sX

    End Sub

    ''' <summary>
    ''' A pair of spaces just before a non-space becomes one "$", and the loop skips the second
    ''' space. So "  12" becomes "$12". The loop stops one character short, so the last character is
    ''' appended afterwards.
    ''' </summary>
    Public Sub AddDollar(ByRef FmtStr As Object)
        Dim sXCh1, sXCh2 As String
        Dim sX As String = ""
        For I = 1 To Len(FmtStr) - 1
            sXCh1 = Mid(FmtStr, I, 1)
            sXCh2 = Mid(FmtStr, I + 1, 1)
            If sXCh1 = " " And sXCh2 = " " And Mid(FmtStr, I + 2, 1) <> " " Then : sX += "$" : I = I + 1
            Else : sX += sXCh1
            End If
        Next I
        FmtStr = sX + Right(FmtStr, 1)

    End Sub

    ''' <summary>
    ''' Two spaces are added for each character FmtStr falls short of FmtLen, then one more for a
    ''' "-", two more for a "(", and one for each NChrs. "($1,234.50)" with FmtLen 12 and one comma
    ''' gets 2 + 2 + 1 spaces.
    ''' </summary>
    Public Sub AddSpaces(ByRef FmtStr As String, ByRef FmtLen As Short, ByRef NChrs As String)
        Dim sX As String = ""
        For K = 1 To FmtLen - Len(FmtStr)
            sX = sX + "  "
        Next K
        FmtStr = sX + FmtStr
        If InStr(FmtStr, "-") > 0 Then FmtStr = " " + FmtStr
        If InStr(FmtStr, "(") > 0 Then FmtStr = "  " + FmtStr
        For I = 1 To NChrs
            FmtStr = " " + FmtStr
        Next I
    End Sub

    ''' <summary>
    ''' Positions 1, 4 and 7 (or 9) are read, so the separators must sit at 3 and 6. The output is
    ''' "yymmdd" with the year first. Any other trimmed length gives six spaces.
    ''' </summary>
    Public Sub FlipDateNZ(ByRef sZ As String)
        Dim sXDDMMYYYY As String
        If Len(LTrim(sZ)) = 8 Then
            sX1 = Mid(sZ, 7, 2)
            sX2 = Mid(sZ, 4, 2)
            sXDDMMYYYY = Mid(sZ, 1, 2)
            sZ = sX1 + sX2 + sXDDMMYYYY
        ElseIf Len(LTrim(sZ)) = 10 Then
            sX1 = Mid(sZ, 9, 2)
            sX2 = Mid(sZ, 4, 2)
            sXDDMMYYYY = Mid(sZ, 1, 2)
            sZ = sX1 + sX2 + sXDDMMYYYY
        Else
            sZ = Space(6)
        End If
    End Sub

    Public Sub FlipDateNZ4(ByRef sX As String)
        'DDMMYYYY to YYYYMMDD
        Dim sXDDMMYYYY As String

        ' A two-digit year gets "20" in front. Other lengths give eight spaces, the width of the
        ' result.
        If Len(LTrim(sX)) = 8 Then
            sX1 = "20" + Mid(sX, 7, 2)
            sX2 = Mid(sX, 4, 2)
            sXDDMMYYYY = Mid(sX, 1, 2)
            sX = sX1 + sX2 + sXDDMMYYYY
        ElseIf Len(LTrim(sX)) = 10 Then
            sX1 = Mid(sX, 7, 4)
            sX2 = Mid(sX, 4, 2)
            sXDDMMYYYY = Mid(sX, 1, 2)
            sX = sX1 + sX2 + sXDDMMYYYY
        Else
            sX = Space(8)
        End If
    End Sub

    ''' <summary>
    ''' This works like FlipDateNZ but reads the first field as month, so "mm/dd/yy" also comes out
    ''' as "yymmdd".
    ''' </summary>
    Public Sub FlipDateUS(ByRef sX As String)
        Dim sXDDMMYYYY As String
        If Len(LTrim(sX)) = 8 Then
            sX1 = Mid(sX, 7, 2)
            sX2 = Mid(sX, 1, 2)
            sXDDMMYYYY = Mid(sX, 4, 2)
            sX = sX1 + sX2 + sXDDMMYYYY
        ElseIf Len(LTrim(sX)) = 10 Then
            sX1 = Mid(sX, 9, 2)
            sX2 = Mid(sX, 1, 2)
            sXDDMMYYYY = Mid(sX, 4, 2)
            sX = sX1 + sX2 + sXDDMMYYYY
        Else
            sX = Space(6)
        End If
    End Sub

    ''' <summary>
    ''' An empty string returns at once with BadDate 0 and no message. A rejected date shows a
    ''' message and ends with BadDate -1.
    ''' </summary>
    Public Sub FixdateNZ(ByRef sOriginal As String, ByRef BadDate As Short)
        Dim X1, X2 As Short
        X1 = 0 : X2 = 0 : BadDate = 0
        If sOriginal = "" Then Exit Sub

        sX = sOriginal : L = Len(sX)
        For I = 1 To L
            ' ".", "-" and "/" all count as separators and are rewritten to "/". X1 keeps the
            ' first one and X2 the last.
            If Mid(sX, I, 1) = "/" Or Mid(sX, I, 1) = "." Or Mid(sX, I, 1) = "-" Then
                If X1 = 0 Then : X1 = I
                Else : X2 = I
                End If
                Mid(sX, I, 1) = "/"
            End If
            sChr = Mid(sX, I, 1)
            ' Codes 45 to 57 are "-", ".", "/" and the digits, so any other character, including a
            ' space, rejects the date.
            If Asc(sChr) < 45 Or Asc(sChr) > 57 Then BadDate = -1
        Next I

        ' Each field is padded to two digits, and a short year gets "20" in front. So "d.m.yy"
        ' becomes "0d/0m/20yy".
        If X1 > 0 And X2 > 0 And Not BadDate Then
            sDD = Mid(sX, 1, X1 - 1)
            If Len(sDD) = 1 Then sDD = "0" + sDD
            sMM = Mid(sX, X1 + 1, X2 - X1 - 1)
            If Len(sMM) = 1 Then sMM = "0" + sMM
            sYY = Mid(sX, X2 + 1)
            If Len(sYY) = 1 Then sYY = "0" + sYY
            If Len(sYY) = 2 Then sYY = "20" + sYY
            sX = sDD + "/" + sMM + "/" + sYY
        Else
            ' This is reached when there are fewer than two separators or a character was
            ' rejected.
            sX = "Error in Date - " + sOriginal + vbCrLf
            sX += vbCrLf + "The format should be dd/mm/yyyy" + vbCrLf
            iMsgR = MsgBox(sX, MsgBoxStyle.Information, "Problem in Date")
            BadDate = -1
        End If

    End Sub

End Module
