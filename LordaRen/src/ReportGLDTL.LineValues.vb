' Splits a transaction line's amount into a tax-inclusive and a tax-exclusive two-decimal value
' and stores them in TrnInclValue and TrnExclValue. For each line it keeps four-decimal running
' totals of gross amount and tax in TrnLineVal. It rounds those totals to two decimals and takes
' each line's value as the difference from the previous line's rounded total, so the per-line
' values add up to the rounded totals. Lines must be processed in order from 0, because each line
' reads the column values of the line before.
Partial Module ReportGLDTL
    Public Sub GLD_GetValuesForThisLine(ByRef LineNbr As Short, ByRef TrnTotal As Decimal, _
                                   ByRef sCrtTaxCode As String, ByRef TotalIsInclusive As Boolean)

        'to get TrnLineVal and TrnInclValue/TrnExclValue if TotalIsInclusive or not inclusive

        TrnInclAmt = 0
        TrnExclAmt = 0
        ' XTaxRate is used below as a percentage, for example 15 for 15%.
        GetTaxRate(sCrtTaxCode, XTaxRate, TrnTaxCode)

        ' In the inclusive case the line amount already contains tax.
        If TotalIsInclusive Then
            TrnLineVal(1, LineNbr) = TrnTotal4Digs
            TrnLineVal(1, LineNbr) = Math.Round(TrnLineVal(1, LineNbr), 4)
            If LineNbr > 0 Then
                TrnLineVal(2, LineNbr) = TrnLineVal(1, LineNbr) + TrnLineVal(2, LineNbr - 1)
            Else
                TrnLineVal(2, LineNbr) = TrnLineVal(1, LineNbr)
            End If

            TrnLineVal(2, LineNbr) = Math.Round(TrnLineVal(2, LineNbr), 4)
            ' Tax share of a gross amount: at rate 15, 10.00 * 15/115 gives 1.3043 after rounding.
            TrnLineVal(3, LineNbr) = TrnLineVal(1, LineNbr) * (XTaxRate / (100 + XTaxRate))
            TrnLineVal(3, LineNbr) = Math.Round(TrnLineVal(3, LineNbr), 4)
            If LineNbr > 0 Then
                TrnLineVal(4, LineNbr) = TrnLineVal(3, LineNbr) + TrnLineVal(4, LineNbr - 1)
            Else
                TrnLineVal(4, LineNbr) = TrnLineVal(3, LineNbr)
            End If

            TrnLineVal(4, LineNbr) = Math.Round(TrnLineVal(4, LineNbr), 4)
            TrnLineVal(5, LineNbr) = TrnLineVal(2, LineNbr)
            TrnLineVal(5, LineNbr) = Math.Round(TrnLineVal(5, LineNbr), 2)
            TrnLineVal(6, LineNbr) = TrnLineVal(4, LineNbr)
            TrnLineVal(6, LineNbr) = Math.Round(TrnLineVal(6, LineNbr), 2)
            ' Line tax is the change in the rounded running tax total, not the line's own tax
            ' rounded. For two 10.00 lines at 15%, the running tax is 1.3043 then 2.6086, rounded
            ' to 1.30 then 2.61. That gives line taxes of 1.30 then 1.31, which sum to the rounded
            ' total.
            If LineNbr > 0 Then
                TrnLineVal(7, LineNbr) = TrnLineVal(6, LineNbr) - TrnLineVal(6, LineNbr - 1)
            Else
                TrnLineVal(7, LineNbr) = TrnLineVal(6, LineNbr)
            End If

            TrnLineVal(7, LineNbr) = Math.Round(TrnLineVal(7, LineNbr), 2)
            If LineNbr > 0 Then
                TrnLineVal(8, LineNbr) = TrnLineVal(5, LineNbr) - TrnLineVal(5, LineNbr - 1)
            Else
                TrnLineVal(8, LineNbr) = TrnLineVal(5, LineNbr)
            End If

            TrnLineVal(8, LineNbr) = Math.Round(TrnLineVal(8, LineNbr), 2)
            ' Net is found by subtraction so that gross equals net plus tax exactly on every line;
            ' in the example above, net is 8.70 then 8.69.
            TrnLineVal(9, LineNbr) = TrnLineVal(8, LineNbr) - TrnLineVal(7, LineNbr)
            TrnLineVal(9, LineNbr) = Math.Round(TrnLineVal(9, LineNbr), 2)
            TrnInclValue(LineNbr) = CDec(TrnLineVal(8, LineNbr))
            TrnExclValue(LineNbr) = CDec(TrnLineVal(9, LineNbr))
        Else 'Total is Not Inclusive
            ' In the exclusive case the amount is net, so it is grossed up first: at rate 15,
            ' 10.00 becomes 11.50. The same running-total method then follows, with each column
            ' shifted one place along.
            TrnLineVal(1, LineNbr) = TrnTotal4Digs
            TrnLineVal(1, LineNbr) = Math.Round(TrnLineVal(1, LineNbr), 4)
            ' This gross value is added to the running total without rounding first.
            TrnLineVal(2, LineNbr) = TrnLineVal(1, LineNbr) * ((100 + XTaxRate) / 100)
            If LineNbr > 0 Then
                TrnLineVal(3, LineNbr) = TrnLineVal(2, LineNbr) + TrnLineVal(3, LineNbr - 1)
            Else
                TrnLineVal(3, LineNbr) = TrnLineVal(2, LineNbr)
            End If

            TrnLineVal(3, LineNbr) = Math.Round(TrnLineVal(3, LineNbr), 4)
            TrnLineVal(4, LineNbr) = TrnLineVal(2, LineNbr) * (XTaxRate / (100 + XTaxRate))
            TrnLineVal(4, LineNbr) = Math.Round(TrnLineVal(4, LineNbr), 4)
            If LineNbr > 0 Then
                TrnLineVal(5, LineNbr) = TrnLineVal(4, LineNbr) + TrnLineVal(5, LineNbr - 1)
            Else
                TrnLineVal(5, LineNbr) = TrnLineVal(4, LineNbr)
            End If

            TrnLineVal(5, LineNbr) = Math.Round(TrnLineVal(5, LineNbr), 4)
            TrnLineVal(6, LineNbr) = TrnLineVal(3, LineNbr)
            TrnLineVal(6, LineNbr) = Math.Round(TrnLineVal(6, LineNbr), 2)
            TrnLineVal(7, LineNbr) = TrnLineVal(5, LineNbr)
            TrnLineVal(7, LineNbr) = Math.Round(TrnLineVal(7, LineNbr), 2)
            If LineNbr > 0 Then
                TrnLineVal(8, LineNbr) = TrnLineVal(7, LineNbr) - TrnLineVal(7, LineNbr - 1)
            Else
                TrnLineVal(8, LineNbr) = TrnLineVal(7, LineNbr)
            End If

            TrnLineVal(8, LineNbr) = Math.Round(TrnLineVal(8, LineNbr), 2)
            If LineNbr > 0 Then
                TrnLineVal(9, LineNbr) = TrnLineVal(6, LineNbr) - TrnLineVal(6, LineNbr - 1)
            Else
                TrnLineVal(9, LineNbr) = TrnLineVal(6, LineNbr)
            End If

            TrnLineVal(9, LineNbr) = Math.Round(TrnLineVal(9, LineNbr), 2)
            TrnLineVal(10, LineNbr) = TrnLineVal(9, LineNbr) - TrnLineVal(8, LineNbr)
            TrnLineVal(10, LineNbr) = Math.Round(TrnLineVal(10, LineNbr), 2)
            ' The inclusive output is the line's gross share, and the exclusive output is that
            ' gross share minus the line's tax share.
            TrnInclValue(LineNbr) = CDec(TrnLineVal(9, LineNbr))
            TrnExclValue(LineNbr) = CDec(TrnLineVal(10, LineNbr))
        End If
    End Sub


End Module
