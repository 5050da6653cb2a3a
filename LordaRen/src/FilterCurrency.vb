Option Strict Off
Option Explicit On
''' <summary>
''' Currency choice for reports that found foreign-currency transactions. Offers local currency
''' (SelectedCurrCode ""), each code in CurrencyCodeFound and, unless the caller set
''' SingleCurrency, all currencies ("ALL"). OK sets SelectedCurrCode and ExitOkay.
''' </summary>
Friend Class FilterCurrency
    ''' <summary>
    ''' Holds one code for each LstCurrency row at the same index, so a selected row maps straight
    ''' to its code.
    ''' </summary>
    Private Codes As New List(Of String)

    Private Sub FilterCurrency_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.VisibleChanged
        If Not Visible Then Exit Sub
        Dim Name As String
        Codes.Clear()
        LstCurrency.Items.Clear()
        ' Row 0 is always local currency, stored as the empty code.
        Codes.Add("")
        LstCurrency.Items.Add("Local currency " & LocalCurrencyCode)
        For I As Integer = 1 To UBound(CurrencyCodeFound)
            ' Starts at index 1 and skips blank and already-listed codes, so each code appears
            ' once.
            If CurrencyCodeFound(I) <> "" And Not Codes.Contains(CurrencyCodeFound(I)) Then
                Name = ""
                ' If several entries match, the last name wins; with no match the row shows the
                ' code alone.
                For J As Integer = 1 To TotCurrencySub
                    If CurrencyCode(J) = CurrencyCodeFound(I) Then Name = CurrencyName(J)
                Next
                Codes.Add(CurrencyCodeFound(I))
                LstCurrency.Items.Add(CurrencyCodeFound(I) & "  " & Name)
            End If
        Next
        If SingleCurrency = 0 Then
            Codes.Add("ALL")
            LstCurrency.Items.Add("All currencies")
        End If
        ' IndexOf gives -1 when the earlier SelectedCurrCode is not listed, and Math.Max turns
        ' that into row 0, local currency.
        LstCurrency.SelectedIndex = Math.Max(0, Codes.IndexOf(SelectedCurrCode))
    End Sub

    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        ' With no row selected, local currency is chosen.
        If LstCurrency.SelectedIndex < 0 Then SelectedCurrCode = "" Else SelectedCurrCode = Codes(LstCurrency.SelectedIndex)
        ExitOkay = True
        Me.Close()
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ExitOkay = False
        Me.Close()
    End Sub
End Class
