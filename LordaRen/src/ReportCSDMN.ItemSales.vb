' Reads item sales invoices from the AccountRight API for the report's date range and turns their
' lines into item sales figures. First, pages of up to 400 invoices are requested and gathered
' into one collection. Then each invoice is matched to a salesperson, a customer or ship-to name,
' and optional customer and item groups. Each line is converted to tax-exclusive and tax-inclusive
' amounts and added to the per-item totals. The line is then passed to UpdateLineItemArray. The
' many shared module variables carry the current invoice and line into that call, so they must be
' set before it.
Imports System.Math
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Inventory
Imports MYOB.AccountRight.SDK.Services.Tax
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Services.Company
Imports MYOB.AccountRight.SDK.Services.Banking
Imports MYOB.AccountRight.SDK.Services.Contact
Partial Module ReportCSDMN

    Public Sub GetItemSales()

      ReadingDBase.Msg.Text = "Requesting Item Sales Invoices ..."
      ReadingDBase.Show()
      RecCount = 0

      Dim APIResult As PagedCollection(Of Version2.Sale.ItemInvoice)
      Dim Service = New ItemInvoiceService(APIConfig, Nothing, APITokens)
      Dim C As New Collection
      Dim ItemI As Version2.Sale.ItemInvoice
      ' Skip starts at -400 so the first pass adds 400 and requests skip 0, then 400, 800 and so
      ' on.
      PageTopV = 400
      PageSkipV = -400

      Do
        Try
          PageSkipV = PageSkipV + 400
          ' Dates from the start date up to, but not including, the day after the end date, so the
          ' whole last day is included.
          sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne _
                & "'&$top=" & PageTopV & "&$skip=" & PageSkipV
          APIResult = Service.GetRange(APIDataFile, sX, APICredentials)
          ' An empty page means all invoices have been read and paging stops.
          If APIResult.Items.Count = 0 Then Exit Do
          For Each ItemI In APIResult.Items
            C.Add(ItemI)
          Next
        Catch MyE As System.Exception
          sX = "Error when reading Item Sales: " & vbCrLf
          sX = sX & InterpretMYOBException(MyE)
          If TimeOutError <> 0 Then
            sX = sX & "  Do you wish to continue? "
            iMsgR = MsgBox(sX, vbYesNo, "An Error has occured")
            If iMsgR = vbNo Then EscapeKeyPressed = True
          Else
            MessageBox.Show(sX, "An Error has occured ")
            EscapeKeyPressed = True
          End If
          If EscapeKeyPressed Then
            ReadingDBase.Close()
            Okay = False
            Exit Sub
          End If
          ' After the user chooses to continue, paging restarts from the first page and the
          ' collected invoices are cleared, so no invoice is added twice.
          PageTopV = 400
          PageSkipV = -400
          TimeOutError = 0
          C.Clear()
        End Try
      Loop
      For Each ItemI In C
        ' The progress bar is set up only on the first invoice, once the total count is known.
        If RecCount = 0 Then
          ReadingDBase.Close()
          Progress.PBar.Minimum = 0
          Progress.PBar.Maximum = C.Count
          Progress.Text = "Reading Sales ..."
          Progress.Show()
          ProgressShowing = True
        End If
        sXDate = ItemI.Date
        sXInvNo = ItemI.Number
        XExchRate = 1
        If XExchRate = 0 Then XExchRate = 1
        Try
          Okay = True
          SPSub = 0
          ' Searches the employee cards for the invoice salesperson; with no salesperson or no
          ' match, SPSub stays 0.
          Try
            XSalespersonUID = ItemI.Salesperson.UID.ToString
            For I = 0 To TotEmplSub
              If EmplCardUID(I) = XSalespersonUID Then
                SPSub = I
                Exit For
              End If
            Next
          Catch ex As Exception
            SPSub = 0
          End Try
          ' For the SSPMTH report, invoices of salespeople not ticked are skipped but still count
          ' toward progress.
          If RptNo = "SSPMTH" Then
            If Not AryTBSalesPersonSelected(SPSub) Then Okay = False
          End If
          If Not Okay Then GoTo Refresh
          XCardUID = ItemI.Customer.UID.ToString
          ' A result below 1 means the customer UID was not found, and the invoice is dropped.
          CustSub = BinarySearch(MainCrdRecordUID, XCardUID, TotMainCrdSub)
          If CustSub < 1 Then GoTo Refresh
          ' With shipping addresses, the first line of the ship-to address serves as the customer
          ' name. The name is looked up among known ship-to names, reusing the last match when it
          ' repeats. Names not yet known are appended, and the arrays grow 100 slots at a time.
          If UseShippingAddress Then
            Try
              sSplitAddr = Split(ItemI.ShipToAddress, vbCrLf)
            Catch
              ' Falls back to an empty ship-to name when the address cannot be split.
              sSplitAddr(0) = ""
            End Try
            sXShipName = sSplitAddr(0)
            If sXShipName = sXLastShipName Then
              ShipSub = LastShipSub
            Else
              ShipSub = 0
              For I = 1 To TotShipSub
                If AryShipCardName(I) = sXShipName Then
                  ShipSub = I
                  Exit For
                End If
              Next
            End If
            If ShipSub = 0 Then
              TotShipSub = TotShipSub + 1
              If TotShipSub > MaxShipSub Then
                MaxShipSub = MaxShipSub + 100
                ReDim Preserve AryShipCardName(MaxShipSub)
                ReDim Preserve AryShipCustSub(MaxShipSub)
                ReDim Preserve AryShipCardUID(MaxShipSub)
              End If
              AryShipCardName(TotShipSub) = sXShipName
              AryShipCustSub(TotShipSub) = CustSub
              AryShipCardUID(TotShipSub) = XCardUID
              ShipSub = TotShipSub
            End If
            sXLastShipName = sXShipName
            sXCustName = sXShipName
            LastShipSub = ShipSub
          Else
            sXCustName = MainCrdName(CustSub)
            CustFoundInvoice(CustSub) = True
            LastCustUID = XCardUID
            ShipSub = 0
          End If
          ' Customer groups apply only when grouping by customer card. The group name is matched,
          ' ignoring case, to one of the three custom lists, and unallocated customers fall under
          ' "Group not Allocated".
          If UsingCustGroup And Not UseShippingAddress Then
            sXCustList = ""
            For ListSub = 1 To TotListSub
              If UCase$(CustomListName(ListSub)) = UCase$(GroupDefinitionCustomer) Then
                ListNbr = CustomListNbr(ListSub)
                Exit For
              End If
            Next ListSub
            Select Case ListNbr
              Case 1
                sXCustList = MainCrdList1Text(CustSub)
              Case 2
                sXCustList = MainCrdList2Text(CustSub)
              Case 3
                sXCustList = MainCrdList3Text(CustSub)
            End Select
            If sXCustList = "" Then sXCustList = "Group not Allocated"
          End If
          For LineNbr = 0 To ItemI.Lines.Count - 1
            Try
              ' Lines without an item, such as text lines, raise here and are skipped, as are
              ' lines with a zero total.
              XItemUID = ItemI.Lines.ElementAtOrDefault(LineNbr).Item.UID.ToString
            Catch
              Continue For
            End Try
            If ItemI.Lines.ElementAtOrDefault(LineNbr).Total = 0 Then Continue For
            Try
              sCrtTaxCode = ItemI.Lines.ElementAtOrDefault(LineNbr).TaxCode.Code
            Catch
              sCrtTaxCode = ""
            End Try
            ' Gets the tax rate for the line's tax code into XTaxRate, used as a percentage below.
            GetTaxRate(sCrtTaxCode, XTaxRate, sCrtTaxCode)
            TotV = ItemI.Lines.ElementAtOrDefault(LineNbr).UnitPrice
            TrnTotal = ItemI.Lines.ElementAtOrDefault(LineNbr).Total
            If ItemI.IsTaxInclusive Then
              TrnInclAmt = TrnTotal
              ' Example at 10%: an inclusive total of 110 gives 110 / 110 * 100 = 100 exclusive;
              ' an exclusive total of 100 gives 110 inclusive.
              TrnExclAmt = (TrnTotal / (100 + XTaxRate)) * 100
              TotV = (TotV / (100 + XTaxRate)) * 100
            Else
              ' NOT ITEM.TAXINCLUSIVE
              TrnInclAmt = (TrnTotal * (100 + XTaxRate)) / 100
              TrnExclAmt = TrnTotal
            End If
            ' Both amounts are rounded to two decimals before use.
            Roundup(TrnInclAmt, 2)
            Roundup(TrnExclAmt, 2)
            SalesV = TrnExclAmt
            UnitsV = ItemI.Lines.ElementAtOrDefault(LineNbr).ShipQuantity
            sXItemCode = ItemI.Lines.ElementAtOrDefault(LineNbr).Item.Number
            sXItemName = ItemI.Lines.ElementAtOrDefault(LineNbr).Item.Name
            ' Lines whose item UID is not in the inventory list are left out of all totals.
            ItemSub = BinarySearch(InvItemUID, XItemUID, TotItemSub)
            If ItemSub < 1 Then Continue For
            sXItemDescr = InvItemDescr(ItemSub)
            sXUseDescr = ""
            sXInvDescr = ItemI.Lines.ElementAtOrDefault(LineNbr).Description
            ItemFoundInvoice(ItemSub) = True
            ' Item totals hold tax-exclusive sales and the number of invoice lines, not units.
            ItemTotTotal(ItemSub) = ItemTotTotal(ItemSub) + SalesV
            ItemTotSaleNbr(ItemSub) = ItemTotSaleNbr(ItemSub) + 1
            sXItemList = ""
            ' Item groups use the same custom-list matching as customer groups.
            If UsingItemGroup Then
              For ListSub = 1 To TotListSub
                If UCase$(CustomListName(ListSub)) = UCase$(GroupDefinitionItem) Then
                  ListNbr = CustomListNbr(ListSub)
                  Exit For
                End If
              Next ListSub
              Select Case ListNbr
                Case 1
                  sXItemList = InvItemList1Text(ItemSub)
                Case 2
                  sXItemList = InvItemList2Text(ItemSub)
                Case 3
                  sXItemList = InvItemList3Text(ItemSub)
              End Select
              If sXItemList = "" Then sXItemList = "Group not Allocated"
            End If
            sCrtSaleType = "INV"
            UpdateLineItemArray(UnitsV, SalesV, UsingItemGroup, TotItemSub _
                                , MaxItemSub, CustFirstSub, CustLastSub, ThisID)

          Next
' Skipped invoices jump here so the progress bar still advances.
Refresh:
          RecCount += 1
          Progress.PBar.Value = RecCount

          ' Lets the forms update and an Escape key press be noticed between invoices.
          Application.DoEvents()
          If EscapeKeyPressed Then Exit For
        Catch ex As System.Exception
        End Try
      Next
      ReadingDBase.Close()
      If ProgressShowing Then
        Progress.Hide()
        Progress.Close()
        ProgressShowing = False
      End If

      If EscapeKeyPressed Then Exit Sub
      ' ExitOkay is set only when reading finished without being cancelled.
      ExitOkay = True
    End Sub

  End Module
