' Text, number and date helpers shared across the module, most of which write their results back
' through ByRef parameters or module-level variables rather than only returning them. Date
' routines pick day-first or month-first handling from WinDateFormat, and several of them share
' module-level scratch variables such as sXDate, I, N and sX, so their values do not survive from
' one call to the next. GetTaxRate depends on the linked tax code table being loaded first, and it
' loads that table itself when TaxCodesRead is False. Closedown writes the saved files out in a
' fixed order.
Option Strict Off
Option Explicit On
Partial Module AllCommonStuff
    ''' <summary>
    ''' Each input passes through the shared sXDate scratch variable and FlipDateNZ or FlipDateUS,
    ''' chosen by WinDateFormat, and the financial year bounds come from the module-level sStartFY
    ''' and sEndFY rather than from parameters.
    ''' </summary>
    Sub GetFlippedDates(ByRef sFromDate As String, ByRef sToDate As String, ByRef sFlippedFromDate As String, ByRef sFlippedToDate As String, ByRef sFlippedStartFinYear As String, ByRef sFlippedEndFinYear As String)

        'from "10/08/2009" find year 09, before, and "20090810"

        sXDate = sFromDate

        If WinDateFormat = "DMY" Then FlipDateNZ(sXDate) Else FlipDateUS(sXDate)
        sFlippedFromDate = sXDate
        YY = Val(Left(sFlippedFromDate, 2))
        YY = YY - 1
        sFlippedPrevFromDate = YY & Mid(sFlippedFromDate, 3)

        sXDate = sToDate
        If WinDateFormat = "DMY" Then FlipDateNZ(sXDate) Else FlipDateUS(sXDate)
        sFlippedToDate = sXDate
        YY = Val(Left(sFlippedToDate, 2))
        YY = YY - 1
        sFlippedPrevToDate = YY & Mid(sFlippedToDate, 3)

        If Not DatefromKeys Then
            sXDate = sStartFY
            If WinDateFormat = "DMY" Then FlipDateNZ(sXDate) Else FlipDateUS(sXDate)
            sFlippedStartFinYear = sXDate
            sXDate = sEndFY
            If WinDateFormat = "DMY" Then FlipDateNZ(sXDate) Else FlipDateUS(sXDate)
            sFlippedEndFinYear = sXDate
        Else
            sXDate = sStartFY
            If WinDateFormat = "DMY" Then FlipDateNZ(sXDate) Else FlipDateUS(sXDate)
            sFlippedStartFinYear = sXDate
            sXDate = sEndFY
            If WinDateFormat = "DMY" Then FlipDateNZ(sXDate) Else FlipDateUS(sXDate)
            sFlippedEndFinYear = sXDate
        End If

    End Sub

    Sub StripLeftZeros(ByRef sX As String, ByRef sRslt As String)

        ' FoundNonZero latches once the first non-zero character is seen, so only leading zeros
        ' are dropped, e.g. "00102" gives "102" and "000" gives "".
        FoundNonZero = 0
        sRslt = ""
        For I = 1 To Len(sX)
            sX1 = Mid(sX, I, 1)
            If (sX1 <> "0") Or (sX1 = "0" And FoundNonZero) Then
                sRslt = sRslt & sX1
                If sX1 <> "0" Then FoundNonZero = True
            End If
        Next I

    End Sub

    Sub StripNonAlpha(ByRef sX As String, ByRef sRslt As String)
        sRslt = ""
        '            strip all non-alpha from sX and return sRslt
        '            In this context, "Alpha" means a-z and also a space

        For I = 1 To Len(sX)
            sChr = UCase(Mid(sX, I, 1))
            ' Letters are tested on the upper-cased copy but copied in their original case, e.g.
            ' "Ab-1 c" gives "Ab c".
            If Asc(sChr) < 65 Or Asc(sChr) > 90 Then
                If sChr <> " " Then GoTo Endit
            End If
            sRslt = sRslt & Mid(sX, I, 1)
EndIt: Next
    End Sub

    Sub ZapComma(ByRef FmtStr As String)

        ' Removes every comma one at a time, e.g. "1,234,567" gives "1234567"; the If is always
        ' true inside the loop.
        While InStr(FmtStr, ",")
            N = InStr(FmtStr, ",")
            If N Then
                FmtStr = Left(FmtStr, N - 1) & Mid(FmtStr, N + 1)
            End If
        End While
    End Sub

    Sub ZapDollar(ByRef FmtStr As String)

        While InStr(FmtStr, "$")
            N = InStr(FmtStr, "$")
            If N Then
                FmtStr = Left(FmtStr, N - 1) & Mid(FmtStr, N + 1)
            End If
        End While
    End Sub

    Sub ZapSpace(ByRef FmtStr As String)

        While InStr(FmtStr, " ")
            N = InStr(FmtStr, " ")
            If N Then
                FmtStr = Left(FmtStr, N - 1) & Mid(FmtStr, N + 1)
            End If
        End While
    End Sub

    ''' <summary>
    ''' The count is written to iNbr, which starts at zero, so an empty FmtStr yields 0.
    ''' </summary>
    Sub CountChar(ByRef FmtStr As String, ByRef CChr As String, ByRef iNbr As Short)
        iNbr = 0

        For K = 1 To Len(FmtStr)
            If Mid(FmtStr, K, 1) = CChr Then iNbr = iNbr + 1
        Next K

    End Sub

    Function CheckNoAlpha(ByRef FmtStr As String) As Short
        'check that this string has only numbers
        CheckNoAlpha = True

        For I = 1 To Len(FmtStr)
            ' Only characters with codes above 57 ("9") fail, so "-", "." and spaces still pass;
            ' the result is True (-1) or 0.
            If Asc(Mid(FmtStr, I, 1)) > 57 Then CheckNoAlpha = 0
        Next I

    End Function

    Function LJustSpace(ByRef FmtStr As String, ByRef FmtLen As Short) As String
        ' Pads on the right and also changes the caller's FmtStr; longer text is returned
        ' unchanged, not cut.
        If Len(FmtStr) < FmtLen Then FmtStr = FmtStr & Space(FmtLen - Len(FmtStr))
        LJustSpace = FmtStr
    End Function

    Sub GetTaxRate(ByRef sCrtTaxCode As String, ByRef XTaxRate As Decimal, ByRef TrnTaxCode As String)

        'if linked tax codes are to be processed, process them here
        If TaxCodesRead = False Then MYOBODBC.ReadTaxCodes(TotLinkedTaxSub)

        XTaxRate = 0
        TaxCodeIsConsolidated = False
        ' These fixed codes get a built-in rate and set TaxCodeIsConsolidated, and because the
        ' rate is non-zero the linked table lookup below is skipped.
        If sCrtTaxCode = "DIN" Or sCrtTaxCode = "DIR" Or sCrtTaxCode = "GGW" Or sCrtTaxCode = "GW" Or sCrtTaxCode = "GWN" Or sCrtTaxCode = "LCG" Then
            If sCrtTaxCode = "DIN" Then XTaxRate = 30.88
            If sCrtTaxCode = "DIR" Then XTaxRate = 30.88
            If sCrtTaxCode = "GGW" Then XTaxRate = 34.8
            If sCrtTaxCode = "GW" Then XTaxRate = 41.9
            If sCrtTaxCode = "GWN" Then XTaxRate = 41.9
            If sCrtTaxCode = "LCG" Then XTaxRate = 35
            TaxCodeIsConsolidated = True
            TrnTaxCode = sCrtTaxCode
        End If
        ' Any other code is looked up in LinkedGSTCode(1 To MaxLinkedTaxSub) and the first match
        ' supplies the rate; with no match the rate is 0 and TrnTaxCode is cleared.
        If XTaxRate = 0 Then
            J = 0
            For I = 1 To MaxLinkedTaxSub
                If LinkedGSTCode(I) = sCrtTaxCode Then
                    J = I
                    Exit For
                End If
            Next
            If J > 0 Then
                XTaxRate = LinkedGSTRate(I)
                TrnTaxCode = sCrtTaxCode
            Else
                XTaxRate = 0
                TrnTaxCode = ""
            End If
        End If
    End Sub

    Function GetValue(ByRef sX As Object) As String
        ' For "Key=Value" this returns "Value"; with no "=" N is 0, so the whole string comes
        ' back.
        N = InStr(CStr(sX), "=")
        GetValue = Mid(sX, N + 1)
    End Function

    Function RJustSpace(ByRef FmtStr As Object, ByRef FmtLen As Object) As Object
        Dim TempStr As String

        TempStr = ""
        If Len(FmtStr) < FmtLen Then
            ' Adds two spaces per missing character, e.g. "7" with FmtLen 3 gives four spaces then
            ' "7".
            For I = 1 To FmtLen - Len(FmtStr)
                TempStr = TempStr & Space(2)
            Next I
        End If
        RJustSpace = TempStr + FmtStr

    End Function

    Function RJustZero(ByRef Nbr As String, ByRef FmtLen As Object) As String
        Dim TempStr As String

        TempStr = ""
        K = Len(Nbr) + 1
        N = 0
        ' Walks backward from the last character, keeping at most FmtLen characters, then pads
        ' zeros on the left, e.g. "12345",3 gives "345" and "7",3 gives "007".
        Do While True
            K = K - 1
            If K = 0 Then Exit Do
            TempStr = Mid(Nbr, K, 1) & TempStr
            N = N + 1
            If N = FmtLen Then Exit Do
        Loop
        If Len(TempStr) < FmtLen Then RJustZero = New String("0"c, FmtLen - Len(TempStr)) & TempStr Else RJustZero = TempStr
    End Function

    Function RightSpace(ByRef FmtStr As String, ByRef iNbr As Short) As String
        ' Cuts to iNbr characters or pads with spaces to that width, changing the caller's FmtStr
        ' as well.
        FmtStr = Left(FmtStr, iNbr)
        If Len(FmtStr) < iNbr Then FmtStr = FmtStr & Space(iNbr - Len(FmtStr))
        RightSpace = FmtStr
    End Function

    Function RTrimChar(ByRef FmtStr As String, ByRef sX As Object) As String
        Dim RTrimCharTmp As String

        RTrimCharTmp = ""
        Do While True
            ' Strips every trailing sX from FmtStr in place, e.g. "1.500" with "0" becomes "1.5";
            ' the trimmed text reaches the caller through FmtStr.
            If Right(FmtStr, 1) = sX Then FmtStr = Left(FmtStr, Len(FmtStr) - 1) Else Exit Do
        Loop

        RTrimChar = RTrimCharTmp

    End Function

    Function LeftofTab(ByRef FmtStr As String) As String
        Dim LeftofTabTmp As String

        LeftofTabTmp = ""
        N = InStr(FmtStr, vbTab)
        ' FmtStr keeps only the text before the first tab, and it becomes "" when there is no tab.
        If N > 0 Then FmtStr = Left(FmtStr, N - 1) Else FmtStr = ""

        LeftofTab = LeftofTabTmp

    End Function

    Function ReplaceChar(ByRef FmtStr As String, ByRef sOldChar As String, ByRef sNewChar As String) As String

        For I = 1 To Len(FmtStr)
            If Mid(FmtStr, I, 1) = sOldChar Then
                ' An empty replacement turns matches into spaces and then RTrim drops only the
                ' trailing ones, e.g. "a,b," with "," gives "a b".
                If sNewChar = "" Then
                    Mid(FmtStr, I, 1) = " "
                Else : Mid(FmtStr, I, 1) = sNewChar
                End If
            End If
        Next I
        If sNewChar = "" Then FmtStr = RTrim(FmtStr)

        ReplaceChar = FmtStr
    End Function

    Sub Roundup(ByRef Z As Decimal, ByRef N As Short)

        ' Rounds half away from zero, e.g. 2.345 with N=2 gives 2.35 and -2.345 gives -2.35; the
        ' value is kept as Decimal on the way.
        Z = Math.Sign(Z) * Int(Math.Abs(Z * CDec(10 ^ N)) + 0.5D) / CDec(10 ^ N)
    End Sub

    Function Roundit(ByRef X As Decimal, ByRef N As Integer) As Decimal

        '       Whole function is obsolete - use Roundup or RoundDown
        X = Math.Sign(X) * Int(Math.Abs(X * CDec(10 ^ N)) + 0.5D) / CDec(10 ^ N)
        Roundit = X
    End Function

    Sub RoundDown(ByRef Z As Double, ByRef N As Short)

        ' Truncates toward zero, e.g. 2.349 with N=2 gives 2.34 and -2.349 gives -2.34.
        Z = Math.Sign(Z) * Int(Math.Abs(CDec(Z) * CDec(10 ^ N))) / CDec(10 ^ N)
    End Sub

    Function MakeNumeric(ByRef FmtStr As String) As String

        MakeNumeric = ""
        For I = 1 To Len(FmtStr)
            ' Drops "$" and "," only, e.g. "$1,234.50" gives "1234.50".
            If Mid(FmtStr, I, 1) <> "$" And Mid(FmtStr, I, 1) <> "," Then MakeNumeric = MakeNumeric & Mid(FmtStr, I, 1)
        Next I

    End Function

    Function AllNumbers(ByRef sX As String) As Short
        'sX - the string to check
        'Return  True if  all  characters in sX are numeric, "0" to "9", else False

        AllNumbers = -1
        For I = 1 To Len(sX)
            If InStr("0123456789", Mid(sX, I, 1)) = 0 Then AllNumbers = 0 : GoTo Endit
        Next I
