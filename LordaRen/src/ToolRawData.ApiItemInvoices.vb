' Fetches item sale invoices from the AccountRight API and splits each invoice line's total into
' tax-inclusive and tax-exclusive amounts, using the rate GetTaxRate gives for the line's tax
' code. Results go into shared variables, not a return value, and exclusive amounts are summed
' into TotalSalesV.
Imports System.IO.Ports
Imports System.Data.SqlClient

Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale

Partial Module ToolRawData

    Private Async Sub AlexsNewCode(config As ApiConfiguration, token As MYOBCloudTokens)

        Dim sAPIURL As String = APIDataFile.Uri.ToString & "/Sale/Invoice/Item"
        Dim com As New Common
        ' Being an Async Sub, callers cannot await it, so TotalSalesV may still be growing when
        ' they continue.
        Dim ItemV2Invoices As List(Of ItemInvoice) = Await com.GetListAPICallAsync(Of ItemInvoice)(config, token, sAPIURL)
        Dim x As New ItemInvoice
        For Each x In ItemV2Invoices
            sX = Left(x.Date, 10)
            sX1 = x.Number
            For LineNbr = 0 To x.Lines.Count - 1
                sCrtDescr = x.Lines(LineNbr).Description
                TotV = x.Lines(LineNbr).Total
                Try
                    ' Any exception from here on goes to the catch, which empties the tax code, sets
                    ' the rate to zero and takes the line total as both amounts.
                    sCrtTaxCode = x.Lines(LineNbr).TaxCode.Code
                    TrnTotal = x.Lines(LineNbr).Total
                    GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)
                    If x.IsTaxInclusive = True Then
                        TrnInclAmt = TrnTotal
                        ' XTaxRate is a percentage: a total of 110 at 10 gives 110 / 110 * 100 =
                        ' 100 excluding tax.
                        TrnExclAmt = TrnInclAmt / (100 + XTaxRate) * 100
                        XUnitPrice = XUnitPrice / (100 + XTaxRate) * 100
                    Else
                        ' A total of 100 at 10 gives 100 * 110 / 100 = 110 including tax.
                        TrnInclAmt = TrnTotal * (100 + XTaxRate) / 100
                        TrnExclAmt = TrnTotal
                        XUnitPrice = XUnitPrice
                    End If
                Catch ex As Exception
                    sCrtTaxCode = ""
                    XTaxRate = 0
                    TrnInclAmt = TotV
                    TrnExclAmt = TotV
                End Try
                Roundup(TrnInclAmt, 2)
                Roundup(TrnExclAmt, 2)
                ' Never reset here, so this adds to whatever TotalSalesV held before the call.
                TotalSalesV = TotalSalesV + TrnExclAmt
            Next
        Next

    End Sub
End Module
