' Reads the item sale invoices in a date range from the AccountRight API and turns each qualifying
' invoice line into a row of the sales array. GetRawDataItemSales first pages through the service
' into one local collection, then walks that collection, matching each invoice's customer against
' the loaded card list. For selected cards it splits each line, and any freight, into
' tax-inclusive and tax-exclusive amounts before passing them on. It relies on module-level and
' AllCommonStuff state as working variables, so values such as job code and unit price carry from
' one step to the next.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale

Partial Module ToolRawData
    ''' <summary>
    ''' Indexed by the card subscript from BinarySearch; consulted only when all customers are
    ''' requested and ReportFormat is MTR, where a False entry drops that card's invoices.
    ''' </summary>
    Private MainCrdValid() As Boolean
    ''' <summary>
    ''' Treated as a Boolean: any nonzero value means every card is reported, while zero means only
    ''' cards flagged in AryTBItemSelected.
    ''' </summary>
    Private GetAllCustomers As Short
    ''' <summary>
    ''' GSTAmtV is recalculated for each line and for freight as the rounded inclusive amount minus
    ''' the rounded exclusive amount; the invoice totals are refreshed for each selected invoice.
    ''' </summary>
    Private GSTAmtV, InvSubTotal, InvTax, InvTotal As Decimal
    Private TotAryRDSub As Integer
    Private TrnRecsRead As Integer
    Private Trn2RecsRead As Integer
    ''' <summary>
    ''' The freight fields are reset for each invoice and filled only when that invoice carries
    ''' nonzero freight.
    ''' </summary>
    Private XFrtTaxCodeUID As String
    Private XFrtAmt As Decimal
    Private XFrtSaleID As Integer
    Private sCrtFrtTaxCode As String
    Private sCrtOrderNo As String

    '************************************************************************
    ' Read Item Sale invoices - API Version 2
    '************************************************************************
    Private Sub GetRawDataItemSales()

        ' Counters are cleared so repeated runs do not add to totals from an earlier read.
        AllCommonStuff.RecCount = 0
        AllCommonStuff.TotalSalesV = 0D
        TrnRecsRead = 0
        Trn2RecsRead = 0

        ReadingDBase.Msg.Text = "Requesting Item Sale invoices ..."
        ReadingDBase.Show()

        Dim SalesTransactions As PagedCollection(Of Version2.Sale.ItemInvoice)
        ' One service instance serves every page request in the loop below.
        Dim SalesTransAPI As New ItemInvoiceService(AllCommonStuff.APIConfig, Nothing, AllCommonStuff.APITokens)
        Dim lstSalesTransactions As New Collection
        Dim SalesTransactionLine As New Version2.Sale.ItemInvoice()

        ' RunNbr tells the loop whether this is the first page (no $skip) or a later one.
        AllCommonStuff.PageTopV = 0
        AllCommonStuff.PageSkipV = 0
        AllCommonStuff.RunNbr = 0

        lstSalesTransactions.Clear()

        Do
            Try

                AllCommonStuff.RunNbr += 1

                If AllCommonStuff.RunNbr = 1 Then
                    ' The filter uses ge on the from date and lt on the day after the to date, so
                    ' invoices dated anywhere on the last day are included.
                    AllCommonStuff.sX = "?$filter=Date ge datetime'" & AllCommonStuff.sODBCFromDate & "' and Date lt datetime'" &
                        AllCommonStuff.sAPIToDatePlusOne & "'"
                Else
                    ' Later pages skip the records already collected; for example, if the first
                    ' page returns 400 invoices, the second request uses $skip=400, and reading
                    ' stops when a page comes back empty.
                    AllCommonStuff.sX = "?$filter=Date ge datetime'" & AllCommonStuff.sODBCFromDate & "' and Date lt datetime'" &
                        AllCommonStuff.sAPIToDatePlusOne & "'&$skip=" & AllCommonStuff.PageSkipV
                End If

                ' Call Web API 
                SalesTransactions = SalesTransAPI.GetRange(AllCommonStuff.APIDataFile, AllCommonStuff.sX, AllCommonStuff.APICredentials)

                ' An empty page is the only normal way out of the paging loop.
                If SalesTransactions.Items.Count = 0 Then Exit Do

                ' Get all invoice records - add successful records to list
                For Each SalesTransactionLine In SalesTransactions.Items
                    lstSalesTransactions.Add(SalesTransactionLine)
                Next

                ' The skip count is the number of records gathered so far, so it also stays
                ' correct if the service returns pages of varying size.
                AllCommonStuff.PageSkipV = lstSalesTransactions.Count()

            Catch ex As Exception
                ' On failure, a zero TimeOutError means the whole read is abandoned after a
                ' message, while a nonzero one lets the user choose to retry.
                AllCommonStuff.Okay = False
                AllCommonStuff.sX = "Error when reading Item Sales: " & vbCrLf
                AllCommonStuff.sX = AllCommonStuff.sX & SelreliaExceptionInterpreter.InterpretMYOBException(ex)
                If AllCommonStuff.TimeOutError = 0 Then
                    MessageBox.Show(AllCommonStuff.sX, "An Error has occured ")
                    AllCommonStuff.EscapeKeyPressed = True
                Else
                    AllCommonStuff.sX = AllCommonStuff.sX & "  Do you wish to continue? "
                    AllCommonStuff.iMsgR = MsgBox(AllCommonStuff.sX, (MsgBoxStyle.YesNo), "An Error has occured")
                    If AllCommonStuff.iMsgR = vbNo Then AllCommonStuff.EscapeKeyPressed = True
                End If
                If AllCommonStuff.EscapeKeyPressed Then
                    ReadingDBase.Close()
                    AllCommonStuff.Okay = False
                    GoTo ExitRoutine
                Else
                    ' A retry restarts paging from the first page and empties the list, so records
                    ' from the failed attempt are not collected twice.
                    AllCommonStuff.PageTopV = 0
                    AllCommonStuff.PageSkipV = 0
                    AllCommonStuff.RunNbr = 0
                    AllCommonStuff.TimeOutError = 0
                    lstSalesTransactions.Clear()
                End If
            End Try

        Loop


        ' Process sale invoice records
        For Each SalesTransactionLine In lstSalesTransactions

            ' This runs while RecCount is still 0; records that jump to NextRec10 are not counted,
            ' so it can repeat until one record is counted.
            If AllCommonStuff.RecCount = 0 Then
                ReadingDBase.Close()

                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = lstSalesTransactions.Count
                Progress.Text = "Reading Sales ..."
                Progress.Show()
                AllCommonStuff.ProgressShowing = True

            End If

            'Get the Unique id of the record in the online accounting data file
            Try
                ' If the invoice has no number or UID, sX is blanked and XSourceUID keeps its
                ' previous value.
                AllCommonStuff.sX = SalesTransactionLine.Number
                AllCommonStuff.XSourceUID = SalesTransactionLine.UID.ToString
            Catch ex As Exception
                AllCommonStuff.sX = ""
            End Try

            XFrtTaxCodeUID = ""
            XFrtAmt = 0D
            XFrtSaleID = 0

            ' NOTE - Does not look for SalesTransactionLine.ShipToAddress.

            ' If Report selection is not all, read card file and see if required card type exists.
            ' Done here to speed up program for selection by ID number

            DataTransfer.Trn.CardID = 0
            Try
                ' An invoice with no customer throws here and gets CardSub 0; a customer UID not
                ' found in the card list also gives a value below 1, and either way the invoice is
                ' skipped without being counted.
                DataTransfer.Trn.CardUID = SalesTransactionLine.Customer.UID.ToString

                AllCommonStuff.CardSub = AllCommonStuff.BinarySearch(DataTransfer.MainCrdRecordUID, DataTransfer.Trn.CardUID, AllCommonStuff.TotMainCrdSub)
            Catch ex As Exception
                AllCommonStuff.CardSub = 0
            End Try
            If AllCommonStuff.CardSub < 1 Then
                GoTo NextRec10
            End If

            ' The exchange rate always ends up as 1 here, so amounts reach UpdateSalesArray
            ' unconverted.
            AllCommonStuff.XSaleID = 0

            DataTransfer.Trn.TrDate = 0
            DataTransfer.Trn.InvNbr = 0
            sCrtOrderNo = 0

            AllCommonStuff.XExchRate = 0D
            If AllCommonStuff.XExchRate = 0D Then AllCommonStuff.XExchRate = 1D


            '*********************************************
            ' Get SalespersonUID for matching these records in Trn.DBF
            DataTransfer.Trn.SalespersonID = 0
            DataTransfer.Trn.SalespersonUID = ""
            Try
                ' A missing salesperson leaves SalespersonUID empty, because the catch swallows
                ' the error.
                DataTransfer.Trn.SalespersonUID = SalesTransactionLine.Salesperson.UID.ToString
            Catch ex As Exception
            End Try
            '*********************************************

            AllCommonStuff.TotV = 0D
            AllCommonStuff.sCrtJobCode = ""
            AllCommonStuff.sCrtJobName = ""

            'If Report selection is all, select all records. Otherwise only read selected card ID's
            AllCommonStuff.Okay = False
            ' Okay decides whether this invoice's lines are processed; records that fail the test
            ' still fall through to the progress counting below.
            If GetAllCustomers Then

                If AllCommonStuff.CardSub < 1 Then
                    AllCommonStuff.Okay = False
                Else
                    AllCommonStuff.Okay = True
                    If AllCommonStuff.ReportFormat = "MTR" Then
                        ' Only the MTR report format applies the MainCrdValid filter.
                        If MainCrdValid(AllCommonStuff.CardSub) = False Then AllCommonStuff.Okay = False
                    End If
                End If

            Else

                ' ********************** check card validity ********************************

                If AllCommonStuff.CardSub > 0 And DataTransfer.AryTBItemSelected(AllCommonStuff.CardSub) Then AllCommonStuff.Okay = True

            End If

            If AllCommonStuff.Okay Then

                ' Unique id of the record in the online accounting data file
                Try
                    AllCommonStuff.sSaleUID = SalesTransactionLine.UID.ToString
                Catch ex As Exception
                    AllCommonStuff.sSaleUID = ""
                End Try

                AllCommonStuff.sX = DataTransfer.MainCrdName(AllCommonStuff.CardSub)

                AllCommonStuff.sCrtList1Text = DataTransfer.MainCrdList1Text(AllCommonStuff.CardSub)

                Try
                    ' Only the first 10 characters of the date's string form are kept as the
                    ' transaction date.
                    DataTransfer.Trn.TrDate = Left(SalesTransactionLine.Date, 10)
                    DataTransfer.Trn.InvNbr = SalesTransactionLine.Number
                Catch ex As Exception
                    DataTransfer.Trn.TrDate = ""
                    DataTransfer.Trn.InvNbr = ""
                End Try

                XFrtTaxCodeUID = ""
                sCrtFrtTaxCode = ""
                Try
                    sCrtOrderNo = SalesTransactionLine.CustomerPurchaseOrderNumber
                Catch ex As Exception
                    sCrtOrderNo = ""
                End Try

                Try
                    InvSubTotal = SalesTransactionLine.Subtotal
                    InvTax = SalesTransactionLine.TotalTax
                    InvTotal = SalesTransactionLine.TotalAmount
                Catch ex As Exception
                    InvSubTotal = 0D
                    InvTax = 0D
                    InvTotal = 0D
                End Try

                Try
                    AllCommonStuff.sCategoryName = SalesTransactionLine.Category.Name
                Catch ex As Exception
                    AllCommonStuff.sCategoryName = ""
                End Try


                ' Each invoice line is handled independently; any skip goes to NEXT20, which moves
                ' to the next line without touching the freight step.
                For AllCommonStuff.LineNbr = 0 To SalesTransactionLine.Lines.Count - 1

                    Try
                        AllCommonStuff.sCrtDescr = SalesTransactionLine.Lines(AllCommonStuff.LineNbr).Description
                    Catch ex As Exception
                        AllCommonStuff.sCrtDescr = ""
                    End Try

                    Try
                        AllCommonStuff.XTaxCodeUID = ""
                        ' A line without an Item throws on .UID and is skipped, which excludes
                        ' lines that carry no stock item.
                        DataTransfer.Trn.ItemUID = SalesTransactionLine.Lines(AllCommonStuff.LineNbr).Item.UID.ToString

                    Catch ex As Exception
                        GoTo NEXT20
                    End Try

                    Try
                        AllCommonStuff.XQty = SalesTransactionLine.Lines(AllCommonStuff.LineNbr).ShipQuantity
                    Catch
                        AllCommonStuff.XQty = 0D
                    End Try

                    AllCommonStuff.TotV = SalesTransactionLine.Lines(AllCommonStuff.LineNbr).Total
                    ' A line with both a zero total and a zero ship quantity adds nothing and is
                    ' skipped.
                    If AllCommonStuff.TotV = 0D And AllCommonStuff.XQty = 0D Then GoTo NEXT20

                    AllCommonStuff.ItemSub = AllCommonStuff.BinarySearch(DataTransfer.InvItemUID, DataTransfer.Trn.ItemUID, AllCommonStuff.TotItemSub)
                    ' Item UIDs not found in the loaded item list are skipped; a result below 1 is
                    ' treated as no match.
                    If AllCommonStuff.ItemSub < 1 Then GoTo NEXT20

                    Try
                        AllCommonStuff.XUnitPrice = SalesTransactionLine.Lines(AllCommonStuff.LineNbr).UnitPrice
                    Catch
                        AllCommonStuff.XUnitPrice = 0D
                    End Try

                    If SalesTransactionLine.IsTaxInclusive = True Then
                        AllCommonStuff.sX = "Y"
                    Else
                        AllCommonStuff.sX = "N"
                    End If

                    Try
                        AllCommonStuff.sCrtTaxCode = SalesTransactionLine.Lines(AllCommonStuff.LineNbr).TaxCode.Code
                        AllCommonStuff.TrnTotal = SalesTransactionLine.Lines(AllCommonStuff.LineNbr).Total

                        ' GetTaxRate is given the line's tax code and XTaxRate, which the
                        ' inclusive and exclusive split below reads as a percentage.
                        AllCommonStuff.GetTaxRate(AllCommonStuff.sCrtTaxCode, AllCommonStuff.XTaxRate, AllCommonStuff.TrnTaxCode)

                        ' For tax-inclusive invoices the line total is gross, so the net figure is
                        ' backed out: a total of 110 at rate 10 gives 110 / 110 * 100 = 100
                        ' exclusive, and the unit price is reduced the same way.
                        If SalesTransactionLine.IsTaxInclusive = True Then

                            'Item price is super price incl. GST

                            'amount includes goods & services tax applicable to the price
                            AllCommonStuff.TrnInclAmt = AllCommonStuff.TrnTotal

                            ' amount excludes taxes other than goods and services taxes applicable to the price
                            AllCommonStuff.TrnExclAmt = AllCommonStuff.TrnInclAmt / (100 + AllCommonStuff.XTaxRate) * 100

                            AllCommonStuff.XUnitPrice = ((AllCommonStuff.XUnitPrice / (100 + AllCommonStuff.XTaxRate)) * 100)
                        Else
                            ' For tax-exclusive invoices the total is net and the gross figure is
                            ' built up: 100 at rate 10 gives 110 inclusive.
                            AllCommonStuff.TrnInclAmt = AllCommonStuff.TrnTotal * (100 + AllCommonStuff.XTaxRate) / 100
                            AllCommonStuff.TrnExclAmt = AllCommonStuff.TrnTotal
                            AllCommonStuff.XUnitPrice = (AllCommonStuff.XUnitPrice)
                        End If
                    Catch ex As Exception
                        ' If any tax field is missing, both amounts fall back to the raw line
                        ' total with a zero rate, and the unit price keeps its unadjusted value.
                        AllCommonStuff.sCrtTaxCode = ""
                        AllCommonStuff.XTaxRate = 0D
                        AllCommonStuff.TrnInclAmt = AllCommonStuff.TotV
                        AllCommonStuff.TrnExclAmt = AllCommonStuff.TotV
                    End Try

                    ' Both amounts are rounded to 2 decimals before the tax difference is taken,
                    ' so GSTAmtV matches the rounded figures.
                    AllCommonStuff.Roundup(AllCommonStuff.TrnInclAmt, 2)
                    AllCommonStuff.Roundup(AllCommonStuff.TrnExclAmt, 2)

                    GSTAmtV = AllCommonStuff.TrnInclAmt - AllCommonStuff.TrnExclAmt
                    ' TotV is replaced by the exclusive amount, so the sales array always receives
                    ' net values.
                    AllCommonStuff.TotV = AllCommonStuff.TrnExclAmt


                    Try
                        AllCommonStuff.XCOS = SalesTransactionLine.Lines(AllCommonStuff.LineNbr).CostOfGoodsSold
                    Catch
                        AllCommonStuff.XCOS = 0D
                    End Try

                    ' XDiscount
                    Try
                        AllCommonStuff.XDiscount = SalesTransactionLine.Lines(AllCommonStuff.LineNbr).DiscountPercent
                    Catch
                        AllCommonStuff.XDiscount = 0D
                    End Try

                    ' Get job code
                    Try
                        AllCommonStuff.sCrtJobCode = UCase(SalesTransactionLine.Lines(AllCommonStuff.LineNbr).Job.Number)
                    Catch
                        AllCommonStuff.sCrtJobCode = ""
                    End Try

                    ' Get job name
                    Try
                        AllCommonStuff.sCrtJobName = SalesTransactionLine.Lines(AllCommonStuff.LineNbr).Job.Name
                    Catch
                        AllCommonStuff.sCrtJobName = ""
                    End Try

                    ' The last line's job code and name stay in these fields after the loop.
                    AllCommonStuff.sLastJobCode = AllCommonStuff.sCrtJobCode
                    AllCommonStuff.sLastJobName = AllCommonStuff.sCrtJobName

                    If AllCommonStuff.ItemSub > 0 Then
                        UpdateSalesArray(AllCommonStuff.XQty, AllCommonStuff.sCrtJobCode, AllCommonStuff.XUnitPrice, AllCommonStuff.XDiscount, AllCommonStuff.TotV, AllCommonStuff.XCOS, AllCommonStuff.XExchRate)
                        ' Only item lines add to TotalSalesV; freight is passed to
                        ' UpdateSalesArray below but is not added to this total.
                        AllCommonStuff.TotalSalesV = AllCommonStuff.TotalSalesV + AllCommonStuff.TrnExclAmt
                    End If
