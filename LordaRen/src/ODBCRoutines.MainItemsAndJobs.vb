Imports System.Net.Http
Imports zxing
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.Inventory
Imports Newtonsoft.Json
Imports LordaRen.AllCommonStuff
Imports LordaRen.DataTransfer

Partial Module ODBCRoutines

    Public Sub ReadMainItems()
        ' The read runs once per session. The flag is set only after a full pass that was not
        ' cancelled, so a failed or cancelled read is repeated on the next call.
        If MainItemsHaveBeenRead Then Exit Sub
        ExitOkay = False
        Dim XItemIncAcID As Integer, XItemCOSAcID As Integer
        MaxMainItemSub = 0
        RecCount = 0
        TotMainItemSub = 0
        ' Custom list counters are cleared only until the lists have loaded once.
        ' CustomListsItemLoaded is set at the end of a full pass.
        If CustomListsItemLoaded = False Then
            MaxItemListSub1 = 0
            MaxItemListSub2 = 0
            MaxItemListSub3 = 0
        End If
        ReadingDBase.Msg.Text = "Requesting Item details ..."
        ReadingDBase.Show()

        ' The arrays restart at a single element, so nothing from an earlier read remains.
        ReDim MainItemUID(MaxMainItemSub)
        ReDim MainItemCode(MaxMainItemSub)
        ReDim MainItemName(MaxMainItemSub)
        ReDim MainItemIncAcID(MaxMainItemSub)
        ReDim MainItemCOSAcID(MaxMainItemSub)
        ReDim MainItemList1ID(MaxMainItemSub)
        ReDim MainItemList2ID(MaxMainItemSub)
        ReDim MainItemList3ID(MaxMainItemSub)
        ReDim MainItemList1Text(MaxMainItemSub)
        ReDim MainItemList2Text(MaxMainItemSub)
        ReDim MainItemList3Text(MaxMainItemSub)

        Dim X0 As PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.Inventory.Item)
#Disable Warning BC42016 ' Conversion from type 'Collection' to type 'Collection(Of Item)' is ambiguous, because there are multiple widening conversions available.
#Disable Warning BC42016 ' Conversion from type 'Collection' to type 'Collection(Of Item)' is ambiguous, because there are multiple widening conversions available.
#Disable Warning BC42016 ' Conversion from type 'Collection' to type 'Collection(Of Item)' is ambiguous, because there are multiple widening conversions available.
        Dim X1 As New ItemService(APIConfig,, APITokens)
#Enable Warning BC42016 ' Conversion from type 'Collection' to type 'Collection(Of Item)' is ambiguous, because there are multiple widening conversions available.
#Enable Warning BC42016 ' Conversion from type 'Collection' to type 'Collection(Of Item)' is ambiguous, because there are multiple widening conversions available.
#Enable Warning BC42016 ' Conversion from type 'Collection' to type 'Collection(Of Item)' is ambiguous, because there are multiple widening conversions available.
        Dim X2 As New Collection
#Disable Warning BC42016 ' Conversion from type 'Collection' to type 'List(Of Item)' is ambiguous, because there are multiple widening conversions available.
        Dim X3 As MYOB.AccountRight.SDK.Contracts.Version2.Inventory.Item
#Disable Warning BC42016 ' Conversion from type 'Collection' to type 'Item()' is ambiguous, because there are multiple widening conversions available.

        Try
            ' A fixed sort order keeps page boundaries consistent while NextPageLink is followed.
            sX = "?$orderby=UID"
            X0 = X1.GetRange(APIDataFile, sX, APICredentials)
            For Each X3 In X0.Items
                X2.Add(X3)
            Next
            ' Each NextPageLink query fetches the following page, and the loop ends when the
            ' server returns no link. All pages are gathered before any record is processed, so
            ' the progress bar maximum is known.
            Do While X0.NextPageLink IsNot Nothing
                X0 = X1.GetRange(APIDataFile, X0.NextPageLink.Query, APICredentials)
                For Each X3 In X0.Items
                    X2.Add(X3)
                Next
            Loop
        Catch ex As Exception
            ReadingDBase.Close()
            sX = "Reading Main Items - Error: " & ex.Message
            iMsgR = CShort(MsgBox(sX))
            Okay = False
            Exit Sub
        End Try
