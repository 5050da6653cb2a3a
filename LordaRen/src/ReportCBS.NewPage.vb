' Writes the column heading block for each page of an Excel consolidated balance sheet, profit and
' loss or trial balance, and builds the AccountRight company file service for local, network or
' cloud data. DoNewPage briefly swaps ReportCompany for the holding company name so the heading
' shows it, and restores it on each exit. It shares module-level state such as XLWS, XLRow,
' NbrFiles, PrintAcNbrs, SeparateCols and sGroupColPosn, and moves XLRow past the rows it writes.
' SetupCompanyFileService needs APILocation, PortNumber, APIConfig/APIConfigText and APIDataFile
' set before it is called.
Imports Microsoft.Office.Interop
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Services
Imports Newtonsoft.Json


Partial Module ReportCBS

#Region "AccountRight Live Variables: TempToken"

    '==================================================================================================

    '   CONSOLIDATED BALANCE SHEET and PROFIT & LOSS STATMENT

    '==================================================================================================

    '   Project Status:
    '   ===============

    '   Sustainability Key 1.0 converted to Sustainability Key 2.0 (v4.0)
    '       Started:                    March 2006      ???
    '       Current:                    March 2020      v3.3

    '   This project is a Reports project written in Microsoft Visual Studio 2017

    '   It is used for the Online Consolidated Balance Sheet and Profit and Loss Modules

    '==================================================================================================

    'Held here 15/6/13

    '#############################################################################
