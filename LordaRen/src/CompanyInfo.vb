Option Strict Off
Option Explicit On
Imports AccountRightSDK = MYOB.AccountRight.SDK
''' <summary>
''' Setup > Company Information: shows the connected company file's details. The linked account
''' codes are filled by MYOBODBC.ReadLinkedAccounts when a file is connected, CompanyLogo by the
''' settings file and ODBCDriver by DataSource. ContactDetails holds "P" (phone) and/or "F" (fax)
''' for the report headings; OK sets it and CompanyLogo.
''' </summary>
Friend Class CompanyInfo
    Public LinkedReceivablesAcCode, LinkedReceivablesDepositsAcCode, LinkedReceivablesDiscountsAcCode, LinkedReceivablesFreightAcCode As String
    Public LinkedPayablesAcCode, LinkedPayablesDepositsAcCode, LinkedPayablesDiscountsAcCode, LinkedPayablesFreightAcCode As String
    Public LinkedCurrentEarningsAcCode, LinkedRetainedEarningsAcCode, LinkedElectronicPaymentsAcCode As String
    Public LinkedEmployerExpenseAcCode, LinkedEmployerExpenseAcUID, LinkedWagesExpenseAcCode, LinkedWagesExpenseAcUID As String
    Public CompanyLogo, ODBCDriver, ContactDetails As String
    Private PayablesUID, PayablesKey As String

    ''' <summary>
    ''' ReadLinkedAccounts keeps only the code of the [TrackingPay] account, so its UID is read
    ''' here from the same linked accounts, once per company file and code.
    ''' </summary>
    Public ReadOnly Property LinkedPayablesAcUID As String
        Get
            ' The cache key joins the file UID and the payables code, so the service is asked
            ' again only when either one changes. For example, the key "F1|2-2000" stays valid
            ' until another file is connected or the code changes.
            If PayablesKey <> APIFileUID & "|" & LinkedPayablesAcCode Then
                PayablesKey = APIFileUID & "|" & LinkedPayablesAcCode
                ' This is cleared before the lookup, so a failed call or no match returns an empty
                ' string. The key is already updated at that point, so there is no retry until the
                ' file or code changes.
                PayablesUID = ""
                Try
                    ' Every linked account is scanned and nothing exits early, so if several
                    ' descriptions contain TrackingPay, the last one wins.
                    For Each LA In New AccountRightSDK.Services.GeneralLedger.LinkedAccountService(APIConfig, Nothing, APITokens).GetRange(APIDataFile, "", APICredentials, Nothing).Items
                        If InStr(LA.Description, "TrackingPay") > 0 Then PayablesUID = LA.Account.UID.ToString
                    Next
                Catch ex As Exception
                End Try
            End If
            Return PayablesUID
        End Get
    End Property

    ''' <summary>
    ''' The text is rebuilt from the shared company values each time the form is shown. Becoming
    ''' hidden does nothing.
    ''' </summary>
    Private Sub CompanyInfo_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.VisibleChanged
        If Not Visible Then Exit Sub
        Dim S As String
        If APIFileUID = "" Then
            S = "No company file is connected." & vbCrLf & "Please use Setup / MYOB Connection and select a data file."
        Else
            ' This read is skipped once LinkedAccountsRead is set, so the codes below come from
            ' that first read.
            If Not LinkedAccountsRead Then MYOBODBC.ReadLinkedAccounts()
            S = ReportCompany & vbCrLf
            For J As Integer = 1 To 6
                If Address(J) <> "" Then S = S & Address(J) & vbCrLf
            Next
            S = S & "Phone: " & DBasePhone & "   Fax: " & DBaseFax & vbCrLf & "Email: " & DBaseEmail & vbCrLf & vbCrLf
            S = S & "Serial number: " & CompanySerialNumber & vbCrLf & GSTName & " number: " & CompanyGSTNo & vbCrLf
            S = S & "Company file: " & CompanyFileName & " (" & CompanyFileProduct & " " & CompanyFileVersion & ")" & vbCrLf
            S = S & "Current financial year: " & CurrentYear & vbCrLf & vbCrLf & "Linked accounts:" & vbCrLf
            ' The entries alternate label, code. The loop below steps by 2 and reads J as the
            ' label and J + 1 as its code, so every new label needs a code beside it.
            Dim Links() As String = {"Receivables", LinkedReceivablesAcCode, "Customer receipts", LinkedReceivablesDepositsAcCode,
                "Sales discounts", LinkedReceivablesDiscountsAcCode, "Sales freight", LinkedReceivablesFreightAcCode,
                "Payables", LinkedPayablesAcCode, "Paying bills", LinkedPayablesDepositsAcCode,
                "Purchase discounts", LinkedPayablesDiscountsAcCode, "Purchase freight", LinkedPayablesFreightAcCode,
                "Current earnings", LinkedCurrentEarningsAcCode, "Retained earnings", LinkedRetainedEarningsAcCode,
                "Electronic payments", LinkedElectronicPaymentsAcCode, "Wages expense", LinkedWagesExpenseAcCode,
                "Employer expenses", LinkedEmployerExpenseAcCode}
            For J As Integer = 0 To UBound(Links) Step 2
                ' A link with an empty code is left out. Labels are padded to 22 characters so the
                ' codes line up in a fixed-width font. The longest label has 19 characters.
                If Links(J + 1) <> "" Then S = S & "   " & Links(J).PadRight(22) & Links(J + 1) & vbCrLf
            Next
        End If
        TxtDetails.Text = S
        ' The checkboxes follow the letters held, so "PF" ticks both.
        ChkPhone.Checked = InStr(ContactDetails, "P") > 0
        ChkFax.Checked = InStr(ContactDetails, "F") > 0
        TxtLogo.Text = CompanyLogo
    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        ' Phone alone stores "P", fax alone stores "F", and both store "PF". Neither stores an
        ' empty string.
        ContactDetails = IIf(ChkPhone.Checked, "P", "") & IIf(ChkFax.Checked, "F", "")
        CompanyLogo = TxtLogo.Text
        Me.Close()
    End Sub

    ''' <summary>
    ''' This closes without copying the checkboxes or logo, so ContactDetails and CompanyLogo keep
    ''' their earlier values.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Me.Close()
    End Sub
End Class