EndIt:
    End Function

    Function IsNumeric_Renamed(ByRef FmtStr As String) As Short

        'return true (-1) if  FmtStr only contains valid decimal or monetary digits, else false
        If FmtStr <> "" Then IsNumeric_Renamed = True Else IsNumeric_Renamed = False
        For I = 1 To Len(FmtStr)
            ' Each character must come from the allowed set, but their order is not checked, so
            ' "1-2" passes, while "" is False.
            If InStr("0123456789()-.,$", Mid(FmtStr, I, 1)) = 0 Then IsNumeric_Renamed = False : GoTo Endit
        Next I
EndIt:
    End Function

    Function FixPath(ByRef FmtStr As String) As String
        'ensure that a pathname ends with "\"

        If FmtStr <> "" Then
            ' Collapses any number of trailing backslashes to exactly one, e.g. "C:\data\\" gives
            ' "C:\data\"; an empty path stays empty.
            Do While Right(FmtStr, 1) = "\"
                FmtStr = Left(FmtStr, Len(FmtStr) - 1)
            Loop
            FixPath = FmtStr & "\"
        Else : FixPath = FmtStr
        End If
    End Function

    Sub Closedown()
        ' The system file is always written first, then at most one label file chosen by
        ' LabelFileOpen, then the access file when users exist.
        WriteSysFile()
        If LabelFileOpen = 1 Then WriteLabelFile1()
        If LabelFileOpen = 2 Then WriteLabelFile2()
        If LabelFileOpen = 3 Then WriteLabelFile3()
        If TotUserSub > 0 Then WriteAccessFile()
        ' When MYOBInterface is "API", InitializeMYOB is called with Okay as the final step.
        If MYOBInterface = "API" Then InitializeMYOB((Okay))
    End Sub

    Sub ResetENDDates(ByRef sEndFY As String, ByRef sEndYMD As String)
        Dim iDays As Short
        Dim iDaysStr As String

        If WinDateFormat = "DMY" Then
            ' DMY takes the month from positions 4-5 and MM/DD/YYYY from 1-2; both build year,
            ' month and then MthDays' count, e.g. "15/06/2024" with a count of 30 gives
            ' "20240630".
            iMth = Val(Mid(sEndFY, 4, 2))
            iDays = MthDays(iMth)
            iDaysStr = iDays
            sEndYMD = Mid(sEndFY, 7) & Mid(sEndFY, 4, 2) & iDaysStr
        Else
            iMth = Val(Mid(sEndFY, 1, 2))
            iDays = MthDays(iMth)
            iDaysStr = iDays
            sEndYMD = Mid(sEndFY, 7) & Mid(sEndFY, 1, 2) & iDaysStr
        End If

    End Sub

    Sub SetLastYearDates(ByRef sODBCFromDate As Object, ByRef sODBCToDate As Object)

        'from 20090810 find year 09, before, and 20080810
        sX = Left(CStr(sODBCFromDate), 4)
        N = Val(sX)
        N = N - 1
        ' Takes one from the leading four-digit year and keeps the month and day, e.g. "20090810"
        ' gives "20080810".
        sODBCFromDate = N & Mid(CStr(sODBCFromDate), 5)

        sX = Left(CStr(sODBCToDate), 4)
        N = Val(sX)
        N = N - 1
        sODBCToDate = N & Mid(CStr(sODBCToDate), 5)

    End Sub

    Sub CheckTheDate(ByRef sInDate As String, ByRef sOutDate As String)

        Dim NbrSlash As Short
        Dim sDD As String
        Dim sMM As String
        Dim sYY As String
        Dim SlashCJ As Short

        'output date: 22/09/2015

        sOutDate = ""
        sX = sInDate

        NbrSlash = 0
        If sInDate = "" Then GoTo DateCjOut

        'first turn all "." into "/"
        For I = 1 To Len(sX)
            ' "." is accepted as a separator and becomes "/", so "5.9.15" is handled like
            ' "5/9/15".
            If Mid(sX, I, 1) = "." Then Mid(sX, I, 1) = "/"
            If Mid(sX, I, 1) = "/" Then NbrSlash = NbrSlash + 1
        Next I

        ' Anything other than exactly two separators leaves sOutDate empty, which triggers the
        ' message box below.
        If NbrSlash <> 2 Then GoTo DateCjOut

        If WinDateFormat = "DMY" Then
            SlashCJ = InStr(sX, "/")
            sDD = Left(sX, SlashCJ - 1)
            sX = Mid(sX, SlashCJ + 1)
            If Len(sDD) = 1 Then sDD = "0" & sDD

            SlashCJ = InStr(sX, "/")
            sMM = Left(sX, SlashCJ - 1)
            sX = Mid(sX, SlashCJ + 1)
            If Len(sMM) = 1 Then sMM = "0" & sMM

            sYY = sX
            If Len(sYY) = 1 Then sYY = "0" & sYY
            ' Day and month are padded to two digits and a one or two digit year gets the "20"
            ' prefix, e.g. "5/9/15" in DMY gives "05/09/2015"; a three-digit year is kept as typed
            ' and no numeric range is checked.
            If Len(sYY) = 2 Then sYY = "20" & sYY
            sOutDate = sDD & "/" & sMM & "/" & sYY
        Else
            SlashCJ = InStr(sX, "/")
            sMM = Left(sX, SlashCJ - 1)
            sX = Mid(sX, SlashCJ + 1)
            If Len(sMM) = 1 Then sMM = "0" & sMM
            SlashCJ = InStr(sX, "/")
            sDD = Left(sX, SlashCJ - 1)
            sX = Mid(sX, SlashCJ + 1)
            If Len(sDD) = 1 Then sDD = "0" & sDD

            sYY = sX
            If Len(sYY) = 1 Then sYY = "0" & sYY
            If Len(sYY) = 2 Then sYY = "20" & sYY

            sOutDate = sMM & "/" & sDD & "/" & sYY

        End If