#Enable Warning BC42016 ' Conversion from type 'Collection' to type 'List(Of Item)' is ambiguous, because there are multiple widening conversions available.
#Enable Warning BC42016 ' Conversion from type 'Collection' to type 'Item()' is ambiguous, because there are multiple widening conversions available.

        ReadingDBase.Close()
        For Each X3 In X2
            ' The progress form is set up on the first record, when the total is known. With no
            ' records it never opens, and both read flags are still set.
            If RecCount = 0 Then
                Progress.PBar.Minimum = 1
                Progress.PBar.Maximum = X2.Count
                Progress.Text = "Reading Items"
                Progress.Show()
                ProgressShowing = True
            End If

            ' Skipped inactive items still count, so the progress bar reaches its maximum.
            If Not X3.IsActive And Not IncludeInactiveItems Then GoTo Mnext

            sCrtUID = X3.UID.ToString
            sCrtItemCode = X3.Number
            sX = X3.Name
            ' Tabs and line breaks are removed so the name stays on one line in reports.
            sX = Replace(sX, vbTab, "")
            sX = Replace(sX, vbLf, "")
            sX = Replace(sX, vbCr, "")
            sCrtItemName = sX

            ' An item may have no income or cost-of-sales account. An empty UID stands for none.
            Try
                sItemIncAcUID = X3.IncomeAccount.UID.ToString
            Catch ex As Exception
                sItemIncAcUID = ""
            End Try

            Try
                sItemCOSAcUID = X3.CostOfSalesAccount.UID.ToString
            Catch ex As Exception
                sItemCOSAcUID = ""
            End Try

            ' A missing list or value becomes an empty string. The ID lookup is then skipped and
            ' the list ID stays 0.
            If X3.CustomList1 IsNot Nothing Then
                If X3.CustomList1.Value IsNot Nothing Then
                    sList1Text = X3.CustomList1.Value.ToString
                Else
                    sList1Text = ""
                End If
                If X3.CustomList1.Label IsNot Nothing Then
                    sXA1 = X3.CustomList1.Label.ToString
                Else
                    sXA1 = ""
                End If
            Else
                sList1Text = ""
                sXA1 = ""
            End If
            If X3.CustomList2 IsNot Nothing Then
                If X3.CustomList2.Value IsNot Nothing Then
                    sList2Text = X3.CustomList2.Value.ToString
                Else
                    sList2Text = ""
                End If
                If X3.CustomList2.Label IsNot Nothing Then
                    sXA2 = X3.CustomList2.Label.ToString
                Else
                    sXA2 = ""
                End If
            Else
                sList2Text = ""
                sXA2 = ""
            End If
            If X3.CustomList3 IsNot Nothing Then
                If X3.CustomList3.Value IsNot Nothing Then
                    sList3Text = X3.CustomList3.Value.ToString
                Else
                    sList3Text = ""
                End If
                If X3.CustomList3.Label IsNot Nothing Then
                    sXA3 = X3.CustomList3.Label.ToString
                Else
                    sXA3 = ""
                End If
            Else
                sList3Text = ""
                sXA3 = ""
            End If

            XList1ID = 0
            XList2ID = 0
            XList3ID = 0

            For I = 1 To 3
                If I = 1 Then
                    sX = sList1Text
                    If sX <> "" Then
                        ' FindItemCustomListID returns the ID through XLong.
                        FindItemCustomListID(I, sX, XLong)
                        XList1ID = XLong
                    End If
                End If
                If I = 2 Then
                    sX = sList2Text
                    If sX <> "" Then
                        FindItemCustomListID(I, sX, XLong)
                        XList2ID = XLong
                    End If
                End If
                If I = 3 Then
                    sX = sList3Text
                    If sX <> "" Then
                        FindItemCustomListID(I, sX, XLong)
                        XList3ID = XLong
                    End If
                End If
            Next I

            Dt_UpdateMainItems(sCrtItemCode, sCrtItemName, XItemIncAcID, XItemCOSAcID, sItemIncAcUID, sItemCOSAcUID, TotMainItemSub, MaxMainItemSub)
