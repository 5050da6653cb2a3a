' Builds a production schedule report of item sales from invoices, orders or both and writes it to
' an Excel worksheet. PRDSCReportModule gets a date range, customer and layout choices from
' dialogs, loads the matching sale lines into shared arrays, then sorts them through fixed-width
' string keys. Each key ends in the record's array index, so the print loop can walk the sorted
' keys and fetch the original record. DoNewPage writes the heading row and sets the right edge
' column that INVSummary and PrintItemTotal later use for underlining, so a heading must be
' written before either of them runs. All three helpers share row and line counters with the main
' routine through module and program-wide variables.
Imports Excel = Microsoft.Office.Interop.Excel

Module ReportPRDSC
    ''' <summary>
    ''' Copied from the filter form; when True, the job or item code column gets no letter, no
    ''' heading and no cell values.
    ''' </summary>
    Dim ExcludeItemCode As Boolean
    Dim ExcludeJobCode As Boolean

    ''' <summary>
    ''' Format 1 puts the promised date in column A and ends with Comments; format 2 starts with the
    ''' date, adds a Salesperson column and puts the promised date last.
    ''' </summary>
    Dim crtformat As Short      '1 or 2
    ''' <summary>
    ''' With 2, a blank row follows each detail row and it counts as two lines toward the page
    ''' length.
    ''' </summary>
    Dim crtspacing As Short     '1 or 2

    ''' <summary>
    ''' Item names are cut to this many characters before they are printed.
    ''' </summary>
    Dim ItemNameLen As Short
    Dim MaxCustPO As Short

    ''' <summary>
    ''' Cleared when sorting by customer with a new page per customer, because the customer name
    ''' then appears in the page heading instead of a column.
    ''' </summary>
    Dim NeedCustColumn As Boolean

    ''' <summary>
    ''' Column letters picked from the layout string when the report starts, and used by the print
    ''' loop and DoNewPage.
    ''' </summary>
    Dim CustPOCol As String
    Dim SalesmanCol As String
    Dim PrmDateCol As String
    Dim CommentsCol As String

    ''' <summary>
    ''' Values of the record being printed, after padding; DoNewPage reads sCrtInvCustName for the
    ''' per-customer heading, so it must be set before a new page is started.
    ''' </summary>
    Dim sCrtInvComments As String
    Dim sCrtInvCustName As String
    Dim sCrtInvCustPO As String
    Dim sCrtInvJob As String
    Dim sCrtInvPrmDate As String
    Dim sCrtInvQty As String
    Dim sCrtInvSalesMan As String
    Dim sFilterCustomer As String
    Dim sPromisedDateText As String

    ''' <summary>
    ''' Promised date after flipping, kept only to build the sort key.
    ''' </summary>
    Dim sXPD As String

    ''' <summary>
    ''' Runs the whole report: dialogs, data load, key building, sorting, then row output, with
    ''' summary and wrap-up at the end.
    ''' </summary>
    Sub PRDSCReportModule(ByRef RptNo As String)

        Dim stb As New System.Text.StringBuilder

        ' Any runtime error jumps to PgmExit, which shows a message and resumes at the next
        ' statement, so the report carries on after an error.
        On Error GoTo PgmExit

        If Not RptODBC Then
            HelpIDAllocate.Hide()
        End If

        Dim Freight(12, 1) As Single
        Dim Total(12, 1) As Decimal

        Dim CrtEmpl(1) As String

        ReDim SortArray(MaxInvceSub)

        ' Resets the shared counters and flags a previous report run may have left set.
        IncludeNoSP = True      '20.08.21 
        LongestCustName = 0     'for pdf output width
        MaxInvceSub = 0
        NeedCustColumn = True
        NeedHdg = True
        NewPage = False
        NbrItems = 0
        NbrWdth = 11
        PageNbr = 0
        PrtCancelled = False
        ShowPrtDialog = True
        SomethingPrinted = False
        sLastItemCode = ""
        TotInvceSub = 0
        TotLines = 0
        TotQty = 0
        TotTBItems = 0

        RptItemCodeLen = 12
        ItemNameLen = 30
        RptCustNameLen = 28
        MaxCustPO = 20


        ' Picks one of two date range dialogs based on DatefromKeys; both leave the chosen range
        ' and financial year bounds in the same shared variables.
        If Not DatefromKeys Then
            DateRangeMth.ShowDialog()
            If ExitOkay = False Then
                MainWrapup()
                Exit Sub
            Else         '99.99.05 
                sFromDate = DateRangeMth.FromDateX '99.99.05 
                sToDate = DateRangeMth.ToDateX '99.99.05 
                sStartFY = DateRangeMth.StartFinancialYear '6.04.1,2 20220614
                sEndFY = DateRangeMth.EndFinancialYear '6.04.1,2 20220614
                DateRangeMth.Dispose()
            End If
        Else
            'same as the reports one to allow month end dates 11.7
            DateRange.ShowDialog()
            If ExitOkay = False Then
                MainWrapup()
                Exit Sub
            Else        '99.99.05 
                sFromDate = DateRange.FromDateX '99.99.05 
                sToDate = DateRange.ToDateX '99.99.05 
                sStartFY = DateRange.StartFinancialYear '6.04.1,2 20220614
                sEndFY = DateRange.EndFinancialYear '6.04.1,2 20220614
                DateRange.Dispose()
            End If
        End If

        If EscapeKeyPressed Then Exit Sub

        ' Turns the chosen dates into the ODBC and year-month-day forms that the sale readers use.
        SetDatesForODBC(sFromDate, sToDate, sODBCStartDate, sODBCFromDate, sODBCToDate, sFromYMD, sToYMD, sStartFY, sEndFY, sStartYMD, sEndYMD, ReportDate)

        If CustomersHaveBeenReadByID = False Then

