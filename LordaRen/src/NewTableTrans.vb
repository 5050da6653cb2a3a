Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger

Partial Module NewTableTrans

    ''' <summary>
    ''' These module-level arrays and working values keep their contents between calls. A routine
    ''' relying on them must set what it needs first.
    ''' </summary>
    Dim TranInv_ItemUID() As String
    Dim TranInv_Code() As String
    Dim TranInv_Amt() As Decimal
    Dim TranInv_AmtForeign() As Decimal
    Dim TranInv_GSTAmt() As Decimal
    Dim TranInv_GSTAmtForeign() As Decimal
    Dim TranInv_JobCode() As String
    Dim TranInv_TaxCode() As String
    Dim TranInc_Code() As String
    Dim TranInc_Amt() As Decimal
    Dim TranInc_AmtForeign() As Decimal
    Dim TranInc_GSTAmt() As Decimal
    Dim TranInc_GSTAmtForeign() As Decimal
    Dim TranInc_JobCode() As String
    Dim TranInc_TaxCode() As String
    Dim TranCOS_ItemUID() As String
    Dim TranCOS_Code() As String
    Dim TranCOS_Amt() As Decimal
    Dim TranCOS_GSTAmt() As Decimal
    Dim TranCOS_JobCode() As String
    Dim TranCOS_TaxCode() As String
    Dim TranTaxAmt() As Decimal
    Dim TranTaxAmtForeign() As Decimal

    Dim AmountApplied As Decimal
    Dim BSAccountUID As String
    Dim BSAmt As Decimal
    Dim CanConvert As Short
    Dim CreditEntry As Short
    Dim DebitEntry As Short
    Dim DontAddJob As Boolean
    Dim FromCustPayment As Boolean
    Dim FromSupplPayment As Boolean
    Dim GotCOSValue As Boolean
    Dim GotIncValue As Boolean
    Dim GotInvValue As Boolean
    Dim GSTAccount As Short
    Dim iCount As Short
    Dim ItemisCOS As Short
    Dim ItemRecsRead As Short
    Dim LinesPosted As Short
    Dim MaxSrcSub As Short
    Dim MaxInvTrnSub As Short
    Dim MaxIncTrnSub As Short
    Dim MaxCOSTrnSub As Short
    Dim OpBalOkay As Short
    Dim PerCentPaid As Double
    Dim SrcSub As Short
    Dim SwitchBack As Short
    Dim TotInvTrnSub As Short
    Dim TotIncTrnSub As Short
    Dim TotCOSTrnSub As Short
    Dim TotalAmount As Decimal
    Dim TotalPaid As Decimal
    Dim TotalReceived As Decimal
    Dim TotalApplied As Decimal
    Dim TotalToApply As Decimal
    Dim TotalAmountForeign As Decimal
    Dim TotalPaidForeign As Decimal
    Dim TotalReceivedForeign As Decimal
    Dim TotalAppliedForeign As Decimal
    Dim TotalToApplyForeign As Decimal
    Dim TotSrcSub As Short
    Dim TrnSub As Short
    Dim Update As Short

    Dim sCashDate As String
    Dim sChqFlag As String
    Dim sCreditDebit As String
    Dim sGSTAcType As String
    Dim sSrcRef As String

    Dim XAmtExcl As Decimal
    Dim XAmtPaid As Decimal
    Dim XAmtReceived As Decimal
    Dim XAmtReceivedForeign As Decimal
    Dim XAppliedOriginal As Double
    Dim XAppliedSoFar As Double
    Dim XGSTCopy As Decimal
    Dim XGSTCopyForeign As Decimal
    Dim XGSTTotal As Decimal
    Dim XGSTTotalForeign As Decimal
    Dim XJobCatID As Integer
    Dim XLastID As Integer
    Dim XLineID As Integer
    Dim XPurchID As Integer
    Dim XPurchaseID As Integer
    Dim XRcvdID As Integer
    Dim XSpentID As Integer
    Dim XSPID As Integer
    Dim XStatusID As String
    Dim XTax As Decimal
    Dim XTaxRMthd As String
    Dim XTrnAcID As Integer
    Dim XTrnAmt As Decimal
    Dim XInvAmt As Decimal
    Dim XIncAmt As Decimal
    Dim XCOSAmt As Decimal
    Dim XAmtAllocated As Decimal
    Dim XTrnAmtForeign As Decimal
    Dim XInvAmtForeign As Decimal
    Dim XIncAmtForeign As Decimal
    Dim XCOSAmtForeign As Decimal
    Dim XAmtAllocatedForeign As Decimal

    ' Procedure :   READ T R A N S A C T I O N S   F R O M   T A B L E S
    ' Called by :   RunReport()
    ' Purpose   :   Read selected transactions from all transactions tables
    ' Included  :                           See also ReadTranFromTgts = Same thing
    Public Sub ReadAPIJournalTrans _
        (ByRef RptLastMth() As Decimal, ByRef RptLastYtd() As Decimal,
         ByRef RptLastAnn() As Decimal, ByRef RptActPd() As Decimal,
         ByRef RptActYtd() As Decimal, ByRef RptAct12Mths(,) As Decimal)


        ' All arrays are passed ByRef, so the actuals posted by the called routine land directly
        ' in the caller's report arrays.
        ReadAPIJournalTransactions(RptLastMth, RptLastYtd, RptLastAnn, RptActPd, RptActYtd, RptAct12Mths)

    End Sub

    ' Procedure :   READ T R A N S A C T I O N S   F R O M   T A B L E S
    ' Called by :   ReadTranFromFields()
    '               ReadActMonthsTrans()         
    '               ReadAnOldYearTrans           
    '               ReadSelectedTransactions     
    ' Purpose   :   Post transactions from all transactions tables to the report array
    ' Note      :   Same as RunReportNowYouO'wan'Go()
    ' Included  :   Not called directly
    Public Sub ReadAPITableTrans(ByRef TotArySub As Integer)

        ' Reads every transaction source into the report array, loading items, tax codes and
        ' linked accounts first if they are not yet loaded.
        AllCommonStuff.InventoryOnly = False

        If Not AllCommonStuff.FullItemsHaveBeenRead Then
            ' An item read that times out is retried. Escape or a failed exit check abandons the
            ' whole read before any transactions are touched.
            Do
                ReadItemsByID(AllCommonStuff.MaxItemSub, AllCommonStuff.TotItemSub)
                If AllCommonStuff.EscapeKeyPressed Or Not AllCommonStuff.ExitOkay Then
                    Exit Sub
                Else
                    If Not AllCommonStuff.TimeOutError Then Exit Do
                End If
            Loop
        End If

        ' Tax codes and linked accounts are read only once, and their flags stop them being read
        ' again on later calls.
        If Not AllCommonStuff.TaxCodesRead Then ReadTaxCodes(AllCommonStuff.TotLinkedTaxSub)

        If Not AllCommonStuff.LinkedAccountsRead Then ReadLinkedAccounts()

        ' Make sure First Account's First Digit is 1 if no bank account selected
        ' this is important because asendingg order is vital
        If AllCommonStuff.sFirstDigit < "1" Then AllCommonStuff.sFirstDigit = "1"

        AllCommonStuff.TargetTable = "INV"

        ' READ FROM GENERAL JOURNAL
        DontAddJob = False

        If Not AllCommonStuff.CashBasis Then

            If AllCommonStuff.GSTReport Then
                ' The maximum matches the number of steps below: 13 sources for a GST report, plus
                ' 3 payment and adjustment sources otherwise.
                Progress.PBar.Maximum = 13
            Else
                Progress.PBar.Maximum = 16
            End If

            ' LOAD PROGRESS TEXT BOX TO PREVENT BLANK SCREEN APPEARING
            Progress.Show()
            AllCommonStuff.ProgressShowing = True
            AllCommonStuff.RecCount = 0
            iCount = 0
            TotArySub = 0
            AllCommonStuff.MaxArySub = 0
            AllCommonStuff.XSourceUID = ""

            ReadGeneralJournal()

            iCount += 1
            ' DoEvents lets the progress bar repaint between sources, and it allows a key press to
            ' be seen during a long read.
            Progress.PBar.Value = iCount : Application.DoEvents()

            ReadSpendMoney()

            iCount += 1
            Progress.PBar.Value = iCount : Application.DoEvents()

            ReadReceiveMoney()

            iCount += 1
            Progress.PBar.Value = iCount : Application.DoEvents()

            ReadTransferMoney()

            iCount += 1
            Progress.PBar.Value = iCount : Application.DoEvents()

            ReadSaleServiceInvoices(AllCommonStuff.XSourceUID)    ' Ser. Inv Header (Aussie sales)

            iCount += 1
            Progress.PBar.Value = iCount : Application.DoEvents()

            ReadSaleItemInvoices(AllCommonStuff.XSourceUID)       ' Itm.Inv Header (Aussie sales)

            iCount += 1
            Progress.PBar.Value = iCount : Application.DoEvents()

            ReadSaleProfessionalInvoices(AllCommonStuff.XSourceUID) ' Pro.Inv Header (Aussie sales)

            iCount += 1
            Progress.PBar.Value = iCount : Application.DoEvents()

            ReadSaleTimeBillingInvoices(AllCommonStuff.XSourceUID)   ' T.B Inv Header (Aussie sales)

            iCount += 1
            Progress.PBar.Value = iCount : Application.DoEvents()

            ReadSaleMiscellaneousInvoices(AllCommonStuff.XSourceUID) ' Mis.Inv Header (Aussie sales)

            iCount += 1
            Progress.PBar.Value = iCount : Application.DoEvents()

            ReadPurchServiceInvoices(AllCommonStuff.XSourceUID) ' Ser. Inv Header (Aussie Purch)

            iCount += 1
            Progress.PBar.Value = iCount : Application.DoEvents()

            ReadPurchItemInvoices(AllCommonStuff.XSourceUID)    ' Itm.Inv Header (Aussie Purch)

            iCount += 1
            Progress.PBar.Value = iCount : Application.DoEvents()

            ReadPurchProfessionalInvoices(AllCommonStuff.XSourceUID) ' Pro.Inv Header (Aussie Purch)

            iCount += 1
            Progress.PBar.Value = iCount : Application.DoEvents()

            ReadPurchMiscellaneousInvoices(AllCommonStuff.XSourceUID) ' Mis.Inv Header (Aussie Purch)

            iCount += 1
            Progress.PBar.Value = iCount : Application.DoEvents()

            If Not AllCommonStuff.GSTReport Then

                ReadSupplierPayments()

                iCount += 1
                Progress.PBar.Value = iCount : Application.DoEvents()

                ReadCustomerPayments()

                iCount += 1
                Progress.PBar.Value = iCount : Application.DoEvents()

                ReadInventoryAdjustment()

                iCount += 1
                Progress.PBar.Value = iCount : Application.DoEvents()

            End If

            ' UNLOAD PROGRESS COUNTER AND MESSAGE
            If AllCommonStuff.ProgressShowing Then
                Progress.Hide()
                Progress.Close()
                AllCommonStuff.ProgressShowing = False
            End If

        End If

        If AllCommonStuff.CashBasis Then

            If AllCommonStuff.IncludeJournals Then
                ' There are six steps when journals are included and five without them, matching
                ' the increments below.
                Progress.PBar.Maximum = 6
            Else
                Progress.PBar.Maximum = 5
            End If
            ' LOAD PROGRESS TEXT BOX TO PREVENT BLANK SCREEN APPEARING
            Progress.Show()
            AllCommonStuff.ProgressShowing = True
            iCount = 0
            TotArySub = 0
            AllCommonStuff.MaxArySub = 0
            AllCommonStuff.XSourceUID = ""
            ' N starts at the current report row total, so cash-basis postings follow the rows
            ' already present.
            AllCommonStuff.N = AllCommonStuff.TotRptSub

            ' READ TRANSACTIONS FOR PROJECT cash basis
            ' ********************* READ FROM GENERAL JOURNAL
            If AllCommonStuff.IncludeJournals Then

                ReadGeneralJournal()

                iCount += 1
                Progress.PBar.Value = iCount : Application.DoEvents()
            End If

            ' ********************* READ SPEND MONEY
            ReadSpendMoney()

            iCount += 1
            Progress.PBar.Value = iCount : Application.DoEvents()

            ' ********************* READ RECEIVE MONEY
            ReadReceiveMoney()

            iCount += 1
            Progress.PBar.Value = iCount : Application.DoEvents()

            ' ********************* READ TRANSFER MONEY
            ReadTransferMoney()

            iCount += 1
            Progress.PBar.Value = iCount : Application.DoEvents()

            ' ********************* READ CUSTOMER PAYMENTS
            ReadCustomerPayments()

            iCount += 1
            Progress.PBar.Value = iCount : Application.DoEvents()

            ' ********************* READ SUPPLIER PAYMENTS
            ReadSupplierPayments()

            iCount += 1
            Progress.PBar.Value = iCount : Application.DoEvents()

            ' UNLOAD PROGRESS COUNTER AND MESSAGE
            If AllCommonStuff.ProgressShowing Then
                Progress.Hide()
                Progress.Close()
                AllCommonStuff.ProgressShowing = False
            End If

        End If

        ' -----AFTER READING ALL TRANSACTIONS FROM TABLES, TRANSFER THEM TO ARY
        If AllCommonStuff.sArrayType = "A" Then TotArySub = AllCommonStuff.TotRptSub

        ' This flag records that the table transactions have been read at least once.
        AllCommonStuff.APITableTransRead = True

    End Sub

    ' Procedure :   RUN REPORT=R E A D   T H E   T R A N S A C T I O N S   F O R   P E R I O D
    ' Called by :   ReadTranFromFields()
    '               ReadActMonthsTrans()
    '               ReadAnOldYearTrans()
    '               ReadSelectedTransactions()
    ' Purpose   :   Put each transaction into ActPd(n) for earlier year and use their YTDs
    ' Included  :   GetActuals()
    '               GetSplitActuals()
    Public Sub ReadAPIJournalTransactions _
            (ByRef RptLastMth() As Decimal, ByRef RptLastYtd() As Decimal,
                ByRef RptLastAnn() As Decimal, ByRef RptActPd() As Decimal,
                ByRef RptActYtd() As Decimal, ByRef RptAct12Mths(,) As Decimal)

        ' Reads every general-ledger journal in the selected dates from the service, then adds
        ' each line's signed amount to the report actuals for its account and date.
        Dim Ctr As Short
        Dim Find As Short

        ReadingDBase.Msg.Text = "Requesting transactions ..."
        ReadingDBase.Show()

        Dim oItemPagedList As Contracts.Version2.PagedCollection(Of Contracts.Version2.GeneralLedger.JournalTransaction)
        Dim oARService As Services.GeneralLedger.JournalTransactionService = New Services.GeneralLedger.JournalTransactionService(APIConfig, Nothing, APITokens)

        Dim oItemPage As New Contracts.Version2.GeneralLedger.JournalTransaction

        Dim oMYOBInfo As New Collection

        ' Request all journal transactions within the selected dates, page by page
        Try
            ' The upper bound is strictly less than the day after the To date, so journals dated
            ' any time on the To date are still returned.
            sX = "?$filter=DateOccurred ge datetime'" & sODBCFromDate & "' and DateOccurred lt datetime'" & sAPIToDatePlusOne & "'"
            oItemPagedList = oARService.GetRange(APIDataFile, sX, APICredentials, Nothing)
            For Each oItemPage In oItemPagedList.Items
                oMYOBInfo.Add(oItemPage)
            Next

            ' Each page supplies the query for the next one, so this repeats until the service
            ' reports no further page and the whole range is held in memory.
            While oItemPagedList.NextPageLink IsNot Nothing

                oItemPagedList = oARService.GetRange(APIDataFile, oItemPagedList.NextPageLink.Query, APICredentials, Nothing)

                RecCount = 0

                For Each oItemPage In oItemPagedList.Items

                    oMYOBInfo.Add(oItemPage)

                Next

                If ProgressShowing Then
                    Progress.Hide()
                    Progress.Close()
                    ProgressShowing = False
                End If

            End While
        Catch ex As Exception
            sX = "Error while reading Journal Transactions: " & vbCrLf
            sX = sX + SelreliaExceptionInterpreter.InterpretMYOBException(ex)
            MessageBox.Show(sX, "An Error has occured ")
            Okay = False
            ReadingDBase.Close()
            Exit Sub
        End Try

        ' --------NOW READ THROUGH EACH TRANSACTION AND POST TO ACTIVITY MONTHS
        iMth = 0
        For Each oItemPage In oMYOBInfo

            ' Ctr starts at 0, so this runs once, on the first transaction, and swaps the request
            ' message for a progress bar.
            If Ctr = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                ' Ctr reaches at most the transaction count, so the extra 1 keeps every value
                ' assigned below the maximum.
                Progress.PBar.Maximum = oMYOBInfo.Count + 1
                Progress.Show()
                Progress.Text = "Reading transactions ..."
                ProgressShowing = True
            End If

            N = oItemPagedList.Items.Count()

            sCrtAcCode = ""
            sXDatePaid = Left(oItemPage.DateOccurred.Value, 10)
            sXDate = sXDatePaid  ' VALUES TO DEFINE WHAT DATE AMOUNT IS BEING POSTED TO
            ' The comparisons below depend on this text being dd/mm/yyyy; it is rearranged as
            ' yyyymmdd so that plain string comparison orders by date.
            sXDateYMD = Mid(sXDatePaid, 7, 4) & Mid(sXDatePaid, 4, 2) & Mid(sXDatePaid, 1, 2)
            sXRef = oItemPage.DisplayID
            GSTAccount = 0

            sJournalType = oItemPage.JournalType.ToString

            ' When a journal has no readable source transaction type, an empty type is used and
            ' reading continues.
            Try
                sTransType = oItemPage.SourceTransaction.TransactionType.ToString
            Catch ex As Exception
                sTransType = ""
            End Try

            ' ReadGJTransactions not required (no lines)
            XSourceID = 0
            XSourceUID = If(oItemPage.SourceTransaction Is Nothing, "", oItemPage.SourceTransaction.UID.ToString)

            ' Determine BankAccount, TxnType and SourceID acc to MYOB's convention
            ConvertAPIJournalTypeID(sJournalType, sTransType, sXTypeID)

            ' Read all transactions within selected dates paying Aussie GST only
            If sXDateYMD >= sFromYMD And
                sXDateYMD <= sToYMD Then

                For JnlRecNbr = 0 To oItemPage.Lines.Count - 1

                    Okay = True
                    sXSrce = sXTypeID ' FOR GST PERCENT SWITCH IN CalculateGSTaccount()
                    XGSTAmt = 0

                    sCrtAcCode = oItemPage.Lines(JnlRecNbr).Account.DisplayID
                    sCrtLD = Left(sCrtAcCode, 1)

                    ' The first character of the account code decides the report side. "B" keeps
                    ' only codes starting 1 to 3, and "P" keeps only codes starting 4 or higher.
                    ' This is a single-character string comparison.
                    If BPFlag = "B" And sCrtLD > "3" Then Okay = False
                    If BPFlag = "P" And sCrtLD < "4" Then Okay = False

                    If Okay Then

                        Find = -1

                        ' GET ACTUALS AMOUNT FROM VARIOUS SOURCES
                        XAmt = oItemPage.Lines(JnlRecNbr).Amount

                        ' A credit of 100 on an account starting 1, 5, 6 or 9 posts as -100, and a
                        ' debit of 100 on an account starting 2, 3, 4 or 8 posts as -100. Accounts
                        ' starting with any other digit keep the amount as given on both sides.
                        If oItemPage.Lines(JnlRecNbr).IsCredit Then
                            If sCrtLD = "1" Or sCrtLD = "5" Or sCrtLD = "6" Or sCrtLD = "9" Then
                                XAmt = -XAmt
                            End If
                        Else  ' DEBIT ITEM
                            If sCrtLD = "2" Or sCrtLD = "3" Or sCrtLD = "4" Or sCrtLD = "8" Then
                                XAmt = -XAmt
                            End If
                        End If

                        ' Zero amounts are skipped, so they never reach the actuals.
                        If Okay And XAmt <> 0 Then UpdateAccountActuals(sCrtAcCode, XAmt, sXDate,
                                                                        sStartYMD, sPeriodFromYMD, sPeriodToYMD,
                                                                        sToYMD, sEndYMD, RptLastMth, RptLastYtd,
                                                                        RptLastAnn, RptActPd, RptActYtd, RptAct12Mths)
                    End If

                Next

            End If

            Ctr += 1
            Progress.PBar.Value = Ctr : Application.DoEvents()
            ' Escape stops posting part way, leaving the report arrays holding only the
            ' transactions already posted.
            If EscapeKeyPressed Then Exit For

        Next

        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

        ' Escape leaves here, so Okay keeps the value set by the last line read.
        If EscapeKeyPressed Then Exit Sub

        ReadingDBase.Close()

        ' Find is -1, which VB treats as True, only when at least one line passed the account
        ' filter. Otherwise it stays 0 and Okay ends False.
        If Find Then
            Okay = True
        Else
            Okay = False
        End If

    End Sub

End Module