Mnext:
            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            ' DoEvents lets the Escape key press be handled during the loop.
            Application.DoEvents()
            If EscapeKeyPressed = True Then Exit For
        Next

        If ProgressShowing = True Then
            Progress.Close()
            ProgressShowing = False
        End If
        ' A cancel leaves the read flags False, so the next call reads everything again.
        If EscapeKeyPressed = True Then Exit Sub
        ExitOkay = True
        MainItemsHaveBeenRead = True
        CustomListsItemLoaded = True

    End Sub

    Public Sub ReadMainJobs()
        If MainJobsHaveBeenRead = True Then Exit Sub
        Dim I As Short
        MaxMainJobSub = 0
        TotMainJobSub = 0
        ReDim MainJobUID(MaxMainJobSub)
        ReDim MainJobCode(MaxMainJobSub)
        ReDim MainJobName(MaxMainJobSub)

        RecCount = 0

        ReadingDBase.Msg.Text = "Requesting Job details ..."
        ReadingDBase.Show()

        Dim X0 As PagedCollection(Of Job)
#Disable Warning BC42016 ' Conversion from type 'Collection' to type 'Collection(Of Job)' is ambiguous, because there are multiple widening conversions available.
#Disable Warning BC42016 ' Conversion from type 'Collection' to type 'Collection(Of Job)' is ambiguous, because there are multiple widening conversions available.
#Disable Warning BC42016 ' Conversion from type 'Collection' to type 'Collection(Of Job)' is ambiguous, because there are multiple widening conversions available.
        Dim X1 As New JobService(APIConfig,, APITokens)
#Enable Warning BC42016 ' Conversion from type 'Collection' to type 'Collection(Of Job)' is ambiguous, because there are multiple widening conversions available.
#Enable Warning BC42016 ' Conversion from type 'Collection' to type 'Collection(Of Job)' is ambiguous, because there are multiple widening conversions available.
#Enable Warning BC42016 ' Conversion from type 'Collection' to type 'Collection(Of Job)' is ambiguous, because there are multiple widening conversions available.
        Dim X2 As New Collection
#Disable Warning BC42016 ' Conversion from type 'Collection' to type 'List(Of Job)' is ambiguous, because there are multiple widening conversions available.
        Dim X3 As Job
#Disable Warning BC42016 ' Conversion from type 'Collection' to type 'Job()' is ambiguous, because there are multiple widening conversions available.

        Try
            sX = "?$orderby=Number"
            X0 = X1.GetRange(APIDataFile, sX, APICredentials)
            For Each X3 In X0.Items
                X2.Add(X3)
            Next
            Do While X0.NextPageLink IsNot Nothing
                X0 = X1.GetRange(APIDataFile, X0.NextPageLink.Query, APICredentials)
                For Each X3 In X0.Items
                    X2.Add(X3)
                Next
            Loop

        Catch ex As Exception
            ReadingDBase.Close()
            sX = "Error reading Jobs: " & ex.Message
            iMsgR = CShort(MsgBox(sX))
            Okay = False
            Exit Sub
        End Try
#Enable Warning BC42016 ' Conversion from type 'Collection' to type 'List(Of Job)' is ambiguous, because there are multiple widening conversions available.
#Enable Warning BC42016 ' Conversion from type 'Collection' to type 'Job()' is ambiguous, because there are multiple widening conversions available.

        ReadingDBase.Close()
        For Each X3 In X2
            If RecCount = 0 Then
                Progress.PBar.Minimum = 1
                Progress.PBar.Maximum = X2.Count
                Progress.Text = "Reading Job details ..."
                Progress.Show()
                ProgressShowing = True
            End If

            ' Inactive jobs are always skipped. Unlike items, there is no option to include them.
            If Not X3.IsActive Then GoTo JobNext

            XJobUID = X3.UID.ToString
            ' Job codes are stored in upper case.
            sCrtJobCode = UCase(X3.Number)
            sCrtJobName = X3.Name

            Dt_UpdateMainJobs(XJobUID, sCrtJobCode, sCrtJobName)
