' Loads every supplier card from the MYOB AccountRight API one page at a time, then copies the
' active ones into parallel arrays of UID, display ID, name, email, identifier letters and foreign
' currency. The first loop only gathers records into a collection. The second loop filters and
' stores them while a progress form is shown, and the user can cancel it through EscapeKeyPressed.
' ExitOkay and SuppliersHaveBeenReadByID are set only when no cancel occurred.
Imports System.Data.OleDb
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.Contact
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Contact
Imports System.Windows.Forms
Imports local = LordaRen.ODBCRoutines
Imports System.Reflection


Partial Module ODBCRoutines

    ''' <summary>
    ''' TotSupplSub returns how many suppliers were stored. Records start at index 1, so slot 0 of
    ''' each array stays unused.
    ''' </summary>
    Public Sub ReadSuppliersByID(ByRef ArySupplUID() As String, ByRef ArySupplName() As String, ByRef TotSupplSub As Short,
                                 ByRef MaxSupplSub As Short)

        ExitOkay = False
        RecCount = 0

        TotSupplSub = 0
        MaxSupplSub = 0
        ReDim ArySupplGUID(MaxSupplSub)
        ReDim ArySupplUID(MaxSupplSub)
        ReDim ArySupplDisplayID(MaxSupplSub)
        ReDim ArySupplName(MaxSupplSub)
        ReDim ArySupplEmail(MaxSupplSub)
        ReDim ArySupplIdentifiers(MaxSupplSub)
        ReDim ArySupplCurrencyCode(MaxSupplSub)
        ReDim ArySupplCurrencyGUID(MaxSupplSub)

        Dim service As SupplierService
        Dim response As Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Contact.Supplier)

        service = New SupplierService(APIConfig, Nothing, APITokens)
        Dim ListOfAllSuppliersToBeSorted As New Collection
        PageTopV = 400
        ' Starting at -400 means the first increment gives skip 0, so requests run at skip 0, 400,
        ' 800 and so on.
        PageSkipV = -400
        Dim SupplierRecord As Supplier

        Do
            Try
                PageSkipV = PageSkipV + 400
                ' Ordering by UID gives a fixed order, so consecutive $skip pages follow on from
                ' each other.
                sX = "?$orderby=UID&$top=" & PageTopV & "&$skip=" & PageSkipV
                response = service.GetRange(APIDataFile, sX, APICredentials, Nothing)

                ' Only an empty page ends paging, so a final page with fewer than 400 records
                ' still triggers one more request.
                If response.Items.Count = 0 Then
                    Exit Do
                End If

                Dim xx As Supplier() = response.Items
                For Each NextSupplier In xx
                    ListOfAllSuppliersToBeSorted.Add(NextSupplier)
                Next
            Catch ex As Exception
                sX = "Error while reading Suppliers: " & vbCrLf
                sX = sX & InterpretMYOBException(ex) & vbCrLf

                If TimeOutError Then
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
                Else
                    ' A retry restarts paging at skip 0 and clears the collection, so records
                    ' already gathered are not added twice.
                    PageTopV = 400
                    PageSkipV = -400
                    TimeOutError = False
                    ListOfAllSuppliersToBeSorted.Clear()
                    Continue Do
                End If
            End Try
        Loop

        For Each SupplierRecord In ListOfAllSuppliersToBeSorted
            ' The progress form is set up on the first record only. Its maximum counts every
            ' record, inactive ones included, because RecCount advances for each.
            If RecCount = 0 Then
                ReadingDBase.Close()
                Progress.PBar.Minimum = 0
                Progress.PBar.Maximum = ListOfAllSuppliersToBeSorted.Count()
                Progress.Text = "Reading Suppliers ..."
                Progress.Show()
                ProgressShowing = True
            End If
            ' An inactive supplier is not stored, but it still reaches NextCard so the progress
            ' bar advances.
            If Not (SupplierRecord.IsActive) Then GoTo NextCard

            If SupplierRecord.IsIndividual Then
                sCrtSupplName = SupplierRecord.LastName
                ' An individual is named "Last, First", or by the last name alone when the first
                ' name is blank.
                If SupplierRecord.FirstName <> "" Then sCrtSupplName = SupplierRecord.LastName + ", " + SupplierRecord.FirstName
            Else
                sCrtSupplName = SupplierRecord.CompanyName
            End If

            XList1ID = 0
            XList2ID = 0
            XList3ID = 0

            TotSupplSub = TotSupplSub + 1
            ' Capacity grows in steps of 100. When TotSupplSub reaches 1, the maximum goes from 0
            ' to 100; at 101 it becomes 200.
            If TotSupplSub > MaxSupplSub Then
                MaxSupplSub = MaxSupplSub + 100
                ReDim Preserve ArySupplGUID(MaxSupplSub), ArySupplUID(MaxSupplSub),
                    ArySupplDisplayID(MaxSupplSub), ArySupplName(MaxSupplSub), ArySupplEmail(MaxSupplSub),
                    ArySupplIdentifiers(MaxSupplSub), ArySupplCurrencyCode(MaxSupplSub), ArySupplCurrencyGUID(MaxSupplSub)
            End If

            ArySupplGUID(TotSupplSub) = SupplierRecord.UID
            ArySupplUID(TotSupplSub) = SupplierRecord.UID.ToString
            ArySupplDisplayID(TotSupplSub) = SupplierRecord.DisplayID.ToString
            ArySupplName(TotSupplSub) = sCrtSupplName
            XBalance = SupplierRecord.CurrentBalance

            Try
                ' When ForeignCurrency is Nothing, this access throws and the catch stores an
                ' empty code. The currency GUID slot is then left unwritten.
                sCrtForeignCode = SupplierRecord.ForeignCurrency.Code.ToString
                ArySupplCurrencyCode(TotSupplSub) = sCrtForeignCode
                ArySupplCurrencyGUID(TotSupplSub) = SupplierRecord.ForeignCurrency.UID
            Catch ex As Exception
                sCurrencyUID = ""
                sCrtForeignCode = ""
                ArySupplCurrencyCode(TotSupplSub) = ""
            End Try
            If sCrtForeignCode <> "" Then
                ' -1 is VB True. The flag is set when any foreign-currency supplier has a non-zero
                ' balance, and it is never cleared here.
                If XBalance <> 0 Then ForeignPurchFound = -1
            End If

            '  email
            Try
                ' ElementAtOrDefault gives Nothing when there is no address, so .Email throws and
                ' the email becomes "".
                ArySupplEmail(TotSupplSub) = SupplierRecord.Addresses.ElementAtOrDefault(0).Email
            Catch ex As Exception
                ArySupplEmail(TotSupplSub) = ""
            End Try

            '  Identifiers
            sCrtIdentifiers = ""
            ' Up to 26 identifier slots are tried, and missing ones throw and are skipped. Asc
            ' minus 64 turns a letter into a number; for example, "C" gives 67-64=3, so
            ' IDFDescr(3) takes that label. The values are concatenated, such as "AC".
            For I = 0 To 25
                Try
                    sX1 = SupplierRecord.Identifiers.ElementAtOrDefault(I).Value
                    sX2 = SupplierRecord.Identifiers.ElementAtOrDefault(I).Label
                    If sX2 <> "" Then
                        N = Asc(sX1) - 64
                        IDFDescr(N) = sX2
                    End If
                    sCrtIdentifiers = sCrtIdentifiers + sX1
                Catch ex As Exception
                End Try
            Next
            ArySupplIdentifiers(TotSupplSub) = sCrtIdentifiers

NextCard:
            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            ' DoEvents lets the form handle input, so EscapeKeyPressed can change during the loop.
            Application.DoEvents()
            If EscapeKeyPressed Then Exit For

        Next

        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If

        ' On cancel, ExitOkay stays False and the read flag is not set.
        If EscapeKeyPressed Then Exit Sub
        ExitOkay = True
        SuppliersHaveBeenReadByID = True

        response = Nothing
        SupplierRecord = Nothing

    End Sub

End Module
