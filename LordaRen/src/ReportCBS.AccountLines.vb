' Writes account, subtotal and net-assets lines of a consolidated report into an Excel worksheet,
' working entirely through module-level state. PrintNetAssets and PrintSubTotals fill ColValue and
' the Print* fields, then call PrintAccount. ColValue(0) is the base figure, and slots 1 to
' NbrFiles are per-file columns used when SeparateCols is set. PrintAccount handles page breaks,
' indentation, borders, number format and fill colour, and passes the figures to PrintFigures.
' Callers must set PrintAcNbr, PrintAcType, PrintAcLevel and sCrtAcName before PrintAccount runs,
' because it reads them rather than taking parameters.
Imports Excel = Microsoft.Office.Interop.Excel

Partial Module ReportCBS

    Private Sub PrintNetAssets()
        ' Net assets is base assets minus base liabilities; for example, 500 in assets and 200 in
        ' liabilities gives 300.
        ColValue(0) = BaseAssetTot - BaseLiabTot
        If SeparateCols Then
            ' FileSeqNbr maps a display column to a file number, so column 1 may show the totals
            ' of file 3.
            For ColNbr = 1 To NbrFiles
                FileNbr = FileSeqNbr(ColNbr)
                ColValue(ColNbr) = FileAssetTot(FileNbr) - FileLiabTot(FileNbr)
            Next
            ' Set only when per-file columns were loaded here.
            RefreshFigs = True
        End If
        ' The caller's account number and level are saved in sTxt and XLevel and restored after
        ' printing, so the caller's position is unchanged while this line prints at level 1.
        sTxt = sXAcNbr
        sCrtAcName = "Net Assets"
        ' The type "Tot" with the name "Net Assets" makes PrintAccount treat this as a special
        ' heading, which draws a rule above it and a fill colour.
        sCrtAcType = "Tot"
        XLevel = CrtLevel
        CrtLevel = 1
        PrintAcNbr = sXAcNbr
        PrintAcType = sCrtAcType
        PrintAcLevel = CrtLevel
        PrintAccount()
        ' Moves one extra row beyond wherever PrintAccount left XLRow.
        XLRow += 1
        sXAcNbr = sTxt
        CrtLevel = XLevel
        PrintedNetAssets = True
    End Sub
    ''' <summary>
    ''' NewHdrLevel is ByRef, so when the balance-sheet or P&amp;L type changes, the caller sees it
    ''' forced to 1.
    ''' </summary>
    Private Sub PrintSubTotals(ByRef NewHdrLevel As Short)
        If RptNo = "CONBS" Or RptNo = "CONTB" Then
            ' A type change closes every open header down to level 1. An empty LastBSType means
            ' this is the first type, so there is nothing to close.
            If NewBSType <> LastBSType And LastBSType <> "" Then
                NewHdrLevel = 1
            End If
        End If
        If RptNo = "CONPL" Or RptNo = "CONTB" Then
            If NewPLType <> LastPLType And LastPLType <> "" Then
                NewHdrLevel = 1
            End If
        End If
        ' Walks down from one level above PrintLevel to NewHdrLevel. For example, PrintLevel 4 and
        ' NewHdrLevel 2 total level 3, then level 2. If NewHdrLevel is above LastHdrLevel, the
        ' loop does not run.
        LastHdrLevel = PrintLevel - 1
        For Level = LastHdrLevel To NewHdrLevel Step -1
            ' A user header uses its stored running balance and its own name; any other header
            ' takes a base total chosen by its class code.
            If IncludeCommonHdgs And HeaderType(Level) = "User" Then
                ColValue(0) = LastHdrBalance(Level)
                sCrtAcName = "Total " & HeaderUserName(Level)
            Else
                ' A class code with no match here leaves ColValue(0) holding whatever it had
                ' before.
                If RptNo = "CONBS" Or RptNo = "CONTB" Then
                    If LastHdrClass(Level) = "AA" Then
                        ColValue(0) = BaseAssetTot
                    End If
                    If LastHdrClass(Level) = "CA" Then
                        ColValue(0) = BaseAssetCurrentTot
                    End If
                    If LastHdrClass(Level) = "OCA" Then
                        ColValue(0) = BaseAssetOtherCurrentTot
                    End If
                    If LastHdrClass(Level) = "FA" Then
                        ColValue(0) = BaseAssetFixedTot
                    End If
                    If LastHdrClass(Level) = "OA" Then
                        ColValue(0) = BaseAssetOtherTot
                    End If
                    If LastHdrClass(Level) = "AL" Then
                        ColValue(0) = BaseLiabTot
                    End If
                    If LastHdrClass(Level) = "CL" Then
                        ColValue(0) = BaseLiabCrtTot
                    End If
                    If LastHdrClass(Level) = "TL" Then
                        ColValue(0) = BaseLiabTermTot
                    End If
                    If LastHdrClass(Level) = "EQ" Then
                        ColValue(0) = BaseEquityTot
                    End If
                End If
                ' CONTB passes through both the balance-sheet and the P&L mappings.
                If RptNo = "CONPL" Or RptNo = "CONTB" Then
                    If LastHdrClass(Level) = "IN" Then
                        ColValue(0) = BaseIncTot
                    End If
                    If LastHdrClass(Level) = "CO" Then
                        ColValue(0) = BaseCOSTot
                    End If
                    If LastHdrClass(Level) = "EX" Then
                        ColValue(0) = BaseExpTot
                    End If
                    If LastHdrClass(Level) = "OI" Then
                        ColValue(0) = BaseOIncTot
                    End If
                    If LastHdrClass(Level) = "OE" Then
                        ColValue(0) = BaseOExpTot
                    End If
                End If
            End If
            ' A zero base total prints no line for this level, and its class and type are not
            ' cleared. The per-file columns are filled only when the base total is non-zero.
            If ColValue(0) <> 0 Then
                If SeparateCols Then
                    For ColNbr = 1 To NbrFiles
                        ' User-header totals index HeaderTot by display column, while class totals
                        ' index by the file number mapped through FileSeqNbr.
                        If IncludeCommonHdgs And HeaderType(Level) = "User" Then
                            ColValue(ColNbr) = HeaderTot(Level, ColNbr)
                        Else
                            FileNbr = FileSeqNbr(ColNbr)
                            If RptNo = "CONBS" Or RptNo = "CONTB" Then
                                If LastHdrClass(Level) = "AA" Then
                                    ColValue(ColNbr) = FileAssetTot(FileNbr)
                                End If
                                If LastHdrClass(Level) = "CA" Then
                                    ColValue(ColNbr) = FileAssetCurrentTot(FileNbr)
                                End If
                                If LastHdrClass(Level) = "OCA" Then
                                    ColValue(ColNbr) = FileAssetOtherCurrentTot(FileNbr)
                                End If
                                If LastHdrClass(Level) = "FA" Then
                                    ColValue(ColNbr) = FileAssetFixedTot(FileNbr)
                                End If
                                If LastHdrClass(Level) = "OA" Then
                                    ColValue(ColNbr) = FileAssetOtherTot(FileNbr)
                                End If
                                If LastHdrClass(Level) = "AL" Then
                                    ColValue(ColNbr) = FileLiabTot(FileNbr)
                                End If
                                If LastHdrClass(Level) = "CL" Then
                                    ColValue(ColNbr) = FileLiabCrtTot(FileNbr)
                                End If
                                If LastHdrClass(Level) = "TL" Then
                                    ColValue(ColNbr) = FileLiabTermTot(FileNbr)
                                End If
                                If LastHdrClass(Level) = "EQ" Then
                                    ColValue(ColNbr) = FileEquityTot(FileNbr)
                                End If
                            End If
                            If RptNo = "CONPL" Or RptNo = "CONTB" Then
                                If LastHdrClass(Level) = "IN" Then
                                    ColValue(ColNbr) = FileIncTot(FileNbr)
                                End If
                                If LastHdrClass(Level) = "CO" Then
                                    ColValue(ColNbr) = FileCOSTot(FileNbr)
                                End If
                                If LastHdrClass(Level) = "EX" Then
                                    ColValue(ColNbr) = FileExpTot(FileNbr)
                                End If
                                If LastHdrClass(Level) = "OI" Then
                                    ColValue(ColNbr) = FileOIncTot(FileNbr)
                                End If
                                If LastHdrClass(Level) = "OE" Then
                                    ColValue(ColNbr) = FileOExpTot(FileNbr)
                                End If
                            End If
                        End If
                    Next
                End If
                PrintAcType = "Tot"
                ' A total has no account number; PrintAcLevel carries the loop level so
                ' PrintAccount indents it.
                PrintAcNbr = ""
                PrintAcLevel = Level
                sX = sCrtAcName
                PrintAccount()
                TotalPrinted = True
                FiguresPrinted = False
                ' Clearing the class and type marks this level as closed, so a later pass does not
                ' total it again.
                LastHdrClass(Level) = ""
                HeaderType(Level) = ""
            End If
            ' LastPrintedHdrLevel keeps the value before the decrement, and LastHdrLevel never
            ' goes below 1.
            LastPrintedHdrLevel = LastHdrLevel
            LastHdrLevel = LastHdrLevel - 1
            If LastHdrLevel = 0 Then
                LastHdrLevel = 1
            End If
        Next
        NeedSubTot = 0
    End Sub
    Private Sub PrintAccount()
        ' N is the number of lines held back at the foot of the page. Headings and selected major
        ' account numbers need room, so they start a new page early. For example, with RptLines 60
        ' and N 15, a page break happens once TotLines reaches 45.
        N = 0
        If PrintAcType = "SH" Or PrintAcType = "UH" Then
            N = 8
        End If
        If PrintAcNbr = "2-0000" Then
            N = 15
        End If
        If PrintAcNbr = "3-0000" Then
            N = 15
        End If
        If PrintAcNbr = "5-0000" Then
            N = 15
        End If
        If PrintAcNbr = "6-0000" Then
            N = 15
        End If
        If PrintAcNbr = "8-0000" Then
            N = 10
        End If
        If PrintAcNbr = "9-0000" Then
            N = 10
        End If
        If TotLines >= RptLines - N Then
            NewPage = True
            ' NeedHdg is cleared because the new page already covers it; DoNewPage runs when
            ' either flag is set.
            NeedHdg = False
        End If
        If NeedHdg Or NewPage Then
            DoNewPage()
        End If
        Gap = 0
        ' Single-column layout puts figures at AcNbrCol + 6 - level, so level 1 goes to AcNbrCol+5
        ' and level 4 to AcNbrCol+2. Any other level keeps the previous XLCol.
        If Not SeparateCols Then
            If PrintAcLevel = 1 Then
                XLCol = AcNbrCol + 6 - PrintAcLevel
            End If
            If PrintAcLevel = 2 Then
                XLCol = AcNbrCol + 6 - PrintAcLevel
            End If
            If PrintAcLevel = 3 Then
                XLCol = AcNbrCol + 6 - PrintAcLevel
            End If
            If PrintAcLevel = 4 Then
                XLCol = AcNbrCol + 6 - PrintAcLevel
            End If
        End If
        SpecialHeading = False
        ' Left(sCrtAcName, 10) matches any name that starts with "Net Profit".
        If sCrtAcName = "Net Assets" Or sCrtAcName = "Gross Profit" Or sCrtAcName = "Operating Profit" Or Left(sCrtAcName, 10) = "Net Profit" Then
            SpecialHeading = True
        End If
        ' NeedRGB is reset only after the fill near the end, so paths that jump to 999 leave it
        ' set.
        If sCrtAcName.Contains("Total Assets") Then
            NeedRGB = True
        End If
        If sCrtAcName = "Net Assets" Or sCrtAcName = "Total Liabilities" Or sCrtAcName = "Total Equity" Then
            NeedRGB = True
        End If
        If SpecialHeading Or sCrtAcName = "Total Income" Or sCrtAcName = "Total Cost Of Sales" Or sCrtAcName = "Total Expenses" Then
            NeedRGB = True
        End If
        ' Font is applied to the whole row, from column A to sLastCol.
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sLastCol)).Font.Name = "Calibri"
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sLastCol)).Font.Size = 10
        If PrintAcType = "Tot" Then
            ' Totals above the print level, and special headings, get a single rule on the bottom
            ' edge of the previous row, which puts it above the total. Separate columns draw it
            ' from LeftXLCol to RightXLCol, with one more column for two-column CONTB.
            ' Single-column layout rules only the figure cell: XLCol for special headings, XLCol-1
            ' otherwise.
            If PrintAcLevel < PrintLevel Or SpecialHeading Then
                If SeparateCols Then
                    If RptNo = "CONTB" And ShowTwoColumns Then
                        ColNbr = RightXLCol + 1
                    Else
                        ColNbr = RightXLCol
                    End If
                    XLWS.Range(XLWS.Cells(XLRow - 1, LeftXLCol), XLWS.Cells(XLRow - 1, ColNbr)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
                Else
                    If SpecialHeading Then
                        XLWS.Range(XLWS.Cells(XLRow - 1, XLCol), XLWS.Cells(XLRow - 1, XLCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
                    Else
                        XLWS.Range(XLWS.Cells(XLRow - 1, XLCol - 1), XLWS.Cells(XLRow - 1, XLCol - 1)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
                    End If
                End If
                ' Net Profit and Total Equity get a double bottom rule on their own row. They also
                ' reformat every figure column as currency, in whole dollars when RoundWhole is
                ' set.
                If Left(sCrtAcName, 10) = "Net Profit" Or Left(sCrtAcName, 12) = "Total Equity" Then
                    If SeparateCols Then
                        If RptNo = "CONTB" And ShowTwoColumns Then
                            ColNbr = RightXLCol + 1
                        Else
                            ColNbr = RightXLCol
                        End If
                        XLWS.Range(XLWS.Cells(XLRow, LeftXLCol), XLWS.Cells(XLRow, ColNbr)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
                    Else
                        If SpecialHeading Then
                            XLWS.Range(XLWS.Cells(XLRow, XLCol), XLWS.Cells(XLRow, XLCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
                        Else
                            XLWS.Range(XLWS.Cells(XLRow, XLCol), XLWS.Cells(XLRow, XLCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
                        End If
                    End If
                    If RoundWhole Then
                        XLWS.Columns(sFstColLtr & ":" & sLastCol).NumberFormat = "$###,###,##0"
                    Else
                        XLWS.Columns(sFstColLtr & ":" & sLastCol).NumberFormat = "$###,###,##0.00"
                    End If
                End If
            End If
        End If
        ' Account numbers print only for non-total, non-SH lines within the print level. The
        ' leading apostrophe makes Excel store a value like "2-0000" as text.
        If PrintAcNbrs Then
            Okay = False
            If PrintAcType <> "Tot" And PrintAcType <> "SH" Then
                Okay = True
            End If
            If Okay Then
                If Not PrintAcLevel > PrintLevel Then
                    XLWS.Cells(XLRow, AcNbrCol).Value = "'" & PrintAcNbr
                End If
            End If
        End If
        ' Lines deeper than PrintLevel write nothing further but still set FiguresPrinted.
        If PrintAcLevel > PrintLevel Then
            GoTo 999
        End If
        ' Indentation is three spaces per level below 1, so level 3 gets six spaces. CONTB with
        ' ExcludeSubTotals is not indented.
        If PrintAcType <> "Tot" Or (PrintAcType = "Tot" And PrintAcLevel < PrintLevel) Or SpecialHeading Then
            If PrintAcLevel = 1 Then
                Gap = 0
            End If
            If PrintAcLevel = 2 Then
                Gap = 3
            End If
            If PrintAcLevel = 3 Then
                Gap = 6
            End If
            If PrintAcLevel = 4 Then
                Gap = 9
            End If
            If RptNo = "CONTB" And ExcludeSubTotals Then
                Gap = 0
            End If
            XLWS.Cells(XLRow, AcNbrCol + 1).Value = Space(Gap) & sCrtAcName
        End If
        ' Headings above the print level carry no figures: the row advances and PrintFigures is
        ' skipped.
        If PrintAcType = "SH" Or PrintAcType = "UH" Then
            If PrintAcLevel < PrintLevel Then
                XLRow += 1
                GoTo 999
            End If
        End If
        PrintFigures()
        ' The fill targets row XLRow - 1. Column letters come from Chr(64 + n), so 1 gives A and 3
        ' gives C. With the group column on the left, AcNbrCol 1 and NbrFiles 3 fill columns C to
        ' F. Single-column layout fills only sLastCol.
        If PrintAcType = "Tot" And NeedRGB Then
            If SeparateCols Then
                If sGroupColPosn = "L" Then
                    GroupColNbr = AcNbrCol + 2
                    N = Asc(GroupColNbr)
                    sX1 = Chr(64 + GroupColNbr)
                    sX2 = Chr(64 + GroupColNbr + NbrFiles)
                Else
                    If PrintAcNbrs Then
                        sX1 = "C"
                        sX2 = Chr(64 + GroupColNbr)
                    Else
                        sX1 = "B"
                        sX2 = Chr(64 + GroupColNbr)
                    End If
                End If
            Else
                sX1 = sLastCol
                sX2 = sLastCol
            End If
            XLWS.Range(XLWS.Cells(XLRow - 1, sX1), XLWS.Cells(XLRow - 1, sX2)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
        End If
        NeedRGB = False
999:
        ' Reached on every exit, including the skipped paths.
        FiguresPrinted = True
    End Sub
End Module
