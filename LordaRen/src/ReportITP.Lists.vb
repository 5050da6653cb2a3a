' Supporting routines for the ITP report. They fill the FilterTickBoxes selection list with
' identifiers, item codes or item groups, look up custom-list group names, format Excel summary
' rows, print the grand total and build a sort key that puts larger sales first. They work through
' module-level state rather than return values: the AryGroup arrays and TotGroupSub counter,
' TickBoxUID, TicksTotal and the running totals that PrintSummary reads. Each list loader clears
' the list box first and stores an array subscript as the value of every entry, so a ticked entry
' leads back to its row in the matching arrays.
Imports System.Drawing.Printing
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contract
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Services.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.Report
Imports MYOB.AccountRight.SDK.Services.Contact
Imports MYOB.AccountRight.SDK.Services.Inventory
Imports MYOB.AccountRight.SDK.Services.Purchase
Imports MYOB.AccountRight.SDK.Extensions
Imports MYOB.AccountRight.SDK.Communication
Imports System.Drawing
Imports System.Math
Imports System.Data.SqlClient
Imports System.Data.DataTable
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Net.Http
Imports Excel = Microsoft.Office.Interop.Excel

Partial Module ReportITP

    ''' <summary>
    ''' Borders the row above XLRow, so XLRow must already have moved past the row just written;
    ''' summary types FC and GT also get the RGBC1-3 background fill across the same range.
    ''' </summary>
    Private Sub DrawExcelDoubleLine(ByRef sColA As String, ByRef sColB As String)
        XLWS.Range(XLWS.Cells(XLRow - 1, sColA), XLWS.Cells(XLRow - 1, sColB)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
        If sSummaryType = "FC" Or sSummaryType = "GT" Then
            XLWS.Range(XLWS.Cells(XLRow - 1, sColA), XLWS.Cells(XLRow - 1, sColB)).Interior.Color = RGB(RGBC1, RGBC2, RGBC3)
        End If
    End Sub

    Private Sub GetCustListText()
        sXGroup = ""
        sXIdentName = ""
        If CustGroupID > 0 Then                             ' NB: CustGroupID is the second identifier of the two selected by user (zero means TOTAL)
            ' Takes the first custom-list entry matching both the ID and sListType, cut to
            ' GroupNameLen characters; an ID with no match gets the same fallback name as a zero
            ' ID.
            For I = 1 To TotListSub
                If CustomListID(I) = CustGroupID And CustomListType(I) = sListType Then
                    sXGroup = Left(CustomListText(I), GroupNameLen)
                    Exit For
                End If
            Next I
            If sXGroup = "" Then
                sXGroup = " No Group Specified"
            End If
        Else
            sXGroup = " No Group Specified"
        End If

    End Sub

    Private Sub GrandSummary()
        ' Skipped when currencies are mixed and not converted to local, since the grand totals
        ' would then add amounts in different currencies.
        If ConvertToLocal Or Not MixedGTCurrencies Then
            ' PrintSummary prints from the Tot fields, so the grand totals are copied into them,
            ' and the blank currency, double-line flag and type GT are set before the call.
            TotSales = GrandTotSales
            TotCost = GrandTotCost
            TotProfit = GrandTotProfit
            TotUnits = GrandTotUnits
            TotGST = GrandTotGST
            sCrtCurr = ""
            DoubleLine = True
            sSummaryType = "GT"
            PrintSummary()
        End If
    End Sub

    Private Sub LoadIdentifierList()
        Dim TotInvIDF As Short

        TotInvIDF = Len(sXIdentsFound)
        ' Index 0 stands for records with no identifier, and indexes 1 to the string length walk
        ' each character. Letters map to 1-26 by subtracting 64 from the upper-case code, e.g. "c"
        ' gives 67 - 64 = 3 and is named "c - " plus IDFDescr(3).
        For iNbr = 0 To TotInvIDF
            sXGroup = ""
            If iNbr = 0 Then
                XGroupID = 0
                sXGroup = " No Identifier specified"
            Else
                sX = Mid(sXIdentsFound, iNbr, 1)
                XGroupID = Asc(UCase(sX)) - 64
                sXGroup = sX & " - " & IDFDescr(XGroupID)
            End If
            ' Matching is by name, so a group already in the arrays from an earlier call is not
            ' added twice.
            AlreadyAdded = 0
            For I = 1 To TotGroupSub
                If AryGroupName(I) = sXGroup Then
                    AlreadyAdded = True
                    Exit For
                End If
            Next
            If Not AlreadyAdded Then
                TotGroupSub += 1
                ' The group arrays grow 100 slots at a time and keep their existing entries.
                If TotGroupSub > MaxGroupSub Then
                    MaxGroupSub = MaxGroupSub + 100
                    ReDim Preserve AryGroupID(MaxGroupSub), AryGroupName(MaxGroupSub), AryGroupSales(MaxGroupSub), AryGroupType(MaxGroupSub), AryGroupFound(MaxGroupSub)
                End If
                AryGroupID(TotGroupSub) = XGroupID
                AryGroupType(TotGroupSub) = sListType
                AryGroupFound(TotGroupSub) = True
                GroupSub = TotGroupSub
                AryGroupName(TotGroupSub) = sXGroup
            End If
        Next iNbr

        ' Sized 0 to 27, which covers the no-identifier slot plus the letters A to Z.
        ReDim AryTBItemSelected(27)
        ReDim TickBoxUID(27)            ' For TickBox labels
        FilterTickBoxes.CurrentArray = "ITSCIT-TB"
        FilterTickBoxes.Text = "Identifiers"
        FilterTickBoxes.LblHeading.Text = "Select your Identifiers"
        FilterTickBoxes.LstGroup.Items.Clear()
        For ListSub = 1 To TotGroupSub
            If AryGroupName(ListSub) <> "" Then
                ' The tick box value is rebuilt from the first character of the name: 0 for the
                ' no-identifier entry, the letter code minus 64 otherwise.
                If AryGroupID(ListSub) = 0 Then
                    N = 0
                Else
                    sX = Left(AryGroupName(ListSub), 1)
                    N = Asc(sX) - 64
                End If
                FilterTickBoxes.LstGroup.Items.Add(New CLstItem(AryGroupName(ListSub), N))
            End If
        Next ListSub
        For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
            FilterTickBoxes.LstGroup.SetItemChecked(I, True)
        Next
        TicksTotal = FilterTickBoxes.LstGroup.Items.Count
        ' Identifiers have no record UID, so every used TickBoxUID slot is blanked.
        For I = 1 To TotGroupSub
            TickBoxUID(I) = ""
        Next I
    End Sub

    Private Sub LoadItemList()
        RecCount = 0
        FilterTickBoxes.LstGroup.Items.Clear()
        For ItemSub = 1 To TotItemSub
            ' The progress bar opens on the first pass only, so with no items it is never shown.
            If ItemSub = 1 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TotItemSub
                Progress.Text = "Loading Item Codes ..."
                Progress.Show()
                ProgressShowing = True
            End If
            sX = InvItemCode(ItemSub)
            If ItemSalesFound(ItemSub) = False Then
                ' No need to print them
            Else
                ' Items whose third field contains EXCLUDE in any case are left out of the list; N
                ' is set only to give that branch a statement.
                If InStr(UCase(InvItemField3(ItemSub)), "EXCLUDE") > 0 Then
                    ' NO good - used for Lumper and Extra only
                    N = ItemSub
                Else
                    ' Numeric codes are left-padded with zeros to LongestItemCode, e.g. code 42
                    ' with a longest length of 5 shows as 00042, so all codes have one width.
                    If IsNumeric_Renamed(sX) Then
                        Do While Len(sX) < LongestItemCode
                            sX = "0" & sX
                        Loop
                    End If
                    ' The entry value is the item subscript, and TickBoxUID at that same subscript
                    ' holds the item's UID, so a ticked entry can be traced to its item.
                    FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sX & "   " & InvItemName(ItemSub), ItemSub))
                    TickBoxUID(ItemSub) = InvItemUID(ItemSub)
                End If
            End If
            ' RecCount counts every item, whether listed or skipped, so the bar reaches its
            ' TotItemSub maximum; DoEvents lets the form repaint during the loop.
            RecCount += 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
        Next ItemSub
        If ProgressShowing = True Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
        ' TotTBSub is the full item count, not the number of entries listed, because entry values
        ' are item subscripts that run up to TotItemSub.
        FilterTickBoxes.TotTBSub = TotItemSub
        For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
        Next
        TicksTotal = FilterTickBoxes.LstGroup.Items.Count
    End Sub

    Private Sub LoadFoundItems()
        FilterTickBoxes.LstGroup.Items.Clear()
        For ItemSub = 1 To TotItemSub                       ' should only be called if option = Item Code List
            ' Uses the same filtering and zero-padding as LoadItemList, but is keyed on
            ' InvItemFound instead of ItemSalesFound and shows no progress bar.
            If InvItemFound(ItemSub) Then
                sX = InvItemCode(ItemSub)
                If InStr(UCase(InvItemField3(ItemSub)), "EXCLUDE") > 0 Then
                    ' NO good - used for Lumper and Extra
                    N = ItemSub ' (cheap setting to avoide a third (pointless) nested if/then block
                Else
                    If IsNumeric_Renamed(sX) Then
                        ' preserving leading zeroes
                        Do While Len(sX) < LongestItemCode
                            sX = "0" & sX
                        Loop
                    End If
                    FilterTickBoxes.LstGroup.Items.Add(New CLstItem(sX & "   " & InvItemName(ItemSub), ItemSub))
                    TickBoxUID(ItemSub) = InvItemUID(ItemSub)
                End If
            End If
        Next
        FilterTickBoxes.TotTBSub = TotItemSub
        For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
        Next
        TicksTotal = FilterTickBoxes.LstGroup.Items.Count
    End Sub

    Private Sub LoadItemGroupList()
        FilterTickBoxes.LstGroup.Items.Clear()
        For ItemSub = 1 To TotItemGroupSub
            ' One ticked entry per item group, valued by its subscript; groups have no UID, so
            ' their TickBoxUID slots are cleared.
            FilterTickBoxes.LstGroup.Items.Add(New CLstItem(AryItemGroupName(ItemSub), ItemSub))
            TickBoxUID(ItemSub) = ""        ' Should stay blank (even though listed elsewhere)
        Next ItemSub
        FilterTickBoxes.TotTBSub = TotItemGroupSub
        For I = 0 To FilterTickBoxes.LstGroup.Items.Count - 1
            FilterTickBoxes.LstGroup.SetItemChecked(I, True)
        Next
        TicksTotal = FilterTickBoxes.LstGroup.Items.Count
    End Sub

    Private Sub GetListText(ByRef XGroupID As Integer, ByRef sGroupName As String, ByRef TotListSub As Short, ByRef GroupNameLen As Short)
        sGroupName = ""
        ' Same lookup as GetCustListText but with no check for a positive ID, so ID 0 gets a name
        ' if an entry of the current sListType has that ID.
        For I = 1 To TotListSub
            If CustomListID(I) = XGroupID And CustomListType(I) = sListType Then
                sGroupName = Left(CustomListText(I), GroupNameLen)
                Exit For
            End If
        Next I
        If sGroupName = "" Then
            sGroupName = " No Group Specified"
        End If

    End Sub

    Private Sub FixSortValue(ByRef CrtSalesV As Object, ByRef FmtStr As Object)
        Dim Tot As Decimal
        Tot = CrtSalesV
        ' The value is passed to Roundup with 0 places and written back, so the caller's CrtSalesV
        ' changes as well.
        LordaRen.AllCommonStuff.Roundup(Tot, 0)
        CrtSalesV = Tot
        ' Sales of 1234 give 49998766, padded to 000000049998766, and sales of 2000 give
        ' 000000049998000, which sorts earlier as text. This order holds while values stay at or
        ' below 50,000,000, so the difference carries no minus sign.
        FmtStr = CStr(50000000 - CrtSalesV)                     ' Do to put sales in reverse order
        While Len(FmtStr) < 15
            FmtStr = "0" + FmtStr
        End While
    End Sub

End Module
