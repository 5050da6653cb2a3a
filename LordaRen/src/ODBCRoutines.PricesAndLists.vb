' These routines fill shared module-level lookup tables (currencies, price level names, the item
' price matrix and custom lists) and then search them. Each table is a set of parallel arrays
' indexed from 1, kept in step by a running total and a capacity counter. Price matrix and custom
' list data are fetched from the AccountRight SDK services page by page into a Collection, and
' only then copied into the arrays while the Progress form advances. Lookups depend on the
' matching loader having run first: GetCurrencyDetails loads currencies itself,
' ReadItemPriceMatrix reads items first when needed, and the Find routines assume BuildCustomLists
' has already run.
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Consumer
Imports MYOB.AccountRight.SDK.Communication
Imports Newtonsoft.Json
Imports System.Net.Http
Imports System.Math
Imports MYOB.AccountRight.SDK.Contracts.Version2.Contact
Imports MYOB.AccountRight.SDK.Contracts.Version2.Company
Imports MYOB.AccountRight.SDK.Contracts.Version2.Inventory
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2.Purchase
Imports MYOB.AccountRight.SDK.Services.Company
Imports MYOB.AccountRight.SDK.Services.Inventory


Partial Module ODBCRoutines


    ''' <summary>
    ''' Scans entries 1 to TotCurrencySub and copies the first entry whose UID equals sCrtUID into
    ''' the shared currency variables; if nothing matches, those variables keep whatever values they
    ''' held before.
    ''' </summary>
    Public Sub GetCurrencyDetails(ByRef sCrtUID As String)
        ' TotCurrencySub is passed ByRef, so LoadCurrencies resets and refills the shared count
        ' before the scan uses it.
        If Not CurrenciesLoaded Then LoadCurrencies(TotCurrencySub)
        For I = 1 To TotCurrencySub
            If sCrtUID = CurrencyUID(I) Then
                sCrtForeignCode = RTrim(CurrencyCode(I))
                sCurrName = CurrencyName(I)
                sCurrSymbol = CurrencySymbol(I)
                XCurrRate = CurrencyRate(I)
                Exit For
            End If
        Next I
    End Sub


    ''' <summary>
    ''' Builds the currency table from two fixed entries rather than a service call, each with a
    ''' rate of 1.
    ''' </summary>
    Public Sub LoadCurrencies(ByRef TotCurrencySub As Short)
        TotCurrencySub = 0
        MaxCurrencySub = 0
        ' ReDim to upper bound 0 discards any earlier table; slot 0 is never filled because
        ' entries start at 1.
        ReDim CurrencyUID(MaxCurrencySub)
        ReDim CurrencyCode(MaxCurrencySub)
        ReDim CurrencyName(MaxCurrencySub)
        ReDim CurrencySymbol(MaxCurrencySub)
        ReDim CurrencyRate(MaxCurrencySub)
        ' Each pass sets the shared scratch variables and then copies them in, so after the loop
        ' those variables still hold the AU entry.
        For I = 1 To 2
            If I = 1 Then
                sCrtForeignCode = "NZ"
                sCurrName = "New Zealand"
                sCurrSymbol = "$"
                XCurrRate = 1.0#
            Else
                sCrtForeignCode = "AU"
                sCurrName = "Australia"
                sCurrSymbol = "$"
                XCurrRate = 1.0#
            End If
            TotCurrencySub = TotCurrencySub + 1
            ' Capacity grows in blocks of 10: the first entry finds Tot 1 > Max 0 and raises Max
            ' to 10, so both entries fit after a single resize.
            If TotCurrencySub > MaxCurrencySub Then
                MaxCurrencySub = MaxCurrencySub + 10
                ReDim Preserve CurrencyUID(MaxCurrencySub)
                ReDim Preserve CurrencyCode(MaxCurrencySub)
                ReDim Preserve CurrencyName(MaxCurrencySub)
                ReDim Preserve CurrencySymbol(MaxCurrencySub)
                ReDim Preserve CurrencyRate(MaxCurrencySub)
            End If
            CurrencyUID(TotCurrencySub) = ""
            CurrencyCode(TotCurrencySub) = sCrtForeignCode
            CurrencyName(TotCurrencySub) = sCurrName
            CurrencySymbol(TotCurrencySub) = sCurrSymbol
            CurrencyRate(TotCurrencySub) = XCurrRate
        Next I
        CurrenciesLoaded = True
    End Sub

    ''' <summary>
    ''' The rate is ByRef, so a zero rate is replaced with 1 in the caller's variable as well.
    ''' Example: COGS 100 at rate 0.8 gives 125 before Roundup is applied with 2.
    ''' </summary>
    Public Sub ConvertCOS(ByRef COGS As Decimal, ByRef XExchRate As Decimal)
        If XExchRate = 0D Then XExchRate = 1D
        COGS = COGS / XExchRate
        Roundup(COGS, 2)
    End Sub

    ''' <summary>
    ''' AryLocnID holds strings but is compared with the integer XGroupID through VB conversion; if
    ''' no ID matches, sCrtLocnName keeps its previous value.
    ''' </summary>
    Public Sub GetLocationName(ByRef XGroupID As Integer, ByRef sCrtLocnName As String, ByRef AryLocnID() As String, ByRef LocnName() As String, ByRef TotLocnSub As Short)
        For I = 1 To TotLocnSub
            If AryLocnID(I) = XGroupID Then
                sCrtLocnName = LocnName(I)
                Exit For
            End If
        Next I
    End Sub

    ''' <summary>
    ''' Fills slots 1 to 6 with "Level" plus a letter: Asc("@") + 1 is "A", so the names run LevelA
    ''' to LevelF, which are the six level arrays read by ReadItemPriceMatrix.
    ''' </summary>
    Public Sub ReadPriceLevelNames()
        ReDim PriceLevelName(10)
        RecCount = 0
        For I = 1 To 6
            PriceLevelName(I) = "Level" & Chr(Asc("@") + I)
        Next I
    End Sub

    ''' <summary>
    ''' Item subscripts must exist before prices can be stored, so the full item list is read first
    ''' when it has not been read yet.
    ''' </summary>
    Public Sub ReadItemPriceMatrix()
        If Not FullItemsHaveBeenRead Then
            NoProgressBar = True
            InventoryOnly = False
            If Not FullItemsHaveBeenRead Then
                ' ReadItemsByID is retried while TimeOutError is set; an escape or a false
                ' ExitOkay leaves before any price arrays are resized.
                Do
                    ReadItemsByID(MaxItemSub, TotItemSub)
                    If EscapeKeyPressed Or Not ExitOkay Then Exit Sub
                Loop Until Not TimeOutError
            End If
        End If
        ' The first index holds quantity breaks 1 to 5 (slot 0 unused); the second index is the
        ' item's subscript in InvItemUID.
        ReDim ItemPriceItemCode(TotItemSub)
        ReDim ItemPriceQtyOver(5, TotItemSub)
        ReDim ItemPriceLevelA(5, TotItemSub)
        ReDim ItemPriceLevelB(5, TotItemSub)
        ReDim ItemPriceLevelC(5, TotItemSub)
        ReDim ItemPriceLevelD(5, TotItemSub)
        ReDim ItemPriceLevelE(5, TotItemSub)
        ReDim ItemPriceLevelF(5, TotItemSub)
        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Item Price Matrix details ..."
        Call ReadingDBase.Show()
        Dim ItemPriceMatrixService As New ItemPriceMatrixService(APIConfig, Nothing, APITokens)

        Dim PagedItemPriceMatrix As PagedCollection(Of ItemPriceMatrix)
        Dim ItemPriceMatrixCollection As New Collection
        Dim ItemPriceMatrixItem As ItemPriceMatrix
        Try
            ' The first request passes an empty query, and each later request uses
            ' NextPageLink.Query, so every page is collected before any row is processed.
            PagedItemPriceMatrix = ItemPriceMatrixService.GetRange(APIDataFile, "", APICredentials)
            For Each ItemPriceMatrixItem In PagedItemPriceMatrix.Items
                ItemPriceMatrixCollection.Add(ItemPriceMatrixItem)
            Next

            Do Until PagedItemPriceMatrix.NextPageLink Is Nothing
                PagedItemPriceMatrix = ItemPriceMatrixService.GetRange(APIDataFile, PagedItemPriceMatrix.NextPageLink.Query, APICredentials)
                For Each ItemPriceMatrixItem In PagedItemPriceMatrix.Items
                    ItemPriceMatrixCollection.Add(ItemPriceMatrixItem)
                Next
            Loop
        Catch ex As Exception
            ' Any paging failure shows the interpreted message, sets Okay False and returns,
            ' leaving ItemsPriceMatrixHasBeenRead unchanged and the resized arrays empty.
            sX = "Error while reading Price Matrix: " & vbCrLf
            sX = sX & InterpretMYOBException(ex)
            MessageBox.Show(sX, "An Error has occured ")
            Okay = False
            ReadingDBase.Close()
            Exit Sub
        End Try

        For Each ItemPriceMatrixItem In ItemPriceMatrixCollection
            ' On the first record the status form is replaced by the progress bar, whose maximum
            ' is sized to the full collection.
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Maximum = ItemPriceMatrixCollection.Count
                Progress.Text = "Reading Item Price Levels ..."
                Call Progress.Show()
                ProgressShowing = True
            End If
            sCrtItemUID = ItemPriceMatrixItem.Item.UID.ToString
            ItemSub = BinarySearch(InvItemUID, sCrtItemUID, TotItemSub)
            ' A matrix entry whose item is not found by BinarySearch is skipped, but it still
            ' advances the progress count.
            If ItemSub > 0 Then
                ' SellingPrices is indexed from 0 but stored from 1. The empty Catch means an
                ' entry with fewer than five breaks leaves the remaining slots at zero instead of
                ' stopping the read.
                For N = 0 To 4
                    I = N + 1
                    Try
                        ItemPriceQtyOver(I, ItemSub) = ItemPriceMatrixItem.SellingPrices(N).QuantityOver
                        ItemPriceLevelA(I, ItemSub) = ItemPriceMatrixItem.SellingPrices(N).Levels.LevelA
                        ItemPriceLevelB(I, ItemSub) = ItemPriceMatrixItem.SellingPrices(N).Levels.LevelB
                        ItemPriceLevelC(I, ItemSub) = ItemPriceMatrixItem.SellingPrices(N).Levels.LevelC
                        ItemPriceLevelD(I, ItemSub) = ItemPriceMatrixItem.SellingPrices(N).Levels.LevelD
                        ItemPriceLevelE(I, ItemSub) = ItemPriceMatrixItem.SellingPrices(N).Levels.LevelE
                        ItemPriceLevelF(I, ItemSub) = ItemPriceMatrixItem.SellingPrices(N).Levels.LevelF
                    Catch ex As Exception
                    End Try
                Next N
            End If
            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
            ' An escape returns without setting ItemsPriceMatrixHasBeenRead or ExitOkay, so a
            ' later call reads the matrix again.
            If EscapeKeyPressed Then
                If ProgressShowing Then
                    Call Progress.Hide()
                    Call Progress.Close()
                    ProgressShowing = False
                End If
                Exit Sub
            End If
        Next
        ' With an empty collection the loop never ran, so the status form has to be closed here.
        If RecCount = 0 Then ReadingDBase.Close()
        If ProgressShowing Then
            Call Progress.Hide()
            Call Progress.Close()
            ProgressShowing = False
        End If
        ItemsPriceMatrixHasBeenRead = True
        ExitOkay = True
    End Sub

    ''' <summary>
    ''' Pages are requested with explicit $top/$skip query text instead of NextPageLink, and reading
    ''' stops at the first empty page.
    ''' </summary>
    Public Sub BuildCustomLists()
        TotListSub = 0
        MaxListSub = 0
        ReDim CustomListID(MaxListSub)
        ReDim CustomListText(MaxListSub)
        ReDim CustomListNbr(MaxListSub)
        ReDim CustomListName(MaxListSub)
        ReDim CustomListType(MaxListSub)

        Dim CustomListService As New CustomListService(APIConfig, Nothing, APITokens)

        Dim PagedCustomList As PagedCollection(Of CustomList)
        Dim CustomListCollection As New Collection
        Dim CustomListItem As New CustomList

        PageTopV = 100
        ' Skip starts at -100 so that the first increment makes it 0, giving skips of 0, 100, 200
        ' and so on.
        PageSkipV = 0 - PageTopV
        Do

            Try
                PageSkipV = PageSkipV + PageTopV
                sX = "?$top=" & PageTopV & "&$skip=" & PageSkipV
                PagedCustomList = CustomListService.GetRange(APIDataFile, sX, APICredentials)

                If PagedCustomList.Items.Count = 0 Then Exit Do
                For Each CustomListItem In PagedCustomList.Items
                    CustomListCollection.Add(CustomListItem)
                Next

            Catch ex As Exception
                sX = "Error while reading Customer Lists: " & vbCrLf
                sX = sX & InterpretMYOBException(ex)
                ' On a timeout the user may choose to retry; any other error ends the read at
                ' once.
                If TimeOutError Then
                    sX = sX & "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, MsgBoxStyle.YesNo, "An Error has occured")
                    ' No stops the read.
                    If iMsgR = vbNo Then EscapeKeyPressed = True
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If
                If EscapeKeyPressed Then
                    ReadingDBase.Close()
                    Okay = False
                    Exit Sub
                Else
                    ' A retry resets skip and clears the collection, so reading restarts from the
                    ' first page and no list is added twice.
                    PageTopV = 100
                    PageSkipV = -100
                    TimeOutError = 0
                    CustomListCollection.Clear()
                End If
            End Try

        Loop

        RecCount = 0
        ReadingDBase.Close()
        For Each CustomListItem In CustomListCollection
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = CustomListCollection.Count
                Progress.Show()
                Progress.Text = "Reading Custom Lists ..."
                ProgressShowing = True
            End If
            ' If ListType matches none of the three names, sX1 keeps the previous list's type
            ' letter.
            If CustomListItem.ListType.ToString() = "Item" Then
                sX1 = "I"
                CustomListsItem = True
            End If
            If CustomListItem.ListType.ToString() = "Customer" Then
                sX1 = "C"
                CustomListsCustomer = True
            End If
            If CustomListItem.ListType.ToString() = "Supplier" Then
                sX1 = "S"
                CustomListsSupplier = True
            End If
            ' One array row is added for each value in a list, not for each list; the list name
            ' and number are repeated on every row.
            N = CustomListItem.Values.Count
            For I = 0 To N - 1
                TotListSub = TotListSub + 1
                If TotListSub > MaxListSub Then
                    MaxListSub = MaxListSub + 50
                    ReDim Preserve CustomListID(MaxListSub)
                    ReDim Preserve CustomListText(MaxListSub)
                    ReDim Preserve CustomListNbr(MaxListSub)
                    ReDim Preserve CustomListName(MaxListSub)
                    ReDim Preserve CustomListType(MaxListSub)
                End If
                CustomListType(TotListSub) = sX1
                ' The ID is the row number, so IDs are unique and run from 1 to TotListSub;
                ' ListIndex + 1 makes the list number start at 1.
                CustomListID(TotListSub) = TotListSub
                CustomListNbr(TotListSub) = CustomListItem.ListIndex + 1
                CustomListName(TotListSub) = CustomListItem.ListName
                CustomListText(TotListSub) = CustomListItem.Values(I).Value.ToString()
            Next I
        Next
        If TotListSub > 0 Then
            CustomListsLoaded = True
            CustomListsFound = True
            ' The type flags are compared with 0 (True is nonzero) and are not cleared by this
            ' routine, so flags from an earlier run remain set.
            If Not CustomListsCustomer = 0 Then
                CustomListCustomerFound = True
                CustomListsCustomerLoaded = True
            End If
            If Not CustomListsItem = 0 Then
                CustomListItemFound = True
                CustomListsItemLoaded = True
            End If
            If Not CustomListsSupplier = 0 Then
                CustomListSupplierFound = True
                CustomListsSupplierLoaded = True
            End If
        End If

    End Sub


    ''' <summary>
    ''' Okay ends True only when both OpeningStockAc and ClosingStockAc appear in MainAcCode with
    ''' non-empty names; sX1 and sX2 are left holding those names.
    ''' </summary>
    Public Sub ValidateStockAcs()
        If Not MainAccountsRead Then ReadMainAccounts()
        AcSub = 0
        sX1 = ""
        For I = 1 To TotMainAcSub
            If MainAcCode(I) = OpeningStockAc Then
                AcSub = I
                Exit For
            End If
        Next I
        If AcSub > 0 Then sX1 = MainAcName(AcSub)
        AcSub = 0
        sX2 = ""
        For I = 1 To TotMainAcSub
            If MainAcCode(I) = ClosingStockAc Then
                AcSub = I
                Exit For
            End If
        Next I
        If AcSub > 0 Then sX2 = MainAcName(AcSub)
        If sX1 <> "" And sX2 <> "" Then Okay = True Else Okay = False

    End Sub

    ''' <summary>
    ''' The scan runs to MaxListSub, the capacity, and unfilled slots have no type so they never
    ''' match. There is no Exit For, so the last matching row wins; the result is 0 if no row
    ''' matches. Example: list 2 with text "Red" returns that row's ID.
    ''' </summary>
    Public Sub FindCustomerCustomListID(ByRef I As Integer, ByRef sX As String, ByRef XLong As Integer)
        XLong = 0
        For N = 1 To MaxListSub
            If CustomListType(N) = "C" And CustomListNbr(N) = I Then
                If CustomListText(N) = sX Then XLong = CustomListID(N)
            End If
        Next N
    End Sub

    ''' <summary>
    ''' Same search as the customer version, restricted to item lists (type "I").
    ''' </summary>
    Public Sub FindItemCustomListID(ByRef I As Integer, ByRef sX As String, ByRef XLong As Integer)
        XLong = 0
        For N = 1 To MaxListSub
            If CustomListType(N) = "I" And CustomListNbr(N) = I Then
                If CustomListText(N) = sX Then XLong = CustomListID(N)
            End If
        Next N
    End Sub

    ''' <summary>
    ''' Same search restricted to supplier lists (type "S").
    ''' </summary>
    Public Sub FindSupplierCustomListID(ByRef I As Integer, ByRef sX As String, ByRef XLong As Integer)
        XLong = 0
        For N = 1 To MaxListSub
            If CustomListType(N) = "S" And CustomListNbr(N) = I Then
                If CustomListText(N) = sX Then XLong = CustomListID(N)
            End If
        Next N
    End Sub

    ''' <summary>
    ''' The type is not checked here because IDs are unique row numbers; the list number must still
    ''' agree. A positive ID with no matching row leaves sX unchanged.
    ''' </summary>
    Public Sub FindListText(ByRef XListID As Integer, ByRef XListNbr As Short, ByRef sX As String)

        ' This Sut is called to Find the DESCRIPTION of a Custom LIST ITEM (or MEMO)
        ' where XListId = 0, sX will return NULL, else text description will be returned.

        If XListID > 0 Then
            For I = 1 To TotListSub
                If CustomListNbr(I) = XListNbr And CustomListID(I) = XListID Then
                    sX = CustomListText(I)
                    Exit For
                End If
            Next I
        Else
            sX = ""
        End If
    End Sub




End Module
