' Writes trial-balance figures into the Excel worksheet XLWS through Office interop, working on
' module-level state shared across the ReportCBS module. PrintFigures writes one account row from
' the ColValue array, with column 0 for the group figure and one column per file. For the CONTB
' report with ExcludeSubTotals it also adds each balance into TBTotalDebit, TBTotalCredit and
' TBColumnTotal. PrintTBTotals later writes those running totals as a shaded, double-underlined
' row, so every account row must be printed before it is called. PrintICSummary loads per-file
' intercompany amounts into ColValue and prints up to three labelled rows through PrintFigures.
Imports Microsoft.Office.Interop.Excel

Partial Module ReportCBS

    ''' <summary>
    ''' Writes the totals row at XLRow: column 0 from the debit and credit totals, and each file
    ''' column from TBColumnTotal when SeparateCols is set. It then draws the borders and moves
    ''' XLRow down one row.
    ''' </summary>
    Private Sub PrintTBTotals()

        For ColNbr = 0 To NbrFiles
            If ColNbr = 0 Then
                ' A zero ShowTwoColumns gives one net figure, e.g. debit 1500 and credit 400 give
                ' 1100 in GroupColNbr. Otherwise debit goes to GroupColNbr and credit to
                ' GroupColNbr + 1.
                If ShowTwoColumns = 0 Then
                    TotV = TBTotalDebit(ColNbr) - TBTotalCredit(ColNbr)
                    FmtStr = Str(TotV)
                    ' N passes -1 (VB True) when RoundWhole is set, or 0, into PrepareFigs, and
                    ' FmtStr is read back after the call as the text to write.
                    If RoundWhole Then
                        N = -1
                    Else
                        N = 0
                    End If
                    PrepareFigs(FmtStr, N, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                    sRptBalance = FmtStr
                    XLWS.Cells.Item(XLRow, GroupColNbr).Value = sRptBalance
                Else
                    FmtStr = Str(TBTotalDebit(ColNbr))
                    If RoundWhole Then
                        N = -1
                    Else
                        N = 0
                    End If
                    PrepareFigs(FmtStr, N, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                    sRptBalance = FmtStr
                    XLWS.Cells(XLRow, GroupColNbr).Value = sRptBalance
                    FmtStr = Str(TBTotalCredit(ColNbr))
                    If RoundWhole Then
                        N = -1
                    Else
                        N = 0
                    End If
                    PrepareFigs(FmtStr, N, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                    sRptBalance = FmtStr
                    XLWS.Cells(XLRow, GroupColNbr + 1).Value = sRptBalance
                End If
            Else
                ' J is the offset from AcNbrCol to the first file column and matches the CONTB
                ' placement in PrintFigures. With "L" and two columns J is 4, so with AcNbrCol 1,
                ' file 1 lands in column 5 and file 2 in column 6. LastCol is 3 + NbrFiles, plus 1
                ' for two columns, and is not offset by AcNbrCol.
                If sGroupColPosn = "L" Then
                    J = 3
                    LastCol = CShort(3 + NbrFiles)
                    If ShowTwoColumns Then
                        J = J + 1
                        LastCol = CShort(LastCol + 1)
                    End If
                Else
                    J = 2
                    LastCol = CShort(3 + NbrFiles)
                    If ShowTwoColumns Then LastCol = CShort(LastCol + 1)
                End If
                FmtStr = Str(TBColumnTotal(ColNbr))
                If RoundWhole Then
                    N = -1
                Else
                    N = 0
                End If
                PrepareFigs(FmtStr, N, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                sRptBalance = FmtStr
                XLCol = CShort(AcNbrCol + J + (ColNbr - 1))
                XLWS.Cells(XLRow, XLCol).Value = sRptBalance
            End If
            ' Without SeparateCols only column 0 is written. LastCol is assigned only in the
            ' file-column branch, so in that case the ranges below use whatever LastCol already
            ' held.
            If ColNbr = 0 And Not SeparateCols Then
                Exit For
            End If
        Next ColNbr

        With XLWS
            ' A continuous line under the previous row sets the figures off from the total, and
            ' the total row gets the RGBC1 to RGBC3 fill and a double underline.
            .Range(.Cells(XLRow - 1, AcNbrCol + 2), .Cells(XLRow - 1, LastCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
            .Range(.Cells(XLRow, AcNbrCol + 2), .Cells(XLRow, LastCol)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
            .Range(.Cells(XLRow, AcNbrCol + 2), .Cells(XLRow, LastCol)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlDouble
        End With
        XLRow += 1
    End Sub

    Private Sub PrintFigures()

        With XLWS
            .Range(.Cells(XLRow, "A"), .Cells(XLRow, sLastCol)).Font.Name = "Calibri"
            .Range(.Cells(XLRow, "A"), .Cells(XLRow, sLastCol)).Font.Size = 10
        End With

        If SeparateCols Then
            ' Level 1 maps to AcNbrCol + 5 down to level 4 at AcNbrCol + 2, and any other level
            ' leaves XLCol unchanged. In this branch XLCol is recomputed for each file column
            ' below.
            If PrintAcLevel = 1 Then XLCol = CShort(AcNbrCol + 6 - PrintAcLevel)
            If PrintAcLevel = 2 Then XLCol = CShort(AcNbrCol + 6 - PrintAcLevel)
            If PrintAcLevel = 3 Then XLCol = CShort(AcNbrCol + 6 - PrintAcLevel)
            If PrintAcLevel = 4 Then XLCol = CShort(AcNbrCol + 6 - PrintAcLevel)
            If RoundWhole Then
                ' The format is set on whole columns from sFstColLtr to sLastCol, not only on this
                ' row.
                XLWS.Columns(sFstColLtr & ":" & sLastCol).NumberFormat = "#,###,##0"
            Else
                XLWS.Columns(sFstColLtr & ":" & sLastCol).NumberFormat = "#,###,##0.00"
            End If
            ' sGroupBalance is formatted from ColValue(0) before any CONTB sign change and is
            ' written only for non-CONTB reports.
            BalanceV = ColValue(0)
            If BalanceV Then
                FmtStr = Str(BalanceV)
                If RoundWhole Then
                    N = -1
                Else
                    N = 0
                End If
                PrepareFigs(FmtStr, N, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                sGroupBalance = FmtStr
            Else
                sGroupBalance = ""
            End If
            ' ValueDebitCredit is reset once per row, not per column. A zero column, or an sCrtLD
            ' outside both sets below, therefore keeps the previous column's D or C.
            sLeftCol = ""
            ValueDebitCredit = ""
            For ColNbr = 0 To NbrFiles
                ' A zero value leaves the cell blank and adds nothing to any total.
                If ColValue(ColNbr) Then
                    BalanceV = ColValue(ColNbr)
                    If RptNo = "CONTB" And ExcludeSubTotals Then
                        ' Classes 1, 5, 6 and 9 keep their stored sign, so a positive value counts
                        ' as debit.
                        If sCrtLD = "1" Or sCrtLD = "5" Or sCrtLD = "6" Or sCrtLD = "9" Then
                            If BalanceV > 0 Then
                                If ColNbr = 0 Then
                                    TBTotalDebit(ColNbr) += BalanceV
                                Else
                                    TBColumnTotal(ColNbr) += BalanceV
                                End If
                                ValueDebitCredit = "D"
                            Else
                                If ColNbr = 0 Then
                                    ' For column 0 the credit total takes the magnitude, and the
                                    ' shown figure is made positive only in two-column layout.
                                    ' File columns add the signed value, so TBColumnTotal is a net
                                    ' figure.
                                    TBTotalCredit(ColNbr) += (0 - BalanceV)
                                    If ShowTwoColumns Then BalanceV = 0 - BalanceV
                                Else
                                    TBColumnTotal(ColNbr) += BalanceV
                                End If
                                ValueDebitCredit = "C"
                            End If
                        End If
                        ' Classes 2, 3, 4 and 8 are sign-reversed first. A stored 500 becomes -500
                        ' and counts as credit: TBTotalCredit(0) gains 500, and the figure shows
                        ' as 500 in GroupColNbr + 1 with two columns, or as -500 otherwise.
                        If sCrtLD = "2" Or sCrtLD = "3" Or sCrtLD = "4" Or sCrtLD = "8" Then
                            BalanceV = 0 - BalanceV
                            If BalanceV > 0 Then
                                If ColNbr = 0 Then
                                    TBTotalDebit(ColNbr) += BalanceV
                                Else
                                    TBColumnTotal(ColNbr) += BalanceV
                                End If
                                ValueDebitCredit = "D"
                            Else
                                If ColNbr = 0 Then
                                    TBTotalCredit(ColNbr) += (0 - BalanceV)
                                    If ShowTwoColumns Then BalanceV = 0 - BalanceV
                                Else
                                    TBColumnTotal(ColNbr) += BalanceV
                                End If
                                ValueDebitCredit = "C"
                            End If
                        End If
                    End If
                    FmtStr = Str(BalanceV)
                    If RoundWhole Then
                        N = -1
                    Else
                        N = 0
                    End If
                    PrepareFigs(FmtStr, N, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                    sRptBalance = FmtStr
                Else
                    sRptBalance = ""
                End If
                If ColNbr = 0 Then
                    If RptNo = "CONTB" Then
                        ' Column 0 goes to GroupColNbr unless it is a credit in two-column layout,
                        ' which goes one column to the right.
                        If ValueDebitCredit = "D" Or Not ShowTwoColumns Then
                            XLWS.Cells.Item(XLRow, GroupColNbr).Value = sRptBalance
                        Else
                            XLWS.Cells.Item(XLRow, GroupColNbr + 1).Value = sRptBalance
                        End If
                    Else
                        XLWS.Cells.Item(XLRow, GroupColNbr).Value = sGroupBalance
                    End If
                Else
                    If ColNbr > 0 Then
                        If RptNo = "CONTB" Then
                            ' N is reused here as the same offset as J in PrintTBTotals. For file
                            ' columns, D and C both give AcNbrCol + N + (ColNbr - 1).
                            If sGroupColPosn = "L" Then
                                N = 3
                                If ShowTwoColumns Then N = 4
                            Else
                                N = 2
                            End If
                            If ValueDebitCredit = "D" Then
                                If ColNbr = 0 Then
                                    XLCol = CShort(AcNbrCol + 2)
                                Else
                                    XLCol = CShort(AcNbrCol + N + (ColNbr - 1))
                                End If
                            Else
                                If ColNbr = 0 Then
                                    XLCol = CShort(AcNbrCol + 3)
                                Else
                                    XLCol = CShort(AcNbrCol + N + (ColNbr - 1))
                                End If
                            End If
                        Else
                            ' For non-CONTB reports with AcNbrCol 1 and "L", file 1 goes to column
                            ' 4, or to column 3 otherwise.
                            If sGroupColPosn = "L" Then
                                XLCol = CShort(AcNbrCol + 2 + ColNbr)
                            Else
                                XLCol = CShort(AcNbrCol + 1 + ColNbr)
                            End If
                        End If
                        XLWS.Cells.Item(XLRow, XLCol).Value = sRptBalance
                        ' sLeftCol takes the letter of the first file column written, e.g. column
                        ' 4 gives "D". The character arithmetic yields letters only for columns 1
                        ' to 26.
                        If sLeftCol = "" Then sLeftCol = Chr(Asc("@") + XLCol)
                    End If
                End If
                ' Each column is cleared after printing so the next account starts from zero.
                ColValue(ColNbr) = 0
            Next ColNbr
            XLRow += 1
        End If

        ' The single-column layout prints only ColValue(0), in the level column chosen below.
        If Not SeparateCols Then
            If PrintAcLevel = 1 Then XLCol = CShort(AcNbrCol + 6 - PrintAcLevel)
            If PrintAcLevel = 2 Then XLCol = CShort(AcNbrCol + 6 - PrintAcLevel)
            If PrintAcLevel = 3 Then XLCol = CShort(AcNbrCol + 6 - PrintAcLevel)
            If PrintAcLevel = 4 Then XLCol = CShort(AcNbrCol + 6 - PrintAcLevel)
            BalanceV = ColValue(0)
            ' Here the shown figure becomes a magnitude. In classes 1, 5, 6 and 9, -300 shows as
            ' 300 and counts as credit. In classes 2, 3, 4 and 8, a positive value counts as
            ' credit and a negative one is flipped and counts as debit. Other classes keep their
            ' sign.
            If RptNo = "CONTB" And ExcludeSubTotals Then
                If sCrtLD = "1" Or sCrtLD = "5" Or sCrtLD = "6" Or sCrtLD = "9" Then
                    If BalanceV > 0 Then
                        TBTotalDebit(0) += BalanceV
                    Else
                        BalanceV = 0 - BalanceV
                        TBTotalCredit(0) += BalanceV
                    End If
                End If
                If sCrtLD = "2" Or sCrtLD = "3" Or sCrtLD = "4" Or sCrtLD = "8" Then
                    If BalanceV > 0 Then
                        TBTotalCredit(0) += BalanceV
                    Else
                        BalanceV = 0 - BalanceV
                        TBTotalDebit(0) += BalanceV
                    End If
                End If
            End If
            If BalanceV Then
                FmtStr = Str(BalanceV)
                If RoundWhole Then
                    N = -1
                Else
                    N = 0
                End If
                PrepareFigs(FmtStr, N, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
                sRptBalance = FmtStr
            Else
                sRptBalance = ""
            End If
            XLWS.Cells.Item(XLRow, XLCol).Value = sRptBalance
            XLRow += 1
            ' Only ColValue(0) is cleared in this layout.
            ColValue(0) = 0
        End If
    End Sub

    Private Sub PrintICSummary()

        ' Level 2 puts the single-column figure at AcNbrCol + 4.
        PrintAcLevel = 2
        ' Leaves a blank row before the intercompany lines.
        XLRow += 1
        ' N flags whether any file has a nonzero amount. It is reset before each block because
        ' PrintFigures overwrites N.
        N = 0
        For ColNbr = 1 To NbrFiles
            ' FileSeqNbr maps a report column to a file number, and the intercompany arrays are
            ' indexed by file number.
            FileNbr = FileSeqNbr(ColNbr)
            ' Assets are sign-reversed, while liabilities and equity below are taken as stored.
            ColValue(ColNbr) = 0 - ICAsset(FileNbr)
            If ICAsset(FileNbr) <> 0 Then N = -1
        Next ColNbr
        If N Then
            sCrtAcName = "Excluded InterCompany Assets"
            ' The label goes in AcNbrCol + 1 indented by three spaces. PrintFigures writes the
            ' figures on the same row and then advances XLRow.
            XLWS.Cells.Item(XLRow, AcNbrCol + 1).Value = Space(3) & sCrtAcName
            PrintFigures()
        End If

        N = 0
        For ColNbr = 1 To NbrFiles
            FileNbr = FileSeqNbr(ColNbr)
            ColValue(ColNbr) = ICLiability(FileNbr)
            If ICLiability(FileNbr) <> 0 Then N = -1
        Next ColNbr
        If N Then
            sCrtAcName = "Excluded InterCompany Liabilities"
            XLWS.Cells.Item(XLRow, AcNbrCol + 1).Value = Space(3) & sCrtAcName
            PrintFigures()
        End If

        N = 0
        For ColNbr = 1 To NbrFiles
            FileNbr = FileSeqNbr(ColNbr)
            ColValue(ColNbr) = ICEquity(FileNbr)
            If ICEquity(FileNbr) <> 0 Then N = -1
        Next ColNbr
        If N Then
            sCrtAcName = "Excluded InterCompany Equity"
            XLWS.Cells.Item(XLRow, AcNbrCol + 1).Value = Space(3) & sCrtAcName
            PrintFigures()
        End If
    End Sub

End Module