READCUSTOMERSAGAIN:
            ' Retried for as long as the read reports a timeout; Escape or a cancelled read ends
            ' the report.
            ReadCustomersByID(MaxCustSub, TotCustSub, List1ID, List2ID, List3ID)
            If EscapeKeyPressed Or ExitOkay = False Then Exit Sub
            If TimeOutError = True Then
                GoTo READCUSTOMERSAGAIN
            End If
        End If

        ReadEmployeeCardsByID(EmplCardUID, EmplFirstName, EmplLastName, EmplName, TotEmplSub, MaxEmplSub)

        '11.7
        'the PRDSCH form forces in the job code and gets sort format options 2.7
        FilterPRDSCH.ShowDialog()

        If ExitOkay = False Then
            MainWrapup()
            Exit Sub
        End If

PRDSC_FormatOK:
        If FilterPRDSCH.PSSpacing = 1 Then
            crtspacing = 1
        Else
            crtspacing = 2
        End If

        sInvoiceStatus = sInvoiceStatus
        'if PSFormat=1, items down the left, next=2
        If FilterPRDSCH.PSFormat = 1 Then
            crtformat = 1
        Else
            crtformat = 2
        End If
        '14.03.1
        ExcludeItemCode = FilterPRDSCH.ExcludeItemCode
        ExcludeJobCode = FilterPRDSCH.ExcludeJobCode


        ' When sorting by customer, the customer combo is rebuilt from the card list, with " All
        ' Customers" first (item data 0) and card index CustSub as item data for each entry.
        If SortbyName = True Then
            'has been overwritten in the FilterCust form, must copy our card list items in first before calling it
            'remove all items
            FilterCSP.CmbCust.Items.Clear()
            'add back in the default card items
            For CustSub = 1 To TotCardSub
                If CustSub = 1 Then
                    FilterCSP.CmbCust.Items.Add(New CLstItem(" All Customers", 0))
                End If
                FilterCSP.CmbCust.Items.Add(New CLstItem(DT_CustName(CustSub), CustSub))
            Next CustSub
            FilterCSP.CmbCust.Text = FilterCSP.CmbCust.Items(0).ToString

            '6.5
            'change to use the customer filter which is only 1 field
            FilterCSP.ShowDialog()

            If ExitOkay = True Then

                sFilterCustomer = UCase(FilterCSP.Customer)
                ' The chosen index selects the card UID, which limits the sale reads to that
                ' customer.
                SelectedCardID = FilterCSP.CustItemData
                ' The sale readers keep only the card of SelectedCardUID ("" for all customers).
                SelectedCardUID = DT_CardUID(SelectedCardID)
            End If


            'new page per customer, so take out the customer column
            If NewPageFlag Then NeedCustColumn = False
        End If
        '6.5

        If FilterPRDSCH.PromisedDateName = "" Then sPromisedDateText = "Promised Date" Else sPromisedDateText = FilterPRDSCH.PromisedDateName   '11.7

        ' Column letters are taken from this string by position; NextCol starts at 2 because
        ' column A is fixed by the format.
        sX = "ABCDEFGHIJKLMNOP"

        If crtformat = 1 Then
            'Promised Date
            PrmDateCol = "A"

            NextCol = 2
            If ExcludeJobCode = False Then   '14.03.1
                JobCol = Mid(sX, NextCol, 1)
                NextCol = NextCol + 1
            End If

            QtyCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1

            If ExcludeItemCode = False Then  '14.03.1
                ItemCodeCol = Mid(sX, NextCol, 1)
                NextCol = NextCol + 1

                ItemNameCol = Mid(sX, NextCol, 1)
                NextCol = NextCol + 1
            Else
                ItemNameCol = Mid(sX, NextCol, 1)
                NextCol = NextCol + 1
            End If

            If NeedCustColumn = True Then
                CustNameCol = Mid(sX, NextCol, 1)
                NextCol = NextCol + 1
            End If

            If IncludeInvNo <> 0 Then
                InvNoCol = Mid(sX, NextCol, 1)
                NextCol = NextCol + 1
            End If

            CustPOCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1

            CommentsCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1

        End If

        If crtformat = 2 Then
            DateCol = "A"

            NextCol = 2
            If ExcludeJobCode = False Then    '14.03.1
                JobCol = Mid(sX, NextCol, 1)
                NextCol = NextCol + 1
            End If

            QtyCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1

            If ExcludeItemCode = False Then  '14.03.1
                ItemCodeCol = Mid(sX, NextCol, 1)
                NextCol = NextCol + 1
            End If

            ItemNameCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1

            If NeedCustColumn = True Then
                CustNameCol = Mid(sX, NextCol, 1)
                NextCol = NextCol + 1
            End If

            If IncludeInvNo <> 0 Then
                InvNoCol = Mid(sX, NextCol, 1)
                NextCol = NextCol + 1
            End If

            CustPOCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1

            'SalesmanCol
            SalesmanCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1

            PrmDateCol = Mid(sX, NextCol, 1)
            NextCol = NextCol + 1

        End If

        If BodyFont = 0 Then BodyFont = 9

        ' Explicit page lengths override the font-based table; otherwise a larger body font means
        ' fewer lines, e.g. font 11 gives 42 landscape lines.
        If PTLines > 0 Then
            'override purchases defaults
            PtrtLines = PTLines
            LscpLines = LSLines
        Else
            If BodyFont = 9 Then PtrtLines = 66 : LscpLines = 48
            If BodyFont = 10 Then PtrtLines = 63 : LscpLines = 45
            If BodyFont = 11 Then PtrtLines = 60 : LscpLines = 42
            If BodyFont = 12 Then PtrtLines = 57 : LscpLines = 39
        End If

        ' Only the landscape length drives page breaks, matching the fixed landscape orientation.
        RptLines = LscpLines

        PrnOrient = 2   'only supports landscape for now


        sInvoiceType = "I"


        CanCombineJobs = 0
        DontNeedSP = True
        IncludeNoSP = True

        For InvTypeNbr = 1 To 2
            If InvTypeNbr = 1 Then

                'get slips or orders 6.18
                If sInvoiceStatus = "I" Or sInvoiceStatus = "B" Then
                    TargetTable = "INV"

                    DontNeedSP = True
                    IncludeNoSP = True
                    SalesByDate = True
                    SalesBySource = False

                    ReadAPI_Item_Sales_Entries()
                End If
            End If

            If InvTypeNbr = 2 Then
                'get slips or orders 6.18
                If sInvoiceStatus = "OR" Or sInvoiceStatus = "B" Then

                    '6.18
                    TargetTable = "ORD"

                    DontNeedSP = True
                    IncludeNoSP = True
                    SalesByDate = True
                    SalesBySource = False

                    ReadAPI_Item_Sales_Entries()
                End If
            End If
        Next InvTypeNbr
        ' Cleared so later reads are not limited to the customer chosen here.
        SelectedCardUID = ""

        If TotInvceSub = 0 Then
            sTxt = "No Item sale records found "
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
            MainWrapup()
            Exit Sub
        End If

        TotSortSub = TotInvceSub
        ReDim Preserve SortArray(TotSortSub)

        ' Builds one 86-character sort key per record; the field order in the key depends on the
        ' chosen sort.
        For SortSub = 1 To TotSortSub

            'Customer
            CustSub = InvceCustSub(SortSub)

            'create a modified (possibly) customer name for the Sort

            sXCust = Left(DT_CustName(CustSub), FullCustNameLen)
            ' Customer names are padded to full length so shorter names do not sort out of place.
            If Len(sXCust) < FullCustNameLen Then sXCust = sXCust + Space(FullCustNameLen - Len(sXCust))

            '11.6
            'Invoice date - Change to use the Invoice date 

            sX = InvceDate(SortSub)

            If WinDateFormat = "DMY" Then
                FlipDateNZ(sX)
            Else
                FlipDateUS(sX)
            End If
            sXDate = sX

            'create a modified (possibly) ItemCode for the Sort
            sCrtItemCode = InvceItemCode(SortSub)

            ' Numeric item codes get leading zeros up to FullItemCodeLen so they sort by value,
            ' e.g. "42" with length 6 becomes "000042" and sorts before "000100"; other codes are
            ' padded with spaces.
            If Len(sCrtItemCode) < FullItemCodeLen Then
                If IsNumeric_Renamed(sCrtItemCode) Then
