' Maps the header row of a budget worksheet onto month columns, then reads one row's twelve
' monthly amounts. CheckExcelMonths and CheckMideNiaMonths scan the header cells in ExcelField
' from 1 to LastBGTCol. They fill the shared per-column tables ColumnMthName, ColumnIsMonth and
' ColumnMonth, and the second routine also fills ColumnDate and YearValue. Each records the
' leftmost month column in FirstBGTCol. ExtractExcelMonths must run after one of them, because
' FindMonthName searches only FirstBGTCol to LastBGTCol of those tables for each month name.
' Whether YearValue is still zero decides whether FindMonthName takes the first column for a month
' or the one whose ColumnDate lies between sFromYM and sToYM.
Partial Module ReportJBGT



    ''' <summary>
    ''' Classifies header cells by substring match alone, with no year or date handling, so
    ''' YearValue is left untouched and FindMonthName later takes the first column found for each
    ''' month.
    ''' </summary>
    Public Sub CheckExcelMonths(ByRef ColNbr As Short, ByRef ExcelField() As String,
                                ByRef BgtAcNbrFld As Short, ByRef BgtAcNameFld As Short, ByRef RowFields As Short)
        ' ColNbr is ByRef and serves as the loop variable, so the caller sees it at LastBGTCol + 1
        ' once the loop finishes.
        For ColNbr = 1 To LastBGTCol
            sX = RTrim(ExcelField(ColNbr))

            ' The tests are independent rather than ElseIf. A header such as "CUSTOMER NAME"
            ' passes both this test and the NAME test, so it sets BgtAcNameFld twice and adds 2 to
            ' RowFields.
            If InStr((UCase(sX)), "CUSTOMER") > 0 Then
                BgtAcNameFld = ColNbr
                RowFields = RowFields + 1
            End If

            ' The column that matches last wins, so a later header containing NUMBER replaces an
            ' earlier BgtAcNbrFld.
            If InStr(UCase(sX), "NUMBER") > 0 Then
                BgtAcNbrFld = ColNbr
                RowFields = RowFields + 1
            End If

            If InStr(UCase(sX), "NAME") > 0 Then
                BgtAcNameFld = ColNbr
                RowFields = RowFields + 1
            End If

            ' Matching is on the three-letter abbreviation anywhere in the upper-cased header. For
            ' example, "Apr-24" becomes "APR-24", which marks the column as APR, month 4. A header
            ' that contains several abbreviations keeps the last month tested and raises RowFields
            ' once per match.
            If UCase(sX).Contains("APR") Or UCase(sX) = "APRIL" Then
                ColumnMthName(ColNbr) = "APR"
                ColumnIsMonth(ColNbr) = True
                ColumnMonth(ColNbr) = 4
                ' FirstBGTCol is written only while it is zero, so it keeps the leftmost month
                ' column, provided the caller cleared it beforehand.
                If FirstBGTCol = 0 Then
                    FirstBGTCol = ColNbr
                End If
                RowFields = RowFields + 1
            End If

            If UCase(sX).Contains("MAY") Or UCase(sX) = "MAY" Then
                ColumnMthName(ColNbr) = "MAY"
                ColumnIsMonth(ColNbr) = True
                ColumnMonth(ColNbr) = 5
                If FirstBGTCol = 0 Then
                    FirstBGTCol = ColNbr
                End If
                RowFields = RowFields + 1
            End If

            If UCase(sX).Contains("JUN") Or UCase(sX) = "JUNE" Then
                ColumnMthName(ColNbr) = "JUN"
                ColumnIsMonth(ColNbr) = True
                ColumnMonth(ColNbr) = 6
                If FirstBGTCol = 0 Then
                    FirstBGTCol = ColNbr
                End If
                RowFields = RowFields + 1
            End If

            If UCase(sX).Contains("JUL") Or UCase(sX) = "JULY" Then
                ColumnMthName(ColNbr) = "JUL"
                ColumnIsMonth(ColNbr) = True
                ColumnMonth(ColNbr) = 7
                If FirstBGTCol = 0 Then
                    FirstBGTCol = ColNbr
                End If
                RowFields = RowFields + 1
            End If

            If UCase(sX).Contains("AUG") Or UCase(sX) = "AUGUST" Then
                ColumnMthName(ColNbr) = "AUG"
                ColumnIsMonth(ColNbr) = True
                ColumnMonth(ColNbr) = 8
                If FirstBGTCol = 0 Then
                    FirstBGTCol = ColNbr
                End If
                RowFields = RowFields + 1
            End If

            If UCase(sX).Contains("SEP") Or UCase(sX) = "SEPTEMBER" Then
                ColumnMthName(ColNbr) = "SEP"
                ColumnIsMonth(ColNbr) = True
                ColumnMonth(ColNbr) = 9
                If FirstBGTCol = 0 Then
                    FirstBGTCol = ColNbr
                End If
                RowFields = RowFields + 1
            End If

            If UCase(sX).Contains("OCT") Or UCase(sX) = "OCTOBER" Then
                ColumnMthName(ColNbr) = "OCT"
                ColumnIsMonth(ColNbr) = True
                ColumnMonth(ColNbr) = 10
                If FirstBGTCol = 0 Then
                    FirstBGTCol = ColNbr
                End If
                RowFields = RowFields + 1
            End If

            If UCase(sX).Contains("NOV") Or UCase(sX) = "NOVEMBER" Then
                ColumnMthName(ColNbr) = "NOV"
                ColumnIsMonth(ColNbr) = True
                ColumnMonth(ColNbr) = 11
                If FirstBGTCol = 0 Then
                    FirstBGTCol = ColNbr
                End If
                RowFields = RowFields + 1
            End If

            If UCase(sX).Contains("DEC") Or UCase(sX) = "DECEMBER" Then
                ColumnMthName(ColNbr) = "DEC"
                ColumnIsMonth(ColNbr) = True
                ColumnMonth(ColNbr) = 12
                If FirstBGTCol = 0 Then
                    FirstBGTCol = ColNbr
                End If
                RowFields = RowFields + 1
            End If

            If UCase(sX).Contains("JAN") Or UCase(sX) = "JANUARY" Then
                ColumnMthName(ColNbr) = "JAN"
                ColumnIsMonth(ColNbr) = True
                ColumnMonth(ColNbr) = 1
                If FirstBGTCol = 0 Then
                    FirstBGTCol = ColNbr
                End If
                RowFields = RowFields + 1
            End If

            If UCase(sX).Contains("FEB") Or UCase(sX) = "FEBRUARY" Then
                ColumnMthName(ColNbr) = "FEB"
                ColumnIsMonth(ColNbr) = True
                ColumnMonth(ColNbr) = 2
                If FirstBGTCol = 0 Then
                    FirstBGTCol = ColNbr
                End If
                RowFields = RowFields + 1
            End If

            If UCase(sX).Contains("MAR") Or UCase(sX) = "MARCH" Then
                ColumnMthName(ColNbr) = "MAR"
                ColumnIsMonth(ColNbr) = True
                ColumnMonth(ColNbr) = 3
                If FirstBGTCol = 0 Then
                    FirstBGTCol = ColNbr
                End If
                RowFields = RowFields + 1
            End If

        Next
    End Sub
    ''' <summary>
    ''' Accepts a header only when the cell directly above it reads exactly "Budget" and the
    ''' header's month and year agree with an entry in MonthYear. It also stamps each accepted
    ''' column with a year-month ColumnDate, rolling the year forward after December of the
    ''' reporting cycle.
    ''' </summary>
    Public Sub CheckMideNiaMonths(ByRef ColNbr As Short, ByRef ExcelField() As String,
                                       ByRef BgtAcNbrFld As Short, ByRef BgtAcNameFld As Short, ByRef RowFields As Short)

        ' MthNbr counts the reporting months already passed. Starting one below
        ' FirstMonthForReporting makes the first accepted column equal FirstMonthForReporting.
        MthNbr = FirstMonthForReporting - 1
        N = RowNbr

        For ColNbr = 1 To LastBGTCol
            sX = RTrim(ExcelField(ColNbr))

            ' On row 1 there is no row above to check for "Budget", so the routine returns without
            ' classifying any column.
            If RowNbr = 1 Then
                Exit Sub
            End If
            ' The comparison is case-sensitive and exact, so "budget" or "Budget " skips the
            ' column.
            sTxt = XLWS.Cells(RowNbr - 1, ColNbr).Value
            If sTxt <> "Budget" Then
                Continue For
            End If

            ' Assumes a fixed-width header with the month at characters 4-5 and the year as the
            ' last four characters. For "01/04/2024", sMM is "04", sYY is "2024" and sMMYY is
            ' "042024".
            sYY = Right(sX, 4)
            Dim sMM As String = Mid(sX, 4, 2)
            MM = Val(sMM)
            Dim sMMYY As String = sMM & sYY

            ' Finds the MonthYear entry whose first two characters hold the same month number. The
            ' loop stops on the first such entry.
            For I = 1 To 12
                N = Val(Left(MonthYear(I), 2))
                If N = MM Then
                    Exit For
                End If
            Next
            sX3 = MonthYear(I)

            ' MonthYear entries are expected in MMYYYY form, and a header whose year differs from
            ' that entry's year is skipped.
            If sMMYY <> sX3 Then Continue For
            ' The first accepted column supplies the starting year. Later columns do not reread it
            ' and rely on the rollover below.
            If YearValue = 0 Then YearValue = sYY

            ' With FirstMonthForReporting = 4, MthNbr starts at 3 and the ninth accepted column
            ' brings it to 12. The tenth brings it to 13, which adds 1 to YearValue and resets
            ' MthNbr to 1, so January onward carries the next year.
            MthNbr = MthNbr + 1
            If MthNbr > 12 Then
                YearValue = YearValue + 1
                MthNbr = 1
            End If

            ' Besides the name tests, the numeric month from the header also selects the month, so
            ' a date-style header with no month name still matches.
            If UCase(sX).Contains("APR") Or UCase(sX) = "APRIL" Or sMM = "04" Then
                ColumnMthName(ColNbr) = "APR"
                ColumnIsMonth(ColNbr) = True
                ColumnMonth(ColNbr) = 4
                ' ColumnDate is the year followed by a two-digit month, so YearValue 2024 gives
                ' "202404". This makes values of equal width order chronologically when
                ' FindMonthName compares them with sFromYM and sToYM.
                ColumnDate(ColNbr) = YearValue & "04"
                If FirstBGTCol = 0 Then
                    FirstBGTCol = ColNbr
                End If
                RowFields = RowFields + 1
            End If

            If UCase(sX).Contains("MAY") Or UCase(sX) = "MAY" Or sMM = "05" Then
                ColumnMthName(ColNbr) = "MAY"
                ColumnIsMonth(ColNbr) = True
                ColumnMonth(ColNbr) = 5
                ColumnDate(ColNbr) = YearValue & "05"
                If FirstBGTCol = 0 Then
                    FirstBGTCol = ColNbr
                End If
                RowFields = RowFields + 1
            End If

            If UCase(sX).Contains("JUN") Or UCase(sX) = "JUNE" Or sMM = "06" Then
                ColumnMthName(ColNbr) = "JUN"
                ColumnIsMonth(ColNbr) = True
                ColumnMonth(ColNbr) = 6
                ColumnDate(ColNbr) = YearValue & "06"
                If FirstBGTCol = 0 Then
                    FirstBGTCol = ColNbr
                End If
                RowFields = RowFields + 1
            End If

            If UCase(sX).Contains("JUL") Or UCase(sX) = "JULY" Or sMM = "07" Then
                ColumnMthName(ColNbr) = "JUL"
                ColumnIsMonth(ColNbr) = True
                ColumnMonth(ColNbr) = 7
                ColumnDate(ColNbr) = YearValue & "07"
                If FirstBGTCol = 0 Then
                    FirstBGTCol = ColNbr
                End If
                RowFields = RowFields + 1
            End If

            If UCase(sX).Contains("AUG") Or UCase(sX) = "AUGUST" Or sMM = "08" Then
                ColumnMthName(ColNbr) = "AUG"
                ColumnIsMonth(ColNbr) = True
                ColumnMonth(ColNbr) = 8
                ColumnDate(ColNbr) = YearValue & "08"
                If FirstBGTCol = 0 Then
                    FirstBGTCol = ColNbr
                End If
                RowFields = RowFields + 1
            End If

            If UCase(sX).Contains("SEP") Or UCase(sX) = "SEPTEMBER" Or sMM = "09" Then
                ColumnMthName(ColNbr) = "SEP"
                ColumnIsMonth(ColNbr) = True
                ColumnMonth(ColNbr) = 9
                ColumnDate(ColNbr) = YearValue & "09"
                If FirstBGTCol = 0 Then
                    FirstBGTCol = ColNbr
                End If
                RowFields = RowFields + 1
            End If

            If UCase(sX).Contains("OCT") Or UCase(sX) = "OCTOBER" Or sMM = "10" Then
                ColumnMthName(ColNbr) = "OCT"
                ColumnIsMonth(ColNbr) = True
                ColumnMonth(ColNbr) = 10
                ColumnDate(ColNbr) = YearValue & "10"
                If FirstBGTCol = 0 Then
                    FirstBGTCol = ColNbr
                End If
                RowFields = RowFields + 1
            End If

            If UCase(sX).Contains("NOV") Or UCase(sX) = "NOVEMBER" Or sMM = "11" Then
                ColumnMthName(ColNbr) = "NOV"
                ColumnIsMonth(ColNbr) = True
                ColumnMonth(ColNbr) = 11
                ColumnDate(ColNbr) = YearValue & "11"
                If FirstBGTCol = 0 Then
                    FirstBGTCol = ColNbr
                End If
                RowFields = RowFields + 1
            End If

            If UCase(sX).Contains("DEC") Or UCase(sX) = "DECEMBER" Or sMM = "12" Then
                ColumnMthName(ColNbr) = "DEC"
                ColumnIsMonth(ColNbr) = True
                ColumnMonth(ColNbr) = 12
                ColumnDate(ColNbr) = YearValue & "12"
                If FirstBGTCol = 0 Then
                    FirstBGTCol = ColNbr
                End If
                RowFields = RowFields + 1
            End If

            If UCase(sX).Contains("JAN") Or UCase(sX) = "JANUARY" Or sMM = "01" Then
                ColumnMthName(ColNbr) = "JAN"
                ColumnIsMonth(ColNbr) = True
                ColumnMonth(ColNbr) = 1
                ColumnDate(ColNbr) = YearValue & "01"
                If FirstBGTCol = 0 Then
                    FirstBGTCol = ColNbr
                End If
                RowFields = RowFields + 1
            End If

            If UCase(sX).Contains("FEB") Or UCase(sX) = "FEBRUARY" Or sMM = "02" Then
                ColumnMthName(ColNbr) = "FEB"
                ColumnIsMonth(ColNbr) = True
                ColumnMonth(ColNbr) = 2
                ColumnDate(ColNbr) = YearValue & "02"
                If FirstBGTCol = 0 Then
                    FirstBGTCol = ColNbr
                End If
                RowFields = RowFields + 1
            End If

            If UCase(sX).Contains("MAR") Or UCase(sX) = "MARCH" Or sMM = "03" Then
                ColumnMthName(ColNbr) = "MAR"
                ColumnIsMonth(ColNbr) = True
                ColumnMonth(ColNbr) = 3
                ColumnDate(ColNbr) = YearValue & "03"
                If FirstBGTCol = 0 Then
                    FirstBGTCol = ColNbr
                End If
                RowFields = RowFields + 1
            End If

        Next
    End Sub

    ''' <summary>
    ''' Returns the row's twelve monthly amounts in JobBgt and their sum in TotV, both through
    ''' ByRef.
    ''' </summary>
    Public Sub ExtractExcelMonths(ByRef TotV As Decimal, ByRef JobBgt() As Decimal)

        ' ReDim without Preserve yields a fresh zeroed array. NbrExcelFields must be at least 12
        ' for the assignments below.
        ReDim JobBgt(NbrExcelFields)

        ' Each month name is handed to FindMonthName through sX, and that routine stores its found
        ' value in TotV. JobBgt uses calendar order, index 1 = January to 12 = December, whatever
        ' order the columns appear in.
        sX = "JAN"
        FindMonthName(sX)
        JobBgt(1) = TotV

        sX = "FEB"
        FindMonthName(sX)
        JobBgt(2) = TotV

        sX = "MAR"
        FindMonthName(sX)
        JobBgt(3) = TotV

        sX = "APR"
        FindMonthName(sX)
        JobBgt(4) = TotV

        sX = "MAY"
        FindMonthName(sX)
        JobBgt(5) = TotV

        sX = "JUN"
        FindMonthName(sX)
        JobBgt(6) = TotV

        sX = "JUL"
        FindMonthName(sX)
        JobBgt(7) = TotV

        sX = "AUG"
        FindMonthName(sX)
        JobBgt(8) = TotV

        sX = "SEP"
        FindMonthName(sX)
        JobBgt(9) = TotV

        sX = "OCT"
        FindMonthName(sX)
        JobBgt(10) = TotV

        sX = "NOV"
        FindMonthName(sX)
        JobBgt(11) = TotV

        sX = "DEC"
        FindMonthName(sX)
        JobBgt(12) = TotV

        ' TotV is then replaced by the total of the twelve monthly entries. For example, amounts
        ' of 100 in each month give 1200.
        TotV = 0
        For I = 1 To 12
            TotV = TotV + JobBgt(I)
        Next

    End Sub
    ''' <summary>
    ''' Searches the month columns for the one labelled sX and leaves its numeric cell value in
    ''' TotV.
    ''' </summary>
    Private Sub FindMonthName(ByRef sX As String)

        ' Cleared first so that a month with no matching column contributes 0.
        TotV = 0

        'search for month name
        For ColNbr = FirstBGTCol To LastBGTCol
            ' Compares against the three-letter names assigned by the Check routines, such as
            ' "JAN".
            If ColumnMthName(ColNbr) = sX Then

                'is YearValue set?
                If YearValue = 0 Then
                    'no
                    If ColumnIsMonth(ColNbr) Then
                        ' Without a year, the first column carrying this month name is used, even
                        ' if later columns repeat it.
                        TotV = Val(ExcelField(ColNbr))
                        Exit For
                    End If
                Else
                    'yes look for Column Date in range
                    If ColumnDate(ColNbr) >= sFromYM And ColumnDate(ColNbr) <= sToYM Then
                        ' With a year, only a column whose ColumnDate lies within sFromYM to sToYM
                        ' is used. This picks, for example, "202501" rather than "202401" for JAN
                        ' when the range spans the 2025 period.
                        If ColumnIsMonth(ColNbr) Then
                            TotV = Val(ExcelField(ColNbr))
                        End If
                        ' The search ends at the first column in range even if that column is not
                        ' flagged as a month, in which case TotV stays 0.
                        Exit For
                    End If
                End If
            End If
        Next

    End Sub

End Module
