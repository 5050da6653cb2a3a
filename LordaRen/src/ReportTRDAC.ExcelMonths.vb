' Scans the first twenty header cells of a spreadsheet row and records which column holds the
' budget account number, the account name and each calendar month. Column positions go back
' through the ByRef arguments and the module-level month fields, and RowFields counts every header
' match. Each header cell is blanked after it is examined.
Imports LordaRen.AllCommonStuff
Imports LordaRen.ScanVariables
Imports System.Data.SqlClient
Imports LordaRen.SK2Constants
Imports LordaRen.SK2Utilities
Imports LordaRen.AllCommonStuffNoSQL
Imports LordaRen.ReportCBDAC

Partial Module ReportTRDAC

    ''' <summary>
    ''' RowFields is only added to, never reset, so the caller must set its starting value. For
    ''' example, headers "Account Code", "Account Name", "Apr" give BgtAcNbrFld=1, BgtAcNameFld=2,
    ''' AprFld=3 and add 3 to RowFields.
    ''' </summary>
    Sub TRD_CheckExcelMonths(ByRef ColNbr As Short,
                      ByRef ExcelField As String(),
                      ByRef BgtAcNbrFld As Short,
                      ByRef BgtAcNameFld As Short,
                      ByRef RowFields As Short)

        ' ExcelField must have indexes up to 20. Because ColNbr is ByRef, the caller sees it as 21
        ' after the loop.
        For ColNbr = 1 To 20
            ' Only trailing spaces are trimmed, so a month header with leading spaces will not
            ' match.
            sX = RTrim(ExcelField(ColNbr))

            ' The account tests have no "already set" check, so the last matching column wins. A
            ' header containing both "NUMBER" and "CODE" adds 2 to RowFields.
            If InStr(UCase(sX), "NUMBER") > 0 Then
                BgtAcNbrFld = ColNbr
                RowFields += 1
            End If
            If InStr(UCase(sX), "CODE") > 0 Then
                BgtAcNbrFld = ColNbr
                RowFields += 1
            End If
            If InStr(UCase(sX), "NAME") > 0 Then
                BgtAcNameFld = ColNbr
                RowFields += 1
            End If
            If InStr(UCase(sX), "DESCRIPTION") > 0 Then
                BgtAcNameFld = ColNbr
                RowFields += 1
            End If

            ' Month tests need an exact match and keep the first matching column, because each
            ' month field is set only while it is still zero.
            If (UCase(sX) = "APR" Or UCase(sX) = "APRIL") And AprFld = 0 Then
                AprFld = ColNbr
                RowFields += 1
            End If
            If (UCase(sX) = "MAY" Or UCase(sX) = "MAY") And MayFld = 0 Then
                MayFld = ColNbr
                RowFields += 1
            End If
            If (UCase(sX) = "JUN" Or UCase(sX) = "JUNE") And JunFld = 0 Then
                JunFld = ColNbr
                RowFields += 1
            End If
            If (UCase(sX) = "JUL" Or UCase(sX) = "JULY") And JulFld = 0 Then
                JulFld = ColNbr
                RowFields += 1
            End If
            If (UCase(sX) = "AUG" Or UCase(sX) = "AUGUST") And AugFld = 0 Then
                AugFld = ColNbr
                RowFields += 1
            End If
            If (UCase(sX) = "SEP" Or UCase(sX) = "SEPTEMBER") And SepFld = 0 Then
                SepFld = ColNbr
                RowFields += 1
            End If

            If (UCase(sX) = "OCT" Or UCase(sX) = "OCTOBER") And OctFld = 0 Then
                OctFld = ColNbr
                RowFields += 1
            End If
            If (UCase(sX) = "NOV" Or UCase(sX) = "NOVEMBER") And NovFld = 0 Then
                NovFld = ColNbr
                RowFields += 1
            End If
            If (UCase(sX) = "DEC" Or UCase(sX) = "DECEMBER") And DecFld = 0 Then
                DecFld = ColNbr
                RowFields += 1
            End If

            If (UCase(sX) = "JAN" Or UCase(sX) = "JANUARY") And JanFld = 0 Then
                JanFld = ColNbr
                RowFields += 1
            End If
            If (UCase(sX) = "FEB" Or UCase(sX) = "FEBRUARY") And FebFld = 0 Then
                FebFld = ColNbr
                RowFields += 1
            End If
            If (UCase(sX) = "MAR" Or UCase(sX) = "MARCH") And MarFld = 0 Then
                MarFld = ColNbr
                RowFields += 1
            End If

            ' Clearing the cell means the same headers are not there to be matched on a later
            ' call.
            ExcelField(ColNbr) = ""
        Next ColNbr

    End Sub

End Module
