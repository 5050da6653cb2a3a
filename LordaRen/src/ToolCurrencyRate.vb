' Provides a currency converter form whose code list comes from the names of the ECurrency
' enumeration. Load fills the combo box and a 1-based code array, and changing the selection
' copies the chosen code into TxtCode. Convert reads the direction option buttons, calls
' GetCurrencyRate, multiplies the amount by XExchRate, and shows the rounded, formatted result
' with a symbol cut from a packed string. The exit buttons and Escape close the form, setting the
' shared ExitOkay flag.
Option Strict Off
Option Explicit On

Imports DataTransfer

Public Class ToolCurrencyRate

    ''' <summary>
    ''' 1-based list of currency codes: slot I+1 holds combo item I, and slot 0 is left empty.
    ''' </summary>
    Dim CodeArray() As String
    Dim CodeSymbols() As String
    ''' <summary>
    ''' Packed symbols, read as two characters per currency.
    ''' </summary>
    Dim StoredSymbols As String
    Dim LastCurrencyEntry As Short

    Dim sSymbol As String


    Private Sub ToolCurrencyRate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim AllCodes As Array = [Enum].GetValues(GetType(AllCommonStuff.ECurrency))
        Dim AllCurrencyCodes As New List(Of String)
        For A As Integer = 0 To AllCodes.Length - 1
            AllCurrencyCodes.Add(AllCodes.GetValue(A).ToString)
        Next

        CmbCodes.Items.Clear()
        LastCurrencyEntry = AllCurrencyCodes.Count
        ' Sizing to the count gives indexes 0 to the count, which is room for the 1-based layout.
        ReDim CodeArray(LastCurrencyEntry)
        ReDim CodeSymbols(LastCurrencyEntry)
        StoredSymbols = " $ £ $ ¥ € $ $ ¥ $ T $Fr $ ₫"
        L = Len(StoredSymbols)
        For I = 0 To LastCurrencyEntry - 1
            sX = AllCurrencyCodes(I)
            If sX = "AUD" Then sX1 = sX & "  Australian Dollar"
            If sX = "GBP" Then sX1 = sX & "  British Pound"
            If sX = "CAD" Then sX1 = sX & "  Canadian Dollar"
            If sX = "CNY" Then sX1 = sX & "  Chinese Yuan"
            If sX = "EUR" Then sX1 = sX & "  Euro"
            If sX = "FJD" Then sX1 = sX & "  Fiji Dollar"
            If sX = "HKD" Then sX1 = sX & "  Hong Kong Dollar"
            If sX = "JPY" Then sX1 = sX & "  Japanese Yen"
            If sX = "NZD" Then sX1 = sX & "  New Zealand Dollar"
            If sX = "WST" Then sX1 = sX & "  Samoan Tala"
            If sX = "SGD" Then sX1 = sX & "  Singapore Dollar"
            If sX = "CHF" Then sX1 = sX & "  Swiss Franc"
            If sX = "USD" Then sX1 = sX & "  US Dollar"
            If sX = "VND" Then sX1 = sX & "  Vietnam Dong"
            CmbCodes.Items.Add(New CLstItem(sX1, I))
            CodeArray(I + 1) = sX 'JIC
        Next I
        CmbCodes.Text = CmbCodes.Items(0).ToString
        OptLocalToOther.Checked = True
    End Sub

    Private Sub CmbCodes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbCodes.SelectedIndexChanged
        ' The +1 converts the zero-based combo index into the 1-based CodeArray slot, and the old
        ' results are cleared.
        TxtCode.Text = CodeArray(CmbCodes.SelectedIndex + 1)
        LblCurr2.Text = ""
        LblAmount.Text = ""
        LblRate.Text = ""
    End Sub

    Private Sub CmdConvert_Click(sender As Object, e As EventArgs) Handles CmdConvert.Click
        sCrtForeignCode = TxtCode.Text
        TotV = Val(TxtAmount.Text)
        If OptLocalToOther.Checked = True Then
            CurrencyToForeign = True
            CurrencytoLocal = False
        Else
            CurrencytoLocal = True
            CurrencyToForeign = False
        End If

        GetCurrencyRate(3)

        ' Finds the slot of the chosen code and takes characters I*2-1 and I*2, so slot 1 gives "
        ' $" and slot 2 gives " £".
        For I = 1 To LastCurrencyEntry
            If CodeArray(I) = sCrtForeignCode Then
                sSymbol = Mid(StoredSymbols, (((I * 2)) - 1), 2)
            End If
        Next I

        ' XExchRate is read after the GetCurrencyRate call. For example, an amount of 100 at a
        ' rate of 0.6 gives 60.00 after rounding to two places.
        TotV = TotV * XExchRate
        Roundup(TotV, 2)
        FmtStr = TotV
        PrepareFigs(FmtStr, FmtDecimals, FmtLen, NbrWdth, 0, Currsn, FmtBrktFound)
        If OptLocalToOther.Checked = True Then
            LblCurr2.Text = sCrtForeignCode
            LblAmount.Text = sSymbol & " " & FmtStr
        Else
            ' When converting to local currency, the label shows NZD for NZ users and AUD for
            ' everyone else, always with a "$" prefix.
            If UserCountry = "NZ" Then
                LblCurr2.Text = "NZD"
            Else
                LblCurr2.Text = "AUD"
            End If
            LblAmount.Text = "$" & FmtStr
        End If
        LblRate.Text = CStr(XExchRate)

    End Sub

    Private Sub Command1_Click(sender As Object, e As EventArgs) Handles Command1.Click
        ' Cancel closes with ExitOkay False, while Exit sets it True.
        ExitOkay = False
        Me.Close()
    End Sub

    Private Sub Exit_Renamed_Click(sender As Object, e As EventArgs) Handles Exit_Renamed.Click
        ExitOkay = True
        Me.Close()
    End Sub

    Private Sub ToolCurrencyRate_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            ExitOkay = False
            Me.Close()
        End If
        ' The help context ID is assigned before HtmlHelp opens that topic.
        If e.KeyCode = Keys.F1 Then
            HelpIDAllocate.AssignHelpID(HelpContextID)
            HtmlHelp(0, HelpFileName, HH_HELP_CONTEXT, HelpContextID)
        End If

    End Sub


End Class
