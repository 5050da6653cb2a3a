' Fetches customer cards from the MYOB AccountRight API page by page into a list, sorts the list
' with CustomerSorter, then walks it, copying each card's names, identifiers, custom lists and
' fields, first address and selling terms into AllCommonStuff variables before calling
' Dt_UpdateMainCards. The DataTransfer.MainCrd arrays and the card counters are reset to a single
' slot before any reading starts. ReadingDBase is shown during the fetch and Progress during the
' copy. Only a read that runs to the end sets MainCardsHaveBeenRead, so later calls return at
' once, while a cancelled or failed read leaves it False and the next call starts over.
Imports System.Runtime.InteropServices
Imports MYOB.AccountRight.SDK.Transaction
Imports Newtonsoft.Json
Imports LordaRen.AllCommonStuff

Partial Module ODBCRoutines


    Public Sub ReadMainCards(ByRef TotMainCrdSub As Short)
        If AllCommonStuff.MainCardsHaveBeenRead Then
            Exit Sub
        End If
        ' Stays False on every exit below except the final success path; the early exit above
        ' leaves it as the last successful read set it.
        AllCommonStuff.ExitOkay = False

        Dim sIdentifiers As String
        Dim iMsgResult As Short
        Dim iCrtAddrSub As Short
        iMsgResult = 0
        iCrtAddrSub = 0
        ' Every MainCrd array is cut back to one slot, index 0, and both counters start at zero,
        ' so Dt_UpdateMainCards receives them empty for this read.
        AllCommonStuff.MaxMainCrdSub = 0
        TotMainCrdSub = 0
        ReDim DataTransfer.MainCrdRecordUID(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdCardIdent(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdName(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdLastName(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdFirstName(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdSalutation(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdStreet(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdAddr1(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdAddr2(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdAddr3(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdAddr4(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdCity(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdState(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdPostCode(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdCountry(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdPhone1(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdEmail(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdContact(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdCurrencyUID(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdIdentifiers(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdList1ID(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdList2ID(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdList3ID(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdList1Text(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdList2Text(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdList3Text(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdField1(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdField2(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdField3(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdPaymentDue(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdBalDueDate(AllCommonStuff.MaxMainCrdSub)
        ReDim DataTransfer.MainCrdABN(AllCommonStuff.MaxMainCrdSub)
        AllCommonStuff.RecCount = 0

        ' The custom list maxima are only reset before the first completed read; a successful run
        ' sets CustomListsCustomerLoaded, so later reads keep the maxima already built.
        If AllCommonStuff.CustomListsCustomerLoaded = False Then
            AllCommonStuff.MaxCustListSub1 = 0
            AllCommonStuff.MaxCustListSub2 = 0
            AllCommonStuff.MaxCustListSub3 = 0
        End If

        ReadingDBase.Msg.Text = "Requesting Customer details ..."
        ReadingDBase.Show()

        Dim CustomerCollection As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Contact.Customer) = Nothing
        Dim CustomerService As New MYOB.AccountRight.SDK.Services.Contact.CustomerService(APIConfig, Nothing, APITokens)
        Dim CustList As List(Of MYOB.AccountRight.SDK.Contracts.Version2.Contact.Customer)
        CustList = New List(Of MYOB.AccountRight.SDK.Contracts.Version2.Contact.Customer)

        ' PageSkipV starts at -400 and is raised before each request, so the first request uses
        ' $skip=0, the second $skip=400, and so on with 400 cards per page.
        AllCommonStuff.PageTopV = 400
        AllCommonStuff.PageSkipV = -400
        Do
            Try
                AllCommonStuff.PageSkipV += 400
                AllCommonStuff.sX = "?$top=" & AllCommonStuff.PageTopV.ToString & "&$skip=" & AllCommonStuff.PageSkipV.ToString
                CustomerCollection = CustomerService.GetRange(AllCommonStuff.APIDataFile, AllCommonStuff.sX, APICredentials, Nothing)
                ' An empty page means every card has been fetched and is the only normal way out
                ' of this loop.
                If CustomerCollection.Items.Count = 0 Then
                    Exit Do
                Else
                    For Each Customer0 As MYOB.AccountRight.SDK.Contracts.Version2.Contact.Customer In CustomerCollection.Items
                        CustList.Add(Customer0)
                    Next Customer0
                End If
            Catch ex As Exception
                AllCommonStuff.sX = "Error while reading Customers: " & vbCrLf
                AllCommonStuff.sX = AllCommonStuff.sX & SelreliaExceptionInterpreter.InterpretMYOBException(ex)

                ' Only a nonzero TimeOutError gives the user the choice to retry; any other
                ' exception ends the read after the message.
                If AllCommonStuff.TimeOutError <> 0 Then
                    AllCommonStuff.sX = AllCommonStuff.sX & "  Do you wish to continue? "
                    AllCommonStuff.iMsgR = MsgBox(AllCommonStuff.sX, MsgBoxStyle.YesNo, "An Error has occured")
                    ' No stops the read. Yes retries.
                    If AllCommonStuff.iMsgR = vbNo Then
                        AllCommonStuff.EscapeKeyPressed = True
                    End If
                Else
                    MessageBox.Show(AllCommonStuff.sX, "An Error has occured ")
                    AllCommonStuff.EscapeKeyPressed = True
                End If
                ' Leaving here skips the flags at the end, so ExitOkay stays False and
                ' MainCardsHaveBeenRead stays False.
                If AllCommonStuff.EscapeKeyPressed Then
                    ReadingDBase.Close()
                    AllCommonStuff.Okay = False
                    Exit Sub
                Else
                    ' A retry restarts from the first page and empties CustList, so cards fetched
                    ' before the error are not added twice.
                    AllCommonStuff.PageTopV = 400
                    AllCommonStuff.PageSkipV = -400
                    AllCommonStuff.TimeOutError = 0
                    CustList.Clear()
                End If
            End Try
        Loop
        ReadingDBase.Close()
        ' All pages are fetched before sorting, so the order comes from CustomerSorter alone, not
        ' from the order of the pages.
        CustList.Sort(New CustomerSorter())

        Dim CustomerNew As MYOB.AccountRight.SDK.Contracts.Version2.Contact.Customer
        For Each CustomerNew In CustList
            ' RecCount only grows after a card is processed, so this setup runs until the first
            ' card that is not skipped.
            If AllCommonStuff.RecCount = 0 Then
                Progress.PBar.Minimum = 1
                Progress.PBar.Maximum = CustList.Count
                Progress.Text = "Reading Customers"
                Progress.Show()
                AllCommonStuff.ProgressShowing = True
            End If

            ' Inactive cards are skipped before they are counted, so they neither reach
            ' Dt_UpdateMainCards nor move the progress bar.
            If CustomerNew.IsActive = False And Not AllCommonStuff.IncludeInactiveCustomers Then
                Continue For
            End If

            sCardRecUID = CustomerNew.UID.ToString()
            AllCommonStuff.sCrtDisplayID = CustomerNew.DisplayID
            AllCommonStuff.sCrtName = CustomerNew.CompanyName
            AllCommonStuff.sCrtLastName = CustomerNew.LastName
            AllCommonStuff.sCrtFirstName = CustomerNew.FirstName
            ' For an individual, the name is built as "Last, First", e.g. LastName "Smith" and
            ' FirstName "Jo" give "Smith, Jo"; for a company, the company name is also used as the
            ' last name.
            If CustomerNew.IsIndividual Then
                AllCommonStuff.sCrtName = AllCommonStuff.sCrtLastName & ", " & AllCommonStuff.sCrtFirstName
            Else
                AllCommonStuff.sCrtLastName = AllCommonStuff.sCrtName
            End If
            AllCommonStuff.XCreditLimit = CustomerNew.SellingDetails.Credit.Limit

            ' A card without ForeignCurrency raises on .UID, and the catch turns that into the
            ' empty string.
            Try  ' If no Currency, this is an empty string ""
                AllCommonStuff.sCurrencyUID = CustomerNew.ForeignCurrency.UID.ToString
            Catch ex As Exception
                AllCommonStuff.sCurrencyUID = ""
            End Try

            ' Tries indexes 0 to 25; an index past the end of Identifiers raises and is ignored,
            ' so the loop reads whatever identifiers exist without checking the count.
            sIdentifiers = ""
            AllCommonStuff.I = 0
            Do
                Try
                    AllCommonStuff.sX1 = CustomerNew.Identifiers(AllCommonStuff.I).Value
                    AllCommonStuff.sX2 = CustomerNew.Identifiers(AllCommonStuff.I).Label
                    If AllCommonStuff.sX2 <> "" Then
                        ' The first character of the value picks the IDFDescr slot: "A" is Asc 65,
                        ' giving slot 1, so that slot takes the label; an empty value makes Asc
                        ' raise, and that identifier is then left out of sIdentifiers.
                        AllCommonStuff.N = Asc(AllCommonStuff.sX1) - 64
                        AllCommonStuff.IDFDescr(AllCommonStuff.N) = AllCommonStuff.sX2
                    End If
                    ' Values are joined with no separator, e.g. identifiers "A" and "C" give "AC".
                    sIdentifiers = sIdentifiers & AllCommonStuff.sX1
                Catch ex As Exception
                End Try
                AllCommonStuff.I = AllCommonStuff.I + 1
            Loop While AllCommonStuff.I <= 25

            ' Each custom list and custom field starts as an empty string, and a failed read, such
            ' as a missing value, leaves it that way.
            AllCommonStuff.sList1Text = ""
            Try
                AllCommonStuff.sList1Text = CustomerNew.CustomList1.Value.ToString
            Catch ex As Exception
            End Try

            AllCommonStuff.sList2Text = ""
            Try
                AllCommonStuff.sList2Text = CustomerNew.CustomList2.Value.ToString
            Catch ex As Exception
            End Try

            AllCommonStuff.sList3Text = ""
            Try
                AllCommonStuff.sList3Text = CustomerNew.CustomList3.Value.ToString
            Catch ex As Exception
            End Try

            AllCommonStuff.sCrtField1 = ""
            Try
                AllCommonStuff.sCrtField1 = CustomerNew.CustomField1.Value.ToString
            Catch ex As Exception
            End Try
            AllCommonStuff.sCrtField2 = ""
            Try
                AllCommonStuff.sCrtField2 = CustomerNew.CustomField2.Value.ToString
            Catch ex As Exception
            End Try
            AllCommonStuff.sCrtField3 = ""
            Try
                AllCommonStuff.sCrtField3 = CustomerNew.CustomField3.Value.ToString
            Catch ex As Exception
            End Try

            ' Cleared so list IDs from the previous card do not remain when this card has no match.
            AllCommonStuff.XList1ID = Nothing
            AllCommonStuff.XList2ID = Nothing
            AllCommonStuff.XList3ID = Nothing
            ' There is no Exit For, so when several entries in CustomListText share the same text,
            ' the ID of the last one wins.
            For AllCommonStuff.I = 1 To AllCommonStuff.TotListSub
                If AllCommonStuff.CustomListText(AllCommonStuff.I) = AllCommonStuff.sList1Text Then
                    AllCommonStuff.XList1ID = AllCommonStuff.CustomListID(AllCommonStuff.I)
                End If
                If AllCommonStuff.CustomListText(AllCommonStuff.I) = AllCommonStuff.sList2Text Then
                    AllCommonStuff.XList2ID = AllCommonStuff.CustomListID(AllCommonStuff.I)
                End If
                If AllCommonStuff.CustomListText(AllCommonStuff.I) = AllCommonStuff.sList3Text Then
                    AllCommonStuff.XList3ID = AllCommonStuff.CustomListID(AllCommonStuff.I)
                End If
            Next AllCommonStuff.I

            ' The four address lines are cleared before the street is passed to
            ' CSTLST_GetAddressLines, so this step leaves no lines from the previous card in them.
            AllCommonStuff.sCrtAddr1 = ""
            AllCommonStuff.sCrtAddr2 = ""
            AllCommonStuff.sCrtAddr3 = ""
            AllCommonStuff.sCrtAddr4 = ""
            ' Only the first entry in Addresses is used; a card with no addresses raises here, and
            ' every address field then keeps its empty default.
            Try
                AllCommonStuff.sCrtStreet = CustomerNew.Addresses(0).Street
            Catch ex As Exception
                AllCommonStuff.sCrtStreet = ""
            End Try
            CSTLST_GetAddressLines(AllCommonStuff.sCrtStreet)
            AllCommonStuff.sCrtSalutation = ""
            Try
                AllCommonStuff.sCrtSalutation = CustomerNew.Addresses(0).Salutation
            Catch ex As Exception
            End Try
            AllCommonStuff.sCrtCity = ""
            Try
                AllCommonStuff.sCrtCity = CustomerNew.Addresses(0).City
            Catch ex As Exception
            End Try
            AllCommonStuff.sCrtState = ""
            Try
                AllCommonStuff.sCrtState = CustomerNew.Addresses(0).State
            Catch ex As Exception
            End Try
            AllCommonStuff.sCrtPostCode = ""
            Try
                AllCommonStuff.sCrtPostCode = CustomerNew.Addresses(0).PostCode
            Catch ex As Exception
            End Try
            AllCommonStuff.sCrtCountry = ""
            Try
                AllCommonStuff.sCrtCountry = CustomerNew.Addresses(0).Country
            Catch ex As Exception
            End Try
            AllCommonStuff.sCrtPhone1 = ""
            Try
                AllCommonStuff.sCrtPhone1 = CustomerNew.Addresses(0).Phone1
            Catch ex As Exception
            End Try
            AllCommonStuff.sCrtEmail = ""
            Try
                AllCommonStuff.sCrtEmail = CustomerNew.Addresses(0).Email
            Catch ex As Exception
            End Try
            AllCommonStuff.sCrtContact = ""
            Try
                AllCommonStuff.sCrtContact = CustomerNew.Addresses(0).ContactName
            Catch ex As Exception
            End Try
            ' Each selling-terms value falls back to an empty string when SellingDetails or Terms
            ' cannot be read.
            Try
                AllCommonStuff.sCrtPaymentDue = CustomerNew.SellingDetails.Terms.PaymentIsDue.ToString
            Catch ex As Exception
                AllCommonStuff.sCrtPaymentDue = ""
            End Try
            Try
                AllCommonStuff.sCrtBalDueDate = CustomerNew.SellingDetails.Terms.BalanceDueDate
            Catch ex As Exception
                AllCommonStuff.sCrtBalDueDate = ""
            End Try
            Try
                AllCommonStuff.sCrtABN = CustomerNew.SellingDetails.ABN
            Catch ex As Exception
                AllCommonStuff.sCrtABN = ""
            End Try
            Try
                AllCommonStuff.sCrtPriceLevel = CustomerNew.SellingDetails.ItemPriceLevel.ToString
            Catch ex As Exception
                AllCommonStuff.sCrtPriceLevel = ""
            End Try

            ' Any text containing "l A" through "l F", such as "Level A", is reduced to its
            ' letter; after a match the text is one letter, so no later check matches it, and text
            ' with no match is kept as it is.
            If AllCommonStuff.sCrtPriceLevel.Contains("l A") Then
                AllCommonStuff.sCrtPriceLevel = "A"
            End If
            If AllCommonStuff.sCrtPriceLevel.Contains("l B") Then
                AllCommonStuff.sCrtPriceLevel = "B"
            End If
            If AllCommonStuff.sCrtPriceLevel.Contains("l C") Then
                AllCommonStuff.sCrtPriceLevel = "C"
            End If
            If AllCommonStuff.sCrtPriceLevel.Contains("l D") Then
                AllCommonStuff.sCrtPriceLevel = "D"
            End If
            If AllCommonStuff.sCrtPriceLevel.Contains("l E") Then
                AllCommonStuff.sCrtPriceLevel = "E"
            End If
            If AllCommonStuff.sCrtPriceLevel.Contains("l F") Then
                AllCommonStuff.sCrtPriceLevel = "F"
            End If

            ' TotMainCrdSub and MaxMainCrdSub go in as the running counters for this read,
            ' starting from the zeros set at the top.
            Dt_UpdateMainCards(AllCommonStuff.sCrtDisplayID, AllCommonStuff.sCrtName, AllCommonStuff.sCrtLastName,
                AllCommonStuff.sCrtFirstName, sCardRecUID, sIdentifiers, AllCommonStuff.XList1ID, AllCommonStuff.XList2ID,
                AllCommonStuff.XList3ID, AllCommonStuff.sCrtField1, AllCommonStuff.sCrtField2, AllCommonStuff.sCrtField3,
                TotMainCrdSub, AllCommonStuff.MaxMainCrdSub, iCrtAddrSub)

            ' The bar's minimum is 1, so the first processed card sets it to 1; skipped inactive
            ' cards are still counted in the maximum.
            AllCommonStuff.RecCount = AllCommonStuff.RecCount + 1
            Progress.PBar.Value = AllCommonStuff.RecCount
            ' DoEvents lets the forms process pending messages inside this long loop;
            ' EscapeKeyPressed is checked right after, so the loop stops as soon as it is set.
            Application.DoEvents()
            If AllCommonStuff.EscapeKeyPressed Then
                Exit For
            End If
        Next
        If AllCommonStuff.ProgressShowing Then
            Progress.Close()
            AllCommonStuff.ProgressShowing = False
        End If

        ' A cancelled copy returns before the completion flags are set, so the next call fetches
        ' all the cards again.
        If AllCommonStuff.EscapeKeyPressed Then
            Exit Sub
        End If

        AllCommonStuff.ExitOkay = True
        AllCommonStuff.MainCardsHaveBeenRead = True  ' to avoid doing it again if multiple reports run
        AllCommonStuff.CustomListsCustomerLoaded = True
        ' Set together with the two flags above, only after a run that was not cancelled.
        AllCommonStuff.CustLoadedByID = True
    End Sub

End Module