#End Region

    ''' <summary>
    ''' Works out the merge range, sets page breaks, calls ReportHeading, then writes the company
    ''' name and percentage rows (for separate columns) and the column layout, widths and number
    ''' formats used by the lines that follow.
    ''' </summary>
    Private Sub DoNewPage()
        TotLines = 0

        ' RememberName holds the caller's company so it can be put back on each of the three exit
        ' paths below.
        RememberName = ReportCompany
        ReportCompany = ConsolidateHoldingCompany
        If RptNo = "CONBS" Then HdgText = "Consolidated Balance Sheet"
        If RptNo = "CONPL" Then HdgText = "Consolidated Profit & Loss Statement"
        If RptNo = "CONTB" Then HdgText = "Consolidated Trial Balance"

        HdgText2 = ConsolidateReportHeading
        If ConsolidateGroupName <> "" Then HdgText2 = HdgText2 & ", Group: " & ConsolidateGroupName
        If SeparateCols Then 'Adjacent Company Columns
            ' MergeCols is the range handed to ReportHeading; for example PrintAcNbrs with 4 files
            ' gives "CE", and 3 files gives "BD".
            MergeCols = "BD"
            If PrintAcNbrs And NbrFiles > 3 Then MergeCols = "CE"       'Merge Convert Cols "CE" if PrintAcNbrs and Files>3

        Else 'Adjacent Company/File Columns


            If PrintAcNbrs Then
                MergeCols = "BD"                                        'Merge Convert Cols "BD" if PrintAcNbrs
            Else
                MergeCols = "AC"                                        'Merge Convert Cols "AC" if .Not PrintAcNbrs
            End If

        End If

        If SomethingPrinted Then
            ' Once something has printed and no heading is needed, nothing is written and only the
            ' company name is restored.
            If NeedHdg = 0 Then
                NewPage = 0
                ReportCompany = RememberName
                Exit Sub
            Else
                If NewPageFlag Then
                    XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
                    NeedHdg = True

                    PageNbr = 0
                End If
            End If
        Else 'Reset all Page Breaks
            ' First page only: this uses the LastCompCol value from before this call, since it is
            ' recalculated further down, and fits the sheet to one page wide with any number of
            ' pages tall.
            XLWS.ResetAllPageBreaks()
            XLWS.VPageBreaks.Add(XLWS.Cells(52, LastCompCol + 2))

            XLWS.PageSetup.FitToPagesTall = False
            XLWS.PageSetup.FitToPagesWide = 1
            XLWS.PageSetup.Zoom = False
        End If

        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        ' A cancelled print dialog stops the heading here, before any column rows are written.
        If PrtCancelled Then
            ReportCompany = RememberName
            Exit Sub
        End If
        LeftXLCol = AcNbrCol + 2
        ' Example: AcNbrCol 1 and 3 files give columns 3 to 6, the companies plus the
        ' carried-forward blank column.
        RightXLCol = AcNbrCol + 1 + NbrFiles + 1 'Changed to "+1" from "+2" NbrFiles of companies + C/f Blank Col

        If RptNo = "CONTB" And ShowTwoColumns Then RightXLCol = RightXLCol + 1

        XLWS.Range(XLWS.Cells(XLRow, LeftXLCol), XLWS.Cells(XLRow, RightXLCol)).HorizontalAlignment = Excel.Constants.xlRight

        XLCol = AcNbrCol + 1

        'Only ONE Block of Company Names and Cols
        If SeparateCols Then 'Adjacent Company Columns
            ' "L" puts GROUP before the company columns, moving each company one column right, or
            ' two for a two-column trial balance.
            If sGroupColPosn = "L" Then
                XLCol = XLCol + 1                                       'Can't add this to Line above as Col A could be off screen!
                XLWS.Cells(XLRow, XLCol).Value = "GROUP"
                If RptNo = "CONTB" And ShowTwoColumns Then XLCol = XLCol + 1
            End If

            For I = 1 To NbrFiles
                ' File names are written in FileSeqNbr order, one column each.
                FileNbr = FileSeqNbr(I)

                XLCol = XLCol + 1
                XLWS.Cells(XLRow, XLCol).Value = FileSeqName(I)
            Next

            If sGroupColPosn = "R" Then XLWS.Cells(XLRow, GroupColNbr).Value = "GROUP"
            XLRow = XLRow + 1

            XLWS.Range(XLWS.Cells(XLRow, LeftXLCol), XLWS.Cells(XLRow, RightXLCol)).HorizontalAlignment = Excel.Constants.xlRight

            XLCol = AcNbrCol + 1
            If sGroupColPosn = "L" Then XLCol = XLCol + 1

            If sGroupColPosn = "L" And RptNo = "CONTB" And ShowTwoColumns Then XLCol = XLCol + 1

            For I = 1 To NbrFiles
                FileNbr = FileSeqNbr(I)

                XLCol = XLCol + 1
                ' The leading apostrophe makes Excel keep "50 %" as text instead of converting it
                ' to a number.
                XLWS.Cells(XLRow, XLCol).Value = "'" & CompanyPercent(FileNbr) & " %"
            Next

            XLRow = XLRow + 1
        End If

        LeftXLCol = AcNbrCol + 2
        RightXLCol = AcNbrCol + 1 + NbrFiles + 1 'Changed to "+1" from "+2" NbrFiles of companies + C/f Blank Col

        'Allow for Group Column
        If SeparateCols And sGroupColPosn = "R" Then
            ' With GROUP on the right, right alignment is widened to reach GroupColNbr and its
            ' Credit column.
            RightXLCol = GroupColNbr
            If RptNo = "CONTB" And ShowTwoColumns Then RightXLCol = RightXLCol + 1
        End If

        XLWS.Range(XLWS.Cells(XLRow, LeftXLCol), XLWS.Cells(XLRow, RightXLCol)).HorizontalAlignment = Excel.Constants.xlRight

        If PrintAcNbrs Then
            sNameColLtr = "B"
            NameColNbr = 2
            sFstColLtr = "C"


            If SeparateCols Then
                ' Example: account numbers shown with 4 files gives LastCompCol 6; without
                ' separate columns it is fixed at 6 or 5.
                LastCompCol = NbrFiles + 2
            Else
                LastCompCol = 6
            End If
        Else
            sNameColLtr = "A"
            NameColNbr = 1
            sFstColLtr = "B"


            If SeparateCols Then
                LastCompCol = NbrFiles + 1
            Else
                LastCompCol = 5
            End If
        End If

        N = 0
        If RptNo = "CONTB" And ShowTwoColumns Then N = 1
        If SeparateCols Then
            ' Letters come from a single A to Z string, so LastCompCol 6 with N 0 gives "F" and
            ' "G"; values past 26 return an empty letter.
            sLastCompanyCol = Mid("ABCDEFGHIJKLMNOPQRSTUVWXYZ", LastCompCol + N, 1)
            sLastCol = Mid("ABCDEFGHIJKLMNOPQRSTUVWXYZ", LastCompCol + N + 1, 1)
        Else

            ' Example: NameColNbr 2 and N 0 give "F", four columns after the name column.
            sLastCol = Mid("ABCDEFGHIJKLMNOPQRSTUVWXYZ", NameColNbr + N + 4, 1)
        End If

        XLWS.Columns(sNameColLtr & ":" & sNameColLtr).ColumnWidth = 30

        If RptNo = "CONBS" Or RptNo = "CONTB" Then
            ' Numeric columns are 14 wide for balance sheet and trial balance and 12 for profit
            ' and loss.
            N = 14
        Else
            N = 12
        End If
        XLWS.Columns(sFstColLtr & ":" & sLastCol).ColumnWidth = N

        If RoundWhole Then
            XLWS.Columns(sFstColLtr & ":" & sLastCol).NumberFormat = "#,###,##0"
        Else
            XLWS.Columns(sFstColLtr & ":" & sLastCol).NumberFormat = "#,###,##0.00"
        End If

        ' Trial balance adds bold column titles on the current row, with Debit and Credit beside
        ' GROUP when two columns are shown.
        If RptNo = "CONTB" Then
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sLastCol)).Font.Bold = True
            XLWS.Cells(XLRow, AcNbrCol + 1).Value = "Account"

            If ShowTwoColumns Then

                If sGroupColPosn = "L" Then
                    XLWS.Cells(XLRow, AcNbrCol + 2).Value = "Debit"
                    XLWS.Cells(XLRow, AcNbrCol + 3).Value = "Credit"
                Else
                    XLWS.Cells(XLRow, GroupColNbr).Value = "Debit"
                    XLWS.Cells(XLRow, GroupColNbr + 1).Value = "Credit"
                End If
            End If
        End If

        ' The heading is underlined across A to sLastCol, and the next row starts unbolded for the
        ' account lines.
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sLastCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        XLRow = XLRow + 1
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sLastCol)).Font.Bold = False

        ReportCompany = RememberName
    End Sub

    Private Sub SetupCompanyFileService()
        ' "L" points at localhost with PortNumber appended as-is, so PortNumber includes its
        ' colon, as the ":8080" check below shows.
        If APILocation = "L" Then
            APIConfig = New ApiConfiguration("http://localhost" & PortNumber & "/accountright")
            APICompanyFileService = New CompanyFileService(APIConfig, Nothing, APITokens)
        End If

        If APILocation = "N" Then
            APIConfig = New ApiConfiguration(APIConfigText)
            ' "N" rewrites the data file URI so its host and port match the network server instead
            ' of localhost:8080.
            APIDataFile.Uri = New Uri(APIDataFile.Uri.AbsoluteUri.Replace("localhost", APIServerName))
            If PortNumber <> ":8080" Then APIDataFile.Uri = New Uri(APIDataFile.Uri.AbsoluteUri.Replace(":8080", PortNumber))
            APICompanyFileService = New CompanyFileService(APIConfig, Nothing, APITokens)
        End If

        If APILocation = "C" Then
            DataSource.DS_SetupCloudAPIConfig()
            ' If cloud setup leaves APITokens empty, a message is shown and APICompanyFileService
            ' keeps its previous value; any other APILocation also leaves it unchanged.
            If APITokens Is Nothing Then
                MsgBox("Unable to connect to cloud file", MsgBoxStyle.Critical, "MYOB Connection")
                Exit Sub
            End If

            APICompanyFileService = New CompanyFileService(APIConfig, Nothing, APITokens)
        End If
    End Sub

End Module
