Imports MYOB.AccountRight.SDK

Imports MYOB.AccountRight.SDK.Contracts.Version2

Imports MYOB.AccountRight.SDK.Services

Partial Module AllCommonStuff


    ''' <summary>
    ''' Id: Module_Main.LoadReportTitles
    ''' <para>Summary: Sets Report Names and Numbers</para>
    ''' </summary>
    Private Sub LoadReportTitles()
        '   This routine is to load report names into an array for later use
        '   Also used is Help context numbers from Help file
        ReDim RptNames(108)

        'position of Report number in array
        RptNbrPos = 10
        'position of Favourite Y or Space        
        RptFavPos = 13
        'position of Essential Description
        RptEssPos = 14
        'position of Administrator Required
        RptARPos = 15
        'position of Report title in array
        RptNamePos = 17

        ' TotalReports is zeroed here and only receives the row count once the last report row is
        ' stored. RptNames was sized to 108, which gives indexes 0 to 108: exactly the 109 rows
        ' below. Adding a row therefore needs a larger bound, or the extra assignment goes past
        ' the end of the array.
        TotalReports = 0

        ' N is reset to -1 so the first entry lands at index 0. The same shared N is reused for
        ' all three lists, and any caller's value in N is lost.
        N = -1
        ' For this line, Mid(s, 10, 3) gives "069", columns 13 and 14 are spaces and column 15 is
        ' "A". Every line here has a space at column 13, so none starts as a favourite.
        N += 1 : RptNames(N) = "BSWLY    069  A Balance Sheet (With Last Year)   "
        ' Column 16 is a space in every row, and the title starts at RptNamePos, column 17. Mid(s,
        ' 17) on this row gives "Budget Alert" followed by its padding spaces.
        N += 1 : RptNames(N) = "PLALRT   079  A Budget Alert                     "
        ' Some reports appear twice under different titles with the same code and number, so the
        ' 109 rows hold fewer distinct reports.
        N += 1 : RptNames(N) = "CBGT     004  A Budget Comparison (Categories P&L)"
        ' Here column 14 holds "E", so this row reads as essential. The rows above have a space
        ' there and do not.
        N += 1 : RptNames(N) = "JBGT     001 EA Budget Comparison (Jobs P&L)     "
        ' The two JBORD 039 rows differ at column 14 (" A" here, "EA" later), so the essential
        ' flag read for 039 depends on which row is used.
        N += 1 : RptNames(N) = "JBORD    039  A Budget Comparison (Jobs with Orders)"
        ' Rows are grouped by title, not by report number, so a row's index in RptNames says
        ' nothing about its number. The number has to be read with Mid at RptNbrPos as three-digit
        ' text with leading zeros, such as "044".
        N += 1 : RptNames(N) = "PLWLY    044  A Budget Comparison (Portrait)     "
        N += 1 : RptNames(N) = "PLBGT    003  A Budget Comparison (Landscape)    "
        N += 1 : RptNames(N) = "PLBFC    076  A Budget Comparison (With Forecast)"
        N += 1 : RptNames(N) = "CBGTF    005  A Budget Forecast (Categories)     "
        N += 1 : RptNames(N) = "JBGTF    002 EA Budget Forecast (Jobs)           "
        N += 1 : RptNames(N) = "BGTFC    006  A Budget Forecast (Profit and Loss)"
        N += 1 : RptNames(N) = "BFTRD    007  A Budget Forecast (Trading Accounts)"
        ' This row has the same code, number and flags as the row at index 2 (CBGT 004). Only the
        ' title differs.
        N += 1 : RptNames(N) = "CBGT     004  A Category Budget Comparison (P&L) "
        ' This row repeats the code, number and flags of index 8 (CBGTF 005) under a shorter
        ' title.
        N += 1 : RptNames(N) = "CBGTF    005  A Category Budget Forecast         "
        N += 1 : RptNames(N) = "CTPLS    046  A Category Profit and Loss         "
        N += 1 : RptNames(N) = "CTPLM    047  A Category Profit and Loss (MultiPeriod)"
        ' The Consolidated rows mix the essential flag. CONBS, CONPL and CONTB carry "E" at column
        ' 14, while CONBC and CONFC have a space.
        N += 1 : RptNames(N) = "CONBS    008 EA Consolidated Balance Sheet       "
        N += 1 : RptNames(N) = "CONBC    092  A Consolidated Budget Comparison   "
        N += 1 : RptNames(N) = "CONFC    093  A Consolidated Budget Forecast     "
        N += 1 : RptNames(N) = "CONPL    009 EA Consolidated Profit and Loss     "
        N += 1 : RptNames(N) = "CONTB    075 EA Consolidated Trial Balance       "
        N += 1 : RptNames(N) = "CURPMT   097  A Currency Payment Analysis        "
        N += 1 : RptNames(N) = "CRDLST   010 EA Customer Card List               "
        N += 1 : RptNames(N) = "CRDTLS   011 EA Customer Details                 "
        N += 1 : RptNames(N) = "CPTHL    054 EA Customer Payments                "
        N += 1 : RptNames(N) = "FRTMAN   051 EA Freight Manifest                 "
        N += 1 : RptNames(N) = "GLDTL    012 EA General Ledger (Detail)          "
        N += 1 : RptNames(N) = "GSTEXC   052 EA GST Exceptions                   "
        N += 1 : RptNames(N) = "GST      013 EA GST Report                       "
        ' Every Inventory row from here down to Inventory Valuation has a space at column 14, so
        ' none of them is marked essential.
        N += 1 : RptNames(N) = "INVAB    014  A Inventory Aged Balances          "
        N += 1 : RptNames(N) = "INVAVL   015  A Inventory Availability           "
        N += 1 : RptNames(N) = "INVAVM   061  A Inventory Availability (Monthly) "
        N += 1 : RptNames(N) = "INVBTC   104  A Inventory Built Item Cost        "
        ' Titles are not padded to one width, so the text from column 17 may carry trailing spaces
        ' of varying length.
        N += 1 : RptNames(N) = "INVUSE   102  A Inventory Component Usage"
        N += 1 : RptNames(N) = "INVCBT   100  A Inventory Components for Built Items"
        N += 1 : RptNames(N) = "INVCSO   099  A Inventory Components by Sales Order"
        N += 1 : RptNames(N) = "INVFRA   095  A Inventory Freight Adjustments    "
        N += 1 : RptNames(N) = "INVDTL   087  A Inventory Item Details           "
        N += 1 : RptNames(N) = "INVLDC   083  A Inventory Landed Costs           "
        N += 1 : RptNames(N) = "INVLCN   071  A Inventory Locations              "
        N += 1 : RptNames(N) = "INVPL    090  A Inventory Price List             "
        N += 1 : RptNames(N) = "INVPFM   088  A Inventory Purchases Order Form   "
        N += 1 : RptNames(N) = "INVSFM   089  A Inventory Sales Order Form       "
        N += 1 : RptNames(N) = "INVCPS   016  A Inventory Status Report          "
        N += 1 : RptNames(N) = "INVALT   040  A Inventory Stock Alert            "
        N += 1 : RptNames(N) = "INVST    017  A Inventory Stock Turn             "
        N += 1 : RptNames(N) = "INVVAL   059  A Inventory Valuation              "
        ' The Job rows from here to Job Transactions all carry "E" at column 14.
        N += 1 : RptNames(N) = "JBACT    041 EA Job Activity                     "
        N += 1 : RptNames(N) = "JBALT    045 EA Job Budget Alert                 "
        ' This row matches index 3 (JBGT 001 EA) in code, number and flags. Only the title is
        ' different.
        N += 1 : RptNames(N) = "JBGT     001 EA Job Budget Comparison (P&L)      "
        N += 1 : RptNames(N) = "JBORD    039 EA Job Budget Comparison (with Orders)"
        ' This row matches index 9 (JBGTF 002 EA) apart from the title.
        N += 1 : RptNames(N) = "JBGTF    002 EA Job Budget Forecast              "
        N += 1 : RptNames(N) = "JBCOL    018 EA Job Comparison                   "
        N += 1 : RptNames(N) = "JBLIST   055 EA Job List                         "
        N += 1 : RptNames(N) = "JBPROF   094 EA Job Profitability                "
        N += 1 : RptNames(N) = "JBPLS    019 EA Job Profit and Loss              "
        N += 1 : RptNames(N) = "JBPLM    020 EA Job Profit and Loss (MultiPeriod)"
        N += 1 : RptNames(N) = "JBRSLT   021 EA Job Results (With Expenses)      "
        N += 1 : RptNames(N) = "JBWMGN   101 EA Job Sales (With Categories)      "
        N += 1 : RptNames(N) = "JBTRN    077 EA Job Transactions                 "
        N += 1 : RptNames(N) = "PAYTS    022  A Payroll Timesheet Summary        "
        N += 1 : RptNames(N) = "PRDSC    023 EA Production Schedule              "
        N += 1 : RptNames(N) = "PLITEM   056 EA Profit and Loss (Item)           "
        N += 1 : RptNames(N) = "PLTRD    024 EA Profit and Loss (Trading Acs)    "
        N += 1 : RptNames(N) = "PRFWLY   070 EA Profit and Loss (With Last Year) "
        ' The currency rows (PCHCRY, SALCRY, SALCRD, CURPMT) all have a space at column 14 and are
        ' not essential.
        N += 1 : RptNames(N) = "PCHCRY   086  A Purchases by Currency            "
        N += 1 : RptNames(N) = "ITMPUR   058 EA Purchases by Item                "
        N += 1 : RptNames(N) = "INVPD    025 EA Purchases Detail                 "
        N += 1 : RptNames(N) = "PCHPAY   082 EA Purchases Payable                "
        N += 1 : RptNames(N) = "INVPS    026 EA Purchases Summary                "
        N += 1 : RptNames(N) = "SALCRY   080  A Sales by Currency                "
        N += 1 : RptNames(N) = "SALCRD   096  A Sales by Currency (Details)      "
        N += 1 : RptNames(N) = "ITSCS    027 EA Sales by Customer                "
        N += 1 : RptNames(N) = "ITSCIT   028 EA Sales by Customer (Item)         "
        N += 1 : RptNames(N) = "SLCUDT   084 EA Sales by Customer (Item Detail)  "
        N += 1 : RptNames(N) = "SALINV   067 EA Sales by Customer (Invoice)      "
        N += 1 : RptNames(N) = "CSDMC    048 EA Sales by Customer (Monthly Items)"
        N += 1 : RptNames(N) = "CSMGN    073 EA Sales by Customer (Monthly Margins)"
        N += 1 : RptNames(N) = "SALBKO   103 EA Sales by Customer (Orders)       "
        N += 1 : RptNames(N) = "CSTRN    068 EA Sales by Customer (Turnover)     "
        N += 1 : RptNames(N) = "CSSAL    072 EA Sales by Customer (Value)        "
        N += 1 : RptNames(N) = "CSVAR    063 EA Sales by Customer (Variance)     "
        N += 1 : RptNames(N) = "ITMSAL   057 EA Sales by Item                    "
        N += 1 : RptNames(N) = "ITSITM   029 EA Sales by Item (Customer)         "
        N += 1 : RptNames(N) = "CSDMI    049 EA Sales by Item (Monthly)          "
        N += 1 : RptNames(N) = "ITMSHP   066 EA Sales by Item (Shipping Summary) "
        N += 1 : RptNames(N) = "ITMVAR   064 EA Sales by Item (Variance)         "
        N += 1 : RptNames(N) = "ITMWLY   053 EA Sales by Item (With Last Year)   "
        N += 1 : RptNames(N) = "ITSVOL   078 EA Sales by Item (With Volumes)     "
        ' At seven letters, SALEJOB is the longest code in the list. A code must end before column
        ' 10, because the number is read at the fixed RptNbrPos and a longer code would push it
        ' out of place.
        N += 1 : RptNames(N) = "SALEJOB  098  A Sales by Job                     "
        N += 1 : RptNames(N) = "SALELC   081  A Sales by Location                "
        N += 1 : RptNames(N) = "SALSPL   091  A Sales by Supplier                "
        N += 1 : RptNames(N) = "INVOD    030 EA Sales Details                    "
        N += 1 : RptNames(N) = "SALEOD   060  A Sales Orders                     "
        N += 1 : RptNames(N) = "SALESR   062 EA Sales Receivable                 "
        N += 1 : RptNames(N) = "INVOS    031 EA Sales Summary                    "
        ' All ten Salesperson rows, and the three Time Billing rows after them, have a space at
        ' column 14.
        N += 1 : RptNames(N) = "SPCOMM   032  A Salesperson Commission           "
        N += 1 : RptNames(N) = "SPCUST   033  A Salesperson Customer Details     "
        N += 1 : RptNames(N) = "ITSSPC   034  A Salesperson Sales (Customer)     "
        N += 1 : RptNames(N) = "ITSSPD   035  A Salesperson Sales (Item)         "
        N += 1 : RptNames(N) = "SBSIGP   036  A Salesperson Sales (Item Groups)  "
        N += 1 : RptNames(N) = "SSPMTH   050  A Salesperson Sales (Monthly Items)"
        N += 1 : RptNames(N) = "SPMGN    074  A Salesperson Sales (Monthly Margins)"
        N += 1 : RptNames(N) = "ITSSPS   037  A Salesperson Sales (Summary)      "
        N += 1 : RptNames(N) = "ITSSPU   038  A Salesperson Sales (Units)        "
        N += 1 : RptNames(N) = "SPRATE   065  A Salesperson Strike Rate          "
        N += 1 : RptNames(N) = "ASJD     042  A Time Billing (Job Detail)        "
        N += 1 : RptNames(N) = "TBACT    085  A Time Billing Activity Summary    "
        ' This is the last report row, index 108. Every report row carries "A" at column 15,
        ' RptARPos.
        N += 1 : RptNames(N) = "TBINV    043  A Time Billing Invoice Summary     "
        ' With 109 lines, N ends at 108 and TotalReports is 109.
        TotalReports = N + 1

        'Search options

        ReDim SearchNames(3)

        ' Search rows use a tighter layout than report rows: there is no favourite column, and the
        ' E and A flags come before the number instead of after it. Code reading these rows must
        ' use the Search positions, not the Rpt ones.
        SearchRptEssPos = 10
        SearchRptARPos = 11
        SearchRptNbrPos = 13
        SearchRptNamePos = 16
        ' TotalSearchs is set from N only after the four rows are stored.
        TotalSearchs = 0

        ' Without this reset, N would still be 108 from the reports, and the first search would be
        ' written past SearchNames' upper bound of 3.
        N = -1
        ' Column 10 is "E", column 11 "A", and 13-15 give "201". The name follows at 16 with no
        ' separating space, so it must be read from exactly 16. GLCAT has a space at 10 and is not
        ' essential.
        N += 1 : SearchNames(N) = "GLDSC    EA 201Find a Description"
        N += 1 : SearchNames(N) = "GLCAT     A 204Find Category Exceptions"
        N += 1 : SearchNames(N) = "GLGST    EA 202Find GST Exceptions"
        N += 1 : SearchNames(N) = "GLJOB    EA 203Find Job Exceptions"
        ' N ends at 3, so TotalSearchs is 4, matching the four slots from ReDim SearchNames(3).
        TotalSearchs = N + 1

        'Tools

        ReDim ToolNames(13)

        ' Tool rows share the search layout column for column: E at 10, A at 11, the number at 13
        ' to 15 and the name from 16.
        ToolRptEssPos = 10
        ToolRptARPos = 11
        ToolRptNbrPos = 13
        ToolRptNamePos = 16
        ' TotalTools is only given its count after the fourteenth tool row is stored.
        TotalTools = 0

        ' N is 3 after the searches. Without this reset, the first tool would land at index 4 and
        ' the list would run past ToolNames' upper bound of 13.
        N = -1
        ' Every tool line carries both E and A.
        N += 1 : ToolNames(N) = "COMP     EA 222Compound Interest     "
        ' Tool numbers fall between 221 and 235, search numbers between 201 and 204, and report
        ' numbers between 001 and 104. The three lists therefore never share a number, even though
        ' the numbers within each list are not in row order.
        N += 1 : ToolNames(N) = "CONV     EA 226Metric Conversions    "
        N += 1 : ToolNames(N) = "CYRATE   EA 224Convert Foreign Values"
        N += 1 : ToolNames(N) = "ACCUPL   EA 229Create ACC Upload File"
        N += 1 : ToolNames(N) = "FSTUPL   EA 234Create Foodstuffs Upload File"
        N += 1 : ToolNames(N) = "PORDEXL  EA 232Create Purchase Orders"
        N += 1 : ToolNames(N) = "RAWDATA  EA 227Create Raw Data       "
        N += 1 : ToolNames(N) = "SALETXT  EA 233Create Sale Invoices  "
        N += 1 : ToolNames(N) = "SORDEXL  EA 231Create Sale Orders    "
        N += 1 : ToolNames(N) = "EMAIL    EA 223Email Customers       "
        N += 1 : ToolNames(N) = "INVLBL   EA 235Inventory Item Labels "
        N += 1 : ToolNames(N) = "LOAN     EA 221Loan Calculator       "
        N += 1 : ToolNames(N) = "MERGE    EA 230Mail Merge File       "
        N += 1 : ToolNames(N) = "VAL      EA 225Validate Import File  "
        ' N ends at 13, so TotalTools is 14, filling ReDim ToolNames(13) exactly.
        TotalTools = N + 1

        Exit Sub
        sHdg = ""
        If Err.Number = 94 Then Resume Next
        sTxt = "An error has occurred - " & Err.Description
        iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, sHdg)
        PrtCancelled = -1
    End Sub

End Module
