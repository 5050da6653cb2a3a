' Loads employee, personal and category cards, employee contact-log shares and the balance sheet
' from an AccountRight company file into arrays that other modules read. Each routine builds a
' service from the shared AllCommonStuff configuration and tokens, then queries the data file with
' the shared credentials. The card routines gather every page of results before reading any entry,
' then keep only the entries they need. Arrays are 1-based (slot 0 is unused) and grow in fixed
' steps. Any failure sets AllCommonStuff.Okay to False so the caller can stop.
Imports System.Data.Odbc
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic

Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Query
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Contracts.Version2.Contact
Imports MYOB.AccountRight.SDK.Contracts.Version2.SaleOrder
Imports MYOB.AccountRight.SDK.Communication
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2.Inventory
Imports MYOB.AccountRight.SDK.Services.Contact
Imports MYOB.AccountRight.SDK.Services.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.Purchase
Imports MYOB.AccountRight.SDK.Contracts.Version2.Purchase
Imports MYOB.AccountRight.SDK.Contracts.Version2.Report.BalanceSheetSummary
Imports MYOB.AccountRight.SDK.Extensions

Partial Module ODBCRoutines

    ''' <summary>
    ''' Fetches every employee card ordered by UID and passes each active card that has a usable
    ''' name to DataTransfer.Dt_UpdateEmployeeCards, which receives the running total and capacity
    ''' by reference.
    ''' </summary>
    Public Sub ReadEmployeeCardsByID(ByRef EmplCardUID() As String, ByRef EmplFirstName() As String, ByRef EmplLastName() As String, ByRef EmplName() As String, ByRef TotEmplSub As Short, ByRef MaxEmplSub As Short)

        TotEmplSub = 0
        MaxEmplSub = 0
        ' Resets the DataTransfer employee arrays and the caller's arrays to a single unused slot
        ' 0, so any earlier contents are dropped before this read begins.
        ReDim DataTransfer.EmplGUID(MaxEmplSub)
        ReDim EmplCardUID(MaxEmplSub)
        ReDim DataTransfer.EmplDisplayID(MaxEmplSub)
        ReDim EmplFirstName(MaxEmplSub)
        ReDim EmplLastName(MaxEmplSub)
        ReDim EmplName(MaxEmplSub)
        Dim EmplRange As PagedCollection(Of Contracts.Version2.Contact.Employee)
        Dim EmplService As EmployeeService
        EmplService = New EmployeeService(AllCommonStuff.APIConfig, Nothing, AllCommonStuff.APITokens)
        Dim EmplCollection As New VB.Collection
        Dim iEmpl As Contracts.Version2.Contact.Employee

        Try
            AllCommonStuff.sX = "?$orderby=UID"

            EmplRange = EmplService.GetRange(AllCommonStuff.APIDataFile, AllCommonStuff.sX, AllCommonStuff.APICredentials)

            For Each iEmpl In EmplRange.Items
                EmplCollection.Add(iEmpl)
            Next iEmpl

            ' NextPageLink stays set until the last page has been read, and its Query is passed
            ' back unchanged to fetch the next page. All pages are gathered before any card is
            ' processed.
            While EmplRange.NextPageLink IsNot Nothing
                EmplRange = EmplService.GetRange(AllCommonStuff.APIDataFile, EmplRange.NextPageLink.Query, AllCommonStuff.APICredentials)
                For Each iEmpl In EmplRange.Items
                    EmplCollection.Add(iEmpl)
                Next iEmpl
            End While
        Catch ex As Exception
            ' If any page fails, the cards gathered so far are dropped, the message box is shown
            ' and EmployeeCardsRead is left unchanged.
            AllCommonStuff.sX = "No Employee Cards found"
            AllCommonStuff.iMsgR = MsgBox(AllCommonStuff.sX)
            AllCommonStuff.Okay = False
            Exit Sub
        End Try
        For Each iEmpl In EmplCollection
            ' Inactive cards are skipped before the shared sCrt fields are touched, so those
            ' fields keep the values from the last active card.
            If iEmpl.IsActive = False Then Continue For
            AllCommonStuff.XCrtGuid = iEmpl.UID
            AllCommonStuff.sCrtUID = iEmpl.UID.ToString
            AllCommonStuff.sCrtName = ""
            If iEmpl.IsIndividual = True Then
                AllCommonStuff.sCrtCardID = iEmpl.DisplayID
                AllCommonStuff.sCrtFirstName = iEmpl.FirstName
                AllCommonStuff.sCrtLastName = iEmpl.LastName
                ' Builds the name as "Last, First". For example, LastName "Smith" and FirstName
                ' "Jo" give "Smith, Jo". With only a first name the result is "Jo", and with
                ' neither the name stays empty.
                If AllCommonStuff.sCrtLastName <> "" Then AllCommonStuff.sCrtName = AllCommonStuff.sCrtLastName
                If AllCommonStuff.sCrtFirstName <> "" Then
                    If AllCommonStuff.sCrtLastName <> "" Then
                        AllCommonStuff.sCrtName = AllCommonStuff.sCrtName & ", " & AllCommonStuff.sCrtFirstName
                    Else
                        AllCommonStuff.sCrtName = AllCommonStuff.sCrtFirstName
                    End If
                End If
            Else
                AllCommonStuff.sCrtCardID = iEmpl.DisplayID
                AllCommonStuff.sCrtName = iEmpl.CompanyName
            End If
            ' A card whose resulting name is empty, such as a company with no CompanyName, is not
            ' passed on.
            If AllCommonStuff.sCrtName <> "" Then
                DataTransfer.Dt_UpdateEmployeeCards(AllCommonStuff.sCrtUID, AllCommonStuff.sCrtFirstName, AllCommonStuff.sCrtLastName, AllCommonStuff.sCrtName, TotEmplSub, MaxEmplSub)
            End If
        Next iEmpl

        ' Set only when every page was read without an exception.
        AllCommonStuff.EmployeeCardsRead = True

    End Sub

    ''' <summary>
    ''' Fills the caller's arrays with the UID and display name of each active personal card,
    ''' reading every page ordered by UID. Entries start at index 1.
    ''' </summary>
    Public Sub ReadPersonalCards(ByRef PCCardID() As Integer, ByRef PCCardUID() As String, ByRef PCName() As Object, ByRef TotPCSub As Short, ByRef MaxPCSub As Short)

        ' Only the count is reset. The arrays and MaxPCSub keep their incoming size, and entries
        ' beyond the new count are left as they were.
        TotPCSub = 0

        Dim PCRange As PagedCollection(Of Contracts.Version2.Contact.Personal)
        Dim PCService As PersonalService
        PCService = New PersonalService(AllCommonStuff.APIConfig, Nothing, AllCommonStuff.APITokens)
        Dim iPCCollection As New VB.Collection
        Dim iPC As Contracts.Version2.Contact.Personal

        Try
            AllCommonStuff.sX = "?$orderby=UID"

            PCRange = PCService.GetRange(AllCommonStuff.APIDataFile, AllCommonStuff.sX, AllCommonStuff.APICredentials)

            For Each iPC In PCRange.Items
                iPCCollection.Add(iPC)
            Next iPC

            While PCRange.NextPageLink IsNot Nothing
                PCRange = PCService.GetRange(AllCommonStuff.APIDataFile, PCRange.NextPageLink.Query, AllCommonStuff.APICredentials)
                For Each iPC In PCRange.Items
                    iPCCollection.Add(iPC)
                Next iPC
            End While
        Catch ex As Exception
            AllCommonStuff.sX = "No Personal Cards found"
            AllCommonStuff.iMsgR = MsgBox(AllCommonStuff.sX)
            AllCommonStuff.Okay = False
            Exit Sub
        End Try
        For Each iPC In iPCCollection
            If iPC.IsActive = False Then Continue For
            TotPCSub = TotPCSub + 1
            ' Grows the arrays 100 slots at a time. For example, the 101st active card gives 101 >
            ' 100, so MaxPCSub becomes 200 and existing entries are preserved.
            If TotPCSub > MaxPCSub Then
                MaxPCSub = MaxPCSub + 100
                ReDim Preserve PCCardID(MaxPCSub)
                ReDim Preserve PCCardUID(MaxPCSub)
                ReDim Preserve PCName(MaxPCSub)
            End If
            PCCardUID(TotPCSub) = iPC.UID.ToString
            If iPC.IsIndividual = True Then
                ' Joined without checking for empty parts, so a card with only a first name "Jo"
                ' is stored as ", Jo".
                PCName(TotPCSub) = iPC.LastName & ", " & iPC.FirstName
            Else
                PCName(TotPCSub) = iPC.CompanyName
            End If
        Next iPC

    End Sub

    ''' <summary>
    ''' Fills the DataTransfer category arrays, ordered by DisplayID, from the result of a single
    ''' GetRange call. Entries start at index 1.
    ''' </summary>
    Public Sub ReadCategoriesByID(ByRef TotCatgySub As Short, ByRef MaxCatgySub As Short)

        'Retrieve Categories by ID

        TotCatgySub = 0
        MaxCatgySub = 0
        ReDim DataTransfer.CatgyGUID(MaxCatgySub)
        ReDim DataTransfer.CatgyUID(MaxCatgySub)
        ReDim DataTransfer.CatgyCode(MaxCatgySub)
        ReDim DataTransfer.CatgyName(MaxCatgySub)
        ReDim DataTransfer.CatgyDescr(MaxCatgySub)
        ReDim DataTransfer.CatgyIsInactive(MaxCatgySub)

        Dim CatgyRange As PagedCollection(Of Contracts.Version2.GeneralLedger.Category)
        Dim CatgyService As CategoryService
        CatgyService = New CategoryService(AllCommonStuff.APIConfig, Nothing, AllCommonStuff.APITokens)
        Dim iCatgy As Contracts.Version2.GeneralLedger.Category
        Try
            AllCommonStuff.sX = "?$orderby=DisplayID"
            CatgyRange = CatgyService.GetRange(AllCommonStuff.APIDataFile, AllCommonStuff.sX, AllCommonStuff.APICredentials)
        Catch ex As Exception
            AllCommonStuff.sX = "No Jobs found"
            AllCommonStuff.iMsgR = MsgBox(AllCommonStuff.sX)
            AllCommonStuff.Okay = False
            Exit Sub
        End Try
        ' Every category is stored, active or not. The inactive state is recorded separately in
        ' CatgyIsInactive.
        For Each iCatgy In CatgyRange.Items
            TotCatgySub = TotCatgySub + 1
            ' Grows the six arrays in step, 100 slots at a time, so one index always refers to the
            ' same category in each array.
            If TotCatgySub > MaxCatgySub Then
                MaxCatgySub = MaxCatgySub + 100
                ReDim Preserve DataTransfer.CatgyGUID(MaxCatgySub)
                ReDim Preserve DataTransfer.CatgyUID(MaxCatgySub)
                ReDim Preserve DataTransfer.CatgyCode(MaxCatgySub)
                ReDim Preserve DataTransfer.CatgyName(MaxCatgySub)
                ReDim Preserve DataTransfer.CatgyDescr(MaxCatgySub)
                ReDim Preserve DataTransfer.CatgyIsInactive(MaxCatgySub)
            End If
            DataTransfer.CatgyGUID(TotCatgySub) = iCatgy.UID
            DataTransfer.CatgyUID(TotCatgySub) = iCatgy.UID.ToString
            DataTransfer.CatgyCode(TotCatgySub) = iCatgy.DisplayID
            DataTransfer.CatgyName(TotCatgySub) = iCatgy.Name
            DataTransfer.CatgyDescr(TotCatgySub) = iCatgy.Description
            ' Only "Y" is ever written. Active categories keep whatever the resized array slot
            ' holds, which is Nothing for a newly added slot.
            If iCatgy.IsActive = False Then DataTransfer.CatgyIsInactive(TotCatgySub) = "Y"

        Next iCatgy

    End Sub

    ''' <summary>
    ''' Every employee card is fetched (the query is empty) and paged through to the end. Only notes
    ''' that GetShare accepts add an entry, with the job code GetShare found in them.
    ''' </summary>
    Public Sub ReadContactLogs(ByRef CLCardUID() As String, ByRef CLJobCode() As String, ByRef CLShare() As Object, ByRef TotCLSub As Integer, ByRef MaxCLSub As Integer)

        'Only reads those Employees which have notesin their cardBuilds the array CTUID (String UID), CTName (String Name)
        'Jobcode and Share Percentage are being retrieved from the Notes Field as follows: <Jobcode>*<Share Percentage>
        'Notes from MYOB ARE CASE SENSITIVE so in oerder to retrieve this info regardless of whether it's in upper or lower
        'case each note is converted to Uppercase internally before extarcting all relevant info and building the memory
        'resident CT... array to be used by the Daily Sales Import program
        'N.B. Multiple lines in Notes Section have not been implemented (yet)

        Dim VLJobPos As Short
        Dim VLSubScPos As Short
        Dim VLShare As Double
        Dim sJobCode As String = ""
        Dim sCLNotes As String = ""

        TotCLSub = 0
        'MaxCLSub is not reset to 0 as it messes up with the Product Category lists

        Dim IsVLShare As Boolean
        Dim ConTRange As PagedCollection(Of Contracts.Version2.Contact.Employee)
        Dim ConTService As EmployeeService
        ConTService = New EmployeeService(AllCommonStuff.APIConfig, Nothing, AllCommonStuff.APITokens)
        Dim ConTCollection As New VB.Collection
        Dim iConT As Contracts.Version2.Contact.Employee
        Try
            ' The empty query applies no ordering, so entries are added in the order the service
            ' returns them.
            ConTRange = ConTService.GetRange(AllCommonStuff.APIDataFile, "", AllCommonStuff.APICredentials)
            For Each iConT In ConTRange.Items
                ConTCollection.Add(iConT)
            Next iConT
            While ConTRange.NextPageLink IsNot Nothing
                ConTRange = ConTService.GetRange(AllCommonStuff.APIDataFile, ConTRange.NextPageLink.Query, AllCommonStuff.APICredentials)
                For Each iConT In ConTRange.Items
                    ConTCollection.Add(iConT)
                Next iConT
            End While
        Catch ex As Exception
            AllCommonStuff.sX = "No Employee Cards found"
            AllCommonStuff.iMsgR = MsgBox(AllCommonStuff.sX)
            AllCommonStuff.Okay = False
            Exit Sub
        End Try

        For Each iConT In ConTCollection
            ' Notes are upper-cased before parsing. A card with no notes passes an empty string to
            ' GetShare.
            sCLNotes = UCase(iConT.Notes)

            'NOTE!!! Possibly Notes can contain Multiple Lines and a Note beginning in Line 1 should be followed by an Asterisk as last character in that line !!!

            'Check if it is Notes for Jobs

            GetShare(sCLNotes, IsVLShare, VLShare, VLSubScPos, VLJobPos)
            ' GetShare hands the job code back through the shared AllCommonStuff.sTxt. That value
            ' must be read straight after the call, before anything else overwrites sTxt.
            sJobCode = AllCommonStuff.sTxt

            ' Only notes that GetShare accepts produce an entry, so TotCLSub counts matching cards
            ' rather than all employees.
            If IsVLShare = True Then
                TotCLSub = TotCLSub + 1
                ' Grows the arrays 50 slots at a time on top of the incoming MaxCLSub. For
                ' example, with MaxCLSub at 100, the 101st match raises it to 150.
                If TotCLSub > MaxCLSub Then
                    MaxCLSub = MaxCLSub + 50
                    ReDim Preserve CLCardUID(MaxCLSub)
                    ReDim Preserve CLJobCode(MaxCLSub)
                    ReDim Preserve CLShare(MaxCLSub)
                End If
                CLCardUID(TotCLSub) = iConT.UID.ToString
                CLJobCode(TotCLSub) = sJobCode
                CLShare(TotCLSub) = VLShare
            End If

        Next iConT

    End Sub

    ''' <summary>
    ''' Requests the year-end-adjusted balance sheet summary as of sBalanceDate. It stores each
    ''' account's total at the position the account code holds in DataTransfer.AcCode, so both
    ''' arrays use the same index.
    ''' </summary>
    Public Sub ReadBalanceSheet()

        ' Sized by MaxAcSub because the indices come from a binary search over
        ' DataTransfer.AcCode. This only works if MaxAcSub is at least TotAcSub and AcCode is
        ' sorted.
        ReDim AllCommonStuff.BalSheetAcCode(AllCommonStuff.MaxAcSub)
        ReDim AllCommonStuff.BalSheetBalance(AllCommonStuff.MaxAcSub)
        ReDim AllCommonStuff.BalSheetCurrency(AllCommonStuff.MaxAcSub)
        ReDim AllCommonStuff.BalSheetIsFunds(AllCommonStuff.MaxAcSub)

        Dim StillReading As Boolean = False
        Dim BSPagedCollection As PagedCollection(Of BalanceSheetSummary) = Nothing

        Dim BSRangeService As New BalanceSheetSummaryService(AllCommonStuff.APIConfig, Nothing, AllCommonStuff.APITokens)

        Dim CorrespondingBS As New BalanceSheetSummary

        AllCommonStuff.RecCount = 0

        ReadingDBase.Msg.Text = "Requesting Balance Sheet ..."
        ReadingDBase.Show()
        Try
            ' The date is inserted into the query as text, so sBalanceDate must already be in a
            ' form the service accepts.
            AllCommonStuff.sX = "?AsOfDate=" & AllCommonStuff.sBalanceDate & "&YearEndAdjust=true"
            CorrespondingBS = BSRangeService.Get(AllCommonStuff.APIDataFile, AllCommonStuff.sX, AllCommonStuff.APICredentials)
        Catch ex As Exception
            ' On failure, the interpreted exception text is left in sX and Okay is set to False.
            ' The loop below is skipped.
            ReadingDBase.Close()
            AllCommonStuff.sX = "Error while reading Supplier Payments: " & vbCrLf
            AllCommonStuff.sX = AllCommonStuff.sX & SelreliaExceptionInterpreter.InterpretMYOBException(ex) & vbCrLf
            AllCommonStuff.Okay = False
            Exit Sub
        End Try

        AllCommonStuff.sXDate = CorrespondingBS.AsOfDate
        ' Keeps the first 10 characters of the text form of AsOfDate. A shorter string would make
        ' Substring throw.
        AllCommonStuff.sXDate = AllCommonStuff.sXDate.Substring(0, 10)

        For Each AccountBreakdown As AccountsBreakdown In CorrespondingBS.AccountsBreakdown

            ' The progress window replaces the request window when the first account is reached.
            ' Its Maximum is the number of breakdown entries, and its Minimum of 1 matches the
            ' first value set after RecCount is incremented.
            If AllCommonStuff.RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 1
                Progress.PBar.Maximum = CorrespondingBS.AccountsBreakdown.Count
                Progress.Text = "Reading Balance Sheet ..."
                Progress.Show()
                AllCommonStuff.ProgressShowing = True
            End If

            ' Entries without a DisplayID are still counted for progress, but nothing is stored
            ' for them.
            If AccountBreakdown.Account.DisplayID IsNot Nothing Then
                AllCommonStuff.sCrtAcCode = AccountBreakdown.Account.DisplayID
                AllCommonStuff.sCrtLD = AllCommonStuff.sCrtAcCode.Substring(0, 1) ' Make sure all ACCOUNTS are source from 0 eg 1-xxxx is Balance Sheet and 0 is P&LOSS

                ' This is a string comparison on the leading character. The loop ends at the first
                ' code starting with a character that sorts after "1", such as "2-1000", so no
                ' later entry is read, whatever its code.
                If AllCommonStuff.sCrtLD > "1" Then Exit For
                ' A result greater than 0 is treated as found. Accounts missing from AcCode are
                ' skipped without a message.
                AllCommonStuff.AcSub = AllCommonStuff.BinarySearch(DataTransfer.AcCode, AllCommonStuff.sCrtAcCode, AllCommonStuff.TotAcSub)
                If AllCommonStuff.AcSub > 0 Then
                    AllCommonStuff.BalSheetAcCode(AllCommonStuff.AcSub) = AllCommonStuff.sCrtAcCode
                    AllCommonStuff.BalSheetBalance(AllCommonStuff.AcSub) = AccountBreakdown.AccountTotal
                End If
            End If
            AllCommonStuff.RecCount = AllCommonStuff.RecCount + 1
            Progress.PBar.Value = AllCommonStuff.RecCount
            ' DoEvents lets the progress bar repaint and lets a key handler set EscapeKeyPressed,
            ' which is checked straight after so the user can stop the loop early.
            Application.DoEvents()
            If AllCommonStuff.EscapeKeyPressed = True Then Exit For
        Next

        ' The flag ensures the progress window is closed only if it was opened. With an empty
        ' breakdown, it never is.
        If AllCommonStuff.ProgressShowing = True Then
            Progress.Hide()
            Progress.Close()
            AllCommonStuff.ProgressShowing = False
        End If

    End Sub

End Module