DateCjOut:
        If sOutDate = "" Then iRslt = MsgBox("The date is not valid", MsgBoxStyle.Critical, "Bad Date")
        Exit Sub

    End Sub

    Sub SetDatesForCurrentFile(ByRef sStartMYOBYearYMD As String, ByRef sEndMYOBYearYMD As String)
        sMM = FirstMonthForReporting

        If Len(sMM) = 1 Then sMM = "0" & sMM
        ' A year starting in January lies wholly in CurrentYear; otherwise it starts in the
        ' previous year, e.g. month 4 of CurrentYear 2015 gives "20140401".
        If FirstMonthForReporting = 1 Then
            sStartMYOBYearYMD = CurrentYear & sMM & "01"
        Else : sStartMYOBYearYMD = (CurrentYear - 1) & sMM & "01"
        End If

        ' The year ends in the month before the first reporting month, with January wrapping to
        ' 12, and it always ends in CurrentYear, e.g. month 4 gives "201503" plus MthDays(3).
        M = FirstMonthForReporting - 1
        If M = 0 Then M = 12

        sMM = M
        If Len(sMM) = 1 Then sMM = "0" & sMM
        DDV = MthDays(M)
        sDD = DDV
        sEndMYOBYearYMD = CurrentYear & sMM & sDD
    End Sub

End Module
