''' <summary>
''' Keeps the program's working data in groups of parallel arrays, where one subscript across a
''' group's arrays describes one record. Each Dt_/DT_Update routine appends one record. It raises
''' the group's running total and grows every array of the group by a fixed block with ReDim
''' Preserve once the total passes capacity. It then copies values from its parameters, from the
''' staging structures Ac, CustList or Jb, and from shared variables set beforehand. Totals and
''' capacities are passed ByRef or held in shared variables, so each group needs the same pair on
''' every call. Dt_UpdateInvceArrays instead merges lines sharing key fields into one row and sums
''' their amounts.
''' </summary>
Module DataTransfer

    Public sItem As CLstItem
    ''' <summary>
    ''' Staging record for Dt_UpdateAccounts: the caller fills it before each call and the routine
    ''' copies most of its fields into the next Ac* slot; OpBal and ParentID are not read there, the
    ''' opening balance coming from XBalance instead.
    ''' </summary>
    Public Ac As AccountUserType
    ''' <summary>
    ''' Staging record for Dt_Update_ODBC_CustomLists, which copies ID, Text, Nbr and Name into the
    ''' next CustomList* slot and turns Type into a one-letter code; UID is not copied.
    ''' </summary>
    Public CustList As CustomListDefType
    ''' <summary>
    ''' Staging record for Dt_UpdateJobs; its Guid UID is stored as text in JobUID, while JobGUID is
    ''' taken from XJobGuid.
    ''' </summary>
    Public Jb As JobUserType
    Public Trn As TransactionUserType

    ''' <summary>
    ''' Address arrays are two-dimensional Object arrays with first index 0 to 5 and second index 0
    ''' to TotCustSub; their bounds are set when the module is initialised and no routine in this
    ''' module resizes them.
    ''' </summary>
    Public Addr_RecUID(5, TotCustSub) As Object
    Public Addr_LastName(5, TotCustSub) As Object
    Public Addr_FirstName(5, TotCustSub) As Object
    Public Addr_Salut(5, TotCustSub) As Object
    Public Addr_Address(5, TotCustSub) As Object
    Public Addr_Addr1(5, TotCustSub) As Object
    Public Addr_Addr2(5, TotCustSub) As Object
    Public Addr_Addr3(5, TotCustSub) As Object
    Public Addr_Addr4(5, TotCustSub) As Object
    Public Addr_City(5, TotCustSub) As Object
    Public Addr_State(5, TotCustSub) As Object
    Public Addr_PostCode(5, TotCustSub) As Object
    Public Addr_Phone1(5, TotCustSub) As Object
    Public Addr_Phone2(5, TotCustSub) As Object
    Public Addr_Phone3(5, TotCustSub) As Object
    Public Addr_Email(5, TotCustSub) As Object
    Public Addr_Ident(5, TotCustSub) As Object
    Public Addr_List1(5, TotCustSub) As Object
    Public Addr_List2(5, TotCustSub) As Object
    Public Addr_List3(5, TotCustSub) As Object
    Public Addr_ListText1(5, TotCustSub) As Object
    Public Addr_ListText2(5, TotCustSub) As Object
    Public Addr_ListText3(5, TotCustSub) As Object
    Public Addr_Contact(5, TotCustSub) As Object

    Public AryXCustUID() As String
    Public AryXCustName() As String
    Public AryXCustFound() As Short

    Public AryOrderItemSub() As Integer
    Public ArySaleOrderQty(,) As Integer
    Public ArySaleOrderVal(,) As Decimal
    Public AryPurchOrderQty(,) As Integer
    Public AryPurchOrderVal(,) As Decimal

    Public AryForeignCode() As String
    Public AryForeignSales() As Decimal
    Public AryForeignCost() As Decimal
    Public AryForeignProfit() As Decimal
    Public AryForeignQTY() As Single
    Public AryForeignGST() As Decimal

    Public CrdRecUID() As String
    Public CrdLastName() As String
    Public CrdFirstName() As String
    Public CrdSalut() As String
    Public CrdAddress() As String
    Public CrdAddr1() As String
    Public CrdAddr2() As String
    Public CrdAddr3() As String
    Public CrdAddr4() As String
    Public CrdCity() As String
    Public CrdState() As String
    Public CrdPostCode() As String
    Public CrdPhone1() As String
    Public CrdPhone2() As String
    Public CrdPhone3() As String
    Public CrdEmail() As String
    Public CrdIdent() As String
    Public CrdList1() As Integer
    Public CrdList2() As Integer
    Public CrdList3() As Integer
    Public CrdListText1() As String
    Public CrdListText2() As String
    Public CrdListText3() As String
    Public CrdContact() As String
    Public CrdSPersonUID() As String
    Public AryTBItemUID() As String
    Public AryTBArySub() As Short
    Public AryShipCustSelected() As Integer
    Public ArySCItemSelected() As Integer
    Public AryTBCatgySelected() As Short
    Public AryTBCustGroupSelected() As Short
    Public AryTBItemSelected() As Short
    Public AryTBItemGroupSelected() As Short
    Public AryTBJobSelected() As Short
    Public AryTBListSelected() As Short
    Public AryTBSalesPersonSelected() As Short
    Public AryTBProductSelected() As Short

    ''' <summary>
    ''' Customer group filled by DT_UpdateCustomer: one subscript across all DT_Card* and DT_Cust*
    ''' arrays is one customer card, and the arrays grow together in blocks of 200.
    ''' </summary>
    Public DT_CardGUID() As Guid
    Public DT_CardUID() As String
    Public DT_CustName() As String
    Public DT_CustFirstName() As String
    Public DT_CustSurName() As String
    Public DT_CustIndividual() As String
    Public DT_CustDisplayID() As String
    Public DT_CustCreditLimit() As Decimal
    Public DT_CustCreditOnHold() As String
    Public DT_CustItemPriceLevel() As String
    Public DT_CustFirstSaleUID() As String
    Public DT_CustLoaded() As Short
    Public DT_CustList1ID() As Short
    Public DT_CustList2ID() As Short
    Public DT_CustList3ID() As Short
    Public DT_CustField1() As String
    Public DT_CustField2() As String
    Public DT_CustField3() As String
    Public DT_CustOrderSales() As Decimal
    Public DT_CustOrderUnits() As Decimal
    Public DT_CustTotSales() As Decimal
    Public DT_CustTotUnits() As Decimal
    Public DT_CustTotGST() As Decimal
    Public DT_CustIdents() As String
    Public DT_CustPhone1() As String
    Public DT_CustFax1() As String
    Public DT_CustCity() As String
    Public DT_CustState() As String
    Public DT_CustTaxNumber() As String
    Public DT_CustCurrencyCode() As String
    Public DT_CustCurrencyGUID() As Guid
    Public DT_CustCurrencyUID() As String
    Public DT_CustSalesPerson() As String
    Public DT_CustNote() As String

    Public DT_ActivityUID() As String
    Public DT_ActivityNumber() As String
    Public DT_ActivityName() As String
    Public DT_ActivityAccountCode() As String
    Public DT_ActivityIsHourly() As String
    Public DT_SelectedItem() As Boolean

    Public UseSelectionArray As Boolean

    Public ArySupplGUID() As Guid
    Public ArySupplUID() As String
    Public ArySupplDisplayID() As String
    Public ArySupplName() As String
    Public ArySupplEmail() As String
    Public ArySupplIdentifiers() As String
    Public ArySupplCurrencyCode() As String
    Public ArySupplCurrencyGUID() As Guid

    ''' <summary>
    ''' Tax code group filled by Dt_UpdateTaxCodes; the rate arrives as Decimal and is stored here
    ''' as Double.
    ''' </summary>
    Public Dt_TaxCodeUID() As String
    Public Dt_TaxCodeRate() As Double
    Public Dt_TaxCodeCode() As String
    Public Dt_TaxCodeDescr() As String

    ''' <summary>
    ''' Account group filled by Dt_UpdateAccounts and grown in blocks of 100; AcGUID and AcOpBal
    ''' come from XCrtAcGuid and XBalance rather than from Ac.
    ''' </summary>
    Public AcUID() As String
    Public AcGUID() As Guid
    Public AcCode() As String
    Public AcName() As String
    Public AcDescr() As String
    Public AcType() As String
    Public AcSubType() As String
    Public AcLevel() As Short
    Public AcClassType() As String
    Public AcParentCode() As String
    Public AcGSTCode() As String
    Public AcOpBal() As Decimal

    Public CatgyGUID() As Guid
    Public CatgyUID() As String
    Public CatgyCode() As String
    Public CatgyName() As String
    Public CatgyDescr() As String
    Public CatgyIsInactive() As String

    ''' <summary>
    ''' Employee group filled by Dt_UpdateEmployeeCards and grown in blocks of 100; EmplAdded,
    ''' DT_EmplPayUID and DT_EmplPayAcCode are not resized by that routine.
    ''' </summary>
    Public EmplGUID() As Guid
    Public EmplCardUID() As String
    Public EmplDisplayID() As String
    Public EmplFirstName() As String
    Public EmplLastName() As String
    Public EmplName() As String
    Public EmplAdded() As Short
    Public DT_EmplPayUID() As String
    Public DT_EmplPayAcCode() As String


    Public AryExchAcCode() As String

    Public AryGroupID() As Short
    Public AryGroupName() As String
    Public AryGroupFound() As Short
    Public AryGroupSales() As Decimal
    Public AryGroupType() As String

    Public SaleJobSub() As Short
    Public SaleAcSub() As Short
    Public SaleCardSub() As Integer
    Public SaleSrc() As String
    Public SaleDate() As String
    Public SaleRef() As String
    Public SaleMemo() As String
    Public SaleLocalAmount() As Decimal
    Public SaleForeignAmount() As Decimal
    Public SaleCurrCode() As String
    Public SaleCurrRate() As Decimal
    Public SmplPurchJobSub() As Short
    Public SmplPurchAcSub() As Short
    Public SmplPurchCardSub() As Integer
    Public SmplPurchSrc() As String
    Public SmplPurchDate() As String
    Public SmplPurchRef() As String
    Public SmplPurchMemo() As String
    Public SmplPurchLocalAmount() As Decimal
    Public SmplPurchForeignAmount() As Decimal
    Public SmplPurchCurrCode() As String
    Public SmplPurchCurrRate() As Decimal
    Public TotJobSaleArySub As Integer
    Public MaxJobSaleArySub As Integer
    Public SaleJobSaleJobUID() As String
    Public SaleJobSaleJobSub() As Short
    Public SaleJobSaleAcSub() As Short
    Public SaleJobSaleCustSub() As Integer
    Public SaleJobSaleSrc() As String
    Public SaleJobSaleDate() As String
    Public SaleJobSaleRef() As String
    Public SaleJobSaleDescr() As String
    Public SaleJobSaleTotal() As Decimal
    Public SaleJobSaleLineAmt() As Decimal
    Public SaleJobSaleBalance() As Decimal

    ''' <summary>
    ''' Inventory item group filled by Dt_UpdateItemsByID and grown in blocks of 500; the Found flag
    ''' of every newly appended item starts at 0.
    ''' </summary>
    Public InvItemUID() As String
    Public InvItemGUID() As Guid
    Public InvItemCode() As String
    Public InvItemName() As String
    Public InvItemDescr() As String
    Public InvItemBuy() As String
    Public InvItemSell() As String
    Public InvItemInventory() As String
    Public InvItemBuyPrice() As Decimal
    Public InvItemBuyTaxCode() As String
    Public InvItemSellPerUnit() As Decimal
    Public InvItemSellUnitMeasure() As String
    Public InvItemSellPrice() As Decimal
    Public InvItemSellIsIncl() As String
    Public InvItemSellTaxCode() As String
    Public InvItemSellPriceExcl() As Decimal
    Public InvItemSellPriceIncl() As Decimal
    Public InvItemValOH() As Decimal
    Public InvItemQtyOH() As Decimal
    Public InvItemQtyCommitted() As Decimal
    Public InvItemQtyOnOrder() As Decimal
    Public InvItemQtyAvailable() As Decimal
    Public InvItemAvCost() As Decimal
    Public InvItemLastCost() As Decimal
    Public InvItemStdCost() As Decimal
    Public InvItemInvAcCode() As String
    Public InvItemIncAcCode() As String
    Public InvItemCOSAcCode() As String
    Public InvItemExpAcCode() As String
    Public InvItemList1ID() As Integer
    Public InvItemList2ID() As Integer
    Public InvItemList3ID() As Integer
    Public InvItemList1Text() As String
    Public InvItemList2Text() As String
    Public InvItemList3Text() As String
    Public InvItemField1() As String
    Public InvItemField2() As String
    Public InvItemField3() As String
    Public InvItemSupplierUID() As String
    Public InvItemSupplierSub() As Integer
    Public InvItemSupplierItem() As String
    Public InvItemMinimumLevel() As Decimal
    Public InvItemDefaultReOrder() As Decimal
    Public InvItemFound() As Short

    Public SpecialItemSupplierSub() As Short

    Public ItemUID() As String
    Public ItemNbr() As String
    Public ItemName() As String
    Public ItemQtyOnHand() As Single
    Public ItemValOnHand() As Decimal
    Public ItemAvCost() As Double
    Public ItemSellPrice() As Decimal
    Public ItemPriceIncl() As String
    Public ItemSellTaxCode() As String
    Public ItemSupplID() As Integer
    Public ItemSupplUID() As String
    Public ItemPriceItemCode() As Integer
    Public ItemPriceQtyOver(,) As Decimal
    Public ItemPriceLevelA(,) As Decimal
    Public ItemPriceLevelB(,) As Decimal
    Public ItemPriceLevelC(,) As Decimal
    Public ItemPriceLevelD(,) As Decimal
    Public ItemPriceLevelE(,) As Decimal
    Public ItemPriceLevelF(,) As Decimal

    ''' <summary>
    ''' Job group filled by Dt_UpdateJobs, whose count and capacity are the shared TotJobSub and
    ''' MaxJobSub; JobOpBal and JobFlag are resized with the rest but not assigned there.
    ''' </summary>
    Public JobGUID() As Guid
    Public JobUID() As String
    Public JobCode() As String
    Public JobName() As String
    Public JobDescr() As String
    Public JobHeader() As String
    Public JobLevel() As Short
    Public JobStart() As String
    Public JobFinish() As String
    Public JobContact() As String
    Public JobManager() As String
    Public JobParentUID() As String
    Public JobParentCode() As String
    Public JobOpBal() As Decimal
    Public JobIsInactive() As String
    Public JobFlag() As String
    Public JobType() As String
    Public JobIsActive() As Short

    ''' <summary>
    ''' Indexed 1 to 10 by the level number Dt_UpdatePriceLevels derives from a price level ID, so
    ''' it must already hold at least 11 slots before that routine runs.
    ''' </summary>
    Public PriceLevelName() As String

    ''' <summary>
    ''' Main account group filled by Dt_UpdateMainAccounts and grown in blocks of 50.
    ''' </summary>
    Public MainAcUID() As String
    Public MainAcCode() As String
    Public MainAcName() As String
    ''' <summary>
    ''' Filled by Dt_UPdateMainActitities with an activity ID, an income account ID and a name per
    ''' slot, grown in blocks of 100.
    ''' </summary>
    Public MainActID() As Integer
    Public MainActAccID() As Integer
    Public MainActAccName() As String

    ''' <summary>
    ''' Main card group filled by Dt_UpdateMainCards and grown in blocks of 100; most columns come
    ''' from shared sCrt* variables rather than from that routine's parameters.
    ''' </summary>
    Public MainCrdRecordUID() As String
    Public MainCrdCardIdent() As String
    Public MainCrdName() As String
    Public MainCrdLastName() As String
    Public MainCrdFirstName() As String
    Public MainCrdSalutation() As String
    Public MainCrdStreet() As String
    Public MainCrdAddr1() As String
    Public MainCrdAddr2() As String
    Public MainCrdAddr3() As String
    Public MainCrdAddr4() As String
    Public MainCrdCity() As String
    Public MainCrdState() As String
    Public MainCrdPostCode() As String
    Public MainCrdCountry() As String
    Public MainCrdPhone1() As String
    Public MainCrdEmail() As String
    Public MainCrdContact() As String
    Public MainCrdCurrencyUID() As String
    Public MainCrdIdentifiers() As String
    Public MainCrdList1ID() As Short
    Public MainCrdList2ID() As Short
    Public MainCrdList3ID() As Short
    Public MainCrdList1Text() As String
    Public MainCrdList2Text() As String
    Public MainCrdList3Text() As String
    Public MainCrdField1() As String
    Public MainCrdField2() As String
    Public MainCrdField3() As String
    Public MainCrdPaymentDue() As String
    Public MainCrdBalDueDate() As String
    Public MainCrdABN() As String
    Public MainCrdPriceLevel() As String
    Public MainCrdCreditLimit() As Decimal

    ''' <summary>
    ''' Main item group filled by Dt_UpdateMainItems and grown in blocks of 200.
    ''' </summary>
    Public MainItemUID() As String
    Public MainItemCode() As String
    Public MainItemName() As String
    Public MainItemIncAcID() As Integer
    Public MainItemCOSAcID() As Integer
    Public MainItemIncAcUID() As String
    Public MainItemCOSAcUID() As String
    Public MainItemList1ID() As Integer
    Public MainItemList2ID() As Integer
    Public MainItemList3ID() As Integer
    Public MainItemList1Text() As String
    Public MainItemList2Text() As String
    Public MainItemList3Text() As String

    ''' <summary>
    ''' Main job group filled by Dt_UpdateMainJobs using the shared TotMainJobSub and MaxMainJobSub,
    ''' grown in blocks of 100.
    ''' </summary>
    Public MainJobUID() As String
    Public MainJobCode() As String
    Public MainJobName() As String

    Public Indp_ItemUID() As String
    Public Indp_ItemCode() As String
    Public Indp_ItemName() As String
    Public Indp_JobUID() As String
    Public Indp_JobCode() As String
    Public Indp_JobName() As String

    Public Locn_GUID() As Guid
    Public Locn_UID() As String
    Public Locn_Code() As String
    Public Locn_Name() As String
    Public Locn_Notes() As String
    Public LocnItemCode() As String
    Public LocnLocnIDent() As String
    Public LocnLocnSub() As Short
    Public LocnItemSub() As Integer
    Public LocnPriorQtyOnHand() As Single
    Public LocnPriorValOnHand() As Double
    Public LocnQtyOnHand() As Single
    Public LocnValOnHand() As Single
    Public LocnSalesQty() As Single
    Public LocnSalesAmt() As Decimal
    Public LocnSellOrders() As Single
    Public LocnBuyOrders() As Single

    ''' <summary>
    ''' Invoice line group used by Dt_UpdateInvceArrays; one row can gather several source lines, so
    ''' the amount and quantity columns are running sums while the descriptive columns keep the
    ''' values of the line that created the row.
    ''' </summary>
    Public InvceType() As String
    Public InvceSaleUID() As String
    Public InvceCustSub() As Short
    Public InvceItemSub() As Short
    Public InvceShipCust() As String
    Public InvceAccountCode() As String
    Public InvceItemUID() As String
    Public InvceItemCode() As String
    Public InvceItemName() As String
    Public InvceDate() As String
    Public InvceInvNo() As String
    Public InvceQty() As Double
    Public InvcePrice() As Double
    Public InvceDiscount() As Decimal
    Public InvceExclSales() As Decimal
    Public InvceGST() As Decimal
    Public InvceCOS() As Decimal
    Public InvceCustPO() As String
    Public InvceJob() As String
    Public InvceLocnIdent() As String
    Public InvceLocnName() As String
    Public InvcePrmDate() As String
    Public InvceComments() As String
    Public InvceSalesman() As String
    Public InvceBalance() As Decimal
    Public InvceStatus() As String
    Public InvceFreight() As Decimal
    Public InvceMemo() As String
    Public InvceDescr() As String
    Public InvceShipAddress() As String
    Public InvceShipVia() As String
    Public InvceSupplierUid() As String
    Public InvceSupplierSub() As Integer
    Public InvceTotalLines() As Decimal
    Public InvceTotalTax() As Decimal
    Public InvceForeignCode() As String
    Public InvceForeignPrice() As Double
    Public InvceForeignInclAmt() As Decimal
    Public InvceForeignExclAmt() As Decimal
    Public InvceForeignCOS() As Decimal
    Public InvceForeignBalance() As Decimal
    Public InvceForeignFreight() As Decimal
    Public InvceForeignGST() As Decimal

    Public PayCatgyUID() As String
    Public PayCatgyName() As String
    Public PayCatgyAcCode() As String
    Public PayCatgyAcName() As String
    Public PayCatgyAcUID() As String
    Public AryCustAdded() As Short
    Public AryCustFound() As Short
    Public AryJBXJobCode() As String
    Public AryJBXJobName() As String
    Public AryJBXSource() As String
    Public AryJBXCustomerUID() As String
    Public AryJBXCustomerSub() As Short
    Public AryJBXSalesPeriod() As Decimal
    Public AryJBXCosPeriod() As Decimal
    Public AryJBXCosToDate() As Decimal
    Public AryJBXExpensesPeriod() As Decimal
    Public AryJBXInvDate() As String
    Public AryJBXInvRef() As String
    Public AryJBXCatgyCode() As String
    Public CatgyAdded() As Short

    ''' <summary>
    ''' Purchase group filled one line per call by DT_UpdatePurchaseArrays and grown in blocks of
    ''' 500 by DT_IncreasePurchArrays; lines are never merged here.
    ''' </summary>
    Public PurchCardUID() As String
    Public PurchCardSub() As Integer
    Public PurchItemSub() As Integer
    Public PurchRef() As String
    Public PurchDate() As String
    Public PurchMemo() As String
    Public PurchQty() As Decimal
    Public PurchPrice() As Decimal
    Public PurchDiscount() As Decimal
    Public PurchAmt() As Decimal
    Public PurchDescr() As String
    Public PurchJobCode() As String
    Public PurchFreight() As Decimal
    Public PurchForeignCode() As String
    Public PurchForeignPrice() As Double
    Public PurchForeignInclAmt() As Decimal
    Public PurchForeignExclAmt() As Decimal
    Public PurchForeignCOS() As Decimal
    Public PurchForeignBalance() As Decimal
    Public PurchForeignFreight() As Decimal
    Public PurchForeignGST() As Decimal

    Public RptAcSub() As Short
    Public RptAcCode() As String
    Public RptJobCode() As String
    Public RptJobName() As String
    Public RptJobCons() As String
    Public RptJobSub() As Short
    Public RptOpBal() As Decimal
    Public RptLastMth() As Decimal
    Public RptLastYtd() As Decimal
    Public RptLastAnn() As Decimal
    Public RptActPd() As Decimal
    Public RptActYtd() As Decimal
    Public RptBgtPd() As Decimal
    Public RptBgtYtd() As Decimal
    Public RptBgtTot() As Decimal
    Public RptAct12Mths(,) As Decimal
    Public RptBgt12Mths(,) As Decimal
    Public RptDiffPd() As Decimal
    Public RptDiffYtd() As Decimal
    Public RptLyPd() As Decimal
    Public RptLyYtd() As Decimal
    Public RptLyAnn() As Decimal
    Public RptFCast() As Decimal

    ''' <summary>
    ''' Simple transaction group filled by DT_UpdateSimpleArrays entirely from shared variables,
    ''' grown in blocks of 500.
    ''' </summary>
    Public SmplItemSub() As Short
    Public SmplJobSub() As Short
    Public SmplLocnSub() As Short
    Public SmplAcSub() As Short
    Public SmplCardSub() As Integer
    Public SmplSrc() As String
    Public SmplDate() As String
    Public SmplRef() As String
    Public SmplQty() As Decimal
    Public SmplMemo() As String
    Public SmplAmount() As Decimal
    Public SmplSupplInv() As String
    Public SmplStatus() As String

    Public AryAcSub() As Short
    Public AryAcSrcID() As String
    Public AryCardUID() As String
    Public AryRef() As String
    Public ArySrc() As String
    Public AryDate() As String
    Public AryInvAmt() As Decimal
    Public AryAmtAlloc() As Decimal
    Public AryGSTAmt() As Decimal
    Public AryGSTCode() As String
    Public AryGSTCheque() As String
    Public AryGSTInput() As Decimal
    Public AryGSTOutput() As Decimal
    Public AryIsCredit() As String
    Public AryAmtPaid() As Decimal
    Public AryDatePaid() As String
    Public AryPrePeriod() As Decimal
    Public AryMemo() As String
    Public AryLineMemo() As String
    Public AryItemUID() As String
    Public AryCatgyUID() As String
    Public AryCatgyCode() As String
    Public AryJobUID() As String
    Public AryJobCode() As String
    Public AryJobName() As String
    Public AryTaxCode() As String
    Public AryTaxReportingMthd() As String
    Public AryGJSignChanged() As Boolean
    Public AryForeignInvAmt() As Decimal
    Public AryForeignAmtAlloc() As Decimal
    Public AryForeignGSTAmt() As Decimal
    Public AryProductGroup() As String
    Public AryAmt() As Decimal

    Public CashAcSub() As Short
    Public CashAcSrcID() As String
    Public CashRef() As String
    Public CashSrc() As String
    Public CashDate() As String
    Public CashInvAmt() As Decimal
    Public CashAmtAlloc() As Decimal
    Public CashGSTAmt() As Decimal
    Public CashAmtPaid() As Decimal
    Public CashDatePaid() As String
    Public CashPrePeriod() As Decimal
    Public CashCardID() As Integer
    Public CashMemo() As String
    Public CashJobCatID() As Integer
    Public CashJobCatCode() As String
    Public CashTaxCodeID() As Integer
    Public CashTaxReportingMthd() As String

    Public CashAct12Mths(,) As Decimal
    Public CashActPd() As Decimal
    Public CashActYtd() As Decimal
    Public CashBgtTot() As Decimal
    Public CashLastMth() As Decimal
    Public CashLastYtd() As Decimal
    Public CashLastAnn() As Decimal
    Public TrnInclValue() As Decimal
    Public TrnExclValue() As Decimal
    Public TrnGSTValue() As Decimal
    Public TrnLineVal(,) As Double

    Public TrnTotal4Digs As Double
    Public TotalIsInclusive As Boolean

    Public TrnTaxSub As Short

    ''' <summary>
    ''' Appends the account staged in Ac. TotAcSub and MaxAcSub are the caller's running count and
    ''' capacity; a capacity of 0 means the arrays are not set up, so ResetAccountArrays allocates
    ''' them first. Example: a first call with 0 and 0 leaves MaxAcSub at 100 and stores the account
    ''' at index 1; the 101st account raises MaxAcSub to 200.
    ''' </summary>
    Public Sub Dt_UpdateAccounts(ByRef TotAcSub As Short, ByRef MaxAcSub As Short)

        'Check our arrays are there!!!!!
        'if not - reset them!
        If MaxAcSub = 0 Then ResetAccountArrays(TotAcSub, MaxAcSub)

        'Now add the Accounts
        TotAcSub = TotAcSub + 1
        ' The count passes capacity by exactly one, so a block of 100 always makes room for the
        ' new index, and Preserve keeps the accounts already stored.
        If TotAcSub > MaxAcSub Then
            MaxAcSub = MaxAcSub + 100
            ReDim Preserve AcUID(MaxAcSub)
            ReDim Preserve AcGUID(MaxAcSub)
            ReDim Preserve AcCode(MaxAcSub)
            ReDim Preserve AcName(MaxAcSub)
            ReDim Preserve AcDescr(MaxAcSub)
            ReDim Preserve AcType(MaxAcSub)
            ReDim Preserve AcSubType(MaxAcSub)
            ReDim Preserve AcLevel(MaxAcSub)
            ReDim Preserve AcClassType(MaxAcSub)
            ReDim Preserve AcParentCode(MaxAcSub)
            ReDim Preserve AcGSTCode(MaxAcSub)
            ReDim Preserve AcOpBal(MaxAcSub)
        End If

        AcUID(TotAcSub) = Ac.UID
        ' The GUID and the opening balance come from XCrtAcGuid and XBalance, which must be set
        ' alongside Ac before the call.
        AcGUID(TotAcSub) = XCrtAcGuid
        AcCode(TotAcSub) = Ac.Code
        AcName(TotAcSub) = Ac.Name
        AcDescr(TotAcSub) = Ac.Descr
        AcType(TotAcSub) = Ac.Type
        AcSubType(TotAcSub) = Ac.SubType
        AcLevel(TotAcSub) = Ac.Level
        AcClassType(TotAcSub) = Ac.ClassType
        AcParentCode(TotAcSub) = Ac.ParentCode
        AcGSTCode(TotAcSub) = Ac.GSTCode
        AcOpBal(TotAcSub) = XBalance


    End Sub
    ''' <summary>
    ''' Re-creates every Ac* array without Preserve, discarding earlier accounts, with capacity
    ''' raised by 100; TotAcSub is left as passed, so the next record goes to TotAcSub + 1 in the
    ''' fresh arrays.
    ''' </summary>
    Private Sub ResetAccountArrays(ByRef TotAcSub As Short, ByRef MaxAcSub As Short)

        MaxAcSub = MaxAcSub + 100
        ReDim AcUID(MaxAcSub)
        ReDim AcGUID(MaxAcSub)
        ReDim AcCode(MaxAcSub)
        ReDim AcName(MaxAcSub)
        ReDim AcDescr(MaxAcSub)
        ReDim AcType(MaxAcSub)
        ReDim AcSubType(MaxAcSub)
        ReDim AcLevel(MaxAcSub)
        ReDim AcClassType(MaxAcSub)
        ReDim AcParentCode(MaxAcSub)
        ReDim AcGSTCode(MaxAcSub)
        ReDim AcOpBal(MaxAcSub)

    End Sub
    ''' <summary>
    ''' Appends one customer card; every call adds a new slot because XCardSub is cleared just
    ''' before it is tested. The UID, name, display ID and list IDs come from parameters, while
    ''' names, credit, contact, tax and currency fields come from shared sCrt*, sX* and X*
    ''' variables. The list section then flags which list numbers belong to customer lists, or,
    ''' under UsingCustGroup, returns in sXCustList the text of this card's entry on the list named
    ''' by GroupDefinitionCustomer.
    ''' </summary>
    Public Sub DT_UpdateCustomer(ByRef sCardRecUID As String, ByRef sXCustName As String, ByRef sXCustDisplayID As String, ByRef sXCustList As String, ByRef XList1ID As Integer, ByRef XList2ID As Integer, ByRef XList3ID As Integer, ByRef Done1 As Short, ByRef Done2 As Short, ByRef Done3 As Short, ByRef TotCustSub As Integer, ByRef MaxCustSub As Integer)

        XCardSub = 0

        If XCardSub = 0 Then
            TotCustSub = TotCustSub + 1
            ' Growth is 200 slots, and all 34 DT_ arrays are resized together so every column
            ' accepts the new index.
            If TotCustSub > MaxCustSub Then
                MaxCustSub = MaxCustSub + 200
                ReDim Preserve DT_CardGUID(MaxCustSub)
                ReDim Preserve DT_CardUID(MaxCustSub)
                ReDim Preserve DT_CustName(MaxCustSub)
                ReDim Preserve DT_CustFirstName(MaxCustSub)
                ReDim Preserve DT_CustSurName(MaxCustSub)
                ReDim Preserve DT_CustIndividual(MaxCustSub)
                ReDim Preserve DT_CustDisplayID(MaxCustSub)
                ReDim Preserve DT_CustCreditLimit(MaxCustSub)
                ReDim Preserve DT_CustCreditOnHold(MaxCustSub)
                ReDim Preserve DT_CustItemPriceLevel(MaxCustSub)
                ReDim Preserve DT_CustFirstSaleUID(MaxCustSub)
                ReDim Preserve DT_CustLoaded(MaxCustSub)
                ReDim Preserve DT_CustList1ID(MaxCustSub)
                ReDim Preserve DT_CustList2ID(MaxCustSub)
                ReDim Preserve DT_CustList3ID(MaxCustSub)
                ReDim Preserve DT_CustField1(MaxCustSub)
                ReDim Preserve DT_CustField2(MaxCustSub)
                ReDim Preserve DT_CustField3(MaxCustSub)
                ReDim Preserve DT_CustOrderSales(MaxCustSub)
                ReDim Preserve DT_CustOrderUnits(MaxCustSub)
                ReDim Preserve DT_CustTotSales(MaxCustSub)
                ReDim Preserve DT_CustTotUnits(MaxCustSub)
                ReDim Preserve DT_CustTotGST(MaxCustSub)
                ReDim Preserve DT_CustIdents(MaxCustSub)
                ReDim Preserve DT_CustPhone1(MaxCustSub)
                ReDim Preserve DT_CustFax1(MaxCustSub)
                ReDim Preserve DT_CustCity(MaxCustSub)
                ReDim Preserve DT_CustState(MaxCustSub)
                ReDim Preserve DT_CustTaxNumber(MaxCustSub)
                ReDim Preserve DT_CustCurrencyCode(MaxCustSub)
                ReDim Preserve DT_CustCurrencyGUID(MaxCustSub)
                ReDim Preserve DT_CustCurrencyUID(MaxCustSub)
                ReDim Preserve DT_CustSalesPerson(MaxCustSub)
                ReDim Preserve DT_CustNote(MaxCustSub)
            End If
            ' Subscript of the new card; the assignments below and both list branches write at
            ' this index.
            XCardSub = TotCustSub

            DT_CardGUID(XCardSub) = XCrtGuid
            DT_CardUID(XCardSub) = sCardRecUID
                DT_CustName(XCardSub) = sXCustName
                DT_CustFirstName(XCardSub) = sXCustFirstName
                DT_CustSurName(XCardSub) = sXCustSurName
                DT_CustIndividual(XCardSub) = sIsIndividual
                DT_CustDisplayID(XCardSub) = sXCustDisplayID
                DT_CustCreditLimit(XCardSub) = XCreditLimit
                DT_CustCreditOnHold(XCardSub) = sCrtOnHold
                DT_CustItemPriceLevel(XCardSub) = sCrtPriceLevel
                ' Sale-derived columns start empty or zero for each new card, so later totals
                ' build up from nothing.
                DT_CustFirstSaleUID(XCardSub) = ""
                DT_CustLoaded(XCardSub) = 0
                DT_CustList1ID(XCardSub) = XList1ID
                DT_CustList2ID(XCardSub) = XList2ID
                DT_CustList3ID(XCardSub) = XList3ID
                DT_CustField1(XCardSub) = sCrtField1
                DT_CustField2(XCardSub) = sCrtField2
                DT_CustField3(XCardSub) = sCrtField3
                DT_CustOrderSales(XCardSub) = 0
                DT_CustOrderUnits(XCardSub) = 0
                DT_CustTotSales(XCardSub) = 0
                DT_CustTotUnits(XCardSub) = 0
                DT_CustTotGST(XCardSub) = 0
                DT_CustIdents(XCardSub) = sCrtIdentifiers
                DT_CustPhone1(XCardSub) = sCrtPhone1
                DT_CustFax1(XCardSub) = sCrtFax1
                DT_CustCity(XCardSub) = sCrtCity
                DT_CustState(XCardSub) = sCrtState
                DT_CustTaxNumber(XCardSub) = sCrtTaxNumber
                DT_CustCurrencyCode(XCardSub) = XCurrencyCode
                DT_CustCurrencyGUID(XCardSub) = XCurrencyGuid
                DT_CustCurrencyUID(XCardSub) = sCurrencyUID
                DT_CustSalesPerson(XCardSub) = sCrtSPersonName
                DT_CustNote(XCardSub) = sNote

        End If

        ' Without a customer group, the scan records the list ID for each list number 1 to 3 that
        ' belongs to a list definition typed C and sets that number's Done flag. The Done flags
        ' are Short, so True stores -1; (-1 And -1) And -1 is -1, which counts as True and ends
        ' the scan, while any flag still 0 makes the result 0.
        If Not UsingCustGroup Then
            'now we will decide which list to use for the Group
            Done1 = 0
            Done2 = 0
            Done3 = 0
            ' TotListSub here is the shared count of list definitions; if it is 0 the loop does
            ' not run and all three Done flags stay 0.
            For iNbr = 1 To TotListSub
                'is this a customer List?
                'if not, ignore and go on top the next ID
                If CustomListType(iNbr) = "C" Then

                    'aha! it's a C, go get the ID we need using ListNbr
                    ListNbr = CustomListNbr(iNbr)

                    'now we have a ListNbr, we need to find the ID
                    ThisID = 0

                    'now call it up
                    If ListNbr = 1 Then
                        DT_CustList1ID(XCardSub) = XList1ID
                        Done1 = True
                    End If
                    If ListNbr = 2 Then
                        DT_CustList2ID(XCardSub) = XList2ID
                        Done2 = True
                    End If
                    If ListNbr = 3 Then
                        DT_CustList3ID(XCardSub) = XList3ID
                        Done3 = True
                    End If

                End If

                'if we have all 3 sorted by now, go
                If ((Done1 And Done2) And Done3) Then Exit For
            Next iNbr

        Else
            'There's no customer list selected
            'So we need to extract the name of the customer list selected by the user
            'from the ID supplied by the Event - this is the list we are using for the Group

            'to Do this, we need to identify which of the three lists it is
            'Get the list UID line from the "list?UID" lines
            sXCustList = ""
            ' Both names are upper-cased, so the match ignores case; the first definition whose
            ' name equals GroupDefinitionCustomer supplies the list number 1, 2 or 3.
            For iNbr = 1 To TotListSub
                If UCase(CustomListName(iNbr)) = UCase(GroupDefinitionCustomer) Then
                    ListNbr = CustomListNbr(iNbr)
                    Exit For
                End If
            Next iNbr

            'Check we have a list, now load the id
            ThisID = 0
            ' The card's ID on the chosen list becomes ThisID. Example: a definition named Region
            ' with Nbr 2 matches, so ThisID is XList2ID, say 17, which is also stored in
            ' DT_CustList2ID.
            If ListNbr = 1 Then
                ThisID = XList1ID
                DT_CustList1ID(XCardSub) = ThisID
                Done1 = True
            End If
            If ListNbr = 2 Then
                ThisID = XList2ID
                DT_CustList2ID(XCardSub) = ThisID
                Done2 = True
            End If
            If ListNbr = 3 Then
                ThisID = XList3ID
                DT_CustList3ID(XCardSub) = ThisID
                Done3 = True
            End If

            ' An ID of 0 means the card has no entry on that list, so the text lookup is skipped;
            ' otherwise the first definition row whose CustomListID equals ThisID gives the text,
            ' for example ID 17 giving North.
            If ThisID > 0 Then
                'Now that we have the CardID of our selected list, we need to find the text for that card
                'to do this, we will cycle through the CustomList text, and when we find the right ID, we can take the text we need
                For iNbr = 1 To TotListSub
                    If CustomListID(iNbr) = ThisID Then
                        sXCustList = CustomListText(iNbr)
                        Exit For
                    End If
                Next iNbr
            End If

            ' Cards with no ID, or whose ID matches no definition row, are all gathered under the
            ' literal name ' Blank Group', leading space included, so any comparison with this
            ' group name must use that exact text.
            If ((ThisID = 0) Or (sXCustList = "")) Then sXCustList = " Blank Group"
        End If
    End Sub

    Public Sub Dt_Update_ODBC_CustomLists(ByRef XList1ID As Integer, ByRef iNbr As Short, ByRef sCrtName As String, ByRef TotListSub As Short, ByRef MaxListSub As Short)

        TotListSub = TotListSub + 1
        If TotListSub > MaxListSub Then
            MaxListSub = MaxListSub + 50
            ReDim Preserve CustomListID(MaxListSub)
            ReDim Preserve CustomListText(MaxListSub)
            ReDim Preserve CustomListNbr(MaxListSub)
            ReDim Preserve CustomListName(MaxListSub)
            ReDim Preserve CustomListType(MaxListSub)
        End If
        CustomListID(TotListSub) = CustList.ID
        CustomListText(TotListSub) = CustList.Text
        CustomListNbr(TotListSub) = CustList.Nbr
        CustomListName(TotListSub) = CustList.Name

        If CustList.Type = "Customer" Then
            CustomListType(TotListSub) = "C"
            CustomListsCustomer = CustomListsCustomer + 1
        ElseIf CustList.Type = "Supplier" Then
            CustomListType(TotListSub) = "S"
            CustomListsSupplier = CustomListsSupplier + 1
        ElseIf CustList.Type = "Item" Then
            CustomListType(TotListSub) = "I"
            CustomListsItem = CustomListsItem + 1
        End If

        ' Only the first definition added while SelectedList is 0 sets it; later definitions leave
        ' it unchanged.
        If SelectedList = 0 Then
            SelectedList = CustomListNbr(TotListSub)
        End If
    End Sub

    ''' <summary>
    ''' Appends one employee card, growing the six Empl* arrays by 100 when full; names and UID come
    ''' from the parameters, while the GUID and display ID come from XCrtGuid and sCrtCardID, which
    ''' must be set before the call.
    ''' </summary>
    Public Sub Dt_UpdateEmployeeCards(ByRef sCrtUID As String, ByRef sCrtFirstName As String, ByRef sCrtLastName As String, ByRef sCrtName As String, ByRef TotEmplSub As Short, ByRef MaxEmplSub As Short)

        TotEmplSub = TotEmplSub + 1
        If TotEmplSub > MaxEmplSub Then
            MaxEmplSub = MaxEmplSub + 100
            ReDim Preserve EmplGUID(MaxEmplSub)
            ReDim Preserve EmplCardUID(MaxEmplSub)
            ReDim Preserve EmplDisplayID(MaxEmplSub)
            ReDim Preserve EmplFirstName(MaxEmplSub)
            ReDim Preserve EmplLastName(MaxEmplSub)
            ReDim Preserve EmplName(MaxEmplSub)
        End If

        EmplGUID(TotEmplSub) = XCrtGuid
        EmplCardUID(TotEmplSub) = sCrtUID
        EmplDisplayID(TotEmplSub) = sCrtCardID
        EmplFirstName(TotEmplSub) = sCrtFirstName
        EmplLastName(TotEmplSub) = sCrtLastName
        EmplName(TotEmplSub) = sCrtName

    End Sub

    ''' <summary>
    ''' Appends one inventory item. A zero count or capacity makes ResetInvItemArrays re-create the
    ''' arrays at the current capacity, so starting a load with TotItemSub = 0 discards earlier
    ''' items. Example: 0 and 0 give one-slot arrays; the count 1 then passes capacity 0, capacity
    ''' becomes 500 and the item goes to index 1. Quantities, values, costs and list IDs come from
    ''' parameters; UID, GUID, prices, tax and account codes, list texts and supplier fields come
    ''' from shared variables.
    ''' </summary>
    Public Sub Dt_UpdateItemsByID(ByRef sCrtItemCode As String, ByRef sCrtItemName As String, ByRef sCrtBuy As String, ByRef sCrtSell As String, ByRef sCrtInventory As String, ByRef XCrtSellPerUnit As Decimal, ByRef XQty As Double, ByRef XVal As Decimal, ByRef BasePrice As Decimal, ByRef AvCost As Decimal, ByRef LastCost As Decimal, ByRef StdCost As Decimal, ByRef XList1ID As Integer, ByRef XList2ID As Integer, ByRef XList3ID As Integer, ByRef sCrtField1 As String, ByRef sCrtField2 As String, ByRef sCrtField3 As String, ByRef sCrtLocn As String, ByRef TotItemSub As Integer, ByRef MaxItemSub As Integer)

        'Check our arrays are ther!!!!!
        'if not - reset them!
        If (TotItemSub = 0) Or (MaxItemSub = 0) Then ResetInvItemArrays(MaxItemSub)

        TotItemSub = TotItemSub + 1
        ' Growth is 500 slots, and all 44 InvItem* arrays are resized together so every column
        ' accepts the new index.
        If TotItemSub > MaxItemSub Then
            MaxItemSub = MaxItemSub + 500
            ReDim Preserve InvItemUID(MaxItemSub)
            ReDim Preserve InvItemGUID(MaxItemSub)
            ReDim Preserve InvItemCode(MaxItemSub)
            ReDim Preserve InvItemName(MaxItemSub)
            ReDim Preserve InvItemDescr(MaxItemSub)
            ReDim Preserve InvItemBuy(MaxItemSub)
            ReDim Preserve InvItemSell(MaxItemSub)
            ReDim Preserve InvItemInventory(MaxItemSub)
            ReDim Preserve InvItemBuyPrice(MaxItemSub)
            ReDim Preserve InvItemBuyTaxCode(MaxItemSub)
            ReDim Preserve InvItemSellPerUnit(MaxItemSub)
            ReDim Preserve InvItemSellUnitMeasure(MaxItemSub)
            ReDim Preserve InvItemSellPrice(MaxItemSub)
            ReDim Preserve InvItemSellIsIncl(MaxItemSub)
            ReDim Preserve InvItemSellTaxCode(MaxItemSub)
            ReDim Preserve InvItemSellPriceExcl(MaxItemSub)
            ReDim Preserve InvItemSellPriceIncl(MaxItemSub)
            ReDim Preserve InvItemValOH(MaxItemSub)
            ReDim Preserve InvItemQtyOH(MaxItemSub)
            ReDim Preserve InvItemQtyCommitted(MaxItemSub)
            ReDim Preserve InvItemQtyOnOrder(MaxItemSub)
            ReDim Preserve InvItemQtyAvailable(MaxItemSub)
            ReDim Preserve InvItemAvCost(MaxItemSub)
            ReDim Preserve InvItemLastCost(MaxItemSub)
            ReDim Preserve InvItemStdCost(MaxItemSub)
            ReDim Preserve InvItemInvAcCode(MaxItemSub)
            ReDim Preserve InvItemIncAcCode(MaxItemSub)
            ReDim Preserve InvItemCOSAcCode(MaxItemSub)
            ReDim Preserve InvItemExpAcCode(MaxItemSub)
            ReDim Preserve InvItemList1ID(MaxItemSub)
            ReDim Preserve InvItemList2ID(MaxItemSub)
            ReDim Preserve InvItemList3ID(MaxItemSub)
            ReDim Preserve InvItemList1Text(MaxItemSub)
            ReDim Preserve InvItemList2Text(MaxItemSub)
            ReDim Preserve InvItemList3Text(MaxItemSub)
            ReDim Preserve InvItemField1(MaxItemSub)
            ReDim Preserve InvItemField2(MaxItemSub)
            ReDim Preserve InvItemField3(MaxItemSub)
            ReDim Preserve InvItemSupplierUID(MaxItemSub)
            ReDim Preserve InvItemSupplierSub(MaxItemSub)
            ReDim Preserve InvItemSupplierItem(MaxItemSub)
            ReDim Preserve InvItemMinimumLevel(MaxItemSub)
            ReDim Preserve InvItemDefaultReOrder(MaxItemSub)
            ReDim Preserve InvItemFound(MaxItemSub)
        End If

        InvItemUID(TotItemSub) = sCrtUID
        InvItemGUID(TotItemSub) = XCrtGuid
        InvItemCode(TotItemSub) = sCrtItemCode
        InvItemName(TotItemSub) = sCrtItemName
        InvItemDescr(TotItemSub) = sCrtItemDescr
        InvItemBuy(TotItemSub) = sCrtBuy
        InvItemSell(TotItemSub) = sCrtSell
        InvItemInventory(TotItemSub) = sCrtInventory
        InvItemBuyPrice(TotItemSub) = BuyPrice
        InvItemBuyTaxCode(TotItemSub) = sBuyTaxCode
        InvItemSellPerUnit(TotItemSub) = XCrtSellPerUnit
        InvItemSellUnitMeasure(TotItemSub) = sCrtSellUnitMeasure
        InvItemSellPrice(TotItemSub) = BasePrice
        InvItemSellIsIncl(TotItemSub) = sInclusive
        InvItemSellTaxCode(TotItemSub) = sTaxCode
        ' The tax-exclusive and tax-inclusive sell prices are copied from the shared TrnExclAmt
        ' and TrnInclAmt, so those must already hold this item's figures.
        InvItemSellPriceExcl(TotItemSub) = TrnExclAmt
        InvItemSellPriceIncl(TotItemSub) = TrnInclAmt
        InvItemValOH(TotItemSub) = XVal
        InvItemQtyOH(TotItemSub) = XQty
        InvItemQtyCommitted(TotItemSub) = CrtQtyCommittedV
        InvItemQtyOnOrder(TotItemSub) = CrtQtyOnOrderV
        InvItemQtyAvailable(TotItemSub) = CrtQtyAvailableV
        InvItemAvCost(TotItemSub) = AvCost
        InvItemLastCost(TotItemSub) = LastCost
        InvItemStdCost(TotItemSub) = StdCost
        InvItemInvAcCode(TotItemSub) = XInventoryAcCode
        InvItemIncAcCode(TotItemSub) = XIncomeAcCode
        InvItemCOSAcCode(TotItemSub) = XCostofSalesAcCode
        InvItemExpAcCode(TotItemSub) = XExpenseAcCode
        InvItemList1ID(TotItemSub) = XList1ID
        InvItemList2ID(TotItemSub) = XList2ID
        InvItemList3ID(TotItemSub) = XList3ID
        InvItemList1Text(TotItemSub) = sList1Text
        InvItemList2Text(TotItemSub) = sList2Text
        InvItemList3Text(TotItemSub) = sList3Text
        InvItemField1(TotItemSub) = sCrtField1
        InvItemField2(TotItemSub) = sCrtField2
        InvItemField3(TotItemSub) = sCrtField3
        InvItemSupplierUID(TotItemSub) = sCrtSupplUID
        InvItemSupplierSub(TotItemSub) = SupplSub
        InvItemSupplierItem(TotItemSub) = sCrtSupplItem
        InvItemMinimumLevel(TotItemSub) = CrtMinLevelV
        InvItemDefaultReOrder(TotItemSub) = CrtDefaultReOrderV
        ' False stores 0 in this Short column, so each newly loaded item's Found flag starts at 0.
        InvItemFound(TotItemSub) = False

    End Sub
    ''' <summary>
    ''' Re-creates the item arrays at the given capacity without Preserve, clearing their contents;
    ''' it does not raise the capacity, so a zero capacity yields one-slot arrays that
    ''' Dt_UpdateItemsByID then grows.
    ''' </summary>
    Private Sub ResetInvItemArrays(ByRef MaxItemSub As Integer)

        ReDim InvItemUID(MaxItemSub)
        ReDim InvItemGUID(MaxItemSub)
        ReDim InvItemCode(MaxItemSub)
        ReDim InvItemName(MaxItemSub)
        ReDim InvItemDescr(MaxItemSub)
        ReDim InvItemBuy(MaxItemSub)
        ReDim InvItemSell(MaxItemSub)
        ReDim InvItemInventory(MaxItemSub)
        ReDim InvItemBuyPrice(MaxItemSub)
        ReDim InvItemBuyTaxCode(MaxItemSub)
        ReDim InvItemSellPerUnit(MaxItemSub)
        ReDim InvItemSellUnitMeasure(MaxItemSub)
        ReDim InvItemSellPrice(MaxItemSub)
        ReDim InvItemSellTaxCode(MaxItemSub)
        ReDim InvItemValOH(MaxItemSub)
        ReDim InvItemQtyOH(MaxItemSub)
        ReDim InvItemQtyCommitted(MaxItemSub)
        ReDim InvItemQtyOnOrder(MaxItemSub)
        ReDim InvItemQtyAvailable(MaxItemSub)
        ReDim InvItemAvCost(MaxItemSub)
        ReDim InvItemLastCost(MaxItemSub)
        ReDim InvItemStdCost(MaxItemSub)
        ReDim InvItemList1ID(MaxItemSub)
        ReDim InvItemList2ID(MaxItemSub)
        ReDim InvItemList3ID(MaxItemSub)
        ReDim InvItemList1Text(MaxItemSub)
        ReDim InvItemList2Text(MaxItemSub)
        ReDim InvItemList3Text(MaxItemSub)
        ReDim InvItemField1(MaxItemSub)
        ReDim InvItemField2(MaxItemSub)
        ReDim InvItemField3(MaxItemSub)
        ReDim InvItemSupplierUID(MaxItemSub)
        ReDim InvItemSupplierSub(MaxItemSub)
        ReDim InvItemSupplierItem(MaxItemSub)
        ReDim InvItemMinimumLevel(MaxItemSub)
        ReDim InvItemDefaultReOrder(MaxItemSub)
        ReDim InvItemFound(MaxItemSub)

    End Sub

    ''' <summary>
    ''' Appends the job staged in Jb. Count and capacity are the shared TotJobSub and MaxJobSub, so
    ''' every caller adds to the same job list, and the arrays grow by 100 when full. The stored
    ''' values come from Jb, with the GUID taken from XJobGuid.
    ''' </summary>
    Public Sub Dt_UpdateJobs(ByRef sCrtJobCode As String, ByRef sCrtJobName As String, ByRef sCrtJobDescr As String, ByRef sCrtIsHeader As String, ByRef XJobLevel As Short, ByRef sCrtJobStart As String, ByRef sCrtJobFinish As String, ByRef sCrtJobManager As String, ByRef sCrtIsInactive As String)

        TotJobSub = TotJobSub + 1
        If TotJobSub > MaxJobSub Then
            MaxJobSub = MaxJobSub + 100
            ReDim Preserve JobGUID(MaxJobSub)
            ReDim Preserve JobUID(MaxJobSub)
            ReDim Preserve JobCode(MaxJobSub)
            ReDim Preserve JobName(MaxJobSub)
            ReDim Preserve JobDescr(MaxJobSub)
            ReDim Preserve JobHeader(MaxJobSub)
            ReDim Preserve JobLevel(MaxJobSub)
            ReDim Preserve JobStart(MaxJobSub)
            ReDim Preserve JobFinish(MaxJobSub)
            ReDim Preserve JobContact(MaxJobSub)
            ReDim Preserve JobManager(MaxJobSub)
            ReDim Preserve JobParentUID(MaxJobSub)
            ReDim Preserve JobParentCode(MaxJobSub)
            ReDim Preserve JobOpBal(MaxJobSub)
            ReDim Preserve JobIsInactive(MaxJobSub)
            ReDim Preserve JobFlag(MaxJobSub)
            ReDim Preserve JobType(MaxJobSub)
            ReDim Preserve JobIsActive(MaxJobSub)
        End If

        JobGUID(TotJobSub) = XJobGuid
        ' The Guid is kept as text, in the default hyphenated format that Guid.ToString produces.
        JobUID(TotJobSub) = Jb.UID.ToString
        JobCode(TotJobSub) = Jb.Code
        JobName(TotJobSub) = Jb.Name
        JobDescr(TotJobSub) = Jb.Descr
        JobHeader(TotJobSub) = Jb.isHeader
        JobLevel(TotJobSub) = Jb.Level
        JobStart(TotJobSub) = Jb.StartDate
        JobFinish(TotJobSub) = Jb.FinishDate
        JobContact(TotJobSub) = Jb.Contact
        JobManager(TotJobSub) = Jb.Manager
        JobParentUID(TotJobSub) = Jb.ParentUID
        JobParentCode(TotJobSub) = Jb.ParentCode
        JobIsInactive(TotJobSub) = Jb.isInactive
        ' Each new job starts with an empty type and JobIsActive 0, which is False in a Short;
        ' JobOpBal and JobFlag keep a new slot's defaults.
        JobType(TotJobSub) = ""
        JobIsActive(TotJobSub) = False

    End Sub

    ''' <summary>
    ''' Appends one main account's UID, code and name, growing the three arrays by 50 when the ByRef
    ''' count passes the capacity.
    ''' </summary>
    Public Sub Dt_UpdateMainAccounts(ByRef sMainAcUID As String, ByRef sMainAcCode As String, ByRef sMainAcName As String, ByRef TotMainAcSub As Integer, ByRef MaxMainAcSub As Integer)


        TotMainAcSub = TotMainAcSub + 1
        If TotMainAcSub > MaxMainAcSub Then
            MaxMainAcSub = MaxMainAcSub + 50
            ReDim Preserve MainAcUID(MaxMainAcSub)
            ReDim Preserve MainAcCode(MaxMainAcSub)
            ReDim Preserve MainAcName(MaxMainAcSub)
        End If

        MainAcUID(TotMainAcSub) = sMainAcUID
        MainAcCode(TotMainAcSub) = sMainAcCode
        MainAcName(TotMainAcSub) = sMainAcName

    End Sub
    ''' <summary>
    ''' Appends one activity record of activity ID, income account ID and name, growing the three
    ''' arrays by 100 when the ByRef count passes the capacity.
    ''' </summary>
    Public Sub Dt_UPdateMainActitities(ByRef XActAcID As Integer, ByRef XIncAcID As Integer, ByRef sActName As String, ByRef TotMainActSub As Short, ByRef MaxMainActSub As Short)

        TotMainActSub = TotMainActSub + 1
        If TotMainActSub > MaxMainActSub Then
            MaxMainActSub = MaxMainActSub + 100
            ReDim Preserve MainActID(MaxMainActSub)
            ReDim Preserve MainActAccID(MaxMainActSub)
            ReDim Preserve MainActAccName(MaxMainActSub)
        End If

        MainActID(TotMainActSub) = XActAcID
        MainActAccID(TotMainActSub) = XIncAcID
        MainActAccName(TotMainActSub) = sActName

    End Sub
    ''' <summary>
    ''' Appends one main card. A zero count or capacity makes ResetMainCrdArrays re-create the
    ''' arrays at the current capacity first; growth is then 100 slots. Display ID, names,
    ''' identifiers, list IDs and custom fields come from the parameters. The record UID, address,
    ''' contact, currency, list texts, payment, tax number, price level and credit limit come from
    ''' shared variables set before the call.
    ''' </summary>
    Public Sub Dt_UpdateMainCards(ByRef sCrtDisplayID As String, ByRef sCrtName As String, ByRef sCrtLastName As String, ByRef sCrtFirstName As String, ByRef sCrdRecUID As String, ByRef sCrtIdents As String, ByRef XList1ID As Integer, ByRef XList2ID As Integer, ByRef XList3ID As Integer, ByRef sCrtField1 As String, ByRef sCrtField2 As String, ByRef sCrtField3 As String, ByRef TotMainCrdSub As Short, ByRef MaxMainCrdSub As Short, ByRef ContactRecsRead As Short)

        'Check our arrays are there!!!!!
        'if not - reset them!
        If (TotMainCrdSub = 0) Or (MaxMainCrdSub = 0) Then ResetMainCrdArrays(MaxMainCrdSub)

        TotMainCrdSub = TotMainCrdSub + 1
        If TotMainCrdSub > MaxMainCrdSub Then
            MaxMainCrdSub = MaxMainCrdSub + 100

            ReDim Preserve MainCrdRecordUID(MaxMainCrdSub)
            ReDim Preserve MainCrdCardIdent(MaxMainCrdSub)
            ReDim Preserve MainCrdName(MaxMainCrdSub)
            ReDim Preserve MainCrdLastName(MaxMainCrdSub)
            ReDim Preserve MainCrdFirstName(MaxMainCrdSub)
            ReDim Preserve MainCrdSalutation(MaxMainCrdSub)
            ReDim Preserve MainCrdStreet(MaxMainCrdSub)
            ReDim Preserve MainCrdAddr1(MaxMainCrdSub)
            ReDim Preserve MainCrdAddr2(MaxMainCrdSub)
            ReDim Preserve MainCrdAddr3(MaxMainCrdSub)
            ReDim Preserve MainCrdAddr4(MaxMainCrdSub)
            ReDim Preserve MainCrdCity(MaxMainCrdSub)
            ReDim Preserve MainCrdState(MaxMainCrdSub)
            ReDim Preserve MainCrdPostCode(MaxMainCrdSub)
            ReDim Preserve MainCrdCountry(MaxMainCrdSub)
            ReDim Preserve MainCrdPhone1(MaxMainCrdSub)
            ReDim Preserve MainCrdEmail(MaxMainCrdSub)
            ReDim Preserve MainCrdContact(MaxMainCrdSub)
            ReDim Preserve MainCrdCurrencyUID(MaxMainCrdSub)
            ReDim Preserve MainCrdIdentifiers(MaxMainCrdSub)
            ReDim Preserve MainCrdList1ID(MaxMainCrdSub)
            ReDim Preserve MainCrdList2ID(MaxMainCrdSub)
            ReDim Preserve MainCrdList3ID(MaxMainCrdSub)
            ReDim Preserve MainCrdList1Text(MaxMainCrdSub)
            ReDim Preserve MainCrdList2Text(MaxMainCrdSub)
            ReDim Preserve MainCrdList3Text(MaxMainCrdSub)
            ReDim Preserve MainCrdField1(MaxMainCrdSub)
            ReDim Preserve MainCrdField2(MaxMainCrdSub)
            ReDim Preserve MainCrdField3(MaxMainCrdSub)
            ReDim Preserve MainCrdPaymentDue(MaxMainCrdSub)
            ReDim Preserve MainCrdBalDueDate(MaxMainCrdSub)
            ReDim Preserve MainCrdABN(MaxMainCrdSub)
            ReDim Preserve MainCrdPriceLevel(MaxMainCrdSub)
            ReDim Preserve MainCrdCreditLimit(MaxMainCrdSub)
        End If

        MainCrdRecordUID(TotMainCrdSub) = sCardRecUID
        MainCrdCardIdent(TotMainCrdSub) = sCrtDisplayID
        MainCrdName(TotMainCrdSub) = sCrtName
        MainCrdLastName(TotMainCrdSub) = sCrtLastName
        MainCrdFirstName(TotMainCrdSub) = sCrtFirstName
        MainCrdSalutation(TotMainCrdSub) = sCrtSalutation
        MainCrdStreet(TotMainCrdSub) = sCrtStreet
        MainCrdAddr1(TotMainCrdSub) = sCrtAddr1
        MainCrdAddr2(TotMainCrdSub) = sCrtAddr2
        MainCrdAddr3(TotMainCrdSub) = sCrtAddr3
        MainCrdAddr4(TotMainCrdSub) = sCrtAddr4
        MainCrdCity(TotMainCrdSub) = sCrtCity
        MainCrdState(TotMainCrdSub) = sCrtState
        MainCrdPostCode(TotMainCrdSub) = sCrtPostCode
        MainCrdCountry(TotMainCrdSub) = sCrtCountry
        MainCrdPhone1(TotMainCrdSub) = sCrtPhone1
        MainCrdEmail(TotMainCrdSub) = sCrtEmail
        MainCrdContact(TotMainCrdSub) = sCrtContact
        MainCrdCurrencyUID(TotMainCrdSub) = sCurrencyUID
        MainCrdIdentifiers(TotMainCrdSub) = sCrtIdents
        MainCrdList1ID(TotMainCrdSub) = XList1ID
        MainCrdList2ID(TotMainCrdSub) = XList2ID
        MainCrdList3ID(TotMainCrdSub) = XList3ID
        MainCrdList1Text(TotMainCrdSub) = sList1Text
        MainCrdList2Text(TotMainCrdSub) = sList2Text
        MainCrdList3Text(TotMainCrdSub) = sList3Text
        MainCrdField1(TotMainCrdSub) = sCrtField1
        MainCrdField2(TotMainCrdSub) = sCrtField2
        MainCrdField3(TotMainCrdSub) = sCrtField3
        MainCrdPaymentDue(TotMainCrdSub) = sCrtPaymentDue
        MainCrdBalDueDate(TotMainCrdSub) = sCrtBalDueDate
        MainCrdABN(TotMainCrdSub) = sCrtABN
        MainCrdPriceLevel(TotMainCrdSub) = sCrtPriceLevel
        MainCrdCreditLimit(TotMainCrdSub) = XCreditLimit

    End Sub
    ''' <summary>
    ''' Re-creates the main card arrays at the given capacity without Preserve, dropping earlier
    ''' cards; it does not raise the capacity, so the growth step in Dt_UpdateMainCards provides the
    ''' room for the first card.
    ''' </summary>
    Private Sub ResetMainCrdArrays(ByRef MaxMainCrdSub As Short)

        ReDim MainCrdCardIdent(MaxMainCrdSub)
        ReDim MainCrdName(MaxMainCrdSub)
        ReDim MainCrdLastName(MaxMainCrdSub)
        ReDim MainCrdFirstName(MaxMainCrdSub)
        ReDim MainCrdSalutation(MaxMainCrdSub)
        ReDim MainCrdStreet(MaxMainCrdSub)
        ReDim MainCrdCity(MaxMainCrdSub)
        ReDim MainCrdState(MaxMainCrdSub)
        ReDim MainCrdPostCode(MaxMainCrdSub)
        ReDim MainCrdCountry(MaxMainCrdSub)
        ReDim MainCrdPhone1(MaxMainCrdSub)
        ReDim MainCrdEmail(MaxMainCrdSub)
        ReDim MainCrdContact(MaxMainCrdSub)
        ReDim MainCrdCurrencyUID(MaxMainCrdSub)
        ReDim MainCrdIdentifiers(MaxMainCrdSub)
        ReDim MainCrdList1ID(MaxMainCrdSub)
        ReDim MainCrdList2ID(MaxMainCrdSub)
        ReDim MainCrdList3ID(MaxMainCrdSub)
        ReDim MainCrdList1Text(MaxMainCrdSub)
        ReDim MainCrdList2Text(MaxMainCrdSub)
        ReDim MainCrdList3Text(MaxMainCrdSub)
        ReDim MainCrdField1(MaxMainCrdSub)
        ReDim MainCrdField2(MaxMainCrdSub)
        ReDim MainCrdField3(MaxMainCrdSub)
        ReDim MainCrdABN(MaxMainCrdSub)
        ReDim MainCrdPriceLevel(MaxMainCrdSub)
        ReDim MainCrdCreditLimit(MaxMainCrdSub)

    End Sub

    ''' <summary>
    ''' Appends one main item with its income and cost-of-sales account IDs and UIDs, growing by 200
    ''' when full; the item UID, list IDs and list texts come from the shared sCrtUID, XList*ID and
    ''' sList*Text.
    ''' </summary>
    Public Sub Dt_UpdateMainItems(ByRef sCrtItemCode As String, ByRef sCrtItemName As String, ByRef XItemIncAcID As Integer, ByRef XItemCOSAcID As Integer, ByRef sItemIncAcUID As String, ByRef sItemCOSAcUID As String, ByRef TotMainItemSub As Integer, ByRef MaxMainItemSub As Integer)


        TotMainItemSub = TotMainItemSub + 1
        If TotMainItemSub > MaxMainItemSub Then
            MaxMainItemSub = MaxMainItemSub + 200

            ReDim Preserve MainItemUID(MaxMainItemSub)
            ReDim Preserve MainItemCode(MaxMainItemSub)
            ReDim Preserve MainItemName(MaxMainItemSub)
            ReDim Preserve MainItemIncAcID(MaxMainItemSub)
            ReDim Preserve MainItemCOSAcID(MaxMainItemSub)
            ReDim Preserve MainItemIncAcUID(MaxMainItemSub)
            ReDim Preserve MainItemCOSAcUID(MaxMainItemSub)
            ReDim Preserve MainItemList1ID(MaxMainItemSub)
            ReDim Preserve MainItemList2ID(MaxMainItemSub)
            ReDim Preserve MainItemList3ID(MaxMainItemSub)
            ReDim Preserve MainItemList1Text(MaxMainItemSub)
            ReDim Preserve MainItemList2Text(MaxMainItemSub)
            ReDim Preserve MainItemList3Text(MaxMainItemSub)
        End If

        MainItemUID(TotMainItemSub) = sCrtUID
        MainItemCode(TotMainItemSub) = sCrtItemCode
        MainItemName(TotMainItemSub) = sCrtItemName
        MainItemIncAcID(TotMainItemSub) = XItemIncAcID
        MainItemCOSAcID(TotMainItemSub) = XItemCOSAcID
        MainItemIncAcUID(TotMainItemSub) = sItemIncAcUID
        MainItemCOSAcUID(TotMainItemSub) = sItemCOSAcUID
        MainItemList1ID(TotMainItemSub) = XList1ID
        MainItemList2ID(TotMainItemSub) = XList2ID
        MainItemList3ID(TotMainItemSub) = XList3ID
        MainItemList1Text(TotMainItemSub) = sList1Text
        MainItemList2Text(TotMainItemSub) = sList2Text
        MainItemList3Text(TotMainItemSub) = sList3Text

    End Sub

    ''' <summary>
    ''' Appends one main job's UID, code and name, using the shared TotMainJobSub and MaxMainJobSub
    ''' and growing by 100 when full.
    ''' </summary>
    Public Sub Dt_UpdateMainJobs(ByRef XJobUID As String, ByRef sCrtJobCode As String, ByRef sCrtJobName As String)

        TotMainJobSub = TotMainJobSub + 1
        If TotMainJobSub > MaxMainJobSub Then
            MaxMainJobSub = MaxMainJobSub + 100
            ReDim Preserve MainJobUID(MaxMainJobSub)
            ReDim Preserve MainJobCode(MaxMainJobSub)
            ReDim Preserve MainJobName(MaxMainJobSub)
        End If

        MainJobUID(TotMainJobSub) = XJobUID
        MainJobCode(TotMainJobSub) = sCrtJobCode
        MainJobName(TotMainJobSub) = sCrtJobName

    End Sub

    ''' <summary>
    ''' Maps a price level ID to a number from 1 to 10 and stores the level's name at that index.
    ''' Example: PLC gives PriceLevel 3, so PriceLevelName(3) takes sLevelName. The tests are
    ''' separate, but the IDs differ, so at most one of them matches.
    ''' </summary>
    Public Sub Dt_UpdatePriceLevels(ByRef sPriceLevelID As String, ByRef sLevelName As String)

        If sPriceLevelID = "PLA" Then PriceLevel = 1
        If sPriceLevelID = "PLB" Then PriceLevel = 2
        If sPriceLevelID = "PLC" Then PriceLevel = 3
        If sPriceLevelID = "PLD" Then PriceLevel = 4
        If sPriceLevelID = "PLE" Then PriceLevel = 5
        If sPriceLevelID = "PLF" Then PriceLevel = 6
        If sPriceLevelID = "ASP" Then PriceLevel = 7 'Average Selling Price"
        If sPriceLevelID = "LC" Then PriceLevel = 8 'List Cost"
        If sPriceLevelID = "AC" Then PriceLevel = 9 'Average Cost (Replacement Cost)"
        If sPriceLevelID = "BSP" Then PriceLevel = 10 'Base Selling Price"

        ' The range check keeps index 0 and anything above 10 out of the array; PriceLevel is
        ' shared, so the number remains readable after the call.
        If PriceLevel > 0 And PriceLevel <= 10 Then PriceLevelName(PriceLevel) = sLevelName

    End Sub

    ''' <summary>
    ''' Appends one tax code. A zero count or capacity first re-creates the four arrays at the
    ''' current capacity, clearing earlier codes, and growth is then 10 slots. Example: 0 and 0 give
    ''' one-slot arrays, the count 1 passes capacity 0, capacity becomes 10 and the code lands at
    ''' index 1.
    ''' </summary>
    Public Sub Dt_UpdateTaxCodes(ByRef XTaxCodeUID As String, ByRef XTaxRate As Decimal, ByRef sTaxCode As String, ByRef sTaxDescr As String, ByRef TotTaxSub As Short, ByRef MaxTaxSub As Short)

        If (TotTaxSub = 0) Or (MaxTaxSub = 0) Then

            ReDim Dt_TaxCodeUID(MaxTaxSub)
            ReDim Dt_TaxCodeRate(MaxTaxSub)
            ReDim Dt_TaxCodeCode(MaxTaxSub)
            ReDim Dt_TaxCodeDescr(MaxTaxSub)
        End If


        TotTaxSub = TotTaxSub + 1
        If TotTaxSub > MaxTaxSub Then
            MaxTaxSub = MaxTaxSub + 10
            ReDim Preserve Dt_TaxCodeUID(MaxTaxSub)
            ReDim Preserve Dt_TaxCodeRate(MaxTaxSub)
            ReDim Preserve Dt_TaxCodeCode(MaxTaxSub)
            ReDim Preserve Dt_TaxCodeDescr(MaxTaxSub)
        End If

        Dt_TaxCodeUID(TotTaxSub) = XTaxCodeUID
        Dt_TaxCodeRate(TotTaxSub) = XTaxRate
        ' Trailing spaces are trimmed, so a padded code such as 'GST   ' is stored as 'GST' and
        ' compares equal to the unpadded form.
        Dt_TaxCodeCode(TotTaxSub) = RTrim(sTaxCode)
        Dt_TaxCodeDescr(TotTaxSub) = sTaxDescr


    End Sub

    ''' <summary>
    ''' Adds one sale line to the invoice arrays, as a new row or merged into an existing one. A
    ''' zero count or capacity first re-creates the arrays through ResetInvceArrays, and lines with
    ''' no value are skipped. The match loop picks a row whose key fields equal this line's, with
    ''' the keys chosen by RptNo and by AccumulateInvoice, ExcludeCustomers, CanCombineJobs and
    ''' SeparateItems. TrnExclAmt, item code, location, GST and foreign figures are shared variables
    ''' set before the call.
    ''' </summary>
    Public Sub Dt_UpdateInvceArrays(ByRef sInvoiceType As String, ByRef sCrtStatus As String, ByRef sSaleUID As String, ByRef XExchRate As Decimal, ByRef CustSub As Short, ByRef sXDate As String, ByRef sXInvNo As String, ByRef sXPONbr As String, ByRef sXPrmDate As String, ByRef sXComment As String, ByRef sXMemo As String, ByRef sXSalesPerson As String, ByRef XBalance As Decimal, ByRef sXDescr As String, ByRef XSales As Decimal, ByRef XQty As Decimal, ByRef XCOS As Decimal, ByRef sXJobNbr As String, ByRef sXAcCode As String, ByRef sCrtLocnUID As String)

        ' J is a Short used as a flag: True stores -1 and If J treats any nonzero value as True,
        ' so it decides whether account code and item code also form part of the match key.
        Dim J As Short = 0

        'first check to see if the arrays have been setup yet
        'if not, go to the Reset bit and set them up (this is the when the TotInvceSub = 0)!
        If (TotInvceSub = 0) Or (MaxInvceSub = 0) Then ResetInvceArrays(MaxInvceSub)


        ' Item lines ('I') are dropped only when both quantity and exclusive amount are zero, so a
        ' zero-value line with a quantity still counts; other types are dropped whenever the
        ' exclusive amount is zero. Dropping jumps to ExitSub, which still runs the currency
        ' update and clears the consumed amounts.
        If sInvoiceType = "I" Then
            If (XQty = 0) And (TrnExclAmt = 0) Then GoTo ExitSub
        Else
            If TrnExclAmt = 0 Then GoTo ExitSub
        End If
        ' A code of only spaces becomes empty, so the later ForeignCode <> "" test treats it as no
        ' foreign currency.
        If RTrim(ForeignCode) = "" Then ForeignCode = ""
        'Now start filling the array
        'Check see if we already have it in the InvceArray. If not, create a new record
        InvceSub = 0
        ' For the ITSSPD and ITSSPU reports with ExcludeCustomers the customer is ignored, so new
        ' rows store CustSub 0 and lines from different customers can merge.
        If (((RptNo = "ITSSPD") Or (RptNo = "ITSSPU")) And ExcludeCustomers) Then CustSub = 0
        ' The loop has no early exit, so if several rows match, the last one is used. With
        ' AccumulateInvoice every row matches, so each line is added to the highest row, and a new
        ' row is created only when none exist yet.
        For I = 1 To TotInvceSub
            If AccumulateInvoice Then
                InvceSub = I
            Else
                ' For LBLSL with SeparateItems no row can match, so every line gets its own row.
                If (RptNo = "LBLSL") And SeparateItems Then Continue For

                ' Here only item code and salesperson form the key; for example, two sales of the
                ' same item by the same salesperson on different invoices fall into one row.
                If (((RptNo = "ITSSPD") Or (RptNo = "ITSSPU")) And ExcludeCustomers) Then
                    CustSub = 0
                    If InvceItemCode(I) <> sXItemCode Then Continue For
                    If InvceSalesman(I) <> sXSalesPerson Then Continue For
                    InvceSub = I
                Else
                    ' Otherwise a row must match sale UID, status and invoice number; a row for
                    ' another customer is passed over, because only the same-customer branch below
                    ' sets InvceSub.
                    If InvceSaleUID(I) <> sSaleUID Then Continue For

                    If InvceStatus(I) <> sCrtStatus Then Continue For

                    If InvceInvNo(I) <> sXInvNo Then Continue For

                    ' Within the same customer, date, location name and salesperson must also be
                    ' equal.
                    If InvceCustSub(I) = CustSub Then
                        If (InvceDate(I) <> sXDate) Then Continue For

                        If InvceLocnName(I) <> sXLocnName Then Continue For

                        If InvceSalesman(I) <> sXSalesPerson Then Continue For

                        ' Job is part of the key unless CanCombineJobs is set; the SALSPL report
                        ' also keys on supplier UID.
                        If (Not CanCombineJobs) And (InvceJob(I) <> sXJobNbr) Then Continue For

                        If RptNo = "SALSPL" Then If InvceSupplierUid(I) <> sCrtSupplUID Then Continue For

                        ' Account code and item code are keys too, except for INVOS, and for INVOD
                        ' when sorted neither by item nor by supplier, where all lines of the same
                        ' invoice collapse into one row.
                        J = True
                        If RptNo = "INVOS" Then J = False
                        If (RptNo = "INVOD") And (SortbyItem = False) And (SortBySupplier = False) Then J = False

                        If J Then
                            If InvceAccountCode(I) <> sXAcCode Then Continue For
                            If InvceItemCode(I) <> sXItemCode Then Continue For
                        End If

                        InvceSub = I
                    End If
                End If
            End If
        Next


        ' With no match, the count is raised and IncreaseInvceArrays adds 500 slots if it passes
        ' capacity. The new row takes this line's descriptive fields. Its amount columns are not
        ' set here: they start at 0 in the new slot and receive this line's values below.
        If InvceSub = 0 Then
            TotInvceSub = TotInvceSub + 1
            If TotInvceSub > MaxInvceSub Then Call IncreaseInvceArrays()
            InvceSub = TotInvceSub

            InvceType(InvceSub) = sInvoiceType
            InvceSaleUID(InvceSub) = sSaleUID
            InvceCustSub(InvceSub) = CustSub
            InvceItemSub(InvceSub) = ItemSub
            InvceShipCust(InvceSub) = sShipCust
            InvceAccountCode(InvceSub) = sXAcCode
            InvceItemCode(InvceSub) = sXItemCode
            InvceItemName(InvceSub) = sXItemName
            InvceDate(InvceSub) = sXDate
            InvceInvNo(InvceSub) = sXInvNo
            InvcePrice(InvceSub) = XPrice
            InvceDiscount(InvceSub) = XDiscount
            InvceJob(InvceSub) = sXJobNbr
            InvceLocnIdent(InvceSub) = sXLocnIdent
            InvceLocnName(InvceSub) = sXLocnName
            InvceCustPO(InvceSub) = RTrim(sXPONbr)
            InvcePrmDate(InvceSub) = sXPrmDate
            InvceComments(InvceSub) = sXComment
            InvceMemo(InvceSub) = sXMemo
            InvceDescr(InvceSub) = sXDescr
            InvceSalesman(InvceSub) = sXSalesPerson
            InvceBalance(InvceSub) = XBalance
            InvceFreight(InvceSub) = XFreight
            InvceStatus(InvceSub) = sCrtStatus
            InvceShipAddress(InvceSub) = sShipAddress
            InvceShipVia(InvceSub) = sShipVia
            InvceSupplierUid(InvceSub) = sCrtSupplUID
            ' The supplier subscript starts at 0; only the supplier UID is known at this point.
            InvceSupplierSub(InvceSub) = 0
            InvceTotalLines(InvceSub) = XTotalLines
            InvceTotalTax(InvceSub) = XTotalTax
            InvceForeignCode(InvceSub) = ForeignCode
            InvceForeignPrice(InvceSub) = ForeignUnitPrice
            InvceForeignBalance(InvceSub) = ForeignBalanceDue
            InvceForeignFreight(InvceSub) = ForeignFreight
        End If

        ' Amounts are summed into the row whether it is new or matched. Example: two lines of the
        ' same invoice and item with TrnExclAmt 20 and 30 and quantities 2 and 3 end as one row
        ' with InvceExclSales 50 and InvceQty 5.
        InvceExclSales(InvceSub) = InvceExclSales(InvceSub) + TrnExclAmt
        InvceForeignInclAmt(InvceSub) = InvceForeignInclAmt(InvceSub) + ForeignInclAmt
        InvceForeignExclAmt(InvceSub) = InvceForeignExclAmt(InvceSub) + ForeignExclAmt
        InvceGST(InvceSub) = InvceGST(InvceSub) + XGST
        InvceForeignGST(InvceSub) = InvceForeignGST(InvceSub) + ForeignGST


        ' Only item lines ('I') carry item UID, cost of sales and foreign cost; 'T' lines add
        ' quantity only, and other types add none. The item UID is overwritten each time, so a
        ' merged row keeps the last line's UID.
        If sInvoiceType = "I" Then
            InvceItemUID(InvceSub) = sCrtItemUID
            InvceQty(InvceSub) += XQty
            InvceCOS(InvceSub) = InvceCOS(InvceSub) + XCOS
            InvceForeignCOS(InvceSub) = InvceForeignCOS(InvceSub) + ForeignCOS
        End If
        If sInvoiceType = "T" Then
            InvceQty(InvceSub) += XQty
        End If
' Reached by both added and skipped lines; the currency list is updated for every line that has a
' foreign code.
ExitSub:

        If ForeignCode <> "" Then UpdateSalesCurrencyCodeArray()

        ' The exclusive amounts are consumed by this call and cleared, so a following call that
        ' does not set them adds nothing from this line again.
        TrnExclAmt = 0
        ForeignExclAmt = 0

    End Sub
    ''' <summary>
    ''' Re-creates all 43 invoice arrays at the given capacity without Preserve, discarding every
    ''' row; with capacity 0 each array has only slot 0, and the first row added then triggers
    ''' IncreaseInvceArrays. TotInvceSub must also be 0 for new rows to start at index 1.
    ''' </summary>
    Public Sub ResetInvceArrays(ByRef MaxInvceSub As Integer)

        ReDim InvceType(MaxInvceSub)
        ReDim InvceSaleUID(MaxInvceSub)
        ReDim InvceCustSub(MaxInvceSub)
        ReDim InvceItemSub(MaxInvceSub)
        ReDim InvceShipCust(MaxInvceSub)
        ReDim InvceAccountCode(MaxInvceSub)
        ReDim InvceItemUID(MaxInvceSub)
        ReDim InvceItemCode(MaxInvceSub)
        ReDim InvceItemName(MaxInvceSub)
        ReDim InvceDate(MaxInvceSub)
        ReDim InvceInvNo(MaxInvceSub)
        ReDim InvceQty(MaxInvceSub)
        ReDim InvcePrice(MaxInvceSub)
        ReDim InvceDiscount(MaxInvceSub)
        ReDim InvceExclSales(MaxInvceSub)
        ReDim InvceGST(MaxInvceSub)
        ReDim InvceCOS(MaxInvceSub)
        ReDim InvceCustPO(MaxInvceSub)
        ReDim InvceJob(MaxInvceSub)
        ReDim InvceLocnIdent(MaxInvceSub)
        ReDim InvceLocnName(MaxInvceSub)
        ReDim InvcePrmDate(MaxInvceSub)
        ReDim InvceComments(MaxInvceSub)
        ReDim InvceSalesman(MaxInvceSub)
        ReDim InvceBalance(MaxInvceSub)
        ReDim InvceStatus(MaxInvceSub)
        ReDim InvceFreight(MaxInvceSub)
        ReDim InvceMemo(MaxInvceSub)

        ReDim InvceDescr(MaxInvceSub)
        ReDim InvceShipAddress(MaxInvceSub)
        ReDim InvceShipVia(MaxInvceSub)
        ReDim InvceSupplierUid(MaxInvceSub)
        ReDim InvceSupplierSub(MaxInvceSub)
        ReDim InvceTotalLines(MaxInvceSub)
        ReDim InvceTotalTax(MaxInvceSub)
        ReDim InvceForeignCode(MaxInvceSub)
        ReDim InvceForeignPrice(MaxInvceSub)
        ReDim InvceForeignBalance(MaxInvceSub)
        ReDim InvceForeignFreight(MaxInvceSub)
        ReDim InvceForeignInclAmt(MaxInvceSub)
        ReDim InvceForeignExclAmt(MaxInvceSub)
        ReDim InvceForeignCOS(MaxInvceSub)
        ReDim InvceForeignGST(MaxInvceSub)

    End Sub

    ''' <summary>
    ''' Raises the shared MaxInvceSub by 500 and resizes all 43 invoice arrays with Preserve,
    ''' keeping existing rows; Dt_UpdateInvceArrays calls it when the count passes capacity.
    ''' </summary>
    Public Sub IncreaseInvceArrays()

        MaxInvceSub = MaxInvceSub + 500

        ReDim Preserve InvceType(MaxInvceSub)
        ReDim Preserve InvceSaleUID(MaxInvceSub)
        ReDim Preserve InvceCustSub(MaxInvceSub)
        ReDim Preserve InvceItemSub(MaxInvceSub)
        ReDim Preserve InvceShipCust(MaxInvceSub)
        ReDim Preserve InvceAccountCode(MaxInvceSub)
        ReDim Preserve InvceItemUID(MaxInvceSub)
        ReDim Preserve InvceItemCode(MaxInvceSub)
        ReDim Preserve InvceItemName(MaxInvceSub)
        ReDim Preserve InvceDate(MaxInvceSub)
        ReDim Preserve InvceInvNo(MaxInvceSub)
        ReDim Preserve InvceQty(MaxInvceSub)
        ReDim Preserve InvcePrice(MaxInvceSub)
        ReDim Preserve InvceDiscount(MaxInvceSub)
        ReDim Preserve InvceExclSales(MaxInvceSub)
        ReDim Preserve InvceGST(MaxInvceSub)
        ReDim Preserve InvceCOS(MaxInvceSub)
        ReDim Preserve InvceCustPO(MaxInvceSub)
        ReDim Preserve InvceJob(MaxInvceSub)
        ReDim Preserve InvceLocnIdent(MaxInvceSub)
        ReDim Preserve InvceLocnName(MaxInvceSub)
        ReDim Preserve InvcePrmDate(MaxInvceSub)
        ReDim Preserve InvceComments(MaxInvceSub)
        ReDim Preserve InvceSalesman(MaxInvceSub)
        ReDim Preserve InvceBalance(MaxInvceSub)
        ReDim Preserve InvceStatus(MaxInvceSub)
        ReDim Preserve InvceFreight(MaxInvceSub)
        ReDim Preserve InvceMemo(MaxInvceSub)
        ReDim Preserve InvceDescr(MaxInvceSub)
        ReDim Preserve InvceShipAddress(MaxInvceSub)
        ReDim Preserve InvceShipVia(MaxInvceSub)
        ReDim Preserve InvceSupplierUid(MaxInvceSub)
        ReDim Preserve InvceSupplierSub(MaxInvceSub)
        ReDim Preserve InvceTotalLines(MaxInvceSub)
        ReDim Preserve InvceTotalTax(MaxInvceSub)
        ReDim Preserve InvceForeignCode(MaxInvceSub)
        ReDim Preserve InvceForeignPrice(MaxInvceSub)
        ReDim Preserve InvceForeignBalance(MaxInvceSub)
        ReDim Preserve InvceForeignFreight(MaxInvceSub)
        ReDim Preserve InvceForeignInclAmt(MaxInvceSub)
        ReDim Preserve InvceForeignExclAmt(MaxInvceSub)
        ReDim Preserve InvceForeignCOS(MaxInvceSub)
        ReDim Preserve InvceForeignGST(MaxInvceSub)

    End Sub


    ''' <summary>
    ''' Re-creates the purchase arrays at the given capacity, clearing them. Ten of the names here
    ''' (PurchCardUID, PurchRef, PurchDate, PurchMemo, PurchQty, PurchPrice, PurchDiscount,
    ''' PurchAmt, PurchDescr and PurchJobCode) are ByRef parameters that hide the module fields of
    ''' the same names, so ReDim replaces whatever arrays the caller passed. The other eleven are
    ''' not parameters and resize the module fields directly.
    ''' </summary>
    Public Sub DT_ResetPurchArrays(ByRef MaxPurchSub As Integer, ByRef PurchCardUID() As String, ByRef PurchRef() As String, ByRef PurchDate() As String, ByRef PurchMemo() As String, ByRef PurchQty() As Decimal, ByRef PurchPrice() As Decimal, ByRef PurchDiscount() As Decimal, ByRef PurchAmt() As Decimal, ByRef PurchDescr() As String, ByRef PurchJobCode() As String)

        ReDim PurchCardUID(MaxPurchSub)
        ReDim PurchCardSub(MaxPurchSub)
        ReDim PurchItemSub(MaxPurchSub)
        ReDim PurchRef(MaxPurchSub)
        ReDim PurchDate(MaxPurchSub)
        ReDim PurchMemo(MaxPurchSub)
        ReDim PurchQty(MaxPurchSub)
        ReDim PurchPrice(MaxPurchSub)
        ReDim PurchDiscount(MaxPurchSub)
        ReDim PurchAmt(MaxPurchSub)
        ReDim PurchJobCode(MaxPurchSub)
        ReDim PurchDescr(MaxPurchSub)
        ReDim PurchFreight(MaxPurchSub)
        ReDim PurchForeignCode(MaxPurchSub)
        ReDim PurchForeignPrice(MaxPurchSub)
        ReDim PurchForeignInclAmt(MaxPurchSub)
        ReDim PurchForeignExclAmt(MaxPurchSub)
        ReDim PurchForeignCOS(MaxPurchSub)
        ReDim PurchForeignBalance(MaxPurchSub)
        ReDim PurchForeignFreight(MaxPurchSub)
        ReDim PurchForeignGST(MaxPurchSub)

    End Sub

    ''' <summary>
    ''' Appends one purchase line. TrnExclAmt here is the ByRef parameter, which hides any shared
    ''' variable of that name, so the stored amount is the caller's argument. Ref, quantity, price,
    ''' discount, job, freight and foreign figures come from shared variables, and a non-empty
    ''' ForeignCode also triggers UpdatePurchaseCurrencyCodeArray.
    ''' </summary>
    Public Sub DT_UpdatePurchaseArrays(ByRef XCardUID As String, ByRef sXRef As String, ByRef sXDate As String, ByRef sMemo As String, ByRef TrnExclAmt As Decimal, ByRef sXDescr As String, ByRef TotPurchSub As Short, ByRef MaxPurchSub As Short)


        TotPurchSub = TotPurchSub + 1
        ' DT_IncreasePurchArrays raises MaxPurchSub through the ByRef argument, keeping the
        ' caller's capacity in step; ReDim Preserve on arrays never allocated simply creates them,
        ' so the first call needs no separate reset.
        If TotPurchSub > MaxPurchSub Then DT_IncreasePurchArrays(MaxPurchSub)
        PurchCardUID(TotPurchSub) = XCardUID

        ' XCardSub is the shared subscript that DT_UpdateCustomer sets to the card it appends; it
        ' is stored here as it stands at call time.
        PurchCardSub(TotPurchSub) = XCardSub
        PurchItemSub(TotPurchSub) = XItemSub

        PurchRef(TotPurchSub) = sCrtRef
        PurchDate(TotPurchSub) = sXDate
        PurchMemo(TotPurchSub) = sMemo
        PurchQty(TotPurchSub) = XQty
        PurchPrice(TotPurchSub) = XPrice
        PurchDiscount(TotPurchSub) = XDiscount
        PurchAmt(TotPurchSub) = TrnExclAmt
        PurchDescr(TotPurchSub) = sXDescr
        PurchJobCode(TotPurchSub) = sCrtJobCode
        PurchFreight(TotPurchSub) = XFreight
        PurchForeignCode(TotPurchSub) = ForeignCode
        PurchForeignPrice(TotPurchSub) = ForeignUnitPrice
        PurchForeignInclAmt(TotPurchSub) = ForeignInclAmt
        PurchForeignExclAmt(TotPurchSub) = ForeignExclAmt
        PurchForeignCOS(TotPurchSub) = ForeignCOS
        PurchForeignBalance(TotPurchSub) = ForeignBalanceDue
        PurchForeignFreight(TotPurchSub) = ForeignFreight
        PurchForeignGST(TotPurchSub) = ForeignGST

        If ForeignCode <> "" Then UpdatePurchaseCurrencyCodeArray()

    End Sub
    ''' <summary>
    ''' Raises the capacity by 500 and resizes all 21 purchase arrays with Preserve, keeping earlier
    ''' lines.
    ''' </summary>
    Private Sub DT_IncreasePurchArrays(ByRef MaxPurchSub As Short)

        MaxPurchSub = MaxPurchSub + 500

        ReDim Preserve PurchCardUID(MaxPurchSub)
        ReDim Preserve PurchCardSub(MaxPurchSub)
        ReDim Preserve PurchItemSub(MaxPurchSub)
        ReDim Preserve PurchRef(MaxPurchSub)
        ReDim Preserve PurchDate(MaxPurchSub)
        ReDim Preserve PurchMemo(MaxPurchSub)
        ReDim Preserve PurchQty(MaxPurchSub)
        ReDim Preserve PurchPrice(MaxPurchSub)
        ReDim Preserve PurchDiscount(MaxPurchSub)
        ReDim Preserve PurchAmt(MaxPurchSub)
        ReDim Preserve PurchDescr(MaxPurchSub)
        ReDim Preserve PurchJobCode(MaxPurchSub)
        ReDim Preserve PurchFreight(MaxPurchSub)
        ReDim Preserve PurchForeignCode(MaxPurchSub)
        ReDim Preserve PurchForeignPrice(MaxPurchSub)
        ReDim Preserve PurchForeignInclAmt(MaxPurchSub)
        ReDim Preserve PurchForeignExclAmt(MaxPurchSub)
        ReDim Preserve PurchForeignCOS(MaxPurchSub)
        ReDim Preserve PurchForeignBalance(MaxPurchSub)
        ReDim Preserve PurchForeignFreight(MaxPurchSub)
        ReDim Preserve PurchForeignGST(MaxPurchSub)

    End Sub
    ''' <summary>
    ''' Appends one simple transaction taking every value from shared variables, including the item,
    ''' location, job, account and card subscripts, with TrnExclAmt as the amount. The shared
    ''' TotSimpleSub and MaxSimpleSub track count and capacity, and the arrays grow by 500 when
    ''' full.
    ''' </summary>
    Public Sub DT_UpdateSimpleArrays()

        TotSimpleSub = TotSimpleSub + 1
        If TotSimpleSub > MaxSimpleSub Then
            MaxSimpleSub = MaxSimpleSub + 500
            ReDim Preserve SmplItemSub(MaxSimpleSub)
            ReDim Preserve SmplLocnSub(MaxSimpleSub)
            ReDim Preserve SmplJobSub(MaxSimpleSub)
            ReDim Preserve SmplAcSub(MaxSimpleSub)
            ReDim Preserve SmplCardSub(MaxSimpleSub)
            ReDim Preserve SmplSrc(MaxSimpleSub)
            ReDim Preserve SmplDate(MaxSimpleSub)
            ReDim Preserve SmplRef(MaxSimpleSub)
            ReDim Preserve SmplQty(MaxSimpleSub)
            ReDim Preserve SmplMemo(MaxSimpleSub)
            ReDim Preserve SmplAmount(MaxSimpleSub)
            ReDim Preserve SmplSupplInv(MaxSimpleSub)
            ReDim Preserve SmplStatus(MaxSimpleSub)
        End If
        SmplItemSub(TotSimpleSub) = ItemSub
        SmplLocnSub(TotSimpleSub) = LocnSub
        SmplJobSub(TotSimpleSub) = JobSub
        SmplAcSub(TotSimpleSub) = AcSub
        SmplCardSub(TotSimpleSub) = CardSub
        SmplSrc(TotSimpleSub) = sXSrce
        SmplDate(TotSimpleSub) = sXDate
        SmplRef(TotSimpleSub) = sXRef
        SmplQty(TotSimpleSub) = XQty
        SmplMemo(TotSimpleSub) = sXMemo
        SmplAmount(TotSimpleSub) = TrnExclAmt
        SmplSupplInv(TotSimpleSub) = sXSupplInv
        SmplStatus(TotSimpleSub) = sXStatus

    End Sub

    ''' <summary>
    ''' List entry pairing display text with an integer ID; ToString returns only the text, so
    ''' anything that shows the object through ToString displays the text while the ID travels with
    ''' it.
    ''' </summary>
    Public Class CLstItem
        Public Text As String
        Public ItemID As Integer

        Public Sub New()
            Text = ""
            ItemID = 0
        End Sub

        ''' <summary>
        ''' The parameter ItemID hides the field of the same name, so the field is set through the
        ''' ItemData property.
        ''' </summary>
        Public Sub New(ByVal DisplayText As String, ByVal ItemID As Integer)
            Me.Text = DisplayText
            Me.ItemData = ItemID
        End Sub

        ''' <summary>
        ''' DisplayText and ItemData are wrappers over the public Text and ItemID fields, so writing
        ''' either the property or the field changes the same value.
        ''' </summary>
        Public Property DisplayText() As String
            Get
                Return Me.Text
            End Get
            Set(ByVal Value As String)
                Me.Text = Value
            End Set
        End Property

        Public Property ItemData() As Integer
            Get
                Return Me.ItemID
            End Get
            Set(ByVal Value As Integer)
                Me.ItemID = Value
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return Me.Text
        End Function
    End Class
    ''' <summary>
    ''' Shape of one account, filled through the shared Ac before Dt_UpdateAccounts is called.
    ''' </summary>
    Structure AccountUserType
        Public UID As String
        Public Code As String
        Public Descr As String
        Public Name As String
        Public Type As String
        Public SubType As String
        Public Level As Short
        Public ClassType As String
        Public ParentID As Integer
        Public ParentCode As String
        Public GSTCode As String
        Public OpBal As Decimal
    End Structure
    ''' <summary>
    ''' Type holds the text Customer, Supplier or Item that Dt_Update_ODBC_CustomLists turns into C,
    ''' S or I; Nbr is the list number that DT_UpdateCustomer tests against 1, 2 and 3.
    ''' </summary>
    Structure CustomListDefType
        Public ID As Integer
        Public UID As String
        Public Text As String
        Public Nbr As Short
        Public Name As String
        Public Type As String
    End Structure
    ''' <summary>
    ''' UID is a Guid here but is stored as text by Dt_UpdateJobs; the other fields are copied as
    ''' they stand.
    ''' </summary>
    Structure JobUserType
        Public UID As Guid
        Public Code As String
        Public Name As String
        Public Descr As String
        Public Level As Short
        Public StartDate As String
        Public FinishDate As String
        Public Contact As String
        Public Manager As String
        Public ParentUID As String
        Public ParentCode As String
        Public isHeader As String
        Public isInactive As String
    End Structure
    Structure TransactionUserType
        Public TrDate As String
        Public InvNbr As String
        Public Ref As String
        Public CardID As Long
        Public CardUID As String
        Public ItemUID As String
        Public JobID As Long
        Public JobUID As String
        Public SalespersonID As Long
        Public SalespersonUID As String
    End Structure

End Module
