' Produces a budget forecast report, one account row per call, on an Excel worksheet or on a
' printer object. All of it works through shared state in AllCommonStuff and the module fields
' below. PrintReport is the per-row entry: it decides whether a new page is needed, calls
' DoNewPage for headings, shades and underlines qualifying total rows, writes the account name and
' month figures, and adds spacing after totals. DoNewPage sets page breaks, calls ReportHeading,
' and writes two header rows: month names, then Act/Bgt labels from GetColType. The ExitHere block
' of each PrintReport call clears the current name and TotalLine.
Imports Excel = Microsoft.Office.Interop.Excel

Partial Module ReportJBGTF

    ''' <summary>
    ''' Printer tab positions, indexed by month position; DoNewPage writes month labels at MTab(I) +
    ''' 7, and DrawLine derives its left edge from MTab(1).
    ''' </summary>
    Dim MTab() As Short
    ''' <summary>
    ''' Set only by PrintProfitLinE, on its second call when exactly one item is selected.
    ''' </summary>
    Dim Finished As Boolean
    Dim HoldAc As Short
    Dim NeedProfit As Short
    Dim NeedtoExit As Short
    Dim AcNameCol As Short
    ''' <summary>
    ''' Extra vertical offset for DrawLine; zero means the default of 80, and DrawLine resets it to
    ''' zero after each line.
    ''' </summary>
    Dim LineGap As Short
    ''' <summary>
    ''' Set to -1 after a heading row is written on its own, and cleared once a full row with
    ''' figures has been written.
    ''' </summary>
    Dim NeedValueLine As Short
    ''' <summary>
    ''' When nonzero, the second header row gets "Job Name" in column A.
    ''' </summary>
    Dim OneLinePerJob As Short
    Dim OpeningBal As Decimal
    ''' <summary>
    ''' Set to -1 on every PrintReport call that reaches the heading logic, i.e. whose row has a
    ''' name and figures.
    ''' </summary>
    Dim PrintRqd As Short
    Dim PrintSpace As Short
    ''' <summary>
    ''' Upper bound of the progress bar shown while writing to Excel; PrintReport moves the bar
    ''' using SortSub.
    ''' </summary>
    Dim TotSortRecs As Short


    Dim sInDent As String
    ''' <summary>
    ''' One character per month number, read by GetColType when sColType is "AB"; a position holding
    ''' "A" marks an actual month.
    ''' </summary>
    Dim sMonthTypes As String
    Dim sThisMth As String

    ''' <summary>
    ''' Resets the line count, builds the heading text (job name and code per job, otherwise a
    ''' category or job-definition title), and prepares page setup before ReportHeading draws the
    ''' heading.
    ''' </summary>
    Sub DoNewPage()
        AllCommonStuff.TotLines = 0

        If AllCommonStuff.NewPageFlag Then
            AllCommonStuff.HdgText = AllCommonStuff.sCrtJobName & " (" & AllCommonStuff.sCrtJobCode & ")"
        Else
            If AllCommonStuff.RptNo = "CBGTF" Then
                AllCommonStuff.HdgText = "Budget Forecast (Categories)"
            Else
                AllCommonStuff.HdgText = "Budget Forecast (" & AllCommonStuff.JobDefinition & ")"
            End If
        End If
        AllCommonStuff.HdgTabs = 5

        ' With account numbers shown, the extra column moves the vertical page break one column
        ' right, from O to P.
        If AllCommonStuff.PrintToFile Then
            AllCommonStuff.MergeCols = "FH"
            If Not AllCommonStuff.SomethingPrinted Then AllCommonStuff.XLWS.ResetAllPageBreaks()
            If AllCommonStuff.PrintAcNbrs Then
                AllCommonStuff.sX = "P"
            Else
                AllCommonStuff.sX = "O"
            End If
            AllCommonStuff.XLWS.VPageBreaks.Add(AllCommonStuff.XLWS.Cells(52, AllCommonStuff.sX))
            AllCommonStuff.XLWS.PageSetup.FitToPagesTall = False
            AllCommonStuff.XLWS.PageSetup.FitToPagesWide = 1
            AllCommonStuff.XLWS.PageSetup.Zoom = False

            If AllCommonStuff.SomethingPrinted Then
                ' After output has started, a call with NeedHdg at zero clears NewPage and returns
                ' without writing any heading.
                If AllCommonStuff.NeedHdg = 0 Then
                    AllCommonStuff.NewPage = 0
                    Exit Sub
                End If
                ' Per-job pages start with a horizontal break at the current row, restart page
                ' numbering at zero and force a heading.
                If AllCommonStuff.NewPageFlag Then
                    AllCommonStuff.XLWS.HPageBreaks.Add(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A"))
                    If AllCommonStuff.PrintAcNbrs Then
                        AllCommonStuff.sX = "P"
                    Else
                        AllCommonStuff.sX = "O"
                    End If
                    AllCommonStuff.XLWS.VPageBreaks.Add(AllCommonStuff.XLWS.Cells(1, AllCommonStuff.sX))
                    AllCommonStuff.XLWS.PageSetup.FitToPagesTall = False
                    AllCommonStuff.XLWS.PageSetup.FitToPagesWide = 1
                    AllCommonStuff.XLWS.PageSetup.Zoom = False
                    AllCommonStuff.NeedHdg = -1 : AllCommonStuff.PageNbr = 0
                End If
            Else
                AllCommonStuff.XLWS.PageSetup.FitToPagesTall = False
                AllCommonStuff.XLWS.PageSetup.FitToPagesWide = 1
                AllCommonStuff.XLWS.PageSetup.Zoom = False
            End If
        End If

        ReportHeading(AllCommonStuff.ShowPrtDialog, AllCommonStuff.NeedHdg, AllCommonStuff.NewPage, AllCommonStuff.HdgText, AllCommonStuff.HdgTabs, AllCommonStuff.MergeCols, AllCommonStuff.NoDateStamp, AllCommonStuff.TotLines, AllCommonStuff.XLRow, AllCommonStuff.PrnCopies, AllCommonStuff.PrtCancelled)

        ' Header rows are written only when the heading step did not cancel printing.
        If AllCommonStuff.PrtCancelled = 0 Then

            If AllCommonStuff.PrintToFile Then
                AllCommonStuff.XLCol = AcNameCol
                If Not AllCommonStuff.SomethingPrinted Then
                    AllCommonStuff.XLWS.ResetAllPageBreaks()
                    ' Column 15 is column O, the same break used when account numbers are not
                    ' shown.
                    AllCommonStuff.XLWS.VPageBreaks.Add(AllCommonStuff.XLWS.Cells(52, 15))
                    AllCommonStuff.XLWS.PageSetup.FitToPagesTall = False
                    AllCommonStuff.XLWS.PageSetup.FitToPagesWide = 1
                    AllCommonStuff.XLWS.PageSetup.Zoom = False
                End If
            End If

            If AllCommonStuff.PrintToFile Then
                AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A"), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.sLastCol)).Font.Bold = True
                ' Month numbers start at StartMonth and wrap from 12 back to 1, so StartMonth 4
                ' gives 4, 5, ..., 12, 1, 2, 3.
                AllCommonStuff.MthNbr = StartMonth - 1
                For AllCommonStuff.I = 1 To 12
                    ' Unless every month is shown ("AB"), columns stop after NbrMthsYtd months;
                    ' with NbrMthsYtd 3 the row gets three month names and then "Total".
                    If sColType <> "AB" And AllCommonStuff.I > AllCommonStuff.NbrMthsYtd Then Exit For
                    AllCommonStuff.MthNbr = CShort(AllCommonStuff.MthNbr + 1)
                    If AllCommonStuff.MthNbr = 13 Then AllCommonStuff.MthNbr = 1
                    AllCommonStuff.FmtStr = AllCommonStuff.Mths(AllCommonStuff.MthNbr)
                    AllCommonStuff.XLCol = CShort(AllCommonStuff.XLCol + 1)
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.XLCol).Value = AllCommonStuff.FmtStr
                Next AllCommonStuff.I
                AllCommonStuff.sX = "Total"
                AllCommonStuff.XLCol = CShort(AllCommonStuff.XLCol + 1)
                AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.XLCol).Value = AllCommonStuff.sX
                AllCommonStuff.TotLines = AllCommonStuff.TotLines + 1
                AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
                ' Second header row: one Act or Bgt label per month, walked with the same
                ' wrap-around as the first row so labels line up under the month names.
                AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A"), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.sLastCol)).Font.Bold = True
                AllCommonStuff.XLCol = AcNameCol
                If OneLinePerJob Then AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Value = "Job Name"
                AllCommonStuff.MthNbr = StartMonth - 1
                For AllCommonStuff.I = 1 To 12
                    If sColType <> "AB" And AllCommonStuff.I > AllCommonStuff.NbrMthsYtd Then Exit For
                    AllCommonStuff.MthNbr = CShort(AllCommonStuff.MthNbr + 1)
                    If AllCommonStuff.MthNbr = 13 Then AllCommonStuff.MthNbr = 1
                    GetColType()
                    If AllCommonStuff.PrintToPrinter Then
                        AllCommonStuff.Printer.Write(TAB(MTab(AllCommonStuff.I) + 7), sThisMth)
                    Else
                        If AllCommonStuff.PrintToFile Then
                            AllCommonStuff.XLCol = CShort(AllCommonStuff.XLCol + 1)
                            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.XLCol).Value = sThisMth
                        End If
                    End If
                Next AllCommonStuff.I
                With AllCommonStuff.XLWS
                    ' Both header rows are formatted together: name column widened, figure
                    ' headings right-aligned, and a bottom border under the label row.
                    .Range(.Cells(AllCommonStuff.XLRow - 1, AcNameCol), .Cells(AllCommonStuff.XLRow, AcNameCol)).ColumnWidth = 25
                    .Range(.Cells(AllCommonStuff.XLRow - 1, AcNameCol + 1), .Cells(AllCommonStuff.XLRow, AllCommonStuff.sLastCol)).HorizontalAlignment = Excel.Constants.xlRight
                    .Range(.Cells(AllCommonStuff.XLRow, AcNameCol + 1), .Cells(AllCommonStuff.XLRow, AllCommonStuff.sLastCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
                End With
                AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
                If Not AllCommonStuff.SomethingPrinted Then AllCommonStuff.XLWS.ResetAllPageBreaks()
                AllCommonStuff.XLWS.VPageBreaks.Add(AllCommonStuff.XLWS.Cells(52, 15))
                AllCommonStuff.XLWS.PageSetup.FitToPagesTall = False
                AllCommonStuff.XLWS.PageSetup.FitToPagesWide = 1
                AllCommonStuff.XLWS.PageSetup.Zoom = False
                ' sLeftCol is the first figure column after the name column; PrintReport shades
                ' total rows from here to sRightCol.
                If AcNameCol = 1 Then AllCommonStuff.sLeftCol = "B"
                If AcNameCol = 2 Then AllCommonStuff.sLeftCol = "C"
                AllCommonStuff.sRightCol = AllCommonStuff.sLastCol
                ' At print level 1 an extra blank row is left below the header.
                If AllCommonStuff.PrintLevel = 1 Then
                    AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
                    AllCommonStuff.TotLines = AllCommonStuff.TotLines + 1
                End If
                AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A"), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.sLastCol)).Font.Bold = False
            End If

        End If

        ' Freezing panes at the first data row keeps the header rows visible while scrolling.
        AllCommonStuff.sX = "A" & AllCommonStuff.XLRow
        AllCommonStuff.XLWS.Range(AllCommonStuff.sX, AllCommonStuff.sX).Select()
        AllCommonStuff.XLAPP.ActiveWindow.FreezePanes = True
    End Sub

    ''' <summary>
    ''' "A" and "B" fix the column type for every month; "AB" takes it per month from sMonthTypes,
    ''' e.g. sMonthTypes "AAABBBBBBBBB" with MthNbr 4 gives "B" and "(Bgt)". Any other sColType
    ''' leaves sThisCol as it was, and any value other than "A" is labelled "(Bgt)".
    ''' </summary>
    Sub GetColType()
        If sColType = "A" Then sThisCol = "A"
        If sColType = "B" Then sThisCol = "B"
        If sColType = "AB" Then sThisCol = Mid(sMonthTypes, AllCommonStuff.MthNbr, 1)
        If sThisCol = "A" Then sThisMth = "(Act)" Else sThisMth = "(Bgt)"
    End Sub

    Sub PrintSpaceLine()
        AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
    End Sub

    ''' <summary>
    ''' Draws a rule across the printer page from a left edge of MTab(1) * 82 - 300 (MTab(1) = 10
    ''' gives 520) to the full page width, then moves CurrentY back up 100 units so the next text
    ''' sits close to the rule.
    ''' </summary>
    Sub DrawLine()
        AllCommonStuff.LHS = CShort(MTab(1) * 82 - 300)
        AllCommonStuff.RHS = CShort(AllCommonStuff.Printer.Width)
        AllCommonStuff.Printer.DrawWidth = AllCommonStuff.Underline
        If LineGap = 0 Then LineGap = 80
        AllCommonStuff.Printer.Line(AllCommonStuff.LHS, AllCommonStuff.Printer.CurrentY + LineGap, AllCommonStuff.RHS, AllCommonStuff.Printer.CurrentY + LineGap, -1, False, False)
        AllCommonStuff.Printer.CurrentY = AllCommonStuff.Printer.CurrentY - 100
        LineGap = 0
        AllCommonStuff.TotLines = AllCommonStuff.TotLines + 1
    End Sub

    ''' <summary>
    ''' Underlines the row just written (XLRow - 1), from the first figure column to sLastCol.
    ''' </summary>
    Sub DrawExcelLine()
        With AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow - 1, AcNameCol + 1), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow - 1, AllCommonStuff.sLastCol))
            .Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        End With
    End Sub

    Sub PrintReport()
        ' The progress form is opened once and the ProgressShowing flag keeps later calls from
        ' reopening it.
        If AllCommonStuff.PrintToFile And Not AllCommonStuff.ProgressShowing Then
            Progress.PBar.Minimum = 0
            Progress.PBar.Maximum = TotSortRecs
            Progress.Text = "Writing to Excel ..."
            Progress.Show()
            AllCommonStuff.ProgressShowing = True
        End If
        If AllCommonStuff.PrintToPrinter Then
            ' On the printer, a full page forces a new page; a heading of type above 2 within four
            ' lines of the end also moves to the next page, so it does not sit alone at the
            ' bottom.
            If AllCommonStuff.TotLines >= AllCommonStuff.RptLines Then
                AllCommonStuff.NewPage = -1 : AllCommonStuff.NeedHdg = 0
            End If
            If HeadingLine Then
                If HeadingType > 2 And AllCommonStuff.TotLines >= AllCommonStuff.RptLines - 4 Then AllCommonStuff.NewPage = -1 : AllCommonStuff.NeedHdg = 0
            End If
        End If

        ' Rows with no name or flagged NoFigs are skipped, but still pass through ExitHere so the
        ' name and TotalLine are cleared.
        If AllCommonStuff.sCrtAcName = "" Or NoFigs Then GoTo ExitHere
        PrintRqd = -1
        If AllCommonStuff.NeedHdg Or AllCommonStuff.NewPage Then DoNewPage()
        If AllCommonStuff.PrtCancelled Then GoTo ExitHere

        ' In demo mode output stops after about 30 lines or rows: a closing message is written and
        ' PrtCancelled is set, so later calls leave at the cancellation check.
        If AllCommonStuff.SKRunMode = "Demo" And (AllCommonStuff.TotLines > 30 Or AllCommonStuff.XLRow > 30) And Not AllCommonStuff.Lorlaro Then
            AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Value = AllCommonStuff.sCeasePrinting
            AllCommonStuff.PrtCancelled = -1
            GoTo ExitHere
        End If

        ' A heading above the print level writes only its name on its own row; the call ends there
        ' unless the same row is also a total.
        If HeadingLine And CrtAcLevel < AllCommonStuff.PrintLevel Then
            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AcNameCol).Value = AllCommonStuff.sCrtAcName
            AllCommonStuff.XLRow = AllCommonStuff.XLRow + 1
            HeadingLine = 0
            NeedValueLine = -1
            If TotalLine = 0 Then GoTo ExitHere
        End If

        ' A row is eligible for shading when it is a total of type 1 to 5 at print levels above 1,
        ' a GP or OP total at level 1, or a type 6 total at any level.
        AllCommonStuff.Okay = 0
        If AllCommonStuff.PrintLevel > 1 Then
            If TotalLine >= 1 And TotalLine <= 5 Then AllCommonStuff.Okay = -1
        Else
            If AllCommonStuff.sTotalType = "GP" Or AllCommonStuff.sTotalType = "OP" Then AllCommonStuff.Okay = -1
        End If
        If TotalLine = 6 Then AllCommonStuff.Okay = -1
        If AllCommonStuff.Okay Then
            ' Eligible rows are shaded only when above the print level, GP or OP, or a type 6
            ' total; the printer draws a rule instead.
            If CrtAcLevel < AllCommonStuff.PrintLevel Or AllCommonStuff.sTotalType = "GP" Or AllCommonStuff.sTotalType = "OP" Or TotalLine = 6 Then
                If AllCommonStuff.PrintToPrinter Then
                    DrawLine()
                Else
                    AllCommonStuff.XLWS.Range(AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.sLeftCol), AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AllCommonStuff.sRightCol)).Interior.Color = RGB(AllCommonStuff.RGBC1, AllCommonStuff.RGBC2, AllCommonStuff.RGBC3)
                    If AllCommonStuff.ExcelFile Then DrawExcelLine()
                End If
            End If
        End If

        If AllCommonStuff.PrintAcNbrs And HeadingLine = 0 And TotalLine = 0 Then
            ' The leading apostrophe makes Excel store the account code as text, keeping leading
            ' zeros.
            AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, 1).Value = "'" & AllCommonStuff.sCrtAcCode
        End If
        If TotalLine Then sInDent = "" Else sInDent = AllCommonStuff.sAcInDent
        AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, AcNameCol).Value = AllCommonStuff.sCrtAcName
        If Not NoFigs Then PrintMonthValues()

        ' A type 6 total is followed by two skipped rows and, when requested, a monthly balance
        ' row.
        If TotalLine = 6 Then
            AllCommonStuff.XLRow = AllCommonStuff.XLRow + 2
            If AllCommonStuff.PrintBalance Then PrintMonthlyBalance()
        End If

        AllCommonStuff.SomethingPrinted = -1
        PrintSpace = 0
        ' A blank row follows subtotals above the print level, GP and OP totals, and type 6 totals
        ' when the print level is above 1.
        If AllCommonStuff.PrintLevel > 1 And TotalLine > 0 And TotalLine < 6 And CrtAcLevel < AllCommonStuff.PrintLevel Then PrintSpace = -1
        If AllCommonStuff.sTotalType = "GP" Or AllCommonStuff.sTotalType = "OP" Then PrintSpace = -1
        If AllCommonStuff.PrintLevel > 1 And TotalLine = 6 Then PrintSpace = -1
        If PrintSpace Then PrintSpaceLine()
        NeedValueLine = 0

