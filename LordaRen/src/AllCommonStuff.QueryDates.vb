' Converts a report date range, held as text in the Windows short-date order (day-first or
' month-first), into "yyyy-mm-dd" strings for ODBC queries, compact "yyyymmdd" keys, matching
' prior-year values and a printable report date. SetDatesForODBC returns most results through its
' ByRef parameters and module-level variables shared with the rest of the program. It then calls
' FindAPI_Dates last, which derives the day-before and day-after bounds from the ODBC dates just
' built. Both routines assume fixed positions: a two-digit day and month, and a four-digit year
' starting at position 7.
Partial Module AllCommonStuff

   Public Sub SetDatesForODBC(ByRef sFromDate As String, ByRef sToDate As String, ByRef sODBCStartDate As String, ByRef sODBCFromDate As String, ByRef sODBCToDate As String, ByRef sFromYMD As String, ByRef sToYMD As String, ByRef sStartFY As String, ByRef sEndFY As String, ByRef sStartYMD As String, ByRef sEndYMD As String, ByRef ReportDate As String)

      Dim sDayMth As String
      Dim iDayMonthCount As Short

      ' Fields are sliced by position, so "15/03/2024" becomes "2024-03-15", with "2023-03-15" as
      ' the prior-year value.
      If WinDateFormat = "DMY" Then
         sX = sFromDate
         sODBCFromDate = Right(sX, 4) & "-" & Mid(sX, 4, 2) & "-" & Left(sX, 2)
         YY = Val(Right(sX, 4))
         YY = YY - 1
         sODBCPrevYearFromDate = CStr(YY) & "-" & Mid(sX, 4, 2) & "-" & Left(sX, 2)
         sX = sToDate
         sODBCToDate = Right(sX, 4) & "-" & Mid(sX, 4, 2) & "-" & Left(sX, 2)
         YY = Val(Right(sX, 4))
         YY = YY - 1
         sODBCPrevYearToDate = CStr(YY) & "-" & Mid(sX, 4, 2) & "-" & Left(sX, 2)
         sDayMth = Mid(DateString, 4, 2) & "-" & Left(DateString, 2) & "-" & Right(DateString, 4)
         sTodaysDate = Mid(DateString, 4, 2) & "/" & Left(DateString, 2) & "/" & Right(DateString, 4)
      Else
         ' Month-first input such as "03/15/2024" also becomes "2024-03-15"; only the slices swap.
         sX = sFromDate
         sODBCFromDate = Right(sX, 4) & "-" & Mid(sX, 1, 2) & "-" & Mid(sX, 4, 2)
         YY = Val(Right(sX, 4))
         YY = YY - 1
         sODBCPrevYearFromDate = CStr(YY) & "-" & Mid(sX, 1, 2) & "-" & Mid(sX, 4, 2)
         sX = sToDate
         sODBCToDate = Right(sX, 4) & "-" & Mid(sX, 1, 2) & "-" & Mid(sX, 4, 2)
         YY = Val(Right(sX, 4))
         YY = YY - 1
         sODBCPrevYearToDate = CStr(YY) & "-" & Mid(sX, 1, 2) & "-" & Mid(sX, 4, 2)
         sDayMth = Mid(DateString, 1, 2) & "-" & Mid(DateString, 4, 2) & "-" & Right(DateString, 4)
         sTodaysDate = Mid(DateString, 1, 2) & "/" & Mid(DateString, 4, 2) & "/" & Right(DateString, 4)
      End If
      ' sXFromDate is pinned to the first of the from-month, while sXToDate keeps the actual
      ' to-day.
      sXFromDate = Left(sODBCFromDate, 4) & Mid(sODBCFromDate, 6, 2) & "01"
      sXToDate = Left(sODBCToDate, 4) & Mid(sODBCToDate, 6, 2) & Mid(sODBCToDate, 9, 2)
      FstMthYtd = FirstMonthForReporting
      FstMthPd = Val(Mid(sODBCFromDate, 6, 2))
      LstMthPd = Val(Mid(sODBCToDate, 6, 2))
      ' Counts the months in the period, wrapping across year end: November (11) to February (2)
      ' gives 12 - 11 + 1 + 2 = 4.
      If LstMthPd >= FstMthPd Then
         NbrMthsPd = LstMthPd - FstMthPd + 1
      Else
         NbrMthsPd = 12 - FstMthPd + 1 + LstMthPd
      End If
      NbrMthsYtd = NbrMthsPd
      If WinDateFormat = "DMY" Then
         sFromYMD = Mid(sFromDate, 7) & Mid(sFromDate, 4, 2) & Left(sFromDate, 2)
         sToYMD = Mid(sToDate, 7) & Mid(sToDate, 4, 2) & Left(sToDate, 2)
         ' The financial-year start is forced to day 01 and its end to that month's day count from
         ' MthDays, so only the month and year of sStartFY and sEndFY are used.
         sStartYMD = Mid(sStartFY, 7) & Mid(sStartFY, 4, 2) & "01"
         iMth = Val(Mid(sEndFY, 4, 2))
         iDayMonthCount = MthDays(iMth)
         sDayMth = CStr(iDayMonthCount)
         sEndYMD = Mid(sEndFY, 7) & Mid(sEndFY, 4, 2) & sDayMth
         N = Val(Left(sFromYMD, 4))
         N = N - 1
         sFromYMDLY = CStr(N) & Mid(sFromYMD, 5)
         N = Val(Left(sToYMD, 4))
         N = N - 1
         sToYMDLY = CStr(N) & Mid(sToYMD, 5)
      Else
         sFromYMD = Mid(sFromDate, 7) & Mid(sFromDate, 1, 2) & Mid(sFromDate, 4, 2)
         sToYMD = Mid(sToDate, 7) & Mid(sToDate, 1, 2) & Mid(sToDate, 4, 2)
         sStartYMD = Mid(sStartFY, 7) & Mid(sStartFY, 1, 2) & "01"
         iMth = Val(Mid(sEndFY, 1, 2))
         iDayMonthCount = MthDays(iMth)
         sDayMth = CStr(iDayMonthCount)
         sEndYMD = Mid(sEndFY, 7) & Mid(sEndFY, 1, 2) & sDayMth
         N = Val(Left(sFromYMD, 4))
         N = N - 1
         sFromYMDLY = CStr(N) & Mid(sFromYMD, 5)
         N = Val(Left(sToYMD, 4))
         N = N - 1
         sToYMDLY = CStr(N) & Mid(sToYMD, 5)
      End If
      sFromYMDShort = Mid(sFromYMD, 3)
      sToYMDShort = Mid(sToYMD, 3)
      SelectedYear = Left(sEndYMD, 4)
      sX = Left(sStartYMD, 6)
      sTxt = Left(sFromYMD, 6)
      ' Steps month by month from the financial-year start until it reaches the from-month, so
      ' FstMthNbr is that month's 1-based position in the year: a start of 202307 and a from-month
      ' of 202309 give 3. With no match in 12 steps, the result is 12.
      FstMthNbr = 0
      For I = 1 To 12
         FstMthNbr = FstMthNbr + 1
         If sX = sTxt Then Exit For
         M = Val(Left(sX, 4))
         N = Val(Mid(sX, 5, 2))
         N = N + 1
         If N > 12 Then N = 1 : M = M + 1
         sX = CStr(N)
         If Len(sX) = 1 Then sX = "0" & sX
         sX = CStr(M) & sX
      Next

      If (MultiPeriodReport And PrintMonthName) <> 0 Then
         ReportDate = Months(LstMthPd) & " " & Mid(sToDate, 7)
      Else
         ReportDate = sFromDate & " to " & sToDate
         ' For this report and the listed companies, the printed start keeps only the first three
         ' characters of the from-date and takes its month and year from the to-date.
         If RptNo = "PLTRD" Then
            If CompanySerialNumber = "900000000001" Or ReportCompany = "QRSC" Or InStr(UCase(ReportCompany), "EASTVALE SOCIAL") > 0 Then
               sX = Left(sFromDate, 3) & Mid(sToDate, 4)
               ReportDate = sX & " to " & sToDate
            End If
         End If
      End If
      sODBCStartDate = Left(sStartYMD, 4) & "-" & Mid(sStartYMD, 5, 2) & "-" & Mid(sStartYMD, 7, 2)
      ' When any date range is allowed, queries start at the from-date instead of the
      ' financial-year start.
      If AnyDateRange <> 0 Then
         sODBCStartDate = sODBCFromDate
      End If
      ' For a February to-date, a typed-in date is only reduced from 29 to 28 in a year not
      ' divisible by 4. Otherwise the day is set to the month's last day by the Mod 4 rule. The
      ' Mid statement overwrites the two day characters in place.
      If Mid(sODBCToDate, 6, 2) = "02" Then
         N = Val(Left(sODBCToDate, 4))
         K = Val(Mid(sODBCToDate, 9, 2))
         sX = Mid(sODBCToDate, 9, 2)
         If DateTypedIn <> 0 Then
            If (N Mod 4 <> 0 And K = 29) Then sX = "28"
         Else
            If N Mod 4 = 0 Then sX = "29" Else sX = "28"
         End If
         Mid(sODBCToDate, 9, 2) = sX
      End If
      ' The same February adjustment is applied to the compact key, this time controlled by
      ' DatefromKeys.
      If Mid(sToYMD, 5, 2) = "02" Then
         N = Val(Left(sToYMD, 4))
         K = Val(Mid(sToYMD, 7, 2))
         sX = Mid(sToYMD, 7, 2)
         If DatefromKeys <> 0 Then
            If (N Mod 4 <> 0 And K = 29) Then sX = "28"
         Else
            If N Mod 4 = 0 Then sX = "29" Else sX = "28"
         End If
         Mid(sToYMD, 7, 2) = sX
      End If

      ' Last day of the month before FirstMonthForReporting in CurrentYear; a January start wraps
      ' M to 12.
      sX = CStr(CurrentYear)
      M = FirstMonthForReporting - 1
      If M = 0 Then M = 12
      sMM = CStr(M)
      If Len(sMM) = 1 Then sMM = "0" & sMM
      sEndFinYearYMD = sX & sMM & CStr(MthDays(M))

      ' Fills MonthYear(1..12) with "mmyyyy" labels for the financial year that contains the
      ' from-date. With a first month of 7 and a from-date of 20240315, the year steps back to
      ' 2023, giving "072023" through "062024".
      MM = FirstMonthForReporting - 1
      YY = Val(Left(sFromYMD, 4))
      If Val(Mid(sFromYMD, 5, 2)) < FirstMonthForReporting Then YY = YY - 1
      For I = 1 To 12
         MM = MM + 1
         If MM > 12 Then YY = YY + 1 : MM = 1
         sMM = CStr(MM)
         If Len(sMM) < 2 Then sMM = "0" & sMM
         sYY = CStr(YY)
         MonthYear(I) = sMM & sYY
      Next

      ' Must run after sODBCFromDate and sODBCToDate are final, including the February correction.
      FindAPI_Dates(sODBCFromDate, sODBCToDate, sAPIFromDateLessOne, sAPIToDatePlusOne)

   End Sub

   Public Sub FindAPI_Dates(ByRef sODBCFromDate As String, ByRef sODBCToDate As String, ByRef sAPIFromDateLessOne As String, ByRef sAPIToDatePlusOne As String)

      YY = Val(Left(sODBCFromDate, 4))
      MM = Val(Mid(sODBCFromDate, 6, 2))
      DD = Val(Mid(sODBCFromDate, 9, 2))
      ' Day 1 rolls back to the last day of the previous month via MthDays, so "2024-01-01"
      ' becomes "2023-12-31".
      DD = DD - 1
      If DD = 0 Then
         MM = MM - 1
         If MM = 0 Then YY = YY - 1 : MM = 12
         DD = MthDays(MM)
      End If
      sDD = CStr(DD)
      If Len(sDD) = 1 Then sDD = "0" + sDD
      sMM = CStr(MM)
      If Len(sMM) = 1 Then sMM = "0" + sMM
      sAPIFromDateLessOne = CStr(YY) + "-" + sMM + "-" + sDD
      ' The prior-year copy changes only the year and keeps the month and day.
      YY = YY - 1
      sAPIPrevFromDateLessOne = CStr(YY) + "-" + sMM + "-" + sDD

      YY = Val(Left(sODBCToDate, 4))
      MM = Val(Mid(sODBCToDate, 6, 2))
      DD = Val(Mid(sODBCToDate, 9, 2))
      ' A to-date on the last day of its month rolls to the 1st of the next month, and December
      ' moves to January of the next year: "2024-12-31" gives "2025-01-01".
      If DD = MthDays(MM) Then
         MM = MM + 1
         If MM > 12 Then YY = YY + 1 : MM = 1
         sMM = CStr(MM)
         If Len(sMM) = 1 Then sMM = "0" + sMM
         sDD = "01"
      Else
         DD = DD + 1
         ' This inner roll-over only fires when the input day was already past MthDays for that
         ' month.
         If DD > MthDays(MM) Then
            MM = MM + 1
            If MM > 12 Then YY = YY + 1 : MM = 1
            sMM = CStr(MM)
            If Len(sMM) = 1 Then sMM = "0" + sMM
            sDD = "01"
         Else
            sDD = CStr(DD)
            If Len(sDD) = 1 Then sDD = "0" + sDD
            sMM = CStr(MM)
            If Len(sMM) = 1 Then sMM = "0" + sMM
         End If
      End If
      sAPIToDatePlusOne = CStr(YY) + "-" + sMM + "-" + sDD
      YY = YY - 1
      sAPIPrevToDatePlusOne = CStr(YY) + "-" + sMM + "-" + sDD

   End Sub

End Module
