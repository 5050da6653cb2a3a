' Reads a loading percentage out of each general-ledger account's description, fetched through the
' MYOB AccountRight SDK, and underlines report rows in Excel. GetLoadings queries each account
' code in turn and passes every description returned to GetLoadingPercent. That routine writes
' into AcLoading at the current AcSub, so it relies on the loop's index. The two drawing routines
' pick their end column from the layout flags and put a bottom border on row XLRow - 1, double
' when sLastAcType is "P", continuous otherwise.
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Services.GeneralLedger
Imports Microsoft.VisualBasic.PowerPacks
Imports Excel = Microsoft.Office.Interop.Excel

Partial Module ReportJBPLM

    Dim AcLoading() As Double
    Dim ActPdCol, ActPdPcntCol, ActYtdCol, ActYtdPcntCol, LastYearCol, LastYearPCCol, TotalCol, TotalPCCol As String

    Public Sub GetLoadings(ByRef AcCode() As String, ByRef AcLoading() As Double)

        'Set Account Loading %s
        For AcSub = 1 To TotAcSub
            sCrtAcCode = AcCode(AcSub)
            '------------------------------------------------------------
            Dim AcctService As New Services.GeneralLedger.AccountService(APIConfig, Nothing, APITokens)
            Dim Accounts As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger.Account)
            Dim TempAcumulist As New Microsoft.VisualBasic.Collection
            Dim account2 As New Contracts.Version2.GeneralLedger.Account

            Try
                ' Single quotes are doubled so the code stays one OData string literal, e.g. O'B
                ' becomes 'O''B'.
                sX = "?$filter=DisplayID eq " & "'" & Replace(sCrtAcCode, "'", "''") & "'"
                Accounts = AcctService.GetRange(APIDataFile, sX, APICredentials)
            Catch ex As Exception
                ' A failed query clears Okay and leaves GetLoadings, so later accounts get no
                ' loading.
                sX = "No Accounts found" : iMsgR = MsgBox(sX) : Okay = False
                Exit Sub
            End Try

            For Each account2 In Accounts.Items
                sX = account2.Description
                GetLoadingPercent(sX, AcLoading)

            Next
            '----------------------------------------------

        Next

    End Sub
    ''' <summary>
    ''' Finds the first "%" and walks left, collecting digits and dots until a space or another
    ''' character after them. For "LOADING FACTOR 22.5%" it reads 5, ., 2, 2 and stops at the space,
    ''' giving "22.5". Spaces before the "%" are skipped, so "22.5 %" also works.
    ''' </summary>
    Private Sub GetLoadingPercent(ByRef sX As String, ByRef AcLoading() As Double)
        'Description contains 'LOADING FACTOR 22.5%'. Extract % and place in ctr.Acc.Loading

        Dim InD As Int16
        Dim bFound As Int16
        Dim dResult As Decimal

        InD = InStr(sX, "LOADING FACTOR")
        If InD = 0 Then Exit Sub
        InD = InStr(sX, "%")
        If InD = 0 Then Exit Sub
        sPercent = ""
        Do
            InD = InD - 1
            ' Stops at the start of the string instead of reading position zero.
            If InD = 0 Then
                Exit Do
            End If
            sChr = Mid(sX, InD, 1)
            If InStr("0123456789.", sChr) Then
                sPercent = sChr & sPercent
                bFound = True
            Else
                If bFound = True And sChr = " " Then Exit Do
                If sChr <> " " Then Exit Do
            End If
        Loop

        dResult = Val(sPercent)
        ' Results of zero, or above 100, leave the stored loading unchanged.
        If dResult > 0 And dResult <= 100 Then AcLoading(AcSub) = dResult

    End Sub

    Private Sub DrawExcelLinePLM()

        ' Last-year columns are used when PrintOneLastYear is set, Total columns otherwise, and
        ' the percent variant when IncludePercentCols is set.
        If PrintOneLastYear Then sX = LastYearCol
        If PrintOneLastYear And IncludePercentCols Then sX = LastYearPCCol
        If PrintOneLastYear = 0 Then sX = TotalCol
        If PrintOneLastYear = 0 And IncludePercentCols Then sX = TotalPCCol
        If sLastAcType = "P" Then
            XLWS.Range(XLWS.Cells(XLRow - 1, 3), XLWS.Cells(XLRow - 1, sX)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
        Else
            XLWS.Range(XLWS.Cells(XLRow - 1, 3), XLWS.Cells(XLRow - 1, sX)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        End If

    End Sub

    Private Sub DrawExcelLinePLS()

        ' The border starts at the period column and extends to the YTD column when YTD or
        ' last-year printing is on.
        sX1 = ActPdCol
        If IncludePercentCols Then sX2 = ActPdPcntCol Else sX2 = ActPdCol
        If PrintYTD Then
            If IncludePercentCols Then sX2 = ActYtdPcntCol Else sX2 = ActYtdCol
        End If
        If PrintPLSLastYear Then
            If IncludePercentCols Then sX2 = ActYtdPcntCol Else sX2 = ActYtdCol
        End If
        If sLastAcType = "P" Then
            XLWS.Range(XLWS.Cells(XLRow - 1, sX1), XLWS.Cells(XLRow - 1, sX2)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlDouble
        Else
            XLWS.Range(XLWS.Cells(XLRow - 1, sX1), XLWS.Cells(XLRow - 1, sX2)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        End If

    End Sub

End Module
