Imports System.IO
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Contact
Imports Excel = Microsoft.Office.Interop.Excel


Module ReportCSTLST

    '   Cardfile List/Details report

    Public CLstMaxCardSub As Integer ' the size of the arrays for card data
    Public CLstTotCardSub As Integer ' the number of cards in the arrays
    ''' <summary>
    ''' IDFSpaces holds 1 to 26 for the letters A to Z; -1 means a blank row is placed between
    ''' first-letter groups under that identifier.
    ''' </summary>
    Private IDFSpaces() As Short
    Public CLST_CustomersRead As Short

    ''' <summary>
    ''' The CrdSet2 arrays hold each card's second address and use the same card subscripts as the
    ''' Crd arrays.
    ''' </summary>
    Private CrdSet2Address() As String
    Private CrdSet2Addr1() As String
    Private CrdSet2Addr2() As String
    Private CrdSet2Addr3() As String
    Private CrdSet2Addr4() As String
    Private CrdSet2City() As String
    Private CrdSet2State() As String
    Private CrdSet2PostCode() As String
    Private CrdSet2Phone1() As String
    Private CrdSet2Phone2() As String
    Private CrdSet2Contact() As String
    Private CrdSet2Email() As String
    Private PrintNewPage, Crt2ndNbr, CrtNbr As Short
    Private FoundAddr2, FoundAddr3, FoundAddr4 As Short
    Private FstLevel, SndLevel As Short
    Private IDFSub, IDSub, IDF2ndSub As Short
    Private Level2GroupNbr As Short
    Private LoadingCards As Short
    Private LongestAddrLen As Short, LongestFirstNameLen As Short, LongestLastNameLen As Short
    Private LongestListEntry As Short
    Private NeedGap As Short
    Private PrintIdents, PrintPhone1, PrintPhone2, PrintContact, PrintEmail, PrintLists, SuppressHeadings As Short
    Private UseAddress2, UseContact2 As Short
    Private UseColumns As Short
    Private sCardType As String, sCrtSalut As String, sCrtSalutation As String, sCrt2nd As String, sCrt2ndLevel As String
    Private sCrtAlpha As String, sCrtID As String
    Private sGroupType As String
    Private sIDGList As String, sIDListA As String, sIDListB As String
    Private sLast2ndLevel As String, sLastAlpha As String, sLastID As String, sLastList2Name As String, sLastListName As String
    Private sLastState As String, sUserSecondLevel As String
    Private sLetters As String, sComma As String
    Private sCrtIDFDescr As String, sCrtListName As String, sCrtList2Name As String
    Private sUserExclude As String, sUserIdents As String, sUserNeed2nd As String, sUserSpaces As String
    Private sXCardIdents As String, sXIdents As String, sXLastName As String, sXList1Name As String, sXList2Name As String
    Private FirstNameCol As String, LastNameCol As String
    Private AddressCol As String, Addr1Col As String, Addr2Col As String, Addr3Col As String, Addr4Col As String
    Private CityCol As String, StateCol As String, PostCodeCol As String, Phone1Col As String, Phone2Col As String
    Private ContactCol As String, EmailCol As String
    Private Set2Addr1Col As String, Set2Addr2Col As String, Set2Addr3Col As String, Set2Addr4Col As String
    Private Set2Phone1Col As String, Set2Phone2Col As String, Set2ContactCol As String
    Private Set2CityCol As String, Set2StateCol As String, Set2PostCodeCol As String, Set2EmailCol As String
    Private IdentCol As String, Ident1Col As String, Ident2Col As String, Ident3Col As String
    Private List1Col As String, List2Col As String, List3Col As String

    ''' <summary>
    ''' RptNo selects the report: "CRDLST" groups customers by identifier letters or by a custom
    ''' list, and "CRDTLS" lists customer details sorted by name or state. Every early exit after
    ''' the card read goes through MainWrapup, except Escape.
    ''' </summary>
    Public Sub CUSTLSTReport(ByRef RptNo As String)

        'CRDLST Print A Custom List of Customers (Reset AllEntries To True) 	All customers if no custom list selection needed.
        'CRDTLS Print CardFile Customer Details

        ReDim IDFSpaces(26)
        ReDim SortArray(0)
        Dim jPre(3) As String

        LongestAddrLen = 0
        LongestFirstNameLen = 0
        Dim List2ID As Integer
        Dim LstSub1 As Short = 50
        Dim LstSub As Short = 30
        Dim LstSub2 As Short = 35
        Level2GroupNbr = 0          'default = no 2nd level lists required
        LongestLastNameLen = 0
        LongestListEntry = 0
        NeedHdg = -1
        NewPage = 0
        NbrWdth = 11
        PageNbr = 0
        PrtCancelled = 0
        ShowPrtDialog = -1
        SomethingPrinted = 0
        TotLines = 0
        sLastState = "INITIAL"
        sGroupType = ""
        sLetters = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"

        'first, read the custom List Identifiers, then select which list is to be used
        ReadIdentifiers(IDFDescr)

        'The following call is usually used for loading customlists names and IDs.  
        'The IDs are used later by the report gets the info needed for later searches.
        'A false call suppresses the loading of the customlists, which saves time.
        'A true call does the reading of the custom Lists.
        AllEntries = False
        sListType = "C"
        GetCustomLists(AllEntries, sListType, TotListSub, MaxListSub)
        If EscapeKeyPressed Then
            Exit Sub
        End If

        ' Cards are read only once per session, and later runs reuse the loaded arrays.
        If CLST_CustomersRead <> -1 Then
            LoadingCards = 0        ' tell the routine not to look for address2 logic, uses public variable
            RedimCustArrays()
            CSTLST_ReadCardDetails(CLstTotCardSub)
        End If

        If CLstTotCardSub = 0 Then
            N = MsgBox("No Customers found", MsgBoxStyle.OkOnly)
            MainWrapup()    'no point in continuing further
            Exit Sub
        End If

        If RptNo = "CRDTLS" Then
            FilterTALVILIX2.ShowDialog()
            If Not ExitOkay Then
                MainWrapup()
                Exit Sub
            End If
            PrintContact = FilterTALVILIX2.PrintContact1
            PrintEmail = FilterTALVILIX2.PrintEmail
            PrintIdents = FilterTALVILIX2.PrintIdents
            PrintLists = FilterTALVILIX2.PrintLists
            PrintPhone1 = FilterTALVILIX2.PrintPhone1
            PrintPhone2 = FilterTALVILIX2.PrintPhone2
            UseColumns = AllCommonStuff.UseColumns
            PrintNewPage = FilterTALVILIX2.PrintNewPage
            SuppressHeadings = FilterTALVILIX2.SuppressHdgs
            UseAddress2 = FilterTALVILIX2.UseAddress2
            UseContact2 = FilterTALVILIX2.UseContact2
        End If

        If RptNo = "CRDLST" Then    'ask how to select cards (to change values for CrdIdent, CrdList1)
            'first ask if reporting by Identifiers or Lists
            FilterTALVILIX1.ShowDialog()
            If Not ExitOkay Then
                MainWrapup()
                Exit Sub
            End If
            sCardType = "C"
            ' Group flags are stored as -1 or 0 so that the bitwise And and Not used in later
            ' tests act as logical operators.
            If GroupByIdentifier Then
                GroupByIdentifier = -1
                sGroupType = "I"
                GroupByList = 0
            Else
                GroupByList = -1
                sGroupType = "L"
                GroupByIdentifier = 0
            End If
        End If

        Dim SpaceSub As Short
        Dim sX1 As String, sX5 As String
        ' This builds sIDGList as the distinct identifier letters used by any card, kept in
        ' ascending order by insertion. For example, cards "CA" and "BA" give "ABC".
        If RptNo = "CRDLST" And GroupByIdentifier Then
            sX1 = ""
            sX5 = ""
            sIDGList = ""
            For CardSub = 1 To CLstTotCardSub
                sTxt = CrdIdent(CardSub)
                For I = 1 To Len(sTxt)
                    sChr = Mid(sTxt, I, 1)
                    If Not sIDGList.Contains(sChr) Then
                        sX1 = sIDGList
                        sX5 = ""
                        For N = 1 To Len(sIDGList)
                            sX = Mid(sIDGList, N, 1)
                            If sChr < sX Then
                                sX1 = Left(sIDGList, N - 1)
                                sX5 = Mid(sIDGList, N)
                                Exit For
                            End If
                        Next
                        sIDGList = sX1 + sChr + sX5
                    End If
                Next I
            Next CardSub
            sUserIdents = sIDGList
            If sIDGList = "" Then
                sTxt = "There are no Identifiers in your MYOB data file "
                iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
                MainWrapup()    'no point in continuing further
                Exit Sub
            End If

            FilterTALVILIXIdent.LblList.Text = sIDGList
            FilterTALVILIXIdent.ShowDialog()
            If Not ExitOkay Then
                MainWrapup()
                Exit Sub
            End If
            sUserIdents = UCase(FilterTALVILIXIdent.UserIdents)
            If sUserIdents = "" Then
                sTxt = "No Identifiers selected"
                iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
                MainWrapup()
                Exit Sub
            End If

            sUserSpaces = FilterTALVILIXIdent.UserSpaces
            sUserNeed2nd = UCase(FilterTALVILIXIdent.UserNeed2nd)
            sUserSecondLevel = UCase(FilterTALVILIXIdent.UserSecondLevel)
            sUserExclude = UCase(FilterTALVILIXIdent.UserExclude)

            For I = 1 To Len(sUserSpaces)
                ' Asc - 64 maps "A".."Z" to 1..26. Lower-case letters give values above 26 and,
                ' like any other character, are ignored; "AC" sets IDFSpaces(1) and IDFSpaces(3).
                SpaceSub = Asc(Mid(sUserSpaces, I, 1)) - 64
                If SpaceSub > 0 And SpaceSub < 27 Then
                    IDFSpaces(SpaceSub) = -1
                End If
            Next
            ' These options are read from FilterTALVILIX2's properties as they stand; that form is only
            ' shown on the CRDTLS path.
            PrintContact = FilterTALVILIX2.PrintContact1
            PrintEmail = FilterTALVILIX2.PrintEmail
            PrintIdents = FilterTALVILIX2.PrintIdents
            PrintLists = FilterTALVILIX2.PrintLists
            PrintPhone1 = FilterTALVILIX2.PrintPhone1
            PrintPhone2 = FilterTALVILIX2.PrintPhone2
            UseColumns = AllCommonStuff.UseColumns
            PrintNewPage = FilterTALVILIX2.PrintNewPage
            SuppressHeadings = FilterTALVILIX2.SuppressHdgs
            UseAddress2 = FilterTALVILIX2.UseAddress2
            UseContact2 = FilterTALVILIX2.UseContact2
        End If

        If RptNo = "CRDLST" And GroupByList Then
            'we can only report by custom lists that track customers (there were no Job lists)
            If TotListSub = 0 Then
                sTxt = "There are no Custom Lists in your MYOB data file "
                iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
                MainWrapup()    'no point in continuing further
                Exit Sub
            End If
            GroupType = sCardType
            DefineGroupODBC.ShowDialog()    'report by card list display names
            If Not ExitOkay Then
                MainWrapup()
                Exit Sub
            End If

            sXGroup = SelectedGroup    'get list name and ID
            For I = 1 To TotListSub                         'match list names to get list ID.  Perhaps should be ActNbr + ExpNbr ??
                If CustomListName(I) = sXGroup And CustomListType(I) = sCardType Then
                    FilterTALVILIXList.Level1GroupNbr = CustomListNbr(I)
                    sIDGList = CStr(CustomListNbr(I))
                    Exit For
                End If
            Next I

            FilterTALVILIXList.LblList.Text = (sXGroup)
            FilterTALVILIXList.ShowDialog()
            If Not ExitOkay Then
                MainWrapup()
                Exit Sub
            End If
            Level2GroupNbr = FilterTALVILIXList.Level2GroupNbr
            sUserSpaces = FilterTALVILIXList.UserSpaces

            PrintContact = FilterTALVILIX2.PrintContact1
            PrintEmail = FilterTALVILIX2.PrintEmail
            PrintLists = FilterTALVILIX2.PrintLists
            PrintPhone1 = FilterTALVILIX2.PrintPhone1
            PrintPhone2 = FilterTALVILIX2.PrintPhone2
            PrintIdents = FilterTALVILIX2.PrintIdents
            UseColumns = AllCommonStuff.UseColumns
            PrintNewPage = FilterTALVILIX2.PrintNewPage
            SuppressHeadings = FilterTALVILIX2.SuppressHdgs
            UseAddress2 = FilterTALVILIX2.UseAddress2
            UseContact2 = FilterTALVILIX2.UseContact2
        End If

        'The list values for CrdList(1) and CrdList(2) will be replaced with the text of those list items
        ReDim CrdListText1(CLstTotCardSub), CrdListText2(CLstTotCardSub), CrdListText3(CLstTotCardSub)
        For CardSub = 1 To CLstTotCardSub
            For iSub = 1 To 3
                If iSub = 1 Then XListID = CrdList1(CardSub)
                If iSub = 2 Then XListID = CrdList2(CardSub)
                If iSub = 3 Then XListID = CrdList3(CardSub)
                For I = 1 To TotListSub
                    If CustomListID(I) = XListID Then
                        If iSub = 1 Then
                            CrdListText1(CardSub) = CustomListText(I)
                            Exit For
                        Else
                            If iSub = 2 Then
                                CrdListText2(CardSub) = CustomListText(I)
                                Exit For
                            Else
                                If iSub = 3 Then
                                    CrdListText3(CardSub) = CustomListText(I)
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                Next I
            Next iSub
        Next CardSub

        ' The second-address arrays are sized afresh on every run. The Addresses(1) pass below
        ' therefore runs each time, even when card details were loaded earlier.
        ReDim CrdSet2Address(CLstMaxCardSub)
        ReDim CrdSet2Addr1(CLstMaxCardSub), CrdSet2Addr2(CLstMaxCardSub), CrdSet2Addr3(CLstMaxCardSub), CrdSet2Addr4(CLstMaxCardSub)
        ReDim CrdSet2City(CLstMaxCardSub), CrdSet2State(CLstMaxCardSub), CrdSet2PostCode(CLstMaxCardSub)
        ReDim CrdSet2Phone1(CLstMaxCardSub), CrdSet2Phone2(CLstMaxCardSub), CrdSet2Contact(CLstMaxCardSub), CrdSet2Email(CLstMaxCardSub)

        'get Address details for all customers
        RecCount = 0
        ReadingDBase.Msg.Text = "Requesting Address details ..."

        ReadingDBase.Show()

        Dim contactService1 As MYOB.AccountRight.SDK.Services.Contact.ContactService = New MYOB.AccountRight.SDK.Services.Contact.ContactService(APIConfig, Nothing, APITokens)
        Dim pagedCollection1 As PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Contact.Contact)
        Dim collectionDetails1 As New Collection
        Dim contact1 As MYOB.AccountRight.SDK.Contracts.Version2.Contact.Contact = Nothing

        Try
            ' All contacts are requested, ordered by UID, one NextPageLink page at a time. Only
            ' those whose UID is found among the loaded customers are used.
            sX = "?$orderby=UID"
            pagedCollection1 = contactService1.GetRange(APIDataFile, sX, APICredentials)
            For Each contact1 In pagedCollection1.Items
                collectionDetails1.Add(contact1)
            Next contact1
            While pagedCollection1.NextPageLink IsNot Nothing
                pagedCollection1 = contactService1.GetRange(APIDataFile, pagedCollection1.NextPageLink.Query, APICredentials)
                For Each contact1 In pagedCollection1.Items
                    collectionDetails1.Add(contact1)
                Next contact1
            End While
        Catch ex As Exception
            ReadingDBase.Close()
            sX = "Error when reading Contacts: " & vbCrLf
            sX = sX & InterpretMYOBException(ex)
            MessageBox.Show(sX, "An Error has occured ")
            Okay = False
            MainWrapup()
            Exit Sub
        End Try

        For Each contact1 In collectionDetails1
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = collectionDetails1.Count
                Progress.Text = "Reading Addresses ..."
                Progress.Show()
                ProgressShowing = True
            End If
            If contact1.IsActive Then

                sCrtUID = contact1.UID.ToString
                ' BinarySearch over CrdRecUID depends on the order the card arrays were loaded in;
                ' a result below 1 means the contact is not a loaded customer.
                CardSub = BinarySearch(CrdRecUID, sCrtUID, CLstTotCardSub)
                If CardSub >= 1 Then

                    Try

                        ClearAddresses()

                        Try
                            ' Addresses(1) is the second address entry. When the contact has no
                            ' such entry the access throws and the field becomes "", and each
                            ' field has its own Try for that reason.
                            sCrtAddress = (contact1.Addresses(1).Street)
                        Catch ex As Exception
                            sCrtAddress = ""
                        End Try

                        ' CSTLST_GetAddressLines rewrites sCrtAddress ByRef, so the joined form is
                        ' what gets stored next. It can also set the FoundAddr flags from
                        ' second-address data.
                        CSTLST_GetAddressLines(sCrtAddress)

                        CrdSet2Address(CardSub) = sCrtAddress

                        CrdSet2Addr1(CardSub) = sCrtAddr1
                        CrdSet2Addr2(CardSub) = sCrtAddr2
                        CrdSet2Addr3(CardSub) = sCrtAddr3
                        CrdSet2Addr4(CardSub) = sCrtAddr4

                        Try
                            CrdSet2City(CardSub) = (contact1.Addresses(1).City)
                        Catch ex As Exception
                            CrdSet2City(CardSub) = ""
                        End Try
                        Try
                            CrdSet2State(CardSub) = (contact1.Addresses(1).State)
                        Catch ex As Exception
                            CrdSet2State(CardSub) = ""
                        End Try
                        Try
                            CrdSet2PostCode(CardSub) = (contact1.Addresses(1).PostCode)
                        Catch ex As Exception
                            CrdSet2PostCode(CardSub) = ""
                        End Try
                        Try
                            CrdSet2Phone1(CardSub) = (contact1.Addresses(1).Phone1)
                        Catch ex As Exception
                            CrdSet2Phone1(CardSub) = ""
                        End Try
                        Try
                            CrdSet2Phone2(CardSub) = (contact1.Addresses(1).Phone2)
                        Catch ex As Exception
                            CrdSet2Phone2(CardSub) = ""
                        End Try
                        Try
                            CrdSet2Contact(CardSub) = (contact1.Addresses(1).ContactName)
                        Catch ex As Exception
                            CrdSet2Contact(CardSub) = ""
                        End Try
                        Try
                            CrdSet2Email(CardSub) = (contact1.Addresses(1).Email)
                        Catch ex As Exception
                            CrdSet2Email(CardSub) = ""
                        End Try

                    Catch ex As Exception
                    End Try

                End If
            End If

            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount

            System.Windows.Forms.Application.DoEvents()
            If EscapeKeyPressed Then
                Exit For
            End If

        Next contact1

        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
        ' Escape stops before any workbook is opened, so a cancelled read produces no file.
        If EscapeKeyPressed Then
            Exit Sub
        End If

        PrintToFile = -1

        Dim this As Short
        For I = 1 To CLstTotCardSub
            this = Len(CrdLastName(I))
            If this > LongestLastNameLen Then LongestLastNameLen = this

            this = Len(CrdFirstName(I))
            If this > LongestFirstNameLen Then LongestFirstNameLen = this

            this = Len(CrdAddr1(I))
            If this > LongestAddrLen Then LongestAddrLen = this
        Next I

        ' The caps (35, 30 and 50) bound the sort-key widths. Names written by PrintListReport are
        ' cut to the capped length.
        If LongestLastNameLen > LstSub2 Then
            LongestLastNameLen = LstSub2
        End If
        If LongestFirstNameLen > LstSub Then
            LongestFirstNameLen = LstSub
        End If
        If LongestAddrLen > LstSub1 Then
            LongestAddrLen = LstSub1
        End If

        ' Find Last Column to autofit at the end of the report

        'For CRDLST Report
        If RptNo = "CRDLST" Then

            'This is to define the columns to be autofit at the end
            sLetters = "ABCDEFGHIJKLMNOP"
            ' LastCol counts the columns in use, with column A for the name, and each enabled
            ' option takes the next letter. Address columns with only Phone1 enabled give B
            ' address1, C city, D state, E postcode and F phone1.
            LastNameCol = "A"
            LastCol = 1


            'This section works out which columns were used
            If UseColumns Then
                LastCol = LastCol + 1
                Addr1Col = Mid(sLetters, LastCol, 1)
                ' MYOB includes this address field from their older version, but we don't have our 
                '   xaddress2 field and therefore use the data in field 4 when the customer uses address2
                If FoundAddr2 Then
                    LastCol = LastCol + 1
                    Addr2Col = Mid(sLetters, LastCol, 1)
                End If
                If FoundAddr3 Then
                    LastCol = LastCol + 1
                    Addr3Col = Mid(sLetters, LastCol, 1)
                End If
                If FoundAddr4 Then
                    LastCol = LastCol + 1
                    Addr4Col = Mid(sLetters, LastCol, 1)
                End If

                LastCol = LastCol + 1
                CityCol = Mid(sLetters, LastCol, 1)
                LastCol = LastCol + 1
                StateCol = Mid(sLetters, LastCol, 1)
                LastCol = LastCol + 1
                PostCodeCol = Mid(sLetters, LastCol, 1)
                ' sRightCol always ends as the rightmost used column, and DoNewPage bolds and
                ' borders the heading row from A to that column.
                sRightCol = PostCodeCol
            Else
                LastCol = LastCol + 1
                AddressCol = Mid(sLetters, LastCol, 1)
                sRightCol = AddressCol
            End If

            If PrintPhone1 Then
                LastCol = LastCol + 1
                Phone1Col = Mid(sLetters, LastCol, 1)
                sRightCol = Phone1Col
            End If

            If PrintPhone2 Then
                LastCol = LastCol + 1
                Phone2Col = Mid(sLetters, LastCol, 1)
                sRightCol = Phone2Col
            End If

            If PrintContact Then
                LastCol = LastCol + 1
                ContactCol = Mid(sLetters, LastCol, 1)
                sRightCol = ContactCol
            End If

            If PrintEmail Then
                LastCol = LastCol + 1
                EmailCol = Mid(sLetters, LastCol, 1)
                sRightCol = EmailCol
            End If

            If PrintIdents Then
                LastCol = LastCol + 1
                IdentCol = Mid(sLetters, LastCol, 1)
                sRightCol = IdentCol
            End If

            If BodyFont = 0 Then BodyFont = 9           'fudged for the moment

            If PTLines > 0 Then             '   see if user specified how many lines to print (from menu)
                PtrtLines = PTLines
                LscpLines = LSLines         ' get report controls to print landscape or portrait reports
            Else
                ' Each point of font size costs three lines: font 10 gives 63 portrait and 45
                ' landscape lines. A BodyFont outside 9-12 with no PTLines leaves the earlier
                ' values in place.
                If BodyFont = 9 Then PtrtLines = 66 : LscpLines = 48       'these are based on statements' values.  They will need adjustments after future testing (if any required)
                If BodyFont = 10 Then PtrtLines = 63 : LscpLines = 45
                If BodyFont = 11 Then PtrtLines = 60 : LscpLines = 42
                If BodyFont = 12 Then PtrtLines = 57 : LscpLines = 39
            End If

            If N < 2 Then
                RptLines = PtrtLines                'lines per portrait report page
                PrnOrient = 1                       'portrait print
            Else
                RptLines = LscpLines                'lines per landscape report page
                PrnOrient = 2                       '2nd time always 2, low print
            End If

        End If

        'For CRDTLS Report
        If RptNo = "CRDTLS" Then

            ' NextCol is the next free column, so it is advanced after each letter is taken; the
            ' result matches the CRDLST scheme.
            LastNameCol = "A"
            NextCol = 2
            'address columns exist on addresses sheet, but not always on contacts sheet.

            'This section works out which columns were used
            If UseColumns Then
                Addr1Col = Mid(sLetters, NextCol, 1)
                NextCol = NextCol + 1
                ' MYOB includes this address field from their older version, but we don't have our 
                '   xaddress2 field and therefore use the data in field 4 when the customer uses address2
                If FoundAddr2 Then
                    Addr2Col = Mid(sLetters, NextCol, 1)
                    NextCol = NextCol + 1
                End If
                If FoundAddr3 Then
                    Addr3Col = Mid(sLetters, NextCol, 1)
                    NextCol = NextCol + 1
                End If
                If FoundAddr4 Then
                    Addr4Col = Mid(sLetters, NextCol, 1)
                    NextCol = NextCol + 1
                End If

                CityCol = Mid(sLetters, NextCol, 1)
                NextCol = NextCol + 1
                StateCol = Mid(sLetters, NextCol, 1)
                NextCol = NextCol + 1
                PostCodeCol = Mid(sLetters, NextCol, 1)
                NextCol = NextCol + 1
                sRightCol = PostCodeCol
            Else
                AddressCol = Mid(sLetters, NextCol, 1)
                NextCol = NextCol + 1
                sRightCol = AddressCol
                ' In single-address mode a State column exists only when sorting by state; in
                ' column mode State is always present.
                If SortByState Then
                    StateCol = Mid(sLetters, NextCol, 1)
                    NextCol = NextCol + 1
                    sRightCol = StateCol
                End If
            End If

            If PrintPhone1 Then
                Phone1Col = Mid(sLetters, NextCol, 1)
                NextCol = NextCol + 1
                sRightCol = Phone1Col
            End If

            If PrintPhone2 Then
                Phone2Col = Mid(sLetters, NextCol, 1)
                NextCol = NextCol + 1
                sRightCol = Phone2Col
            End If

            If PrintContact Then
                ContactCol = Mid(sLetters, NextCol, 1)
                NextCol = NextCol + 1
                sRightCol = ContactCol
            End If

            If PrintEmail Then
                EmailCol = Mid(sLetters, NextCol, 1)
                NextCol = NextCol + 1
                sRightCol = EmailCol
            End If

            'these are columns that are only required for a particular client
            If CompanySerialNumber = "612632362008" Then
                Set2Addr1Col = Mid(sLetters, NextCol, 1)
                NextCol = NextCol + 1
                Set2Addr2Col = Mid(sLetters, NextCol, 1)
                NextCol = NextCol + 1
                Set2CityCol = Mid(sLetters, NextCol, 1)
                NextCol = NextCol + 1
                Set2StateCol = Mid(sLetters, NextCol, 1)
                NextCol = NextCol + 1
                Set2PostCodeCol = Mid(sLetters, NextCol, 1)
                NextCol = NextCol + 1
                Set2EmailCol = Mid(sLetters, NextCol, 1)
                NextCol = NextCol + 1

                Ident1Col = Mid(sLetters, NextCol, 1)
                NextCol = NextCol + 1
                Ident2Col = Mid(sLetters, NextCol, 1)
                NextCol = NextCol + 1
                Ident3Col = Mid(sLetters, NextCol, 1)
                NextCol = NextCol + 1
                sRightCol = Ident3Col
            Else
                If PrintIdents Then
                    IdentCol = Mid(sLetters, NextCol, 1)
                    NextCol = NextCol + 1
                    sRightCol = IdentCol
                End If
            End If

            If PrintLists Then
                List1Col = Mid(sLetters, NextCol, 1)
                NextCol = NextCol + 1
                List2Col = Mid(sLetters, NextCol, 1)
                NextCol = NextCol + 1
                List3Col = Mid(sLetters, NextCol, 1)
                NextCol = NextCol + 1
                sRightCol = List3Col
            End If

            If PTLines > 0 Then             '  = 70 if no lines have been selected in the menu or the user hasn't specified how many to print
                PtrtLines = PTLines
                LscpLines = LSLines
            End If
            ' CRDTLS is always landscape.
            RptLines = LscpLines
            PrnOrient = 2  ' landscape print
        End If

        'This sub manages ste file and prints to an Excel file
        OutputFileType = "EXCEL"
        GetOutputFileName(ExitOkay, OutputFileType)
        If ExitOkay Then
            ' Output is forced to a file whatever the user's print settings are.
            PrintToPrinter = 0          'make sure the output goes to a file, no matter what settings the user has chosen
            PrintToFile = -1
            If OutputFileType = "EXCEL" Then
                ExcelFile = -1          'Switch for the main print report line code
                ExcelOutputFile = True  'Only used as a True/False switch for Subfunctions
            End If
        Else
            MainWrapup()
            Exit Sub
        End If


        'This sub opens Spreadsheet and set up landscape or portrait format
        If PrnOrient = 1 Then
            sX = "P"
        Else
            sX = "L"
        End If

        OpenExcelFile(XLAPP, XLWB, XLWS, sX)

        XLRow = 1
        ExcelFile = -1
        ShowPrtDialog = 0


        ' One sorted pass is made per selected identifier, so a card that carries several selected
        ' identifiers is written once under each of them.
        If RptNo = "CRDLST" And GroupByIdentifier Then
            IDSub = 0
            Do
                IDSub = IDSub + 1
                If IDSub > Len(sUserIdents) Then Exit Do

                ReDim SortArray(CLstTotCardSub)
                TotSortSub = 0          'the total number of entries available to sort on
                SortSub = 0
                ' Each identifier-pass key is a fixed-width string: positions 1-2 hold this
                ' identifier's position in sUserIdents, 3-4 the second-level position or "00",
                ' then the last name padded to LongestLastNameLen, a blank, then the card
                ' subscript. With LongestLastNameLen = 10, SortLen is 21, the name sits in 7-16
                ' and the subscript starts at 18.
                SortLen = 6 + LongestLastNameLen + 5       '6: for ID/2ndLevel  5:for cardSub

                'For each selected Idf, read across the CardFile to find all cards that use that Idf
                For CardSub = 1 To CLstTotCardSub

                    ' The key stays all blanks when the card lacks this identifier, and the RTrim
                    ' test below then leaves the card out of this pass.
                    sXIdents = Space(6)         'six characters  2 for ID, 2 for FStLevel, 2 for SndLevel
                    sTxt = Mid(sUserIdents, IDSub, 1)              'indicates that the card has that Idf set
                    If InStr(CrdIdent(CardSub), sTxt) > 0 Then
                        ' IDSub is the position of the letter within sUserIdents, not within the
                        ' alphabet; PrintListReport maps it back to the letter with
                        ' Mid(sUserIdents, CrtNbr, 1).
                        sX = CStr(IDSub)           'i gives the IDFNumber from 1 to 26
                        ' Numbers are zero-padded to two digits so the text sort orders them
                        ' numerically, e.g. "02" before "10".
                        If Len(sX) = 1 Then sX = "0" + sX
                        Mid(sXIdents, 1, 2) = sX             'This is the CrdList index

                        If InStr(sUserNeed2nd, sTxt) = 0 Then          'not requiring a 2nd level grouping for this idf
                            Mid(sXIdents, 3, 2) = "00"
                        Else
                            ' The first letter in sUserSecondLevel that the card carries wins, so
                            ' the order of that string decides which second-level group a card
                            ' joins.
                            For SndLevel = 1 To Len(sUserSecondLevel)
                                sTxt = Mid(sUserSecondLevel, SndLevel, 1)
                                If InStr(CrdIdent(CardSub), sTxt) > 0 Then
                                    sX = CStr(SndLevel)     'sX gives the IDFNumber from 1 to 26
                                    If Len(sX) = 1 Then sX = "0" + sX
                                    Mid(sXIdents, 3, 2) = sX             'This is the 2ndLevel index
                                    Exit For
                                End If
                            Next SndLevel
                        End If

                    Else                                'this card doesnt have this Idf set
                    End If

                    If RTrim(sXIdents) <> "" Then       'The current Card has this IDF set
                        SortSub = SortSub + 1
                        sXLastName = CrdLastName(CardSub)
                        sXSub = LTrim(Str(CardSub))
                        SortArray(SortSub) = Space(SortLen)         'to cater for the maximum possible records that could be set in array
                        Mid(SortArray(SortSub), 1, 6) = sXIdents
                        Mid(SortArray(SortSub), 7, LongestLastNameLen) = sXLastName
                        Mid(SortArray(SortSub), 7 + LongestLastNameLen + 1, 5) = sXSub
                        TotSortSub = SortSub
                    End If
                Next CardSub

                If TotSortSub > 0 Then                                   ' only sort if any data is present
                    QSort(SortArray, 1, TotSortSub, sSortOrder)
                    PrintListReport()
                End If
            Loop

        End If

        'For Lists
        If RptNo = "CRDLST" And GroupByList Then
            ' In list grouping the level-1 list ID is taken from CrdList1.
            ListNbr = CShort(Val(sIDGList))    'this routine reports by custom groups.  Each card has two lists, List1 and List2.

            ' LongestListEntry covers the entries of both the level-1 and level-2 lists, because
            ' both list fields in the sort key share that one width.
            For I = 1 To TotListSub
                If CustomListNbr(I) = ListNbr Then
                    this = Len(CustomListText(I))
                    If this > LongestListEntry Then LongestListEntry = this
                End If
            Next I
            If Level2GroupNbr > 0 Then
                For I = 1 To TotListSub
                    If CustomListNbr(I) = Level2GroupNbr Then
                        this = Len(CustomListText(I))
                        If this > LongestListEntry Then LongestListEntry = this
                    End If
                Next I
            End If

            ReDim SortArray(CLstTotCardSub)
            TotSortSub = 0          'the total number of entries available to sort on
            SortSub = 0
            ' List keys hold the level-1 list text and the level-2 list text, each padded to
            ' LongestListEntry, then the last name and a 5-character subscript. With
            ' LongestListEntry = 12 and LongestLastNameLen = 10, SortLen is 39 and the subscript
            ' occupies 35-39.
            SortLen = LongestListEntry + LongestListEntry + LongestLastNameLen + 5      '5:for cardSub

            For CardSub = 1 To CLstTotCardSub
                sXLastName = CrdLastName(CardSub)
                ' The level-1 text is matched by ID across all loaded lists, while the level-2
                ' text must also belong to list Level2GroupNbr.
                List2ID = CrdList1(CardSub)
                If ListNbr = 2 Then List2ID = CrdList2(CardSub)
                If ListNbr = 3 Then List2ID = CrdList3(CardSub)
                sXList1Name = ""
                If List2ID > 0 Then
                    For I = 1 To TotListSub
                        If CustomListID(I) = List2ID Then
                            sXList1Name = CustomListText(I)
                            Exit For
                        End If
                    Next I
                End If
                If sXList1Name = "" Then
                    ' The leading space marks the placeholder, and PrintListReport recognises it
                    ' by its first eight characters, " No sett", so the two texts must change
                    ' together.
                    sXList1Name = " No setting allocated"
                End If

                If Level2GroupNbr > 0 Then
                    List2ID = CrdList2(CardSub)
                    If Level2GroupNbr = 1 Then List2ID = CrdList1(CardSub)
                    If Level2GroupNbr = 3 Then List2ID = CrdList3(CardSub)
                    sXList2Name = ""
                    If List2ID > 0 Then
                        For I = 1 To TotListSub
                            If CustomListNbr(I) = Level2GroupNbr Then
                                If CustomListID(I) = List2ID Then
                                    sXList2Name = CustomListText(I)
                                    Exit For
                                End If
                            End If
                        Next I
                    End If
                    If sXList2Name = "" Then
                        sXList2Name = " No setting allocated"
                    End If
                End If

                sXSub = LTrim(Str(CardSub))
                SortSub = SortSub + 1

                SortArray(SortSub) = Space(SortLen)         'to cater for the maximum possible records that could be set in array
                ' A Mid assignment never changes the string length, so text longer than its field
                ' is cut to the field width.
                Mid(SortArray(SortSub), 1, LongestListEntry) = sXList1Name
                Mid(SortArray(SortSub), LongestListEntry + 1, LongestListEntry) = sXList2Name
                Mid(SortArray(SortSub), LongestListEntry + LongestListEntry + 1, LongestLastNameLen) = sXLastName
                Mid(SortArray(SortSub), LongestListEntry + LongestListEntry + LongestLastNameLen + 1, 5) = sXSub
                TotSortSub = SortSub

            Next CardSub

            If TotSortSub > 0 Then                                   ' only sort if any data is present
                QSort(SortArray, 1, TotSortSub, sSortOrder)
                PrintListReport()
            End If
        End If

        If RptNo = "CRDTLS" Then

            ReDim SortArray(CLstTotCardSub)
            TotSortSub = 0          'the total number of entries available to sort on
            SortSub = 0
            ' Details keys are the last name and a 10-character state in either order, followed by
            ' the subscript at LongestLastNameLen + 11 in both layouts. That is why CrtSub
            ' extraction does not depend on the sort choice. With LongestLastNameLen = 10, SortLen
            ' is 25 and the subscript starts at 21.
            SortLen = LongestLastNameLen + 10 + 5       'LastName + State + cardSub

            For CardSub = 1 To CLstTotCardSub
                sXLastName = CrdLastName(CardSub)

                sCrtState = CrdState(CardSub)
                If CompanySerialNumber = "612632362008" Then sCrtState = CrdSet2State(CardSub)

                sXSub = LTrim(Str(CardSub))
                SortSub = SortSub + 1

                SortArray(SortSub) = Space(SortLen)         'to cater for the maximum possible records that could be set in array

                ' With neither sort option set, the key holds only the subscript.
                If SortbyCustomer Then
                    Mid(SortArray(SortSub), 1, LongestLastNameLen) = sXLastName
                    Mid(SortArray(SortSub), LongestLastNameLen + 1, 10) = sCrtState
                End If
                If SortByState Then
                    Mid(SortArray(SortSub), 1, 10) = sCrtState
                    Mid(SortArray(SortSub), 11, LongestLastNameLen) = sXLastName
                End If
                Mid(SortArray(SortSub), LongestLastNameLen + 10 + 1, 5) = sXSub
                TotSortSub = SortSub

            Next CardSub

            ' CLstTotCardSub is at least 1 here, because zero exits earlier, so this sort needs no
            ' empty check.
            QSort(SortArray, 1, TotSortSub, sSortOrder)
            PrintDetails()

        End If


        ' When nothing was written and the run was not cancelled, the user is told the report is
        ' empty.
        If Not PrtCancelled Then
            If SomethingPrinted = 0 Then
                sTxt = "No output to print for Report "
                iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
            End If
        End If
        MainWrapup()

    End Sub

    Private Sub PrintListReport()

        sLastID = ""
        sLast2ndLevel = ""
        sLastAlpha = ""
        For SortSub = 1 To TotSortSub

            If PrintToFile And SortSub = 1 Then
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TotSortSub
                Progress.Text = "Writing to Excel ..."
                Progress.Show()
                ProgressShowing = True
            End If

            ' On a full page only NewPage is raised; DoNewPage decides below whether a heading is
            ' written.
            If Not TotLines < RptLines Then
                NewPage = -1                'dont start a new page yet.  Wait till after the header is printed
                NeedHdg = 0
            End If

            If NeedHdg Or NewPage Then
                NeedHdg = -1
                DoNewPage()
            End If
            If PrtCancelled Then
                Exit For
            End If

            ' In demo mode output stops after about 20 rows or lines with sCeasePrinting, unless
            ' Lorlaro is set. PrtCancelled then also suppresses the "no output" message.
            If SKRunMode = "Demo" And (TotLines > 20 Or XLRow > 20) And Not Lorlaro Then
                XLRow = XLRow + 1
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = -1
                Exit For
            End If

            'sort array has identifiers, surnames, and customer sub
            'CrtSub is synonymous with the Card Sub (below cardfile routine matches the card pointer in sort array)
            CrtSub = Val(Mid(SortArray(SortSub), SortLen - 4))

            If GroupByIdentifier Then
                'check first identifier letter
                CrtNbr = Val(Left(SortArray(SortSub), 2))    'any period with no identifier has a crtnbr = 00 (ZZ)
                If CrtNbr > 0 Then sCrtID = Mid(sUserIdents, CrtNbr, 1)
                'initial display
                If sCrtID <> sLastID Then              'keep track of 1st Identifier
                    ' The first group gets no blank row above it. Later groups get one, and start
                    ' a new page when PrintNewPage is set or fewer than 10 lines remain.
                    If sLastID <> "" Or SomethingPrinted Then  'and if more than one record printed then start a new dBase.   
                        'totLines needs to still have the last lines count, so do the newline after 
                        XLRow = XLRow + 1                    '   Add a line to the end of "sublist" for splitting
                        If (PrintNewPage Or Not TotLines < RptLines - 10) Then
                            NeedHdg = -1                         'Reprint a Heading on a new page
                            NewPage = -1                         'Start a new page
                            DoNewPage()                      'if option to start each identifier on a new page
                        End If
                    End If                                   'end of iff (LastId <> "" Or SomethingPrinted)
                    IDFSub = Asc(sCrtID) - 64
                    If IDFSub > 0 And IDFSub < 27 Then sCrtIDFDescr = UCase(IDFDescr(IDFSub))
                    XLWS.Cells(XLRow, LastNameCol).Font.Bold = True
                    XLWS.Cells(XLRow, LastNameCol).Value = UCase(sCrtIDFDescr)
                    XLRow = XLRow + 2
                    XLWS.Cells(XLRow, LastNameCol).Font.Bold = False
                    sLastID = sCrtID
                    ' Clearing sLastAlpha stops a letter gap from being added directly under a
                    ' group heading.
                    sLastAlpha = ""           'always start the 1st alpha after a prime identifier
                End If             'end of if sCrtID <> sLastID
                'FStLevel refers to the first Level within a Identifier, eg Concert might have bands
                'SndLevel could contain other artists

                Crt2ndNbr = CShort(Val(Mid(SortArray(SortSub), 3, 2)))

                If Crt2ndNbr > 0 Then
                    sCrt2nd = Mid(sUserSecondLevel, Crt2ndNbr, 1)
                    IDF2ndSub = Asc(sCrt2nd) - 64
                    If IDF2ndSub > 0 And IDF2ndSub < 27 Then sCrt2ndLevel = UCase(IDFDescr(IDF2ndSub))          '1st letter of Idf

                    'initial display
                    If sCrt2ndLevel <> sLast2ndLevel Then                  'keep track of 2nd Identifier
                        ' TotLines is tested after the blank row, so a group heading is never
                        ' written within the last 10 lines of a page.
                        If sLast2ndLevel <> "" Then XLRow = XLRow + 1        'Added a line to the end of previous previous "bands"                         
                        'totLines needs to still have the last lines count, so do the newline here 
                        If TotLines >= RptLines - 10 Then
                            NeedHdg = -1                         'Reprint a Heading on a new page
                            NewPage = -1                         'Start a new page
                            DoNewPage()                        'if option to start each identifier on a new page
                        End If
                        XLWS.Cells(XLRow, LastNameCol).Font.Bold = True
                        XLWS.Cells(XLRow, LastNameCol).Value = UCase(sCrt2ndLevel)
                        XLRow = XLRow + 2
                        XLWS.Cells(XLRow, LastNameCol).Font.Bold = False
                        sLastAlpha = ""                   'start with a new group of names at this point.
                    End If
                    sLast2ndLevel = sCrt2ndLevel
                End If

            End If             'end of GroupByIdentifier

            If GroupByList Then

                'here we check changes to CrdListX
                sCrtListName = Left(SortArray(SortSub), LongestListEntry)
                ' The placeholder is shown as "No Setting allocated" once it is recognised by its
                ' leading-space prefix.
                If Left(sCrtListName, 8) = " No sett" Then sCrtListName = "No Setting allocated"
                If sCrtListName <> sLastListName Then
                    If sLastListName <> "" Or SomethingPrinted Then        'If we have a group of entries to complete before starting next group, do it here
                        XLRow = XLRow + 1                  'w printed a list, add a blank line
                        If PrintNewPage Or Not TotLines < RptLines - 10 Then
                            NeedHdg = -1
                            NewPage = -1
                            DoNewPage()
                        End If
                        sLastList2Name = ""               'start the 2nd list with a new name
                    End If

                    XLWS.Cells(XLRow, LastNameCol).Font.Bold = True
                    XLWS.Cells(XLRow, LastNameCol).Value = UCase(sCrtListName)
                    XLRow = XLRow + 1
                    XLWS.Cells(XLRow, LastNameCol).Font.Bold = False
                    sLastListName = sCrtListName
                    sLastAlpha = ""           'always start the 1st alpha after a prime identifier
                End If             'end of if sCrtID <> sLastID

                If Level2GroupNbr > 0 Then
                    sCrtList2Name = Mid(SortArray(SortSub), LongestListEntry + 1, LongestListEntry)
                    ' When no level-2 list was chosen, no second-level heading is written.
                    If sCrtList2Name <> "" Then
                        If sCrtList2Name <> sLastList2Name Then
                            If sLastList2Name <> "" Then
                                XLRow = XLRow + 1                       'printed Level2Group - add blank line
                            End If
                            XLWS.Cells(XLRow, LastNameCol).Font.Bold = True
                            XLWS.Cells(XLRow, LastNameCol).Value = UCase(sCrtList2Name)
                            XLRow = XLRow + 1
                            XLWS.Cells(XLRow, LastNameCol).Font.Bold = False
                            sLastAlpha = ""                             'always start first alpha after a prime identifier
                        End If
                        sLastList2Name = sCrtList2Name
                    End If
                End If

            End If             'end of GroupByList

            ' The last name is upper-cased and cut to the capped width, and its first letter
            ' drives the gap logic.
            sCrtLastName = UCase(Left(CrdLastName(CrtSub), LongestLastNameLen))
            'to print the Alphabet address, check the first letter of the name
            sCrtAlpha = Left(sCrtLastName, 1)
            ' A gap row is added only between names with different first letters within one group.
            ' Identifier mode uses the primary identifier's IDFSpaces entry; list mode requires
            ' sUserSpaces = "Y".
            If sCrtAlpha <> sLastAlpha And sLastAlpha <> "" Then
                NeedGap = 0
                If GroupByIdentifier Then
                    If IDFSpaces(IDFSub) Then NeedGap = -1
                End If
                If GroupByList Then
                    If sUserSpaces = "Y" Then NeedGap = -1
                End If
                If NeedGap Then
                    XLRow = XLRow + 1               'printed previous alpha, do not add lines at start of 1st alpha
                    TotLines = TotLines + 1
                End If
            End If

            sLastAlpha = sCrtAlpha

            'sort array has identifiers, surnames, and customer sub

            'sCrtID Is being used as a dBase row count
            sCrtFirstName = Left(CrdFirstName(CrtSub), LongestFirstNameLen)          'this truncates extra filler
            sCrtSalut = CrdSalut(CrtSub)
            If Not UseAddress2 Then
                If UseColumns Then
                    sCrtAddr1 = CrdAddr1(CrtSub)
                    sCrtAddr2 = CrdAddr2(CrtSub)
                    sCrtAddr3 = CrdAddr3(CrtSub)
                    sCrtAddr4 = CrdAddr4(CrtSub)
                    sCrtCity = CrdCity(CrtSub)
                    sCrtState = CrdState(CrtSub)
                    sCrtPostCode = CrdPostCode(CrtSub)
                Else
                    sCrtAddress = CrdAddress(CrtSub)
                    If CrdCity(CrtSub) <> "" Then sCrtAddress = sCrtAddress + ", " + CrdCity(CrtSub)
                    If CrdState(CrtSub) <> "" Then sCrtAddress = sCrtAddress + ", " + CrdState(CrtSub)
                    If CrdPostCode(CrtSub) <> "" Then sCrtAddress = sCrtAddress + ", " + CrdPostCode(CrtSub)
                End If
            Else
                If UseColumns Then
                    sCrtAddr1 = CrdSet2Addr1(CrtSub)
                    sCrtAddr2 = CrdSet2Addr2(CrtSub)
                    sCrtAddr3 = CrdSet2Addr3(CrtSub)
                    sCrtAddr4 = CrdSet2Addr4(CrtSub)
                    sCrtCity = CrdSet2City(CrtSub)
                    sCrtState = CrdSet2State(CrtSub)
                    sCrtPostCode = CrdSet2PostCode(CrtSub)
                Else
                    sCrtAddress = CrdSet2Address(CrtSub)
                    If CrdSet2City(CrtSub) <> "" Then sCrtAddress = sCrtAddress + ", " + CrdSet2City(CrtSub)
                    If CrdSet2State(CrtSub) <> "" Then sCrtAddress = sCrtAddress + ", " + CrdSet2State(CrtSub)
                    If CrdSet2PostCode(CrtSub) <> "" Then sCrtAddress = sCrtAddress + ", " + CrdSet2PostCode(CrtSub)
                End If
            End If

            If Not UseContact2 Then
                sCrtPhone1 = CrdPhone1(CrtSub)
                sCrtPhone2 = CrdPhone2(CrtSub)
                sCrtContact = CrdContact(CrtSub)
                sCrtEmail = CrdEmail(CrtSub)
            Else
                sCrtPhone1 = CrdSet2Phone1(CrtSub)
                sCrtPhone2 = CrdSet2Phone2(CrtSub)
                sCrtContact = CrdSet2Contact(CrtSub)
                sCrtEmail = CrdSet2Email(CrtSub)
            End If

            sCrtDisplayID = CrdIdent(CrtSub)
            If sCrtSalut <> "" Or sCrtFirstName <> "" Then
                sComma = ", "
                ' The salutation is placed before the first name; with neither present the
                ' first-name part is cleared.
                If sCrtSalut <> "" Then sCrtFirstName = sCrtSalut + " " + sCrtFirstName
            Else
                sComma = ""
                sCrtFirstName = ""
            End If
            XLWS.Cells(XLRow, LastNameCol).Value = sCrtLastName + sComma + sCrtFirstName
            If UseColumns Then
                XLWS.Cells(XLRow, Addr1Col).Value = sCrtAddr1
                If FoundAddr2 Then XLWS.Cells(XLRow, Addr2Col).Value = sCrtAddr2
                If FoundAddr3 Then XLWS.Cells(XLRow, Addr3Col).Value = sCrtAddr3
                If FoundAddr4 Then XLWS.Cells(XLRow, Addr4Col).Value = sCrtAddr4
                XLWS.Cells(XLRow, CityCol).Value = sCrtCity
                XLWS.Cells(XLRow, StateCol).Value = sCrtState
                XLWS.Cells(XLRow, PostCodeCol).Value = sCrtPostCode
            Else
                XLWS.Cells(XLRow, AddressCol).Value = sCrtAddress
            End If

            If PrintPhone1 Then XLWS.Cells(XLRow, Phone1Col).Value = sCrtPhone1
            If PrintPhone2 Then XLWS.Cells(XLRow, Phone2Col).Value = sCrtPhone2
            If PrintContact Then XLWS.Cells(XLRow, ContactCol).Value = sCrtContact
            If PrintEmail Then XLWS.Cells(XLRow, EmailCol).Value = sCrtEmail
            If PrintIdents Then XLWS.Cells(XLRow, IdentCol).Value = sCrtDisplayID

            XLRow = XLRow + 1
            SomethingPrinted = -1
            If PrintToFile Then
                Progress.PBar.Value = SortSub
                System.Windows.Forms.Application.DoEvents()
            End If

        Next SortSub

    End Sub

    Private Sub PrintDetails()

        For SortSub = 1 To TotSortSub

            ' The progress form is shown once, guarded by ProgressShowing rather than by SortSub.
            If PrintToFile And Not ProgressShowing Then      ' dont print PrintDetails if it will not print to a form.
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = TotSortSub
                Progress.Text = "Writing to Excel ..."
                Progress.Show()
                ProgressShowing = True
            End If


            If Not TotLines < RptLines Then
                NewPage = -1                'dont start a new page yet.  Wait till after the header is printed
                NeedHdg = 0
            End If

            If NeedHdg Or NewPage Then
                NeedHdg = -1
                DoNewPage()
            End If

            If PrtCancelled Then                'do in this sequence because of how we do reprint report option
                Exit For
            End If

            If SKRunMode = "Demo" And (TotLines > 20 Or XLRow > 20) And Not Lorlaro Then
                XLRow = XLRow + 1
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = -1
                Exit For
            End If

            'sort array has identifiers, surnames, and customer sub

            'sCrtID Is being used as a dBase row count
            CrtSub = Val(Mid(SortArray(SortSub), SortLen - 4))
            sCrtName = CrdLastName(CrtSub)
            If CrdFirstName(CrtSub) <> "" Then sCrtName = sCrtName + ", " + CrdFirstName(CrtSub)
            If Not UseAddress2 Then
                If UseColumns Then
                    sCrtAddr1 = CrdAddr1(CrtSub)
                    sCrtAddr2 = CrdAddr2(CrtSub)
                    sCrtAddr3 = CrdAddr3(CrtSub)
                    sCrtAddr4 = CrdAddr4(CrtSub)
                    sCrtCity = CrdCity(CrtSub)
                    sCrtPostCode = CrdPostCode(CrtSub)
                Else
                    sCrtAddress = CrdAddress(CrtSub)
                    If CrdCity(CrtSub) <> "" Then sCrtAddress = sCrtAddress + ", " + CrdCity(CrtSub)
                    If CrdState(CrtSub) <> "" Then sCrtAddress = sCrtAddress + ", " + CrdState(CrtSub)
                    If CrdPostCode(CrtSub) <> "" Then sCrtAddress = sCrtAddress + ", " + CrdPostCode(CrtSub)
                End If
                sCrtState = CrdState(CrtSub)
            Else
                If UseColumns Then
                    sCrtAddr1 = CrdSet2Addr1(CrtSub)
                    sCrtAddr2 = CrdSet2Addr2(CrtSub)
                    sCrtAddr3 = CrdSet2Addr3(CrtSub)
                    sCrtAddr4 = CrdSet2Addr4(CrtSub)
                    sCrtCity = CrdSet2City(CrtSub)
                    sCrtPostCode = CrdSet2PostCode(CrtSub)
                Else
                    sCrtAddress = CrdSet2Address(CrtSub)
                    If CrdSet2City(CrtSub) <> "" Then sCrtAddress = sCrtAddress + ", " + CrdSet2City(CrtSub)
                    If CrdSet2State(CrtSub) <> "" Then sCrtAddress = sCrtAddress + ", " + CrdSet2State(CrtSub)
                    If CrdSet2PostCode(CrtSub) <> "" Then sCrtAddress = sCrtAddress + ", " + CrdSet2PostCode(CrtSub)
                End If
                sCrtState = CrdSet2State(CrtSub)
            End If
            'Fudge for 612632362008 client
            If CompanySerialNumber = "612632362008" Then sCrtState = CrdSet2State(CrtSub)

            If Not UseContact2 Then
                sCrtPhone1 = CrdPhone1(CrtSub)
                sCrtPhone2 = CrdPhone2(CrtSub)
                sCrtContact = CrdContact(CrtSub)
                sCrtEmail = CrdEmail(CrtSub)
            Else
                sCrtPhone1 = CrdSet2Phone1(CrtSub)
                sCrtPhone2 = CrdSet2Phone2(CrtSub)
                sCrtContact = CrdSet2Contact(CrtSub)
                sCrtEmail = CrdSet2Email(CrtSub)
            End If

            sCrtDisplayID = CrdIdent(CrtSub)

            ' sLastState starts as "INITIAL", so no blank row goes above the first state group;
            ' each later state change adds one blank row.
            If SortByState Then
                If sCrtState <> sLastState Then
                    If sLastState <> "INITIAL" Then XLRow = XLRow + 1
                End If
                sLastState = sCrtState
            End If
            XLWS.Cells(XLRow, LastNameCol).Value = sCrtName
            If UseColumns Then
                XLWS.Cells(XLRow, Addr1Col).Value = sCrtAddr1
                If FoundAddr2 Then XLWS.Cells(XLRow, Addr2Col).Value = sCrtAddr2
                If FoundAddr3 Then XLWS.Cells(XLRow, Addr3Col).Value = sCrtAddr3
                If FoundAddr4 Then XLWS.Cells(XLRow, Addr4Col).Value = sCrtAddr4
                XLWS.Cells(XLRow, CityCol).Value = sCrtCity
                XLWS.Cells(XLRow, StateCol).Value = sCrtState
                XLWS.Cells(XLRow, PostCodeCol).Value = sCrtPostCode
            Else
                XLWS.Cells(XLRow, AddressCol).Value = sCrtAddress
                If SortByState Then XLWS.Cells(XLRow, StateCol).Value = sCrtState
            End If

            If PrintPhone1 Then XLWS.Cells(XLRow, Phone1Col).Value = sCrtPhone1
            If PrintPhone2 Then XLWS.Cells(XLRow, Phone2Col).Value = sCrtPhone2
            If PrintContact Then XLWS.Cells(XLRow, ContactCol).Value = sCrtContact
            If PrintEmail Then XLWS.Cells(XLRow, EmailCol).Value = sCrtEmail

            If CompanySerialNumber = "612632362008" Then
                XLWS.Cells(XLRow, Set2Addr1Col).Value = CrdSet2Addr1(CrtSub)
                XLWS.Cells(XLRow, Set2Addr2Col).Value = CrdSet2Addr2(CrtSub)
                XLWS.Cells(XLRow, Set2CityCol).Value = CrdSet2City(CrtSub)
                XLWS.Cells(XLRow, Set2StateCol).Value = CrdSet2State(CrtSub)
                XLWS.Cells(XLRow, Set2PostCodeCol).Value = CrdSet2PostCode(CrtSub)
                XLWS.Cells(XLRow, Set2EmailCol).Value = CrdSet2Email(CrtSub)

                ' Each identifier letter is sorted into one of three columns: A-I and V-W go to
                ' the first, J-T to the second, and Y-Z to the third. U and X are not shown, and a
                ' later letter in the same range replaces an earlier one. "BKY" gives IDFDescr(2),
                ' IDFDescr(11) and IDFDescr(25).
                sTxt = CrdIdent(CrtSub)
                sX1 = ""
                sX2 = ""
                sX3 = ""
                For I = 1 To Len(sTxt)
                    sX = Mid(sTxt, I, 1)
                    ' The letter's position is taken from sLetters, which still holds the full
                    ' alphabet here because only the CRDLST path shortens it.
                    N = InStr(sLetters, sX)
                    If sX >= "A" And sX <= "I" Then sX1 = IDFDescr(N)
                    If sX >= "V" And sX <= "W" Then sX1 = IDFDescr(N)
                    If sX >= "J" And sX <= "T" Then sX2 = IDFDescr(N)
                    If sX >= "Y" And sX <= "Z" Then sX3 = IDFDescr(N)
                Next I

                XLWS.Cells(XLRow, Ident1Col).Value = sX1
                XLWS.Cells(XLRow, Ident2Col).Value = sX2
                XLWS.Cells(XLRow, Ident3Col).Value = sX3
            Else
                If PrintIdents Then XLWS.Cells(XLRow, IdentCol).Value = CrdIdent(CrtSub)
            End If

            If PrintLists Then
                XLWS.Cells(XLRow, List1Col).Value = CrdListText1(CrtSub)
                XLWS.Cells(XLRow, List2Col).Value = CrdListText2(CrtSub)
                XLWS.Cells(XLRow, List3Col).Value = CrdListText3(CrtSub)
            End If

            XLRow = XLRow + 1
            SomethingPrinted = -1
            If PrintToFile Then
                Progress.PBar.Value = SortSub
                System.Windows.Forms.Application.DoEvents()
            End If

        Next SortSub

    End Sub

    ''' <summary>
    ''' This writes the page heading and column titles and resets TotLines. After output has been
    ''' written, a call with NeedHdg = 0 only clears NewPage and writes nothing.
    ''' </summary>
    Private Sub DoNewPage()

        TotLines = 0
        NoDateStamp = -1
        If RptNo = "CRDLST" Then HdgText = "Card List"
        If RptNo = "CRDTLS" Then HdgText = "Customer Details"

        If PrintToFile Then
            MergeCols = "BC"
            If SomethingPrinted Then
                If NeedHdg = 0 Then                             'should be triggered when starting the first alpha
                    NewPage = 0                                 'in the 2nd level using different card header logic
                    Exit Sub
                End If
                If NewPageFlag Then
                    ' A manual page break goes at the current row before the new heading, and the
                    ' page number restarts.
                    XLWS.HPageBreaks.Add(XLWS.Cells(XLRow, 14))
                    NeedHdg = -1
                    PageNbr = 0
                End If

            End If
        End If

        Call ReportHeading(ShowPrtDialog, NeedHdg, NewPage, HdgText, HdgTabs, MergeCols, NoDateStamp,
                           TotLines, XLRow, PrnCopies, PrtCancelled)

        If PrtCancelled Then Exit Sub

        If RptNo = "CRDLST" Then
            XLWS.Columns("A:H").ColumnWidth = 25

            If SuppressHeadings = 0 Then
                XLWS.Range(XLWS.Cells(XLRow, LastNameCol), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True
                XLWS.Cells(XLRow, LastNameCol).Value = "Name"

                If UseColumns Then
                    XLWS.Cells(XLRow, Addr1Col).Value = "Address1"
                    If FoundAddr2 Then
                        XLWS.Cells(XLRow, Addr2Col).Value = "Address2"
                        XLWS.Columns(Addr1Col & ":" & Addr2Col).ColumnWidth = 18
                    End If
                    If FoundAddr3 Then
                        XLWS.Cells(XLRow, Addr3Col).Value = "Address3"
                        XLWS.Columns(Addr3Col & ":" & Addr3Col).ColumnWidth = 18
                    End If
                    If FoundAddr4 Then
                        XLWS.Cells(XLRow, Addr4Col).Value = "Address4"
                        XLWS.Columns(Addr4Col & ":" & Addr4Col).ColumnWidth = 18
                    End If
                Else
                    XLWS.Cells(XLRow, AddressCol).Value = "Address"
                    XLWS.Columns(AddressCol & ":" & AddressCol).ColumnWidth = 40
                End If
                If PrintPhone1 Then
                    XLWS.Cells(XLRow, Phone1Col).Value = "Phone1"
                End If
                If PrintPhone2 Then
                    XLWS.Cells(XLRow, Phone2Col).Value = "Phone2"
                End If
                If PrintContact Then
                    XLWS.Cells(XLRow, ContactCol).Value = "Contact"
                End If
                If PrintEmail Then
                    XLWS.Cells(XLRow, EmailCol).Value = "Email"
                    XLWS.Columns(EmailCol & ":" & EmailCol).ColumnWidth = 25
                End If
                If PrintIdents Then
                    XLWS.Cells(XLRow, IdentCol).Value = "Identifiers"
                End If

                XLWS.Range(XLWS.Cells(XLRow, LastNameCol), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False 'reset for body of report
                XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
                ' Advancing two rows leaves a blank row under the bordered heading.
                XLRow = XLRow + 2
            End If

        End If

        If RptNo = "CRDTLS" Then

            XLWS.Range(XLWS.Cells(XLRow, LastNameCol), XLWS.Cells(XLRow, sRightCol)).Font.Bold = True 'bold heading
            XLWS.Columns("A:A").ColumnWidth = 20                    'Name
            XLWS.Columns("B:B").ColumnWidth = 14
            XLWS.Cells(XLRow, LastNameCol).Value = "Name"

            If UseColumns Then
                XLWS.Cells(XLRow, Addr1Col).Value = "Address1"
                If FoundAddr2 Then
                    XLWS.Cells(XLRow, Addr2Col).Value = "Address2"
                    XLWS.Columns(Addr1Col & ":" & Addr2Col).ColumnWidth = 18
                End If
                If FoundAddr3 Then
                    XLWS.Cells(XLRow, Addr3Col).Value = "Address3"
                    XLWS.Columns(Addr3Col & ":" & Addr3Col).ColumnWidth = 18
                End If
                If FoundAddr4 Then
                    XLWS.Cells(XLRow, Addr4Col).Value = "Address4"
                    XLWS.Columns(Addr4Col & ":" & Addr4Col).ColumnWidth = 18
                End If
                XLWS.Cells(XLRow, CityCol).Value = "City"
                XLWS.Cells(XLRow, StateCol).Value = "State"
                XLWS.Cells(XLRow, PostCodeCol).Value = "PostCode"
                XLWS.Columns(CityCol & ":" & PostCodeCol).ColumnWidth = 12
            Else
                XLWS.Cells(XLRow, AddressCol).Value = "Address"
                XLWS.Columns(AddressCol & ":" & AddressCol).ColumnWidth = 40
                If SortByState Then XLWS.Cells(XLRow, StateCol).Value = "State"
            End If

            If PrintPhone1 Then
                XLWS.Cells(XLRow, Phone1Col).Value = "Phone1"
            End If
            If PrintPhone2 Then
                XLWS.Cells(XLRow, Phone2Col).Value = "Phone2"
            End If
            If PrintContact Then
                XLWS.Cells(XLRow, ContactCol).Value = "Contact"
            End If
            If PrintEmail Then
                XLWS.Cells(XLRow, EmailCol).Value = "Email"
                XLWS.Columns(EmailCol & ":" & EmailCol).ColumnWidth = 25
            End If

            If CompanySerialNumber = "612632362008" Then
                XLWS.Cells(XLRow, Set2Addr1Col).Value = "Address1"
                XLWS.Cells(XLRow, Set2Addr2Col).Value = "Address2"
                XLWS.Cells(XLRow, Set2CityCol).Value = "City"
                XLWS.Cells(XLRow, Set2StateCol).Value = "State"
                XLWS.Cells(XLRow, Set2PostCodeCol).Value = "PostCode"
                XLWS.Cells(XLRow, Set2EmailCol).Value = "Email"

                XLWS.Cells(XLRow, Ident1Col).Value = "Rep"
                XLWS.Cells(XLRow, Ident2Col).Value = "State"
                XLWS.Cells(XLRow, Ident3Col).Value = "Marketing"
            Else
                If PrintIdents Then
                    XLWS.Cells(XLRow, IdentCol).Value = "Identifiers"
                End If
            End If

            If PrintLists Then

                XLWS.Cells(XLRow, List1Col).Value = "List1"
                XLWS.Cells(XLRow, List2Col).Value = "List2"
                XLWS.Cells(XLRow, List3Col).Value = "List3"

            End If

            XLWS.Range(XLWS.Cells(XLRow, LastNameCol), XLWS.Cells(XLRow, sRightCol)).Font.Bold = False
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow, sRightCol)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous

            XLRow = XLRow + 2

        End If

    End Sub

    ''' <summary>
    ''' This loads every customer into the Crd arrays, using subscripts from 1 to CLstTotCardSub,
    ''' with index 0 unused. Escape or a declined retry leaves CLST_CustomersRead unset, so the next
    ''' run reads again.
    ''' </summary>
    Public Sub CSTLST_ReadCardDetails(ByRef CLstTotCardSub As Integer)

        Okay = True
        RecCount = 0
        CLstTotCardSub = 0
        CLstMaxCardSub = 0

        FoundAddr2 = 0
        FoundAddr3 = 0
        FoundAddr4 = 0
        sIDGList = ""

        'now collect the CardRecord for each card and read appropriate data
        ReadingDBase.Msg.Text = "Requesting Customer details ..."
        ReadingDBase.Show()

        Dim contactService1 As MYOB.AccountRight.SDK.Services.Contact.CustomerService = New MYOB.AccountRight.SDK.Services.Contact.CustomerService(APIConfig, Nothing, APITokens)
        Dim pagedCollection1 As PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Contact.Customer)
        Dim collectionDetails1 As New List(Of MYOB.AccountRight.SDK.Contracts.Version2.Contact.Customer)

        ' Pages of 100 are requested; skip starts at -100 so the first request uses skip 0, then
        ' 100, 200 and so on. An empty page ends the loop.
        PageTopV = 100
        PageSkipV = -100


        Do 'start of the loop allowing reading of Paged Sales blocks instead of Criteria (single transactions).
            PageSkipV = PageSkipV + 100
            Dim customer As MYOB.AccountRight.SDK.Contracts.Version2.Contact.Customer
            Try
                sX = "?$top=" & PageTopV & "&$skip=" & PageSkipV
                pagedCollection1 = contactService1.GetRange(APIDataFile, sX, APICredentials)

                If pagedCollection1.Items.Count = 0 Then Exit Do

                For Each customer In pagedCollection1.Items
                    collectionDetails1.Add(customer)
                Next customer

            Catch ex As Exception
                Okay = False
                sX = "Error when reading Customers: " & vbCrLf
                sX = sX & InterpretMYOBException(ex)
                If TimeOutError Then
                    sX = sX & "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, MsgBoxStyle.YesNo, "An Error has occured")
                    If iMsgR = MsgBoxResult.No Then
                       EscapeKeyPressed = True
                    End If
                Else
                    MessageBox.Show(sX, "An Error has occured ")
                    EscapeKeyPressed = True
                End If
                If EscapeKeyPressed Then
                    ReadingDBase.Close()
                    Okay = False
                    Exit Sub
                End If
                ' After a timeout the user can continue. The read then restarts from skip 0 and
                ' the partial list is cleared so no customer is added twice.
                PageTopV = 100
                PageSkipV = -100
                TimeOutError = False
                collectionDetails1.Clear()
            End Try

        Loop

        ' The arrays are later searched with BinarySearch on CrdRecUID, so this sort must leave
        ' customers in the order that search expects, matching CustLoadedByID.
        collectionDetails1.Sort(New CustomerSorter)

        Dim customer1 As MYOB.AccountRight.SDK.Contracts.Version2.Contact.Customer

        For Each customer1 In collectionDetails1
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = collectionDetails1.Count
                Progress.Text = "Reading Customers ..."
                Progress.Show()
                ProgressShowing = True
            End If

            ' Skipped inactive customers take no subscript, so they never appear in either report.
            If Not customer1.IsActive And Not IncludeInactiveCustomers Then Continue For
            sCrtUID = customer1.UID.ToString

            'check for non Individuals, retrieve customer.firstname
            sX = CStr(customer1.IsIndividual)
            ' A non-individual card has no first name and its company name is stored as the last
            ' name, so it sorts and prints by company name.
            If sX Then
                sCrtFirstName = RTrim(customer1.FirstName)          'this routine doesnt work for UK office which uses "Company"
                sCrtLastName = RTrim(customer1.LastName)
            Else
                sCrtFirstName = ""
                sCrtLastName = RTrim(customer1.CompanyName)           'try this latter version
            End If

            sXCardIdents = ""
            For I = 0 To 25             ' Generate All the text labels for the identifiers
                Try
                    If Not customer1.Identifiers(I).Value Is Nothing Then sX1 = customer1.Identifiers(I).Value ' this is not used at present, but can be. Just need to replicate the code from DefineCFKeywords sub
                    If Not customer1.Identifiers(I).Label Is Nothing Then sX2 = customer1.Identifiers(I).Label
                    If sX2 <> "" Then
                        ' The identifier's value letter picks the IDFDescr slot ("B" gives 2). An
                        ' empty value makes Asc fail, and the Try skips that identifier.
                        N = Asc(sX1) - 64          ' generate a sub ID from 1 to 26
                        IDFDescr(N) = sX2              ' store in sub ID for the Label
                    End If
                    ' sXCardIdents collects the value letters of the card's identifiers. Every
                    ' test on CrdIdent is a letter search in this string.
                    sXCardIdents = sXCardIdents & sX1              ' each card can have multiple idents.  This shows all 26, even those not used
                Catch ex As Exception
                    'no need even interpreting the exception, just ignore this result
                End Try
            Next

            ' These are cleared per card so a card with no list value passes "" rather than the
            ' previous card's text.
            sX1 = "" : sX2 = "" : sX3 = "" : sXA1 = "" : sXA2 = "" : sXA3 = ""  'CustomLists have FK and ID, and use a Nullable conbination of values and we set just 2 by program

            Try
                sX1 = customer1.CustomList1.Value.ToString
            Catch ex As Exception

            End Try
            Try
                sX2 = customer1.CustomList2.Value.ToString
            Catch ex As Exception

            End Try
            Try
                sX3 = customer1.CustomList3.Value.ToString
            Catch ex As Exception

            End Try

            Try
                sXA1 = customer1.CustomList1.Value.ToString ' don't need to fint this, just need to dhow that it is availale
            Catch ex As Exception

            End Try
            Try
                sXA2 = customer1.CustomList2.Value.ToString  ' don't need to fint this, just need to dhow that it is availale
            Catch ex As Exception

            End Try
            Try
                sXA3 = customer1.CustomList3.Value.ToString  ' don't need to fint this, just need to dhow that it is availale
            Catch ex As Exception

            End Try

            For I = 1 To 3
                If I = 1 Then
                    sX = sX1
                    ' FindCustomerCustomListID is given the list number and the value text, and
                    ' returns the list ID in XLong.
                    FindCustomerCustomListID(I, sX, XLong)          ' pass the name back up in sX and the id back up in XLong
                    XList1ID = XLong                            'find the list ID (a 32 Bit int) - addresses errors in former Version
                End If
                If I = 2 Then
                    sX = sX2
                    FindCustomerCustomListID(I, sX, XLong)          ' pass the name back up in sX and the id back up in XLong
                    XList2ID = XLong
                End If
                If I = 3 Then
                    sX = sX3
                    FindCustomerCustomListID(I, sX, XLong)          ' pass the name back up in sX and the id back up in XLong
                    XList3ID = XLong
                End If
            Next

            'get SPerson
            Try
                sCrtSPersonUID = customer1.SellingDetails.SalesPerson.UID.ToString
            Catch ex As Exception
                sCrtSPersonUID = ""
            End Try

            'reset the address fields as not every card has all fields
            ClearAddresses()

            ' Addresses(0) is the card's first address. A card without one gets empty fields,
            ' because each access has its own Try.
            Try
                sCrtAddress = customer1.Addresses(0).Street
            Catch ex As Exception
                sCrtAddress = ""
            End Try

            CSTLST_GetAddressLines(sCrtAddress)
            Try
                sCrtCity = customer1.Addresses(0).City
            Catch ex As Exception
                sCrtCity = ""
            End Try
            Try
                sCrtState = customer1.Addresses(0).State
            Catch ex As Exception
                sCrtState = ""
            End Try
            Try
                sCrtPostCode = customer1.Addresses(0).PostCode
            Catch ex As Exception
                sCrtPostCode = ""
            End Try
            Try
                sCrtPhone1 = customer1.Addresses(0).Phone1
            Catch ex As Exception
                sCrtPhone1 = ""
            End Try
            Try
                sCrtPhone2 = customer1.Addresses(0).Phone2
            Catch ex As Exception
                sCrtPhone2 = ""
            End Try
            Try
                sCrtContact = customer1.Addresses(0).ContactName
            Catch ex As Exception
                sCrtContact = ""
            End Try
            Try
                sCrtEmail = customer1.Addresses(0).Email
            Catch ex As Exception
                sCrtEmail = ""
            End Try
            Try
                sCrtContact = customer1.Addresses(0).ContactName
            Catch ex As Exception
                sCrtContact = ""
            End Try
            Try
                sCrtSalutation = customer1.Addresses(0).Salutation
            Catch ex As Exception
                sCrtSalutation = ""
            End Try

            UpdateCSTLSTCards()
            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount

            System.Windows.Forms.Application.DoEvents()
            If EscapeKeyPressed Then
                Exit For
            End If
        Next customer1
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
        If EscapeKeyPressed Then Exit Sub
        CLST_CustomersRead = True       'call to stop reading cards again and again for each report
        CustLoadedByID = True               ' flag the globals as having a card file in ID order

    End Sub

    Private Sub ClearAddresses()

        sCrtAddress = "" : sCrtAddr1 = "" : sCrtAddr2 = "" : sCrtAddr3 = "" : sCrtAddr4 = ""
        sCrtCity = "" : sCrtState = "" : sCrtPostCode = ""
        sCrtPhone1 = "" : sCrtPhone2 = "" : sCrtContact = "" : sCrtEmail = ""
        sCrtSalutation = ""

    End Sub

    ''' <summary>
    ''' This splits a street text into at most four lines at commas, after turning tabs and CR LF
    ''' pairs into commas. Any segment after the fourth is dropped, and a lone CR or LF stays in the
    ''' text.
    ''' </summary>
    Public Sub CSTLST_GetAddressLines(ByRef sCrtAddress As String)

        'this code breaks up the address into lines
        'most options probably want CrtAddress used by other reports
        sCrtAddr1 = "" : sCrtAddr2 = "" : sCrtAddr3 = "" : sCrtAddr4 = ""

        sCrtAddress = Replace(sCrtAddress, vbTab, ",")
        sCrtAddress = Replace(sCrtAddress, vbCrLf, ",")
        ' Segment text is kept as is, so spaces after a comma stay. "1 Main St" CR LF "Unit 4,
        ' North" gives "1 Main St", "Unit 4" and " North".
        sX1 = "" : N = 0
        For I = 1 To Len(sCrtAddress)
            sX = Mid(sCrtAddress, I, 1)
            If sX = "," Then
                N = N + 1
                If N = 1 Then
                    sCrtAddr1 = sX1
                    sX1 = ""
                End If
                If N = 2 Then
                    sCrtAddr2 = sX1
                    sX1 = ""
                End If
                If N = 3 Then
                    sCrtAddr3 = sX1
                    sX1 = ""
                End If
                If N = 4 Then
                    sCrtAddr4 = sX1
                    sX1 = ""
                End If
            Else
                sX1 = sX1 + sX
            End If
        Next I
        ' The text after the last comma counts as one more segment; an empty street gives an empty
        ' Addr1.
        N = N + 1
        If N = 1 Then
            sCrtAddr1 = sX1
            sX1 = ""
        End If
        If N = 2 Then
            sCrtAddr2 = sX1
            sX1 = ""
        End If
        If N = 3 Then
            sCrtAddr3 = sX1
            sX1 = ""
        End If
        If N = 4 Then
            sCrtAddr4 = sX1
            sX1 = ""
        End If

        'CRTPOSTCODE should be printed in columns.  CardFile lists cardAddress array for backups (full address with , commas)'
        sCrtAddress = sCrtAddr1
        ' The FoundAddr flags are only ever set here and reset per card read. Any card with a
        ' second, third or fourth line adds that column for every card.
        If sCrtAddr2 <> "" Then sCrtAddress = sCrtAddress + ", " + sCrtAddr2 : FoundAddr2 = -1
        If sCrtAddr3 <> "" Then sCrtAddress = sCrtAddress + ", " + sCrtAddr3 : FoundAddr3 = -1
        If sCrtAddr4 <> "" Then sCrtAddress = sCrtAddress + ", " + sCrtAddr4 : FoundAddr4 = -1

    End Sub

    ''' <summary>
    ''' This appends the current card's fields at the next subscript. The arrays grow by 200 with
    ''' ReDim Preserve whenever the count passes CLstMaxCardSub, so the count never exceeds the
    ''' capacity.
    ''' </summary>
    Private Sub UpdateCSTLSTCards()

        CLstTotCardSub = CLstTotCardSub + 1
        If CLstTotCardSub > CLstMaxCardSub Then
            CLstMaxCardSub = CLstMaxCardSub + 200
            ReDim Preserve CrdRecUID(CLstMaxCardSub)
            ReDim Preserve CrdFirstName(CLstMaxCardSub)
            ReDim Preserve CrdLastName(CLstMaxCardSub)
            ReDim Preserve CrdSalut(CLstMaxCardSub)
            ReDim Preserve CrdAddress(CLstMaxCardSub)
            ReDim Preserve CrdAddr1(CLstMaxCardSub)
            ReDim Preserve CrdAddr2(CLstMaxCardSub)
            ReDim Preserve CrdAddr3(CLstMaxCardSub)
            ReDim Preserve CrdAddr4(CLstMaxCardSub)
            ReDim Preserve CrdContact(CLstMaxCardSub)
            ReDim Preserve CrdPhone1(CLstMaxCardSub)
            ReDim Preserve CrdPhone2(CLstMaxCardSub)
            ReDim Preserve CrdCity(CLstMaxCardSub)
            ReDim Preserve CrdState(CLstMaxCardSub)
            ReDim Preserve CrdPostCode(CLstMaxCardSub)
            ReDim Preserve CrdEmail(CLstMaxCardSub)
            ReDim Preserve CrdIdent(CLstMaxCardSub)
            ReDim Preserve CrdList1(CLstMaxCardSub)
            ReDim Preserve CrdList2(CLstMaxCardSub)
            ReDim Preserve CrdList3(CLstMaxCardSub)
            ReDim Preserve CrdSPersonUID(CLstMaxCardSub)
        End If
        CrdRecUID(CLstTotCardSub) = sCrtUID
        CrdFirstName(CLstTotCardSub) = sCrtFirstName
        CrdLastName(CLstTotCardSub) = sCrtLastName
        CrdAddress(CLstTotCardSub) = sCrtAddress
        CrdAddr1(CLstTotCardSub) = sCrtAddr1
        CrdAddr2(CLstTotCardSub) = sCrtAddr2
        CrdAddr3(CLstTotCardSub) = sCrtAddr3
        CrdAddr4(CLstTotCardSub) = sCrtAddr4
        CrdContact(CLstTotCardSub) = sCrtContact
        CrdPhone1(CLstTotCardSub) = sCrtPhone1
        CrdPhone2(CLstTotCardSub) = sCrtPhone2
        CrdCity(CLstTotCardSub) = sCrtCity
        CrdState(CLstTotCardSub) = sCrtState
        CrdPostCode(CLstTotCardSub) = sCrtPostCode
        CrdEmail(CLstTotCardSub) = sCrtEmail
        CrdSalut(CLstTotCardSub) = sCrtSalutation
        CrdIdent(CLstTotCardSub) = sXCardIdents
        CrdList1(CLstTotCardSub) = XList1ID
        CrdList2(CLstTotCardSub) = XList2ID
        CrdList3(CLstTotCardSub) = XList3ID
        CrdSPersonUID(CLstTotCardSub) = sCrtSPersonUID


        ' When cards are read while sGroupType is "L", CrdList1 is replaced by the ID from the
        ' list numbered by sIDGList (1-3). Likewise, CrdList2 takes the list given by
        ' Level2GroupNbr.
        If sGroupType = "L" Then
            N = CInt(Val(sIDGList))
            If N = 1 Then CrdList1(CLstTotCardSub) = XList1ID
            If N = 2 Then CrdList1(CLstTotCardSub) = XList2ID
            If N = 3 Then CrdList1(CLstTotCardSub) = XList3ID
        End If

        If Level2GroupNbr > 0 Then
            N = Level2GroupNbr
            If N = 1 Then CrdList2(CLstTotCardSub) = XList1ID
            If N = 2 Then CrdList2(CLstTotCardSub) = XList2ID
            If N = 3 Then CrdList2(CLstTotCardSub) = XList3ID
        End If

    End Sub

    ''' <summary>
    ''' This empties every card array to the single unused slot 0 and zeroes both counters before a
    ''' fresh read.
    ''' </summary>
    Private Sub RedimCustArrays()

        CLstMaxCardSub = 0
        CLstTotCardSub = 0
        ReDim CrdRecUID(0)
        ReDim CrdLastName(0)
        ReDim CrdFirstName(0)
        ReDim CrdSalut(0)
        ReDim CrdAddress(0)
        ReDim CrdAddr1(0)
        ReDim CrdAddr2(0)
        ReDim CrdAddr3(0)
        ReDim CrdAddr4(0)
        ReDim CrdCity(0)
        ReDim CrdState(0)
        ReDim CrdPostCode(0)
        ReDim CrdPhone1(0)
        ReDim CrdPhone2(0)
        ReDim CrdPhone3(0)
        ReDim CrdEmail(0)
        ReDim CrdIdent(0)
        ReDim CrdList1(0)
        ReDim CrdList2(0)
        ReDim CrdList3(0)
        ReDim CrdListText1(0)
        ReDim CrdListText2(0)
        ReDim CrdListText3(0)
        ReDim CrdContact(0)
        ReDim CrdSPersonUID(0)

        ReDim CrdSet2Address(0)
        ReDim CrdSet2Addr1(0)
        ReDim CrdSet2Addr2(0)
        ReDim CrdSet2Addr3(0)
        ReDim CrdSet2Addr4(0)
        ReDim CrdSet2City(0)
        ReDim CrdSet2State(0)
        ReDim CrdSet2PostCode(0)
        ReDim CrdSet2Phone1(0)
        ReDim CrdSet2Phone2(0)
        ReDim CrdSet2Contact(0)
        ReDim CrdSet2Email(0)

    End Sub

End Module
