Option Strict Off
Option Explicit On

Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Inventory
Imports MYOB.AccountRight.SDK.Services.Inventory

''' <summary>
''' Bill-of-materials state shared by the built item reports (INVCBT, INVBTCOST, INVUSAGE). The
''' Ary arrays run parallel to the InvItem arrays (index 1 to TotItemSubInAry), the Comp arrays
''' hold one entry per bill-of-materials line (1 to CompTotSub), and the Rpt arrays hold the
''' report rows (1 to TotRptSub). Being module fields, they keep their values between runs.
''' </summary>
Partial Module ReportINVBM

    ' Items, parallel to the InvItem arrays
    Public AryItemCode(), AryItemName(), AryItemTypeB(), AryItemTypeC(), AryParentUID() As String
    Public AryItemSubInItemArray() As Integer
    Public AryQtyNeeded(), AryQtyBuilt() As Decimal
    Public AryItemQtyOH() As Decimal
    Public AryItemSupplierSub() As Short
    Public AryItemSalesOrders(), AryItemPurchOrders() As Single
    Public AryItemAvailable() As Integer

    ' Bill-of-materials lines (components)
    Public CompItemCode(), CompItemUID(), CompItemName(), CompBuiltItemCode(), CompParentItemCode(), CompItemTypeB() As String
    Public CompItemSubInAry(), CompItemSubInItemAry(), CompBuiltItemSubInAry() As Integer
    Public CompLevel() As Short
    Public CompQtyNeeded(), CompItemShort() As Decimal

    ' Report rows
    Public RptItemCode(), RptItemUID(), RptItemName(), RptOrderRef(), RptBuiltItemCode(), RptBuiltItemUID(), RptParentCode() As String
    Public RptLevel1Code(), RptLevel2Code(), RptLevel3Code(), RptLevel4Code() As String
    Public RptSortCode1(), RptSortCode2(), RptSortCode3(), RptSortCode4() As String
    Public RptItemSub(), RptPrimaryItemSub(), RptBuiltItemNbr(), RptCompSub(), RptItemArySub() As Integer
    Public RptLevel() As Short
    Public RptIsPrimaryItem(), RptIsBuiltItem(), RptIsComponent(), RptHasAttachedComps() As Boolean
    Public RptQtyNeededPerItem(), RptQtyRequired(), RptQtyOnHand(), RptPurchaseOrders(), RptSaleOrders() As Decimal
    Public RptQtySold(), RptQtyAvailable(), RptItemShort() As Decimal

    ' Working values
    Public CompSub, CompTotSub, PrimaryItemSub, BuiltItemNbr, BuiltItemSub, LastBuiltItemNbr As Integer
    Public NbrBuiltItems, NbrOrders, BuiltItemsFound As Integer
    Public PrimaryItemsPrinted As Short
    Public CompNbrRequiredPerItem, PrimaryQtyReqd, NbrToBuild As Decimal
    Public BuiltItemCode, BuiltItemUID, ParentUID, PrimaryItemUID As String
    Public sCompItemNumber, sCompItemUID, sCompItemName, sSumType, sLastOrder, sCrtAvailable As String
    Public ThisItemIsBuilt, FoundBuiltItem, ItemIsAComponent As Boolean

    ''' <summary>
    ''' Loads the items (once per session) and every item's bill of materials. An item with
    ''' bill-of-materials lines is typed "B", each item used on a line is typed "C" and takes the
    ''' built item's UID as its parent. One Comp entry is made per line, with the quantity needed
    ''' for one built item (line quantity / build quantity) and its level (2 under a primary
    ''' built item, one more for each nesting). BuiltItemsFound counts the built items.
    ''' </summary>
    Public Sub Read_INVBM_Items()
        Dim Service As New ItemService(APIConfig, Nothing, APITokens)
        Dim Page As PagedCollection(Of Item)
        Dim Built As New Collection
        Dim SkipV As Integer = 0
        Dim P, C, K, Depth As Integer

        BuiltItemsFound = 0 : CompTotSub = 0 : TotItemSubInAry = 0
        If Not FullItemsHaveBeenRead Then
            Do
                ReadItemsByID(MaxItemSub, TotItemSub)
                If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
                If Not TimeOutError Then Exit Do
            Loop
        End If
        TotItemSubInAry = TotItemSub : MaxItemSubInAry = TotItemSub
        ReDim AryItemCode(TotItemSub), AryItemName(TotItemSub), AryItemTypeB(TotItemSub), AryItemTypeC(TotItemSub), AryParentUID(TotItemSub)
        ReDim AryItemSubInItemArray(TotItemSub), AryQtyNeeded(TotItemSub), AryQtyBuilt(TotItemSub), AryItemQtyOH(TotItemSub)
        ReDim AryItemSupplierSub(TotItemSub), AryItemSalesOrders(TotItemSub), AryItemPurchOrders(TotItemSub), AryItemAvailable(TotItemSub)
        ReDim AryItemUID(TotItemSub)
        For K = 1 To TotItemSub
            AryItemSubInItemArray(K) = K
            AryItemUID(K) = InvItemUID(K) : AryItemCode(K) = InvItemCode(K) : AryItemName(K) = InvItemName(K)
            AryItemTypeB(K) = "" : AryItemTypeC(K) = "" : AryParentUID(K) = ""
            AryItemQtyOH(K) = InvItemQtyOH(K)
            AryItemPurchOrders(K) = InvItemQtyOnOrder(K)
            AryItemSalesOrders(K) = InvItemQtyCommitted(K)
            AryItemAvailable(K) = InvItemQtyAvailable(K)
            If TotSupplSub > 0 Then AryItemSupplierSub(K) = Math.Max(0, BinarySearch(ArySupplUID, InvItemSupplierUID(K), TotSupplSub))
        Next

        ' Pages ordered by UID so $skip stays stable; an empty page ends the read.
        Do
            Try
                Page = Service.GetRange(APIDataFile, "?$orderby=UID&$expand=BillOfMaterials&$top=400&$skip=" & SkipV, APICredentials)
            Catch ex As Exception
                MessageBox.Show("Error while reading Items: " & vbNewLine & InterpretMYOBException(ex), "An Error has occured ")
                Okay = False
                Exit Sub
            End Try
            If Page.Items.Count = 0 Then Exit Do
            For Each Itm As Item In Page.Items
                If Itm.BillOfMaterials Is Nothing OrElse Itm.BillOfMaterials.Items Is Nothing Then Continue For
                If Itm.BillOfMaterials.Items.Count = 0 Then Continue For
                P = BinarySearch(InvItemUID, Itm.UID.ToString, TotItemSub)
                If P < 1 Then Continue For
                AryItemTypeB(P) = "B"
                AryQtyNeeded(P) = Itm.BillOfMaterials.Quantity
                AryQtyBuilt(P) = Itm.BillOfMaterials.Quantity
                BuiltItemsFound += 1
                Built.Add(Itm)
            Next
            SkipV += 400
        Loop

        ReDim CompItemCode(0), CompItemUID(0), CompItemName(0), CompBuiltItemCode(0), CompParentItemCode(0), CompItemTypeB(0)
        ReDim CompItemSubInAry(0), CompItemSubInItemAry(0), CompBuiltItemSubInAry(0), CompLevel(0), CompQtyNeeded(0), CompItemShort(0)
        For Each Itm As Item In Built
            P = BinarySearch(InvItemUID, Itm.UID.ToString, TotItemSub)
            For Each BomLine In Itm.BillOfMaterials.Items
                C = BinarySearch(InvItemUID, BomLine.Item.UID.ToString, TotItemSub)
                If C < 1 Then Continue For
                AryItemTypeC(C) = "C"
                AryParentUID(C) = Itm.UID.ToString
                CompTotSub += 1
                If CompTotSub > UBound(CompItemCode) Then
                    K = CompTotSub + 100
                    ReDim Preserve CompItemCode(K), CompItemUID(K), CompItemName(K), CompBuiltItemCode(K), CompParentItemCode(K), CompItemTypeB(K)
                    ReDim Preserve CompItemSubInAry(K), CompItemSubInItemAry(K), CompBuiltItemSubInAry(K), CompLevel(K), CompQtyNeeded(K), CompItemShort(K)
                End If
                CompItemCode(CompTotSub) = AryItemCode(C) : CompItemUID(CompTotSub) = AryItemUID(C) : CompItemName(CompTotSub) = AryItemName(C)
                CompBuiltItemCode(CompTotSub) = AryItemCode(P) : CompParentItemCode(CompTotSub) = AryItemCode(P)
                CompItemSubInAry(CompTotSub) = C : CompItemSubInItemAry(CompTotSub) = C : CompBuiltItemSubInAry(CompTotSub) = P
                CompQtyNeeded(CompTotSub) = BomLine.Quantity
                If Itm.BillOfMaterials.Quantity > 0 Then CompQtyNeeded(CompTotSub) = BomLine.Quantity / Itm.BillOfMaterials.Quantity
                CompItemShort(CompTotSub) = 0
            Next
        Next

        ' Types and levels are known only once every bill of materials has been read.
        For CompSub = 1 To CompTotSub
            CompItemTypeB(CompSub) = AryItemTypeB(CompItemSubInAry(CompSub))
            P = CompBuiltItemSubInAry(CompSub) : Depth = 2
            Do While AryParentUID(P) <> "" And Depth < 10
                P = BinarySearch(InvItemUID, AryParentUID(P), TotItemSub)
                If P < 1 Then Exit Do
                Depth += 1
            Loop
            CompLevel(CompSub) = Depth
        Next
    End Sub

End Module