PRDSC_DoTheZerosAgain:
                    sCrtItemCode = "0" + sCrtItemCode
                    If Len(sCrtItemCode) <> FullItemCodeLen Then GoTo PRDSC_DoTheZerosAgain
                Else
                    sCrtItemCode = sCrtItemCode + Space(25 - Len(sCrtItemCode))
                End If
            End If

            ' The invoice number goes through Val and is right-aligned in 25 characters so string
            ' order matches numeric order, e.g. 99 sorts before 100.
            XDouble = Val(InvceInvNo(SortSub))
            sX = XDouble '2.13.1
            While Len(sX) < 25
                sX = " " + sX
            End While

            sCrtInvNo = sX

            sXJob = Left(InvceJob(SortSub), 25)
            If Len(sXJob) < 25 Then sXJob = sXJob + Space(25 - Len(sXJob))

            'promised date
            sX = InvcePrmDate(SortSub)

            If WinDateFormat = "DMY" Then
                FlipDateNZ(sX)
            Else
                FlipDateUS(sX)
            End If

            sXPD = sX

            '------------------------
            sXSub = LTrim(Str(SortSub))
            While Len(sXSub) <> 5
                sXSub = "0" + sXSub
            End While

            SortLen = 86
            SortArray(SortSub) = Space(86)

            ' Each sort option writes its main field first and the following fields as
            ' tie-breakers, e.g. by date: date (1-6), customer (7-31), item code (32-56), job
            ' (57-81).
            If SortbyDate = True Then
                Mid(SortArray(SortSub), 1, 6) = sXDate
                Mid(SortArray(SortSub), 7, 25) = Left(sXCust, 25)
                Mid(SortArray(SortSub), 32, 25) = Left(sCrtItemCode, 25)
                Mid(SortArray(SortSub), 57, 25) = Left(sXJob, 25)

            ElseIf SortbyItem = True Then
                Mid(SortArray(SortSub), 1, 25) = Left(sCrtItemCode, 25)
                Mid(SortArray(SortSub), 26, 6) = sXPD
                Mid(SortArray(SortSub), 32, 25) = Left(sXCust, 25)
                Mid(SortArray(SortSub), 57, 25) = Left(sXJob, 25)

            ElseIf SortbyName = True Then
                Mid(SortArray(SortSub), 1, 25) = Left(sXCust, 25)
                Mid(SortArray(SortSub), 26, 6) = sXPD
                Mid(SortArray(SortSub), 32, 25) = Left(sCrtItemCode, 25)
                Mid(SortArray(SortSub), 57, 25) = Left(sXJob, 25)

            ElseIf SortByInvoice = True Then
                'sometimes duplicats are lost in the sort apparently
                'so we have to result only to the last record printed but
                'checking item number for each item under the same invoice

                Mid(SortArray(SortSub), 1, 25) = Left(sCrtInvNo, 25)   'was 10 
                Mid(SortArray(SortSub), 26, 25) = Left(sXCust, 25)    'was 27
                Mid(SortArray(SortSub), 51, 6) = sXPD
                Mid(SortArray(SortSub), 57, 25) = Left(sCrtItemCode, 25)   'was 62


            ElseIf SortbyJob = True Then
                Mid(SortArray(SortSub), 1, 25) = Left(sXJob, 25)
                Mid(SortArray(SortSub), 26, 25) = Left(sXCust, 25)
                Mid(SortArray(SortSub), 51, 6) = sXPD
                Mid(SortArray(SortSub), 57, 25) = Left(sCrtItemCode, 25)

            ElseIf SortbyPrmDate = True Then
                Mid(SortArray(SortSub), 1, 6) = sXPD
                Mid(SortArray(SortSub), 7, 25) = Left(sXCust, 25)
                Mid(SortArray(SortSub), 32, 25) = Left(sCrtItemCode, 25)
                Mid(SortArray(SortSub), 57, 25) = Left(sXJob, 25)

            End If

            ' Because every key ends in its own unique index, no two keys are equal.
            Mid(SortArray(SortSub), 82, 5) = sXSub
        Next SortSub


        TotSortSub = SortSub - 1
        If TotSortSub = 0 Then
            N = MsgBox("No entries found matching the selection details", MsgBoxStyle.OkCancel, "No entries found")
            Exit Sub
        End If

        ' Sorts only entries 1 to TotSortSub, in the direction given by sSortOrder.
        QSort(SortArray, 1, TotSortSub, sSortOrder)

        If PrintToFile = 0 Then GoTo PRDSC_L0

