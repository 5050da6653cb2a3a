' Reads the general ledger accounts from a MYOB AccountRight company file through the SDK's
' AccountService and passes each one to Dt_UpdateAccounts. Accounts are fetched in pages of 400,
' ordered by DisplayID, and buffered in a Collection before any of them is processed. Each
' buffered account is mapped into the shared Ac record and filtered by the first character of its
' code against LowestAcLD and sLastDigit, while a progress form is shown. When a read fails, the
' user is told; if TimeOutError is set, they can restart the whole read from the first page.
Imports LordaRen.My.Computer
Imports System.IO
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.Odbc
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.GeneralLedger
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Services.Contact
Imports MYOB.AccountRight.SDK.Services.Inventory
Imports MYOB.AccountRight.SDK.Services.Purchase
Imports System.Linq


Partial Module ODBCRoutines
    Private AcRecsRead As Int16
    Private CardRecsRead As Int16
    Private FoundEntry As Int16
    Private LineRecsRead As Int16
    Private sItemIncAcUID, sItemCOSAcUID As String
    Private XActID As Int32
    Private XLineID As Int32
    Private XInclSales As Decimal
    Public CanCombineJobs As Int16
    Public AlreadyAdded As Int16
    Public ThisID As Int32
    Public sCardRecUID As String

    ''' <summary>
    ''' The ByRef arrays and counters are reset here and then filled by Dt_UpdateAccounts, so
    ''' callers must read them only after this returns with EscapeKeyPressed False.
    ''' </summary>
    Public Sub ReadAccountsByID(ByRef AcCode() As String, ByRef AcName() As String, ByRef AcType() As String,
                                ByRef AcSubType() As String, ByRef AcLevel() As Int16, ByRef TotAcSub As Int16,
                                ByRef MaxAcSub As Int16)
        '********************************************************************************************
        '               This sub is designed to read all GLAccounts from MYOB
        '********************************************************************************************
        Dim pColl As PagedCollection(Of GeneralLedger.Account)
        Dim pItems() As GeneralLedger.Account
        Dim CollData As New Collection
        Dim CollItems As New GeneralLedger.Account

        EscapeKeyPressed = False
        RecCount = 0
        TotAcSub = 0
        MaxAcSub = 0

        '******** dimension and initialise arrays **************************************************
        ReDim AcUID(MaxAcSub)
        ' With MaxAcSub at 0, each array is rebuilt with a single element at index 0, which
        ' discards anything loaded by an earlier read.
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
        '********************************************************************************************
        '********************************************************************************************


        '*********** Now read the API *******************************************************
        Dim ARead As New AccountService(APIConfig, Nothing, APITokens)

        ' PageSkipV starts at -400 so that the increment at the top of the loop makes the first
        ' skip 0, then 400, 800 and so on.
        PageTopV = 400
        PageSkipV = -400
        Do
            Try
                PageSkipV = PageSkipV + 400
                ' The second page, for example, requests "?$orderby=DisplayID&$top=400&$skip=400";
                ' the fixed ordering keeps the pages from overlapping.
                sX = "?$orderby=DisplayID" & "&$top=" & PageTopV & "&$skip=" & PageSkipV
                pColl = ARead.GetRange(APIDataFile, sX, APICredentials)
                ' An empty page ends the read, so a ledger of exactly 800 accounts takes a third
                ' request that returns nothing.
                If pColl.Items.Count = 0 Then
                    Exit Do
                End If
                pItems = pColl.Items

                For Each CollItems In pItems
                    CollData.Add(CollItems)
                Next CollItems
            Catch ex As Exception
                sX = "Error when reading Accounts - " & vbCrLf
                sX += InterpretMYOBException(ex)
                If TimeOutError <> 0 Then
                    sX += "  Do you wish to continue? "
                    iMsgR = MsgBox(sX, vbYesNo, "An Error has occured")
                    If iMsgR = vbNo Then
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
                Else
                    ' On retry, paging restarts from zero and the buffer is cleared, so pages
                    ' already read are not added twice.
                    PageTopV = 400
                    PageSkipV = -400
                    TimeOutError = 0
                    CollData.Clear()
                End If
            End Try
        Loop
        RecCount = 0
        For Each CollItems In CollData
            '--------------- Show Progress Bar ----------------------------
            If RecCount = 0 Then
                ReadingDBase.Close()
                '-------------------- set up progress bar
                With Progress.PBar
                    .Minimum = 0
                    ' The maximum is one above the item count, so RecCount never pushes the bar's
                    ' value past it.
                    .Maximum = CollData.Count + 1
                End With
                Progress.Show()
                Progress.Text = "Reading Accounts ..."
                ProgressShowing = True
            End If

            '-------------- find fields for transfer to temp file ---------------------
            Ac.UID = CollItems.UID.ToString
            XCrtAcGuid = CollItems.UID
            Ac.Code = CollItems.DisplayID
            Ac.Name = CollItems.Name
            Ac.Descr = CollItems.Description
            Ac.ClassType = CollItems.Type.ToString
            ' "H" marks a header account; any account whose IsHeader is False becomes "D".
            Ac.Type = "H"
            If CollItems.IsHeader = False Then
                Ac.Type = "D"
            End If
            Ac.Level = CollItems.Level
            Ac.ParentID = 0

            ' An account without a parent makes this access throw, and the catch records an empty
            ' parent code instead.
            Try
                Ac.ParentCode = CollItems.ParentAccount.DisplayID
            Catch ex As System.Exception
                Ac.ParentCode = ""
            End Try

            Try
                ' Likewise, an account with no tax code gets an empty GSTCode.
                Ac.GSTCode = CollItems.TaxCode.Code
            Catch
                Ac.GSTCode = ""
            End Try

            AcExchID = 0
            XBalance = CollItems.OpeningBalance
            Okay = True
            ' Only the first character of the code is compared, as a string. With LowestAcLD "3",
            ' a code "2-1000" gives "2" < "3", so the account is skipped and does not advance the
            ' progress bar.
            sX = Ac.Code.Substring(0, 1)
            If LowestAcLD <> "" And sX < LowestAcLD Then
            ElseIf sLastDigit <> "" And sX > sLastDigit Then
            Else
                ' Accounts at level 0 are not saved, but they still count toward progress.
                If (Ac.Level > 0 And Okay = True) Then
                    '********* Call routine to update (or Add) Accounts File records **************************************
                    Dt_UpdateAccounts(TotAcSub, MaxAcSub)
                    ' A first character below "4", such as in "2-1100", sets BSAcsLoaded.
                    If sX < "4" Then
                        BSAcsLoaded = True
                    End If
                End If
                RecCount = RecCount + 1
                Progress.PBar.Value = RecCount
                ' DoEvents lets the progress form repaint and lets key handling set
                ' EscapeKeyPressed mid-loop.
                Application.DoEvents()
                If EscapeKeyPressed Then
                    Exit For
                End If
            End If
        Next
        If ProgressShowing Then
            Progress.Hide()
            Progress.Close()
            ProgressShowing = False
        End If
        ' On escape, AccountsLoadedByID and LowestAcLD keep their previous values.
        If EscapeKeyPressed Then
            Exit Sub
        End If
        ' A LowestAcLD bound holds for this read only; a bounded read is not the whole ledger.
        AccountsLoadedByID = (LowestAcLD = "" And sLastDigit = "")
        ' Only LowestAcLD is cleared here; sLastDigit keeps its value for later reads.
        LowestAcLD = ""
    End Sub


End Module
