' Reads the chart of accounts from an AccountRight company file through the MYOB SDK and stores
' the accounts a report needs in shared parallel arrays. PLBGT_SetCredentials builds the API
' configuration and company file service for a local, network or cloud file. PLBGT_ReadAccounts
' pages through the accounts and copies each one into the shared Ac record, sCrtLD and CrtAcLevel
' before calling PLBGT_UpdateAccounts. That routine filters each account, adds new codes, and
' grows the account and report arrays together, so one subscript addresses the same account in
' every array.
Imports System.IO
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Business
Imports MYOB.AccountRight.SDK.Contracts.Version2.Company
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.GeneralLedger

Partial Module ReportPLBGT

   ''' <summary>
   ''' Gives every report array the same upper bound as the account arrays, and Preserve keeps
   ''' values already stored. In the 12-month arrays the account subscript is the last dimension
   ''' because ReDim Preserve can only resize the last one.
   ''' </summary>
   Public Sub PLBGT_IncreaseAllArrays(ByRef MaxRptSub As Int16)

      ReDim Preserve DataTransfer.RptAcSub(MaxRptSub)
      ReDim Preserve DataTransfer.RptAcCode(MaxRptSub)
      ReDim Preserve DataTransfer.AryAcSrcID(MaxRptSub)
      ReDim Preserve DataTransfer.RptLastMth(MaxRptSub)
      ReDim Preserve DataTransfer.RptLastYtd(MaxRptSub)
      ReDim Preserve DataTransfer.RptLastAnn(MaxRptSub)
      ReDim Preserve DataTransfer.RptActPd(MaxRptSub)
      ReDim Preserve DataTransfer.RptBgtPd(MaxRptSub)
      ReDim Preserve DataTransfer.RptActYtd(MaxRptSub)
      ReDim Preserve DataTransfer.RptBgtYtd(MaxRptSub)
      ReDim Preserve DataTransfer.RptBgtTot(MaxRptSub)
      ReDim Preserve DataTransfer.RptAct12Mths(12, MaxRptSub)
      ReDim Preserve DataTransfer.RptBgt12Mths(12, MaxRptSub)
      ReDim Preserve DataTransfer.RptDiffPd(MaxRptSub)
      ReDim Preserve DataTransfer.RptDiffYtd(MaxRptSub)

   End Sub

   Public Sub PLBGT_ReadAccounts(ByRef TotAcSub As Int16)

      AllCommonStuff.RecCount = 0

      Dim accountColl As PagedCollection(Of Account)
      Dim accountSvc As AccountService = New AccountService(APIConfig, Nothing, APITokens)
      Dim collAc As New Collection
      Dim acItem As New Account


    Try
      ' This OData query sorts by DisplayID, so accounts arrive in code order, for example 1-0000
      ' before 4-1000.
      sX = "?$orderby=DisplayID"
      accountColl = accountSvc.GetRange(APIDataFile, sX, APICredentials)
      For Each acItem In accountColl.Items
        collAc.Add(acItem)
      Next

      ' Each NextPageLink query fetches the following page until none is left, so every page is
      ' gathered into collAc before any account is processed.
      While accountColl.NextPageLink IsNot Nothing
        accountColl = accountSvc.GetRange(APIDataFile, accountColl.NextPageLink.Query, APICredentials)
        For Each acItem In accountColl.Items
            collAc.Add(acItem)
        Next
      End While
    Catch ACEx As Exception
        sX = "Unable to read MYOB file: " & APIDataFile.Name & vbCrLf & vbCrLf
        ' An inner exception mentioning 501 is reported as a version mismatch and shows the file's
        ' version. Any other failure asks the user to check the login.
        If ACEx.InnerException IsNot Nothing AndAlso ACEx.InnerException.Message.Contains("501") Then
            sX = sX & "   This file is version " & AryAPIFileVersion(FileNbr) & vbCrLf
            sX = sX & "   It is not compatible with your computer's version of MYOB." & vbCrLf
        Else
            sX = sX & "   Please check the login credentials"
        End If
         iMsgR = MsgBox(sX)
         ' Marks this file invalid and clears Okay, then leaves before any array is changed.
         AryAPIFileInValid(FileNbr) = True
         Okay = False
         Exit Sub
      End Try

      For Each acItem In collAc
         Try
            Ac.UID = acItem.UID.ToString
         Catch
         End Try
         Ac.Code = acItem.DisplayID
         Ac.Name = acItem.Name
         sX = acItem.Type
         ' Header accounts are typed "H" and all others "D".
         Ac.Type = "H"
         If Not acItem.IsHeader Then Ac.Type = "D"
         Ac.Level = acItem.Level
         Ac.ParentID = 0
         Try
            ' When ParentAccount is Nothing, reading DisplayID throws, and the parent code is set
            ' to an empty string.
            Ac.ParentCode = acItem.ParentAccount.DisplayID
         Catch
            Ac.ParentCode = ""
         End Try

         ' PLBGT_UpdateAccounts reads these shared values instead of parameters. For example, code
         ' 4-1000 gives "4", which selects the profit-and-loss side.
         sCrtLD = Left(Ac.Code, 1)
         CrtAcLevel = Ac.Level
         AcExchID = 0
         PLBGT_UpdateAccounts(AcExchID)

      Next acItem

      If ProgressShowing Then
         Progress.Hide()
         Progress.Close()
         ProgressShowing = False
      End If

      AccountsLoadedByID = False
      If InStr(BPFlag, "B") > 0 Then BSAcsLoaded = True

   End Sub

   Public Sub PLBGT_UpdateAccounts(ByRef AcExchID As Int16)

      If sExchAcCode <> "" Then
         TotExchSub = TotExchSub + 1
         If TotExchSub > MaxExchSub Then
            MaxExchSub = MaxExchSub + 20
            ReDim Preserve DataTransfer.AryExchAcCode(MaxExchSub)
         End If
         DataTransfer.AryExchAcCode(TotExchSub) = sExchAcCode
      End If

      'check first digit of account code - balance sheet is less than 4 - P&L is 4 and greater

      If ((BPFlag.Contains("B") And sCrtLD < "4") Or (BPFlag.Contains("P") And sCrtLD > "3")) And
              CrtAcLevel > 0 Then
         ' The filter compares strings. With BPFlag "P", "4" > "3" admits 4-1000, and with "B",
         ' "2" < "4" admits 2-1000. Level 0 accounts are skipped. The loop then looks for the
         ' code, so a repeated code reuses its existing slot.
         AcSub = 0
         For I = 1 To TotAcSub
            If DataTransfer.AcCode(I) = Ac.Code Then
               AcSub = I
               Exit For
            End If
         Next I

         If AcSub = 0 Then
            TotAcSub = TotAcSub + 1
            ' Both the account arrays and the report arrays grow 200 slots at a time to the same
            ' bound.
            If TotAcSub > MaxAcSub Then
               MaxAcSub = MaxAcSub + 200
               ReDim Preserve DataTransfer.AcUID(MaxAcSub)
               ReDim Preserve DataTransfer.AcCode(MaxAcSub)
               ReDim Preserve DataTransfer.AcName(MaxAcSub)
               ReDim Preserve DataTransfer.AcType(MaxAcSub)
               ReDim Preserve DataTransfer.AcLevel(MaxAcSub)
               ReDim Preserve DataTransfer.AcClassType(MaxAcSub)
               ReDim Preserve DataTransfer.AcParentCode(MaxAcSub)
               PLBGT_IncreaseAllArrays(MaxAcSub)
            End If

            AcSub = TotAcSub
            AcUID(AcSub) = Ac.UID
            AcCode(AcSub) = Ac.Code
            AcName(AcSub) = Ac.Name
            AcType(AcSub) = Ac.Type
            AcLevel(AcSub) = Ac.Level
            AcParentCode(AcSub) = Ac.ParentCode

            'save the specific group name for subheadings

            GroupSub = 0
            ' The heading code of each group stores its name under the group's first digit. No
            ' code here maps to slot 7.
            If AcCode(AcSub) = "1-0000" Then GroupSub = 1
            If AcCode(AcSub) = "2-0000" Then GroupSub = 2
            If AcCode(AcSub) = "3-0000" Then GroupSub = 3
            If AcCode(AcSub) = "4-0000" Then GroupSub = 4
            If AcCode(AcSub) = "5-0000" Then GroupSub = 5
            If AcCode(AcSub) = "6-0000" Then GroupSub = 6
            If AcCode(AcSub) = "8-0000" Then GroupSub = 8
            If AcCode(AcSub) = "9-0000" Then GroupSub = 9
            If GroupSub > 0 Then GroupName(GroupSub) = AcName(AcSub)
         End If

      End If

   End Sub

   Public Sub PLBGT_SetCredentials()

      ' A local file uses localhost with the port suffix, for example ":8080".
      If APILocation = "L" Then
         APIConfig = New ApiConfiguration("http://localhost" & PortNumber & "/accountright")
         APICompanyFileService = New CompanyFileService(APIConfig, Nothing, APITokens)
      End If
      If APILocation = "N" Then
         APIConfig = New ApiConfiguration(APIConfigText)
         ' A network file keeps its path but swaps localhost for the server name. The port is
         ' replaced only when it differs from ":8080".
         APIDataFile.Uri = New Uri(APIDataFile.Uri.AbsoluteUri.Replace("localhost", APIServerName))
         If PortNumber = ":8080" Then
         Else
            APIDataFile.Uri = New Uri(APIDataFile.Uri.AbsoluteUri.Replace(":8080", PortNumber))
         End If
         APICompanyFileService = New CompanyFileService(APIConfig, Nothing, APITokens)
      End If
      If APILocation = "C" Then
         DataSource.DS_SetupCloudAPIConfig()
         ' DS_SetupCloudAPIConfig is expected to set APITokens. If it is still Nothing, the
         ' routine stops without creating a file service.
         If APITokens Is Nothing Then
            MsgBox("Unable to connect to cloud file", vbCritical, "MYOB Connection")
            Exit Sub
         End If
         APICompanyFileService = New CompanyFileService(APIConfig, Nothing, APITokens)
      End If
   End Sub

End Module
