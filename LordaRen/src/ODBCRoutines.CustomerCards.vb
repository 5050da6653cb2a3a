' Loads customer cards from an MYOB AccountRight company file into the module's DT_ customer
' arrays, optionally keeping only customers whose three custom-list values match given list IDs.
' It first pages through the customer service 400 records at a time into one sorted in-memory
' list. It then walks that list under a progress bar, resolving each customer's custom-list values
' to IDs with FindCustomerCustomListID and handing each kept customer to DT_UpdateCustomer.
' Module-level flags record the outcome: EscapeKeyPressed aborts the read, and CustLoadedByID,
' CustomersHaveBeenReadByID and ExitOkay are set only after a full, uncancelled pass.
Option Explicit On
Imports System.Net.Http
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports MYOB
Imports MYOB.AccountRight
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Services
Imports System.Security.Cryptography
Partial Module ODBCRoutines
    ''' <summary>
    ''' MaxCustSub and TotCustSub are reset to 0 here and returned as the running counters that
    ''' DT_UpdateCustomer receives. A List1ID, List2ID or List3ID of 0 or less means that list is
    ''' not used as a filter.
    ''' </summary>
    Public Sub ReadCustomersByID(ByRef MaxCustSub As Integer, ByRef TotCustSub As Integer, ByRef List1ID As Integer, ByRef List2ID As Integer, ByRef List3ID As Integer)
        Dim sSearchPeriod As String = ""
        Dim Done1 As Short
        Dim Done2 As Short
        Dim Done3 As Short
        TimeOutError = 0

        ExitOkay = False
        MaxCustSub = 0
        TotCustSub = 0
        RecCount = 0
        MaxCustSub = 0
        ' MaxCustSub is 0 at this point, so every DT_ array is recreated with upper bound 0 (one
        ' element), discarding whatever an earlier read left in it.
        DT_CardGUID = New Guid(MaxCustSub) {}
        DT_CardUID = New String(MaxCustSub) {}
        DT_CustName = New String(MaxCustSub) {}
        DT_CustFirstName = New String(MaxCustSub) {}
        DT_CustSurName = New String(MaxCustSub) {}
        DT_CustIndividual = New String(MaxCustSub) {}
        DT_CustDisplayID = New String(MaxCustSub) {}
        DT_CustCreditLimit = New Decimal(MaxCustSub) {}
        DT_CustCreditOnHold = New String(MaxCustSub) {}
        DT_CustItemPriceLevel = New String(MaxCustSub) {}
        DT_CustFirstSaleUID = New String(MaxCustSub) {}
        DT_CustLoaded = New Short(MaxCustSub) {}
        DT_CustList1ID = New Short(MaxCustSub) {}
        DT_CustList2ID = New Short(MaxCustSub) {}
        DT_CustList3ID = New Short(MaxCustSub) {}
        DT_CustField1 = New String(MaxCustSub) {}
        DT_CustField2 = New String(MaxCustSub) {}
        DT_CustField3 = New String(MaxCustSub) {}
        DT_CustOrderSales = New Decimal(MaxCustSub) {}
        DT_CustOrderUnits = New Decimal(MaxCustSub) {}
        DT_CustTotSales = New Decimal(MaxCustSub) {}
        DT_CustTotUnits = New Decimal(MaxCustSub) {}
        DT_CustTotGST = New Decimal(MaxCustSub) {}
        DT_CustIdents = New String(MaxCustSub) {}
        DT_CustPhone1 = New String(MaxCustSub) {}
        DT_CustFax1 = New String(MaxCustSub) {}
        DT_CustCity = New String(MaxCustSub) {}
        DT_CustState = New String(MaxCustSub) {}
        DT_CustTaxNumber = New String(MaxCustSub) {}
        DT_CustCurrencyCode = New String(MaxCustSub) {}
        DT_CustCurrencyGUID = New Guid(MaxCustSub) {}
        DT_CustCurrencyUID = New String(MaxCustSub) {}
        DT_CustSalesPerson = New String(MaxCustSub) {}
        DT_CustNote = New String(MaxCustSub) {}

        ' The custom-list counters are cleared only when customer custom lists have not been
        ' loaded yet, so a repeat read keeps the list IDs already assigned.
        If CustomListsCustomerLoaded = False Then
            MaxCustListSub1 = 0
            MaxCustListSub2 = 0
            MaxCustListSub3 = 0
        End If
        My.Forms.ReadingDBase.Msg.Text = "Requesting Customer details ..."
        My.Forms.ReadingDBase.Show()
        Dim CustomerList As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Contact.Customer)
        Dim CustomerService As New MYOB.AccountRight.SDK.Services.Contact.CustomerService(APIConfig, Nothing, APITokens)
        Dim CustomerCollection As New List(Of MYOB.AccountRight.SDK.Contracts.Version2.Contact.Customer)
        ' Skip starts at -400 so that the first pass of the loop requests "?$top=400&$skip=0", the
        ' second "$skip=400", and so on.
        PageTopV = 400
        PageSkipV = -400
        Do
            Try
                PageSkipV = PageSkipV + 400
                sX = "?$top=" & PageTopV & "&$skip=" & PageSkipV
                CustomerList = CustomerService.GetRange(APIDataFile, sX, APICredentials, Nothing)
                ' An empty page marks the end of the data and is the only normal way out of the
                ' paging loop.
                If CustomerList.Items.Count = 0 Then
                    Exit Do
                End If
                For Each Customer As MYOB.AccountRight.SDK.Contracts.Version2.Contact.Customer In CustomerList.Items()
                    CustomerCollection.Add(Customer)
                Next
                ' The whole accumulated list is re-sorted after each page, so the order seen by
                ' the processing loop below is the one from the last sort.
                CustomerCollection.Sort(New CustomerSorter)
            Catch ex As Exception
                sX = "Error while reading Customers: " & vbNewLine
                sX = sX & InterpretMYOBException(ex) & vbNewLine
                ' A nonzero TimeOutError lets the user choose to retry; any other error ends the
                ' read after a message.
                If TimeOutError <> 0 Then
                    sX = sX & "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, vbYesNo, "An Error has occured")
                    If iMsgR = vbNo Then 'NO
                        EscapeKeyPressed = True
                    End If
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If
                If EscapeKeyPressed = True Then
                    My.Forms.ReadingDBase.Close()
                    Okay = False
                    Exit Sub
                Else
                    ' A retry restarts from the first page and empties the collection, so
                    ' customers already fetched are not added twice.
                    PageTopV = 400
                    PageSkipV = -400
                    TimeOutError = 0
                    CustomerCollection.Clear()
                    Continue Do
                End If
            End Try
        Loop
        ' RecCount now counts customers walked, not customers kept, so it can drive the progress
        ' bar.
        RecCount = 0
        My.Forms.ReadingDBase.Close()
        For Each Customer As MYOB.AccountRight.SDK.Contracts.Version2.Contact.Customer In CustomerCollection
            ' The progress form is set up on the first customer only; with an empty collection it
            ' is never shown.
            If RecCount = 0 Then
                My.Forms.Progress.PBar.Minimum = 0
                My.Forms.Progress.PBar.Maximum = CustomerCollection.Count
                My.Forms.Progress.Text = "Reading Customers ..."
                My.Forms.Progress.Show()
                ProgressShowing = True
            End If

            ' Inactive customers are dropped unless IncludeInactiveCustomers is set, but still
            ' advance the progress count at Get_Next_Record.
            If Not Customer.IsActive And Not IncludeInactiveCustomers Then GoTo Get_Next_Record

            ' A missing custom list or a missing value or label becomes an empty string, so later
            ' steps never dereference Nothing.
            If Customer.CustomList1 IsNot Nothing Then
                If Customer.CustomList1.Value IsNot Nothing Then
                    sX1 = Customer.CustomList1.Value.ToString
                Else
                    sX1 = ""
                End If
                If Customer.CustomList1.Label IsNot Nothing Then sXA1 = Customer.CustomList1.Label.ToString Else sXA1 = ""
            Else
                sX1 = ""
                sXA1 = ""
            End If

            If Customer.CustomList2 IsNot Nothing Then
                If Customer.CustomList2.Value IsNot Nothing Then
                    sX2 = Customer.CustomList2.Value.ToString
                Else
                    sX2 = ""
                End If
                If Customer.CustomList2.Label IsNot Nothing Then sXA2 = Customer.CustomList2.Label.ToString Else sXA2 = ""
            Else
                sX2 = ""
                sXA2 = ""
            End If

            If Customer.CustomList3 IsNot Nothing Then
                If Customer.CustomList3.Value IsNot Nothing Then
                    sX3 = Customer.CustomList3.Value.ToString
                Else
                    sX3 = ""
                End If
                If Customer.CustomList3.Label IsNot Nothing Then sXA3 = Customer.CustomList3.Label.ToString Else sXA3 = ""
            Else
                sX3 = ""
                sXA3 = ""
            End If

            ' IDs are reset per customer so a blank value leaves its list ID at 0 instead of
            ' carrying over the previous customer's ID.
            XList1ID = 0
            XList2ID = 0
            XList3ID = 0

            ' Each non-empty value is turned into a numeric list ID by FindCustomerCustomListID,
            ' which returns it in XLong.
            For I = 1 To 3
                If I = 1 Then
                    sX = sX1
                    If sX = "" Then GoTo Next_I
                    FindCustomerCustomListID(I, sX, XLong)
                    XList1ID = XLong
                End If
                If I = 2 Then
                    sX = sX2
                    If sX = "" Then GoTo Next_I
                    FindCustomerCustomListID(I, sX, XLong)
                    XList2ID = XLong
                End If
                If I = 3 Then
                    sX = sX3
                    If sX = "" Then GoTo Next_I
                    FindCustomerCustomListID(I, sX, XLong)
                    XList3ID = XLong
                End If
Next_I:
            Next

            ' Example: with List1ID = 5, a customer whose list 1 value maps to 3 is skipped, and
            ' so is one with no list 1 value, since its ID stays 0.
            If List1ID > 0 And List1ID <> XList1ID Then
                GoTo Get_Next_Record
            End If
            If List2ID > 0 And List2ID <> XList2ID Then
                GoTo Get_Next_Record
            End If
            If List3ID > 0 And List3ID <> XList3ID Then
                GoTo Get_Next_Record
            End If

            ' Each optional field is read inside its own Try, so a missing sub-object yields an
            ' empty string or zero instead of stopping the read.
            Try : sCrtField1 = Customer.CustomField1.Value : Catch exc As Exception : sCrtField1 = "" : End Try
            Try : sCrtField2 = Customer.CustomField2.Value : Catch exc As Exception : sCrtField2 = "" : End Try
            Try : sCrtField3 = Customer.CustomField3.Value : Catch exc As Exception : sCrtField3 = "" : End Try
            XCrtGuid = Customer.UID
            sCardRecUID = Customer.UID.ToString

            ' Individuals are named "LastName, FirstName"; companies use the company name and
            ' leave the first and surname fields blank.
            If Customer.IsIndividual Then
                sXCustName = Customer.LastName & ", " & Customer.FirstName
                sXCustFirstName = Customer.FirstName
                sXCustSurName = Customer.LastName
                sIsIndividual = "Y"
            Else
                sXCustName = Customer.CompanyName
                sXCustFirstName = ""
                sXCustSurName = ""
                sIsIndividual = "N"
            End If
            sXCustName = Trim(sXCustName)
            ' LongestCustName only ever grows here; it is not reset at the start of this routine.
            If Len(sXCustName) > LongestCustName Then LongestCustName = Len(sXCustName)
            sXCustDisplayID = Customer.DisplayID
            ' "*None" is treated as no display ID and stored as blank.
            If sXCustDisplayID = "*None" Then sXCustDisplayID = ""
            ' Phone, fax, city and state come only from the first address in the list.
            If Customer.Addresses IsNot Nothing AndAlso Customer.Addresses.Count > 0 Then
                sCrtPhone1 = Customer.Addresses(0).Phone1
                sCrtFax1 = Customer.Addresses(0).Fax
                sCrtCity = Customer.Addresses(0).City
                sCrtState = Customer.Addresses(0).State
            Else
                sCrtPhone1 = ""
                sCrtFax1 = ""
                sCrtCity = ""
                sCrtState = ""
            End If
            Try : XCreditLimit = Customer.SellingDetails.Credit.Limit : Catch exc As Exception : XCreditLimit = 0 : End Try
            Try
                If Customer.SellingDetails.Credit.OnHold = True Then sCrtOnHold = "Y" Else sCrtOnHold = ""
            Catch exc As Exception : sCrtOnHold = "" : End Try
            Try : sCrtSPersonName = Customer.SellingDetails.SalesPerson.Name : Catch exc As Exception : sCrtSPersonName = "" : End Try
            Try : sCrtPriceLevel = Customer.SellingDetails.ItemPriceLevel : Catch exc As Exception : sCrtPriceLevel = "" : End Try
            Try : sCrtTaxNumber = Customer.SellingDetails.TaxIdNumber : Catch exc As Exception : sCrtTaxNumber = "" : End Try
            XBalance = Customer.CurrentBalance
            Try
                ' When the customer has no foreign currency, reading it throws and the Catch sets
                ' an empty code, an empty UID string and an empty Guid.
                XCurrencyCode = Customer.ForeignCurrency.Code : XCurrencyGuid = Customer.ForeignCurrency.UID : sCurrencyUID = Customer.ForeignCurrency.UID.ToString
            Catch exc As Exception : XCurrencyCode = "" : sCurrencyUID = "" : XCurrencyGuid = New Guid : End Try

            ' ForeignSalesFound is raised only for a foreign-currency customer with a nonzero
            ' balance; it is never cleared here.
            If sCurrencyUID <> "" And XBalance <> 0 Then ForeignSalesFound = -1

            sCrtIdentifiers = ""
            For I = 0 To 25
                If Customer.Identifiers IsNot Nothing Then
                    If I = Customer.Identifiers.Count Then Exit For
                    If Customer.Identifiers(I).Value IsNot Nothing Then
                        sX1 = Customer.Identifiers(I).Value.ToString()
                    Else
                        sX1 = ""
                    End If
                    If Customer.Identifiers(I).Label IsNot Nothing Then
                        sX2 = Customer.Identifiers(I).Label.ToString()
                    Else
                        sX2 = ""
                    End If
                    If sX2 <> "" Then
                        ' The index comes from the character code of the value's first character
                        ' minus 64, so "A" gives 1 and "C" gives 3; IDFDescr and IdentifierFound
                        ' keep that identifier's label.
                        N = Asc(sX1) - 64
                        IDFDescr(N) = sX2
                        IdentifierFound(N) = -1
                    End If
                    ' Values are appended with no separator, e.g. values "A" and "C" give "AC".
                    sCrtIdentifiers = sCrtIdentifiers & sX1
                Else
                    sCrtIdentifiers = ""
                End If
            Next
            sNote = Customer.Notes

            ' Done1, Done2, Done3 are never assigned in this routine, so they are passed as 0, and
            ' sSearchPeriod as "".
            DT_UpdateCustomer(sCardRecUID, sXCustName, sXCustDisplayID, sSearchPeriod, XList1ID, XList2ID, XList3ID, Done1, Done2, Done3, TotCustSub, MaxCustSub)

Get_Next_Record:
            ' Every customer, kept or skipped, reaches this label, so the bar ends at
            ' CustomerCollection.Count.
            RecCount = RecCount + 1
            My.Forms.Progress.PBar.Value = RecCount
            ' DoEvents lets the form process input so that EscapeKeyPressed can be set during the
            ' loop.
            Application.DoEvents()
            If EscapeKeyPressed = True Then Exit For
        Next
        My.Forms.ReadingDBase.Close()
        If ProgressShowing = True Then
            My.Forms.Progress.Hide()
            My.Forms.Progress.Close()
            ProgressShowing = False
        End If

        ' On cancel the routine returns before the loaded flags and ExitOkay are set, so callers
        ' see the read as incomplete.
        If EscapeKeyPressed = True Then Exit Sub

        CustLoadedByID = True
        CustomersHaveBeenReadByID = True
        ' TotCardSub is given the final customer count produced by DT_UpdateCustomer.
        TotCardSub = TotCustSub
        CustomListsCustomerLoaded = True
        ExitOkay = True
        Okay = True
    End Sub
End Module
