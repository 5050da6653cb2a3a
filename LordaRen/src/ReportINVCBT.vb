Imports Microsoft.Office.Interop

Module ReportINVCBT

    ''' <summary>
    ''' Module-level, so both keep their value from one run to the next.
    ''' NbrPerItem is a Double so fractional per-item quantities are kept. True stored in ItemNamePrinted reads back as -1.
    ''' </summary>
    Dim ItemNamePrinted As Short
    Dim NbrPerItem As Double

    Public Sub INVCBTReportModule(ByRef RptNo As Object)

        GroupNameLen = 25                                   'Set Group name length for the printing sub to print the first 25 characters
        ' Must be 0 so the first group gets no leading blank row.
        LastBuiltItemNbr = 0                               'Reset current built item number - 
        LongestItemCode = 0                                 'Reset longest item code, length and long item name
        LongestItemName = 0

        NbrBuiltItems = 0                                  'Reset number of built items
        NbrWdth = 9                                         'Reset width of number columns on output report             
        NewPage = 0                                         'Reset new page flag                         
        NeedHdg = True                                      'Set Heading required flag so that it doesn't get set by MNxx receipt or credit sub                    
        NoMore = 0                                          'Reset flag used when reading Inventory orders files
        PrimaryItemsPrinted = 0                             'Reset number of primary built items printed                                     
        PageNbr = 0                                         'Reset page number             
        PrtCancelled = 0                                    'Reset print cancelled flag                        
        PageNbr = 0                                         'Reset page number
        SelectedList = 0                                    'Reset selected list number                          
        ShowPrtDialog = True                                'Set Print dialog box required flag                     
        SomethingPrinted = 0                                'Reset something printed flag                                   
        TotLines = 0                                        'Reset total lines printed
        RptItemCodeLen = 15
        RptItemNameLen = 25
        sLastSupplName = ""
        sSumType = ""
        ItemSub = 0                                         'Clear sub used in sorting routines
        TotRptSub = 0                                       'Reset number of rows in report array
        TotSortSub = 0                                      'Reset number of lines to sort  
        TotTBItems = 0                                      'Resest number of tickbox items                            
        FilterINVBM2.ShowDialog()                           'All but the last filter screen
        If Not ExitOkay Then Exit Sub                       'The user clicked Cancel - abort
        SplitComponents = True                             'Split the built item components by level
        N = NewPageFlag
        ' Suppliers are read once and only when grouping or showing by supplier.
        If (SortBySupplier Or ShowSupplier) And Not SuppliersHaveBeenReadByID Then ReadSuppliersByID(ArySupplUID, ArySupplName, TotSupplSub, MaxSupplSub)
        If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
        'Filters screens 3 and 4 (tickboxes A and B)
        RecCount = 0                                       'Clear number of records
        SelectedList = 0                                   'Set to select on primary list
        IncludeInactiveItems = 0
        Read_INVBM_Items()
        ' Nothing to select, so wrap up before any form or file is opened.
        If BuiltItemsFound = 0 Then
            I = MsgBox("No built items found")
            MainWrapup()
            Exit Sub
        End If

        CheckComponents()                               'Now, check if each built item has a component
        ' Indexed by item subscript, so it lines up with the item arrays. A value of 0 later means
        ' not selected.
        ReDim AryTBItemSelected(TotItemSubInAry)
        FilterTickBoxes.CurrentArray = "INVCBT"         'created a built item selection form
        FilterTickBoxes.Text = "Built Items"
        FilterTickBoxes.LblHeading.Text = "Select your Built Items"
        FilterTickBoxes.LstGroup.Items.Clear()           'Clear the lists (just in case
        For ItemSubInAry = 1 To TotItemSubInAry
            ' Only items typed "B" and not "C" are offered. CLstItem carries the item subscript
            ' back to the selection.
            If AryItemTypeB(ItemSubInAry) = "B" And AryItemTypeC(ItemSubInAry) <> "C" Then
                sTxt = "Built Item " & AryItemName(ItemSubInAry)
                FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sTxt, ItemSubInAry))
            End If
        Next
        ' All built items start ticked.
        For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1 : FilterTickBoxes.LstGroup.SetItemChecked(I, True) : Next
        FilterTickBoxes.ShowDialog()                    'Display and get user input
        If Not ExitOkay Then MainWrapup() : Exit Sub    'The user clicked Cancel - abort
        'Preparing for extracting the needed records ... 
        BuiltItemNbr = 0
        Level = 0
        TotRptSub = 0
        MaxRptSub = 0
        ' Starts with only index 0, so the first row added grows the arrays. Rows are used from
        ' index 1.
        ReDim RptOrderRef(MaxRptSub), RptItemUID(MaxRptSub), RptItemCode(MaxRptSub), RptItemSub(MaxRptSub)
        ReDim RptIsPrimaryItem(MaxRptSub), RptPrimaryItemSub(MaxRptSub), RptIsBuiltItem(MaxRptSub), RptIsComponent(MaxRptSub)
        ReDim RptPurchaseOrders(MaxRptSub)
        ReDim RptSaleOrders(MaxRptSub)
        ReDim RptQtyOnHand(MaxRptSub)
        ReDim RptQtyRequired(MaxRptSub), RptQtyNeededPerItem(MaxRptSub), RptLevel(MaxRptSub)
        ReDim RptLevel1Code(MaxRptSub), RptLevel2Code(MaxRptSub), RptLevel3Code(MaxRptSub), RptLevel4Code(MaxRptSub)
        ReDim RptBuiltItemNbr(MaxRptSub), RptBuiltItemCode(MaxRptSub), RptBuiltItemUID(MaxRptSub), RptHasAttachedComps(MaxRptSub)
        ReDim RptSortCode1(MaxRptSub), RptSortCode2(MaxRptSub), RptSortCode3(MaxRptSub), RptSortCode4(MaxRptSub)
        'The first part of extracting the needed records!
        '- get the primary list of built items
        For ItemSubInAry = 1 To TotItemSubInAry
            sX = AryItemCode(ItemSubInAry)
            Okay = False
            PrimaryItemSub = 0
            ' Only built items with no parent, and ticked, become primaries. Nested builds are
            ' reached through the component scan.
            If AryItemTypeB(ItemSubInAry) = "B" Then
                'Is this code in the user selectecd built items or are ALL built items required?
                If AryParentUID(ItemSubInAry) = "" Then
                    'Yes. If not selected, go to next built code
                    If AryTBItemSelected(ItemSubInAry) = 0 Then Continue For
                Else
                    'Not primary built item, go to next built code
                End If
                BuiltItemSub = ItemSubInAry
                BuiltItemCode = AryItemCode(ItemSubInAry)
                PrimaryItemSub = ItemSubInAry
                If AryParentUID(ItemSubInAry) = "" Then
                    Level = 1
                    BuiltItemNbr = BuiltItemNbr + 1
                Else
                    'Not primary built item, go to next built code
                    Continue For
                End If
            Else
                'Not a built item, go to next primary code
                Continue For
            End If
            TotRptSub += 1
            If TotRptSub > MaxRptSub Then IncreaseRptArrays()
            RptOrderRef(TotRptSub) = sCrtRef
            RptItemUID(TotRptSub) = AryItemUID(ItemSubInAry)
            RptItemCode(TotRptSub) = AryItemCode(ItemSubInAry)
            RptItemSub(TotRptSub) = ItemSubInAry
            RptIsPrimaryItem(TotRptSub) = True
            RptPrimaryItemSub(TotRptSub) = PrimaryItemSub
            RptIsBuiltItem(TotRptSub) = True
            ' The primary's own Required comes from AryQtyNeeded, not from sales orders.
            RptQtyRequired(TotRptSub) = AryQtyNeeded(ItemSubInAry)
            RptQtyNeededPerItem(TotRptSub) = 0
            RptLevel(TotRptSub) = Level
            RptBuiltItemNbr(TotRptSub) = BuiltItemNbr
            ' Sales orders of the primary drive the Required column of every component row below
            ' it.
            PrimaryQtyReqd = AryItemSalesOrders(ItemSubInAry)
            FoundBuiltItem = 0
            N = BuiltItemSub
            TempSub = 0
            ' Every component is scanned for each selected primary. With the inner scan this grows
            ' with primaries × components².
            For CompSub = 1 To CompTotSub               'Scan ALL components for the primary built item code
                If CompBuiltItemCode(CompSub) = BuiltItemCode Then
                    TotRptSub += 1
                    If TotRptSub > MaxRptSub Then IncreaseRptArrays()
                    RptOrderRef(TotRptSub) = sCrtRef
                    RptItemUID(TotRptSub) = CompItemUID(CompSub)
                    RptItemCode(TotRptSub) = CompItemCode(CompSub)
                    RptItemSub(TotRptSub) = CompItemSubInAry(CompSub)
                    RptIsPrimaryItem(TotRptSub) = False
                    RptBuiltItemNbr(TotRptSub) = BuiltItemNbr
                    RptBuiltItemCode(TotRptSub) = BuiltItemCode
                    iSub = CompItemSubInAry(CompSub)                 'Get the sub of the Item Code
                    NbrPerItem = 0
                    RptLevel(TotRptSub) = Level
                    If AryItemTypeB(iSub) = "B" Then
                        'Yes, it a built item - this means a level 2 or lower build
                        QtyV = CompQtyNeeded(CompSub)
                        ' NbrPerItem is a Double, so the quotient keeps its fraction, e.g. 5
                        ' / 2 = 2.5. The test avoids dividing by zero.
                        If AryQtyNeeded(PrimaryItemSub) > 0 Then NbrPerItem = QtyV / AryQtyNeeded(PrimaryItemSub)
                    Else
                        'No, it is a component but not a built item or a component of a built item
                        N = CompBuiltItemSubInAry(CompSub)
                        If N = BuiltItemSub Then
                            If BuiltItemSub = PrimaryItemSub Then
                                sCrtItemCode = CompItemCode(CompSub)        'Save the code 
                            Else
                                sCrtItemCode = AryItemCode(BuiltItemSub)
                            End If
                            ' The first component row with this code under the primary supplies
                            ' the quantity. Later matches are ignored.
                            For I = 1 To CompTotSub
                                'Is the code found below another component - and is this component linked the primary built item?
                                If CompItemCode(I) = sCrtItemCode And CompBuiltItemSubInAry(I) = PrimaryItemSub Then
                                    TotV = CompQtyNeeded(I)
                                    Exit For
                                End If
                            Next
                            If BuiltItemSub = PrimaryItemSub Then
                                QtyV = TotV                                 'The qty needed has not yet been recorded - see what is needed for this built item
                                If AryQtyNeeded(PrimaryItemSub) > 0 Then NbrPerItem = TotV
                            Else
                                QtyV = TotV * CompQtyNeeded(CompSub)        'The qty needed has alread been recorded - add them up
                                NbrPerItem = CompQtyNeeded(CompSub)
                            End If
                        End If
                    End If
                    RptIsComponent(TotRptSub) = True
                    ' Required is the quantity per assembly times the primary's open sales orders,
                    ' e.g. 3 per assembly × 10 on order = 30.
                    RptQtyRequired(TotRptSub) = QtyV * PrimaryQtyReqd
                    RptQtyNeededPerItem(TotRptSub) = NbrPerItem
                    RptLevel(TotRptSub) = Level
                    If AryItemTypeB(iSub) = "B" Then
                        RptIsBuiltItem(TotRptSub) = True 'The component itself is a built item (a level 2 build or lower)
                        TempSub = CShort(iSub)
                        If CompanySerialNumber = "616108630387" Then    'This user does NOT want Level 2 details shown with a level 3 build
                            TempSub = 0
                        Else
                            FoundBuiltItem = True               'A level 2 build or possibly lower
                            'OK CONTINUE
                            TotRptSub += 1                  'Show the built items components which is a component of the primary built item                                        
                            If TotRptSub > MaxRptSub Then IncreaseRptArrays()
                            RptOrderRef(TotRptSub) = sCrtRef
                            RptItemUID(TotRptSub) = CompItemUID(CompSub)
                            RptItemCode(TotRptSub) = CompItemCode(CompSub)
                            RptItemSub(TotRptSub) = CompItemSubInAry(CompSub)
                            RptIsPrimaryItem(TotRptSub) = False
                            RptBuiltItemNbr(TotRptSub) = BuiltItemNbr
                            RptIsBuiltItem(TotRptSub) = True
                            ' A nested build gets two rows. One is at level 1, printed as "Built"
                            ' in its parent's list. This one is at Level + 1, so it sorts after
                            ' all level 1 rows and prints as a "Built Item:" heading.
                            RptLevel(TotRptSub) = Level + 1
                            RptQtyRequired(TotRptSub) = QtyV * PrimaryQtyReqd
                            RptQtyNeededPerItem(TotRptSub) = NbrPerItem
                        End If
                    End If
                End If
            Next CompSub
        Next ItemSubInAry
        Dim DoSplitComponents As Boolean = False
        SortSub = 0
        SplitComponents = True
        If SortByBuiltItem = True Then
            ' 37 = 4 + 2 + 1 + 25 + 5, the fields written below.
            SortLen = 37
            ReDim SortArray(TotRptSub)
            For RptSub = 1 To TotRptSub
                ' Level 1 primary rows and deeper built rows get "P". Other level 1 built rows and
                ' plain components get "S". Within one level, "P" rows sort ahead, so a "Built
                ' Item:" heading comes before the parts listed with it.
                If RptIsBuiltItem(RptSub) <> 0 Then
                    If RptLevel(RptSub) = 1 Then
                        If RptIsPrimaryItem(RptSub) <> 0 Then
                            sX = "P"        'So that pbi sorts first (and hopefully the only one)
                        Else
                            sX = "S"        'ss built items
                        End If
                    Else
                        sX = "P"        'p/c
                    End If
                Else
                    sX = "S"        'c/c
                End If
                ItemSub = RptItemSub(RptSub)                        'Get the sub of the primary item code
                sCrtItemCode = AryItemCode(ItemSub)
                sX1 = CStr(RptBuiltItemNbr(RptSub))
                ' Zero-pads to four digits so text order matches number order, e.g. 7 becomes
                ' "0007" and sorts before "0012". Built item numbers must stay within four digits
                ' for this loop to end.
                While Len(sX1) <> 4 : sX1 = "0" & sX1 : End While
                sX2 = CStr(RptLevel(RptSub))
                ' Two digits for the level, so "02" sorts after "01" as text.
                If Len(sX2) = 1 Then sX2 = "0" & sX2
                sXSub = CStr(RptSub)
                SortSub += 1
                SortArray(SortSub) = Space(SortLen)
                ' Key layout: 1-4 built item number, 5-6 level, 7 P/S flag, 8-32 item code, 33-37
                ' row pointer. Sorting therefore keeps each primary's rows together, then orders
                ' them by level, heading rows before parts, then by code.
                Mid(SortArray(SortSub), 1, 4) = sX1                                      'Built item count
                Mid(SortArray(SortSub), 5, 2) = sX2                                      'Level
                Mid(SortArray(SortSub), 7, 1) = sX            'To sort Primary, c/c, p/c, s/c, etc
                ' Codes longer than 25 characters are ordered on their first 25 only.
                Mid(SortArray(SortSub), 8, 25) = Left(sCrtItemCode, 25)                 'Item code
                Mid(SortArray(SortSub), 33, 5) = sXSub                                  'Add the RptSub to use as a pointer
            Next
        End If
        If SortBySupplier = True Then
            ' 60 = 4 + 1 + 25 + 25 + 5: built item number, P/S flag, supplier, code, pointer.
            SortLen = 60
            ReDim SortArray(TotRptSub)
            For RptSub = 1 To TotRptSub
                If RptIsPrimaryItem(RptSub) <> 0 Then
                    sX = "P"        'So that pbi sorts first (and hopefully the only one)
                Else
                    sX = "S"        'ss
                End If
                ItemSub = RptItemSub(RptSub)                        'Get the sub of the primary item code
                sCrtItemCode = AryItemCode(ItemSub)
                ' A subscript of 0 or less sorts and prints as "Not Allocated".
                SupplSub = AryItemSupplierSub(ItemSub)
                If SupplSub > 0 Then
                    sCrtSupplName = ArySupplName(SupplSub)
                Else
                    sCrtSupplName = "Not Allocated"
                End If
                sX1 = CStr(RptBuiltItemNbr(RptSub))
                While Len(sX1) <> 4 : sX1 = "0" & sX1 : End While
                sXSub = CStr(RptSub)
                SortSub += 1
                SortArray(SortSub) = Space(SortLen)
                Mid(SortArray(SortSub), 1, 4) = sX1                         'Built item count
                ' The flag sits before the supplier, so the primary row leads its group whatever
                ' its supplier.
                Mid(SortArray(SortSub), 5, 1) = sX            'To sort Primary, c/c, p/c, s/c, etc
                ' Only the first 25 characters are compared, so names that differ later sort by
                ' item code as if they were equal.
                Mid(SortArray(SortSub), 6, 25) = Left(sCrtSupplName, 25)    'Supplier name
                Mid(SortArray(SortSub), 31, 25) = Left(sCrtItemCode, 25)    'Item code
                Mid(SortArray(SortSub), 56, 5) = sXSub                      'Add the RptSub to use as a pointer
            Next
        End If
        TotSortSub = SortSub
        QSort(SortArray, 1, TotSortSub, sSortOrder)         'Sort the built codes
        'All this setting up for printing.^
        BodyFont = 9                            'Set font size for heading and body
        LscpLines = LSLines                     'Lines per page on landscape page
        RptLines = LscpLines                    'Landscape report so use LscpLines
        PrnOrient = 2
        OutputFileType = "EXCEL"                    'Output to Excel     
        GetOutputFileName(ExitOkay, OutputFileType) 'Get report output directory and file name
        If Not ExitOkay Then Exit Sub           'User selected CANCEL from file dialog box - abort                         
        If OutputFileType = "EXCEL" Then
            '- tasks to perform if an EXCEL report type
            OpenExcelFile(XLAPP, XLWB, XLWS, "P")
            XLRow = 1
            ExcelFile = 1
        End If
        ShowPrtDialog = 0                       'Only one print dialog to set up 
        ItemOkay = 0                            'Set first time thru flag 
        sLastItem = ""
        NbrOrders = 0                           'Reset total orders for a customer
        For SortSub = 1 To TotSortSub
            If PrintToFile = 1 And Not ProgressShowing Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TotSortSub
                Progress.Text = "Writing to Excel ..."
                Progress.Show()
                ProgressShowing = True
            End If
            ' The last five characters of either key layout hold the row pointer. It is written
            ' left-aligned, e.g. "12   ", and Val ignores the trailing spaces. A report longer
            ' than 99999 rows would not fit this field.
            RptSub = Val(Right(SortArray(SortSub), 5))        'Get the pointer to the report row
            If TotLines >= RptLines Then
                NewPage = 1
                NeedHdg = False
            End If
            ' Only the first row can trigger headings here. Later headings come from the new-page
            ' branch for primary items.
            If (NewPage Or NeedHdg) And Not SomethingPrinted Then DoNewPage()
            'Demo mode allows a maximum of 30 rows per report
            If SKRunMode = "Demo" And (TotLines > 30 Or XLRow > 30) _
            And Not Lorlaro Then
                XLRow += 1
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                ' PrtCancelled makes the check after the loop exit before MainWrapup.
                PrtCancelled = True
                Exit For
            End If
            ' Both key layouts start with the built item number, so this group break works for
            ' either sort.
            BuiltItemNbr = Val(Mid(SortArray(SortSub), 1, 4))
            sCrtRef = RptOrderRef(RptSub)
            ItemSub = RptItemSub(RptSub)                    'Get the sub of the code
            sCrtItemCode = RptItemCode(RptSub)                 'Get the details of the built item required
            sCrtItemName = AryItemName(ItemSub)
            SupplSub = AryItemSupplierSub(ItemSub)
            If SupplSub > 0 Then
                sCrtSupplName = ArySupplName(SupplSub)
            Else
                sCrtSupplName = "Not Allocated"
            End If
            ' Puts a blank row between built item groups. No row is added before the first group
            ' because LastBuiltItemNbr starts at 0 and numbers start at 1.
            If BuiltItemNbr <> LastBuiltItemNbr Then
                If LastBuiltItemNbr <> 0 Then
                    XLRow += 1
                End If
                LastBuiltItemNbr = BuiltItemNbr
            End If
            XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, "D")).Font.Bold = False
            If SortByBuiltItem Then
                If RptIsBuiltItem(RptSub) Then
                    If RptIsPrimaryItem(RptSub) Then
                        'A new built item!  Will print on the next two rows ... 
                        If SortByBuiltItem And NewPageFlag And SomethingPrinted Then
                            NeedHdg = True
                            NewPage = True
                            PageNbr = 0
                            DoNewPage()
                        Else
                            XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
                        End If
                        sX = "Primary Built Item:  "
                        XLWS.Cells(XLRow, "A").Value = sX
                        XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, "B")).Font.Color = ColorTranslator.ToOle(Color.DarkRed)
                        XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, "B")).Font.Bold = True
                        sX = sCrtItemCode & " - " & sCrtItemName
                        XLWS.Cells(XLRow, "B").Value = sX
                        ItemNamePrinted = True
                    Else
                        If RptLevel(RptSub) = 1 Then
                            XLWS.Cells(XLRow, "A").Value = "  '" & sCrtItemCode
                            XLWS.Cells(XLRow, "B").Value = sCrtItemName
                            XLWS.Cells(XLRow, "C").Value = "Built"
                        Else
                            XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
                            XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, "B")).Font.Bold = True
                            sX = "Built Item:  "
                            XLWS.Cells(XLRow, "A").Value = sX
                            sX = sCrtItemCode & " - " & sCrtItemName
                            XLWS.Cells(XLRow, "B").Value = sX
                            ItemNamePrinted = True
                        End If
                    End If
                Else
                    XLWS.Cells(XLRow, "A").Value = "  '" & sCrtItemCode
                    XLWS.Cells(XLRow, "B").Value = sCrtItemName
                End If
            End If
            If SortBySupplier = True Then
                ' Supplier headings follow the name change in sorted order, and each is followed
                ' by a blank row. The same supplier can head again under the next built item.
                If sCrtSupplName <> sLastSupplName Then     'A new supplier 
                    If sLastSupplName <> "" Then XLWS.Range(XLWS.Cells(XLRow - 1, "A"), XLWS.Cells(XLRow - 1, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
                    sX = "Supplier:  " & sCrtSupplName
                    XLWS.Cells(XLRow, "A").Value = sX
                    XLRow += 1              'Leave row under supplier name blank!
                End If
            End If
            ' A heading row already put code and name in column B. The flag is cleared so the next
            ' row prints its own name.
            If Not ItemNamePrinted Then
                XLWS.Cells(XLRow, "A").Value = "  '" & sCrtItemCode
                XLWS.Cells(XLRow, "B").Value = sCrtItemName
            Else
                ItemNamePrinted = 0
            End If
            XLWS.Cells(XLRow, "D").Value = RptQtyNeededPerItem(RptSub)
            sCrtQtyOH = AryItemQtyOH(ItemSub)
            XLWS.Cells(XLRow, "E").Value = sCrtQtyOH                                'Qty on Hand
            XLWS.Cells(XLRow, "F").Value = AryItemPurchOrders(ItemSub)             'Qty on Purchase Order not yet received
            XLWS.Cells(XLRow, "G").Value = AryItemSalesOrders(ItemSub)             'Qty on Sales Order and not yet shipped
            XLWS.Cells(XLRow, "H").Value = AryItemAvailable(ItemSub)
            QtyV = RptQtyRequired(RptSub)                                           'Qty required for this item
            XLWS.Cells(XLRow, "I").Value = CStr(QtyV)
            ' To order is required less on hand, never negative, e.g. 30 - 12 = 18, and 30 - 40
            ' gives 0. Any result below 1 also becomes 0.
            TotV = QtyV - AryItemQtyOH(ItemSub)
            If TotV < 1 Then TotV = 0
            XLWS.Cells(XLRow, "J").Value = CStr(TotV)
            If ShowSupplier And Not SortBySupplier Then XLWS.Cells(XLRow, "K").Value = sCrtSupplName
            XLRow += 1
            TotLines += 1
            SomethingPrinted = True                                             'Set something printed flag 
            sLastSupplName = sCrtSupplName                                      'Save the supplier name as the order is only for one supplier
            Progress.PBar.Value = SortSub
            ' Lets the progress bar repaint while Excel is being written.
            Application.DoEvents()
        Next
        ' Leaves without MainWrapup or the "no output" message.
        If PrtCancelled Then Exit Sub           'Exit if to be discarded
        If SomethingPrinted Then
        Else
            sTxt = "No output to print for Report "
            iMsgR = MsgBox(sTxt, vbOKOnly, "No data for report")      'Checked 
        End If
        MainWrapup()
    End Sub

    Private Sub DoNewPage()
        'do headings when processing INVCBT
        TotLines = 0                                       'Reset total number of lines printed on a page 
        HdgText = "Inventory Components for Built Items"
        HdgText2 = ""
        MergeCols = "CF"
        XLCol = 1
        XLWS.ResetAllPageBreaks()
        ' A vertical break is placed left of the given cell's column (N), so columns A to K stay
        ' together. The row does not matter.
        XLWS.VPageBreaks.Add(XLWS.Cells(52, 14))
        ' With Zoom off, Excel scales the sheet to one page wide and as many pages tall as needed.
        XLWS.PageSetup.FitToPagesTall = False
        XLWS.PageSetup.FitToPagesWide = 1
        XLWS.PageSetup.Zoom = False
        XLWS.PageSetup.BottomMargin = 1
        ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp, TotLines, XLRow, PrnCopies, PrtCancelled)
        If PrtCancelled Then Exit Sub
        DoINVCBT_Headings()
        PrimaryItemsPrinted = 0
    End Sub

    Private Sub DoINVCBT_Headings()
        XLWS.Cells(XLRow, "A").Value = "Item"
        XLWS.Cells(XLRow, "B").Value = ""
        XLWS.Cells(XLRow, "C").Value = "Item Is"
        XLWS.Cells(XLRow, "D").Value = "Required Per"
        XLWS.Cells(XLRow, "E").Value = ""
        XLWS.Cells(XLRow, "F").Value = "Purchase"
        XLWS.Cells(XLRow, "G").Value = "Sale"
        XLWS.Cells(XLRow, "H").Value = "Quantity"
        XLWS.Cells(XLRow, "I").Value = "Quantity"
        XLWS.Cells(XLRow, "J").Value = "Quantity"
        ' Setting ColumnWidth on one cell sets the whole column.
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, "A")).ColumnWidth = 15
        XLWS.Range(XLWS.Cells(XLRow, "B"), XLWS.Cells(XLRow, "B")).ColumnWidth = 20
        XLWS.Range(XLWS.Cells(XLRow, "C"), XLWS.Cells(XLRow, "C")).ColumnWidth = 10
        XLWS.Range(XLWS.Cells(XLRow, "D"), XLWS.Cells(XLRow, "D")).ColumnWidth = 10
        XLWS.Range(XLWS.Cells(XLRow, "E"), XLWS.Cells(XLRow, "E")).ColumnWidth = 10
        XLWS.Range(XLWS.Cells(XLRow, "F"), XLWS.Cells(XLRow, "F")).ColumnWidth = 10
        XLWS.Range(XLWS.Cells(XLRow, "G"), XLWS.Cells(XLRow, "G")).ColumnWidth = 10
        XLWS.Range(XLWS.Cells(XLRow, "H"), XLWS.Cells(XLRow, "H")).ColumnWidth = 10
        XLWS.Range(XLWS.Cells(XLRow, "I"), XLWS.Cells(XLRow, "I")).ColumnWidth = 10
        XLWS.Range(XLWS.Cells(XLRow, "J"), XLWS.Cells(XLRow, "J")).ColumnWidth = 10
        sRightCol = "J"
        ' In supplier grouping the supplier shows as heading rows, so the extra column K is used
        ' only otherwise. sRightCol sets how far borders and bold reach.
        If ShowSupplier And Not SortBySupplier Then
            sRightCol = "K"
            XLWS.Range(XLWS.Cells(XLRow, "K"), XLWS.Cells(XLRow, "K")).ColumnWidth = 15
        End If
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
        XLWS.Range(XLWS.Cells(XLRow, "D"), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Excel.Constants.xlRight
        'Row 2
        XLRow += 1
        XLWS.Cells(XLRow, "A").Value = "Number"
        XLWS.Cells(XLRow, "B").Value = "Name"
        XLWS.Cells(XLRow, "C").Value = "Built"
        XLWS.Cells(XLRow, "D").Value = "Built Item"
        XLWS.Cells(XLRow, "E").Value = "On Hand"
        XLWS.Cells(XLRow, "F").Value = "Orders"
        XLWS.Cells(XLRow, "G").Value = "Orders"
        XLWS.Cells(XLRow, "H").Value = "Available"
        XLWS.Cells(XLRow, "I").Value = "Required"
        XLWS.Cells(XLRow, "J").Value = "To Order"
        If ShowSupplier And Not SortBySupplier Then
            sRightCol = "K"
            XLWS.Cells(XLRow, "K").Value = "Supplier"
            XLWS.Range(XLWS.Cells(XLRow, "K"), XLWS.Cells(XLRow, "K")).ColumnWidth = 15
        End If
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
        XLWS.Range(XLWS.Cells(XLRow, "D"), XLWS.Cells(XLRow, sRightCol)).HorizontalAlignment = Excel.Constants.xlRight
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        XLRow += 1
        XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False

    End Sub
    Private Sub IncreaseRptArrays()
        ' Grows in steps of 200. Each caller adds one row and checks first, so a single step
        ' always makes room.
        MaxRptSub = MaxRptSub + 200
        ReDim Preserve RptOrderRef(MaxRptSub)
        ReDim Preserve RptItemUID(MaxRptSub)
        ReDim Preserve RptItemCode(MaxRptSub)
        ReDim Preserve RptItemSub(MaxRptSub)
        ReDim Preserve RptIsPrimaryItem(MaxRptSub)
        ReDim Preserve RptPrimaryItemSub(MaxRptSub)
        ReDim Preserve RptIsBuiltItem(MaxRptSub)
        ReDim Preserve RptIsComponent(MaxRptSub)
        ReDim Preserve RptPurchaseOrders(MaxRptSub)
        ReDim Preserve RptSaleOrders(MaxRptSub)
        ReDim Preserve RptQtyOnHand(MaxRptSub)
        ReDim Preserve RptQtyRequired(MaxRptSub)
        ReDim Preserve RptQtyNeededPerItem(MaxRptSub)
        ReDim Preserve RptLevel(MaxRptSub)
        ReDim Preserve RptLevel1Code(MaxRptSub)
        ReDim Preserve RptLevel2Code(MaxRptSub)
        ReDim Preserve RptLevel3Code(MaxRptSub)
        ReDim Preserve RptLevel4Code(MaxRptSub)
        ReDim Preserve RptBuiltItemNbr(MaxRptSub)
        ReDim Preserve RptBuiltItemCode(MaxRptSub)
        ReDim Preserve RptSortCode1(MaxRptSub)
        ReDim Preserve RptSortCode2(MaxRptSub)
        ReDim Preserve RptSortCode3(MaxRptSub)
        ReDim Preserve RptSortCode4(MaxRptSub)

    End Sub
    ''' <summary>
    ''' A built item whose bill-of-materials lines all failed to match an item has no component
    ''' entry; it loses its "B" type so it is neither offered nor reported.
    ''' </summary>
    Private Sub CheckComponents()
        For ItemSubInAry = 1 To TotItemSubInAry
            If AryItemTypeB(ItemSubInAry) <> "B" Then Continue For
            Okay = False
            For CompSub = 1 To CompTotSub
                If CompBuiltItemSubInAry(CompSub) = ItemSubInAry Then Okay = True : Exit For
            Next
            If Not Okay Then AryItemTypeB(ItemSubInAry) = ""
        Next
    End Sub
End Module