JobNext:
            RecCount = RecCount + 1
            Progress.PBar.Value = RecCount
            Application.DoEvents()
            If EscapeKeyPressed = True Then Exit For
        Next

        If ProgressShowing = True Then
            Progress.Close()
            ProgressShowing = False
        End If
        If EscapeKeyPressed = True Then Exit Sub
        MainJobsHaveBeenRead = True
    End Sub

    ''' <summary>
    ''' Valid is set only when the notes contain "SHARE" (case-sensitive), one of
    ''' JobCode(1..TotJobSub), and a number just before the first "%" that is above 0 and at most
    ''' 100. For example, "SHARE J100 25.5 %" gives Share = 25.5.
    ''' </summary>
    Private Sub GetShare(ByRef sNotes As String, ByRef Valid As Boolean, ByRef Share As Single, ByRef Posn As Short, ByRef GotValue As Object)
        'GotValue is an integer imitating a boolean.
        Valid = False
        Share = 0
        sTxt = ""
        sPercent = ""
        GotValue = 0
        Posn = CShort(InStr(sNotes, "SHARE"))
        If Posn = 0 Then Exit Sub
        Posn = 0
        For I = 1 To TotJobSub
            sX = JobCode(I)
            Posn = CShort(InStr(sNotes, sX))
            If Posn > 0 Then
                sTxt = sX
                Exit For
            End If
        Next
        If Posn = 0 Then Exit Sub

        'Look for " where sPercentage is to the right ... may not go to end of 'Notes' ...
        Posn = CShort(InStr(UCase(sNotes), "%"))
        If Posn = 0 Then Exit Sub
        ' Scans left from the "%". Spaces before any digit are skipped, the first space after
        ' digits ends the number, and any other character ends the scan. For "SHARE J100 25.5 %"
        ' it skips the space, collects "25.5", then stops at the space before it.
        Do
            Posn = CShort(Posn - 1)
            ' Position 0 means the number started the string, as in "50%", so the scan must stop
            ' there.
            If Posn = 0 Then Exit Do
            sChr = Mid(sNotes, Posn, 1)
            If InStr("0123456789.", sChr) Then
                sPercent = sChr & sPercent
                GotValue = -1
            Else
#Disable Warning BC42016 ' Conversion from type 'String' to type 'Boolean' is ambiguous, because there are multiple widening conversions available.
                If sChr = " " And GotValue Then Exit Do
#Enable Warning BC42016 ' Conversion from type 'String' to type 'Boolean' is ambiguous, because there are multiple widening conversions available.
                If sChr <> " " Then Exit Do
            End If
        Loop
        ' Val reads only the leading numeric part, so "1.2.3" gives 1.2 and "." gives 0. A result
        ' of 0 leaves Valid False.
        If sPercent <> "" Then Share = Val(sPercent)
#Disable Warning BC42016 ' Conversion from type 'Boolean' to type 'Single' is ambiguous, because there are multiple widening conversions available.
        If Share > 0 And Share <= 100 Then Valid = True
#Enable Warning BC42016 ' Conversion from type 'Boolean' to type 'Single' is ambiguous, because there are multiple widening conversions available.
    End Sub

    ''' <summary>
    ''' Group names are cut to GroupNameLen characters. An ID of 0 or less means no list was chosen
    ''' for that role.
    ''' </summary>
    Public Sub GetCustomListText(ByRef CustomListID() As Integer, ByRef TotListSub As Short, ByRef SelectedListID As Integer, ByRef SortListID As Integer, ByRef ShowListID As Integer, ByRef XSelectGrp As Object, ByRef _
                                 XSortGrp As Object, ByRef XShowGrp As Object, ByRef GroupNameLen As Object)
        XSelectGrp = ""
        XSortGrp = ""
        XShowGrp = ""

        XSelectGrp = SelectedListText
        XSortGrp = SortListText
        XShowGrp = ShowListText

        If SelectedListText <> "" And XSelectGrp = ("") Then XSelectGrp = "No Group allocated"
        If SortListText <> "" And XSortGrp = ("") Then XSortGrp = "No Group allocated"
        If ShowListText <> "" And XShowGrp = ("") Then XShowGrp = "No Group allocated"

        For iNbr = 1 To TotListSub
            If SelectedListID > 0 Then
                If CustomListID(iNbr) = SelectedListID Then
                    ' Left returns the whole text when it is shorter than GroupNameLen.
                    XSelectGrp = Left(CustomListText(iNbr), GroupNameLen)
                End If
            End If
            If SortListID > 0 Then
                If CustomListID(iNbr) = SortListID Then
                    XSortGrp = Left(CustomListText(iNbr), GroupNameLen)
                End If
            End If
            If ShowListID > 0 Then
                If CustomListID(iNbr) = ShowListID Then
                    XShowGrp = Left(CustomListText(iNbr), GroupNameLen)
                End If
            End If
        Next iNbr

        ' A positive ID with no matching entry in CustomListID shows "No Group allocated" instead
        ' of a blank.
        If SelectedListID > 0 And XSelectGrp = ("") Then XSelectGrp = "No Group allocated"
        If SortListID > 0 And XSortGrp = ("") Then XSortGrp = "No Group allocated"
        If ShowListID > 0 And XShowGrp = ("") Then XShowGrp = "No Group allocated"

    End Sub

End Module