ExitHere:
        AllCommonStuff.sCrtAcName = ""
        TotalLine = 0

        If AllCommonStuff.PrintToFile Then
            ' DoEvents lets the progress form repaint during long Excel writes.
            Progress.PBar.Value = AllCommonStuff.SortSub
            System.Windows.Forms.Application.DoEvents()
        End If

    End Sub

    ''' <summary>
    ''' Turns the month figures into a running balance, starting from the filter's opening balance
    ''' or the job's own, and prints them as a second row. MthVal is overwritten in place, so the
    ''' original monthly figures are lost after this call.
    ''' </summary>
    Private Sub PrintMonthlyBalance()
        If FilterJBGTF.UseJobBalance = 0 Then
            OpeningBal = FilterJBGTF.JobOpeningBalance
        Else
            OpeningBal = DataTransfer.JobOpBal(AllCommonStuff.JobSub)
        End If
        AllCommonStuff.FmtStr = CStr(OpeningBal)
        AllCommonStuff.PrepareFigs(AllCommonStuff.FmtStr, -1, AllCommonStuff.FmtLen, AllCommonStuff.NbrWdth, -1, "", AllCommonStuff.FmtBrktFound)
        ' A zero opening balance is shown as "  0.00" when SpacesforZeroValues is set.
        If OpeningBal = 0 And AllCommonStuff.SpacesforZeroValues Then AllCommonStuff.FmtStr = "  0.00"
        If AllCommonStuff.PrintToPrinter Then
            AllCommonStuff.Printer.Write(TAB(3), "Monthly Balance " & AllCommonStuff.FmtStr)
        Else
            If AllCommonStuff.PrintToFile Then
                If AllCommonStuff.ExcelFile Then
                    AllCommonStuff.XLWS.Cells(AllCommonStuff.XLRow, "A").Value = "Monthly Balance" & AllCommonStuff.FmtStr
                End If
            End If
        End If

        AllCommonStuff.MthNbr = StartMonth - 1
        ' The first month adds the opening balance; each later month adds the previous calendar
        ' month's already cumulated value (month 1 looks back to 12). Opening 100 with figures 10
        ' and 20 gives 110 and 130.
        For AllCommonStuff.I = 1 To 12
            AllCommonStuff.MthNbr = CShort(AllCommonStuff.MthNbr + 1)
            If AllCommonStuff.MthNbr = 13 Then AllCommonStuff.MthNbr = 1
            If AllCommonStuff.I = 1 Then
                AllCommonStuff.TotV = OpeningBal + MthVal(AllCommonStuff.MthNbr)
            Else
                AllCommonStuff.L = AllCommonStuff.MthNbr - 1
                If AllCommonStuff.L = 0 Then AllCommonStuff.L = 12
                AllCommonStuff.TotV = MthVal(AllCommonStuff.L) + MthVal(AllCommonStuff.MthNbr)
            End If
            MthVal(AllCommonStuff.MthNbr) = AllCommonStuff.TotV
        Next AllCommonStuff.I
        ' Slot 13 feeds the Total column and gets the final running balance, not a sum.
        MthVal(13) = AllCommonStuff.TotV
        PrintMonthValues()
        PrintSpaceLine()
    End Sub

    ''' <summary>
    ''' Works as a toggle on sCrtAcType: the first call marks the account as "P", starts a total
    ''' line, and sets HoldAc and NeedtoExit. The next call clears the type, last job code and
    ''' flags, and, when only one item is selected, sets Finished as well as NeedtoExit.
    ''' </summary>
    Private Sub PrintProfitLinE()
        If AllCommonStuff.sCrtAcType <> "P" Then
            AllCommonStuff.sCrtAcType = "P"
            NewTotalLine()
            HoldAc = -1
            NeedtoExit = -1
        Else
            If AllCommonStuff.sCrtAcType = "P" Then
                AllCommonStuff.sLastJobCode = ""
                AllCommonStuff.sCrtAcType = ""
                HoldAc = 0
                NeedProfit = 0
                If AllCommonStuff.NbrSelected = 1 Then
                    Finished = True
                    NeedtoExit = -1
                End If
            End If
        End If
    End Sub

End Module