NEXT20:
                Next

                ' If freight
                If SalesTransactionLine.Freight <> 0 Then

                    Try
                        ' A missing freight tax code clears all freight tax fields and uses a zero
                        ' rate, so inclusive and exclusive freight come out equal.
                        AllCommonStuff.sCrtTaxCode = SalesTransactionLine.FreightTaxCode.Code
                        sCrtFrtTaxCode = AllCommonStuff.sCrtTaxCode
                        XFrtTaxCodeUID = SalesTransactionLine.FreightTaxCode.UID.ToString
                        AllCommonStuff.GetTaxRate(AllCommonStuff.sCrtTaxCode, AllCommonStuff.XTaxRate, AllCommonStuff.TrnTaxCode)
                    Catch ex As Exception
                        AllCommonStuff.sCrtTaxCode = ""
                        sCrtFrtTaxCode = ""
                        XFrtTaxCodeUID = ""
                        AllCommonStuff.XTaxRate = 0D
                    End Try


                    ' Freight uses the same inclusive or exclusive split as item lines, based on
                    ' the invoice's IsTaxInclusive flag.
                    AllCommonStuff.TrnTotal = SalesTransactionLine.Freight

                    If SalesTransactionLine.IsTaxInclusive = True Then

                        'Item price is super price incl. GST

                        'amount includes goods & services tax applicable to the price
                        AllCommonStuff.TrnInclAmt = AllCommonStuff.TrnTotal

                        ' amount excludes taxes other than goods and services taxes applicable to the price
                        AllCommonStuff.TrnExclAmt = AllCommonStuff.TrnInclAmt / (100 + AllCommonStuff.XTaxRate) * 100

                        AllCommonStuff.XUnitPrice = ((AllCommonStuff.XUnitPrice / (100 + AllCommonStuff.XTaxRate)) * 100)
                    Else

                        AllCommonStuff.TrnInclAmt = AllCommonStuff.TrnTotal * (100 + AllCommonStuff.XTaxRate) / 100
                        AllCommonStuff.TrnExclAmt = AllCommonStuff.TrnTotal
                        AllCommonStuff.XUnitPrice = (AllCommonStuff.XUnitPrice)

                    End If

                    AllCommonStuff.Roundup(AllCommonStuff.TrnInclAmt, 2)
                    AllCommonStuff.Roundup(AllCommonStuff.TrnExclAmt, 2)

                    AllCommonStuff.TotV = AllCommonStuff.TrnExclAmt

                    GSTAmtV = AllCommonStuff.TrnInclAmt - AllCommonStuff.TrnExclAmt

                    ' Freight is recorded as one unit whose price is its net amount, with no cost
                    ' of sales.
                    XFrtAmt = AllCommonStuff.TrnExclAmt
                    AllCommonStuff.XCOS = 0D
                    AllCommonStuff.XQty = 1D
                    AllCommonStuff.XUnitPrice = AllCommonStuff.TrnExclAmt
                    ' An empty ItemUID is what marks this sales array row as freight rather than
                    ' an item.
                    DataTransfer.Trn.ItemUID = ""   ' Empty the item UID since this is freight


                    ' Get job name
                    If AllCommonStuff.CompanySerialNumber = "616033120093" Then
                    Else
                        ' For the one serial number checked just above, freight keeps the job code
                        ' and name of the invoice's last item line; for all others, the job is
                        ' cleared.
                        AllCommonStuff.sCrtJobCode = ""
                        AllCommonStuff.sCrtJobName = ""
                    End If

                    ' Freight carries no discount.
                    AllCommonStuff.XDiscount = 0D
                    ' The freight row goes through the same UpdateSalesArray call as item lines,
                    ' so it is stored alongside them.
                    UpdateSalesArray(AllCommonStuff.XQty, AllCommonStuff.sCrtJobCode, AllCommonStuff.XUnitPrice, AllCommonStuff.XDiscount, AllCommonStuff.TotV, AllCommonStuff.XCOS, AllCommonStuff.XExchRate)

                End If

            End If

            ' Every matched-card invoice is counted for the progress bar, whether or not it passed
            ' the selection test.
            AllCommonStuff.RecCount += 1
            Progress.PBar.Value = AllCommonStuff.RecCount
            ' DoEvents lets the form repaint and the escape flag be set by the user while the loop
            ' runs.
            Application.DoEvents()
            ' Escape stops processing immediately and also skips the TotArySub update at the end.
            If AllCommonStuff.EscapeKeyPressed Then Exit For

NextRec10:

        Next

        ' With no invoices the loop never ran, so the reading form opened at the start has to be
        ' closed here.
        If lstSalesTransactions.Count = 0 Then ReadingDBase.Close()

        ' ****************************************************

        If AllCommonStuff.ProgressShowing Then
            Progress.Close()
            AllCommonStuff.ProgressShowing = False
        End If

        If AllCommonStuff.EscapeKeyPressed = True Then GoTo ExitRoutine
        ' TotArySub is updated only when the run was not cancelled with Escape.
        AllCommonStuff.TotArySub = TotAryRDSub

' Both the error path and the escape path land here and leave the collected data as it stands.
ExitRoutine:

    End Sub

End Module