' For file output the user picks an Excel file and all printer flags are switched to file output
' before the workbook is opened.
OutputFile:
        OutputFileType = "EXCEL"
        GetOutputFileName(ExitOkay, OutputFileType)
        If ExitOkay = True Then

            'so any hardcoded calls to the XPSPrinter will get sent to Excel
            PrintToPrinter = False
            PrintToFile = True
            ExcelFile = True     '3.15
            ExcelOutputFile = True   '14.01

        Else
            Exit Sub
        End If

        OpenExcelFile(XLAPP, XLWB, XLWS, "L")
        ' Output starts at row 1 and moves down with each heading, detail and total row.
        XLRow = 1

        ExcelFile = True     '3.15
        ShowPrtDialog = False    '3.28 dont show report format dialogue if going to Excel

PRDSC_L0:

        For SortSub = 1 To TotSortSub
            ' The last five characters of the sorted key give the index of the record to print.
            CrtSub = Val(Right(SortArray(SortSub), 5))

            sCrtInvPrmDate = InvcePrmDate(CrtSub)
            sCrtInvNo = InvceInvNo(CrtSub)
            sCrtItemCode = Left(InvceItemCode(CrtSub), FullItemCodeLen)

            sCrtItemName = Left(InvceItemName(CrtSub), ItemNameLen)

            sCrtInvDate = InvceDate(CrtSub)        '11.6

            '9.12.1
            If WinDateFormat = "DMY" Then
                FixdateNZ(sCrtInvDate, BadDate)
            End If

            ' Quantities are formatted by PrepareFigs into an 8-character field using the
            ' configured number of decimals.
            FmtStr = InvceQty(CrtSub)
            If DecimalsForQty = 0 Then
                FmtDecimals = True
            Else
                FmtDecimals = DecimalsForQty
            End If
            FmtLen = 8
            PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)
            sCrtInvQty = FmtStr

            'Customer
            CustSub = InvceCustSub(CrtSub)
            sCrtInvCustName = DT_CustName(CustSub)

            If NeedCustColumn = True Then
                sCrtInvCustName = Left(DT_CustName(CustSub), RptCustNameLen)
            End If

            sCrtInvCustPO = InvceCustPO(CrtSub)
            sCrtInvJob = InvceJob(CrtSub)
            sCrtInvComments = InvceComments(CrtSub)
            sCrtInvSalesMan = InvceSalesman(CrtSub)

            'Print each record

            'pad promised date
            L = Len(sCrtInvPrmDate)
            If L < 10 Then sCrtInvPrmDate = sCrtInvPrmDate + Space(10 - L)

            L = Len(sCrtInvNo)
            If L < 10 Then sCrtInvNo = sCrtInvNo + Space(10 - L)

            'item code
            L = Len(sCrtItemCode)
            If L < 10 Then sCrtItemCode = sCrtItemCode + Space(10 - L)

            'item name
            L = Len(sCrtItemName)
            If L < 25 Then sCrtItemName = sCrtItemName + Space(25 - L)


            'pad InvoiceQty
            L = Len(sCrtInvQty)
            If L < 10 Then sCrtInvQty = sCrtInvQty + Space(10 - L)

            'Pad Job
            L = Len(sCrtInvJob)
            If L < 10 Then sCrtInvJob = sCrtInvJob + Space(10 - L)

            'pad Comments  'was 5 columns worth
            L = Len(sCrtInvComments)
            If L < 25 Then sCrtInvComments = sCrtInvComments + Space(25 - L)

            ' At the page length, NewPage is set and NeedHdg cleared so that DoNewPage ends the
            ' current page before starting the next.
            If TotLines >= RptLines Then
                'DoNewpage will close off the next
                NewPage = True
                NeedHdg = False
            End If

            If NeedHdg Or NewPage Then DoNewPage()
            If PrtCancelled Then Exit For

            ' In demo mode output stops once more than 30 lines are on the page, and a notice is
            ' written on the next row.
            If SKRunMode = "Demo" And TotLines > 30 And Not Lorlaro Then
                XLRow = XLRow + 1
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = True
                Exit For
            End If

            ' When sorting by customer with a page per customer, a change of customer closes the
            ' previous customer's section, if any rows were written, and starts a fresh page
            ' numbered from the start.
            If SortbyName = True Then
                If sCrtInvCustName <> sLastCustName Then
                    If NewPageFlag Then
                        'hmmm. nothing printed so we cant start a new page
                        If SomethingPrinted Then
                            INVSummary()
                            NeedHdg = True
                            NewPage = True
                        End If
                        If NeedHdg Or NewPage Then
                            PageNbr = 0
                            DoNewPage()
                            NbrItems = 0
                        End If
                    End If
                End If
            End If

            If SortbyItem = True Then

                ' On a change of item, the previous item's total is written (only while item codes
                ' are shown), and a new page is started if fewer than 8 lines are left.
                If sCrtItemCode <> sLastItemCode Then

                    If sLastItemCode <> "" Then
                        If ExcludeItemCode = False Then PrintItemTotal()    '14.03.1
                    End If

                    If TotLines >= (RptLines - 8) Then
                        'DoNewpage will close off the next
                        NewPage = True
                        NeedHdg = False
                    End If

                    If NeedHdg Or NewPage Then DoNewPage()
                End If

                ' total Item quantity
                TotQty = TotQty + InvceQty(CrtSub)
            End If

            If crtformat = 1 Then

                XLWS.Cells(XLRow, PrmDateCol).Value = sCrtInvPrmDate

                If ExcludeJobCode = False Then   '14.03.1
                    XLWS.Cells(XLRow, JobCol).Value = sCrtInvJob
                End If

                XLWS.Cells(XLRow, QtyCol).Value = sCrtInvQty

                If ExcludeItemCode = False Then       '14.03.1
                    ' A leading apostrophe makes Excel store the value as text, which keeps
                    ' leading zeros and stops numeric conversion.
                    XLWS.Cells(XLRow, ItemCodeCol).Value = "'" + sCrtItemCode
                End If

                'item name
                XLWS.Cells(XLRow, ItemNameCol).Value = sCrtItemName

                If NeedCustColumn = True Then
                    XLWS.Cells(XLRow, CustNameCol).Value = sCrtInvCustName
                End If

                If IncludeInvNo <> 0 Then
                    XLWS.Cells(XLRow, InvNoCol).Value = sCrtInvNo
                End If

                XLWS.Cells(XLRow, CustPOCol).Value = "'" + sCrtInvCustPO

                XLWS.Cells(XLRow, CommentsCol).Value = sCrtInvComments  'description

                XLRow = XLRow + 1

            End If

            If crtformat = 2 Then

                XLWS.Cells(XLRow, DateCol).Value = "'" + sCrtInvDate

                If ExcludeJobCode = False Then          '14.03.1
                    XLWS.Cells(XLRow, JobCol).Value = "'" + sCrtInvJob
                End If

                XLWS.Cells(XLRow, QtyCol).Value = sCrtInvQty

                If ExcludeItemCode = False Then       '14.03.1
                    XLWS.Cells(XLRow, ItemCodeCol).Value = sCrtItemCode        '10.28
                End If

                'item name
                XLWS.Cells(XLRow, ItemNameCol).Value = sCrtItemName

                If NeedCustColumn = True Then
                    XLWS.Cells(XLRow, CustNameCol).Value = sCrtInvCustName
                End If

                If IncludeInvNo <> 0 Then
                    XLWS.Cells(XLRow, InvNoCol).Value = "'" + sCrtInvNo
                End If


                XLWS.Cells(XLRow, CustPOCol).Value = "'" + sCrtInvCustPO

                XLWS.Cells(XLRow, SalesmanCol).Value = sCrtInvSalesMan

                XLWS.Cells(XLRow, PrmDateCol).Value = sCrtInvPrmDate

                XLRow = XLRow + 1
            End If

            TotLines = TotLines + 1
            If crtspacing = 2 Then
                XLRow = XLRow + 1
                TotLines = TotLines + 1
            End If

            SomethingPrinted = True
            NbrItems = NbrItems + 1
            ' These values are compared with the next record to detect a change of customer or
            ' item.
            sLastCustName = sCrtInvCustName

            sLastItemCode = sCrtItemCode
        Next SortSub

        ' After a full run, the last item total is written before the summary; if the loop wrote
        ' nothing, the user is told there was no output.
        If Not PrtCancelled Then

            If SomethingPrinted Then

                If SortbyItem = True Then
                    If sLastItemCode <> "" Then
                        If ExcludeItemCode = False Then PrintItemTotal()  '14.03.1
                    End If
                End If

                INVSummary()
            Else
                sTxt = "No output to print for Report "
                iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
            End If
        End If

        MainWrapup()
        Exit Sub

PgmExit:
        ' Error 94 is skipped without a message; any other error is shown, and both resume at the
        ' next statement.
        If Err().Number = 94 Then
            Resume Next
        End If

        sHdg = "Error Message"
        sTxt = "An error has occurred - " + Err().Description
        iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, sHdg)
        Resume Next

    End Sub

    ''' <summary>
    ''' Starts a page: resets the line count, builds the title, has ReportHeading write it, then
    ''' writes the column headings for the current format and underlines them.
    ''' </summary>
    Private Sub DoNewPage()

        TotLines = 0

        HdgText = "Production Schedule"

        ' With a page per customer the title names the customer of the current record; otherwise
        ' it names the document type chosen.
        If SortbyName And NewPageFlag Then
            HdgText = HdgText + " for " + sCrtInvCustName
        Else
            If sInvoiceStatus = "I" Then HdgText = HdgText + " - Invoices"
            If sInvoiceStatus = "B" Then HdgText = HdgText + " - Invoices and Orders"
            If sInvoiceStatus = "OR" Then HdgText = HdgText + " - Orders"
            If sInvoiceStatus = "Q" Then HdgText = HdgText + " - Quotes"
        End If

        If PrintToFile <> 0 Then MergeCols = "DE"

        ' ReportHeading can cancel printing through PrtCancelled, in which case no column headings
        ' are written.
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)

        If PrtCancelled Then Exit Sub

        sTxt = "Invoice No"
        If sInvoiceStatus = "OR" Then sTxt = "Order No"

        If crtformat = 1 Then

            'Promised Date
            XLWS.Range(XLWS.Cells(XLRow, PrmDateCol), XLWS.Cells(XLRow, PrmDateCol)).ColumnWidth = 12
            XLWS.Cells(XLRow, PrmDateCol).Value = sPromisedDateText    '11.7

            If ExcludeJobCode = False Then      '14.03.1
                XLWS.Cells(XLRow, JobCol).Value = SingleJobDefinition
            End If

            XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, QtyCol)).HorizontalAlignment = Excel.Constants.xlRight
            XLWS.Cells(XLRow, QtyCol).Value = "Quantity"

            If ExcludeItemCode = False Then       '14.03.1
                XLWS.Cells(XLRow, ItemCodeCol).Value = "Item Number"
            End If
            XLWS.Range(XLWS.Cells(XLRow, ItemNameCol), XLWS.Cells(XLRow, ItemNameCol)).ColumnWidth = 20
            XLWS.Cells(XLRow, ItemNameCol).Value = "Item Name"

            If NeedCustColumn = True Then
                XLWS.Columns(CustNameCol & ":" & CustNameCol).ColumnWidth = 20
                XLWS.Cells(XLRow, CustNameCol).Value = "Customer"
            End If

            If IncludeInvNo <> 0 Then XLWS.Cells(XLRow, InvNoCol).Value = sTxt

            XLWS.Cells(XLRow, CustPOCol).Value = "Cust PO"

            XLWS.Cells(XLRow, CommentsCol).Value = "Comments"
            ' Records the rightmost column so underlines reach across the whole report width.
            sRightCol = CommentsCol
        End If

        If crtformat = 2 Then

            XLWS.Range(XLWS.Cells(XLRow, DateCol), XLWS.Cells(XLRow, DateCol)).ColumnWidth = 12
            XLWS.Cells(XLRow, DateCol).Value = "Date"   'used to be invoice date

            If ExcludeJobCode = False Then     '14.03.1
                XLWS.Cells(XLRow, JobCol).Value = SingleJobDefinition
            End If

            XLWS.Range(XLWS.Cells(XLRow, QtyCol), XLWS.Cells(XLRow, QtyCol)).HorizontalAlignment = Excel.Constants.xlRight
            XLWS.Cells(XLRow, QtyCol).Value = "Quantity"

            If ExcludeItemCode = False Then    '14.03.1
                XLWS.Cells(XLRow, ItemCodeCol).Value = "Item Number"
            End If

            XLWS.Range(XLWS.Cells(XLRow, ItemNameCol), XLWS.Cells(XLRow, ItemNameCol)).ColumnWidth = 20
            XLWS.Cells(XLRow, ItemNameCol).Value = "Item Name"

            If NeedCustColumn = True Then
                XLWS.Columns(CustNameCol & ":" & CustNameCol).ColumnWidth = 20
                XLWS.Cells(XLRow, CustNameCol).Value = "Customer"
            End If

            If IncludeInvNo <> 0 Then XLWS.Cells(XLRow, InvNoCol).Value = sTxt

            XLWS.Cells(XLRow, CustPOCol).Value = "Cust PO"

            'SalesmanCol
            XLWS.Cells(XLRow, SalesmanCol).Value = "Salesperson"   '11.6

            XLWS.Cells(XLRow, PrmDateCol).Value = sPromisedDateText    '11.7

            sRightCol = PrmDateCol
        End If

        'underline heading across whole width
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous

        ' Detail rows start on the row after the headings.
        XLRow = XLRow + 1

    End Sub

    ''' <summary>
    ''' Closes a section: underlines the last row written and, unless each customer has its own
    ''' page, writes the count of printed items and the sort used.
    ''' </summary>
    Private Sub INVSummary()


        If SortbyDate = True Then sX = "Date"
        If SortbyItem = True Then sX = "Item"
        If SortbyName = True Then sX = "Customer and Promised Date"
        If SortByInvoice = True Then sX = "Invoice"
        If SortbyJob = True Then sX = "Job"
        If SortbyPrmDate = True Then sX = "Promised Date"

        ' When sorting by item, PrintItemTotal has already left a gap, so no extra row is skipped.
        If SortbyItem = False Then
            XLRow = XLRow + 1
        End If

        'underline the last row
        XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous


        If Not NewPageFlag Then
            XLWS.Cells(XLRow, "A").Value = Str(NbrItems) + " items sorted by " + sX
            XLRow = XLRow + 1
        End If

    End Sub

    ''' <summary>
    ''' Writes the running quantity for the item just finished under the quantity column, below an
    ''' underline of its last row, then leaves a blank row and resets the total.
    ''' </summary>
    Private Sub PrintItemTotal()

        'show totals for prev Item
        FmtStr = TotQty
        If DecimalsForQty = 0 Then
            FmtDecimals = True
        Else
            FmtDecimals = DecimalsForQty
        End If
        FmtLen = 8
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, FmtDlsn, "", FmtBrktFound)

        'must have extra spaces against the last item printed for this item
        sTxt = FmtStr

        XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous

        XLWS.Cells(XLRow, QtyCol).Value = sTxt
        ' Two rows are used, the total and a blank one, and both count toward the page length.
        XLRow = XLRow + 2
        TotLines = TotLines + 2

        TotQty = 0

    End Sub
End Module
