' Adds or subtracts CrtAmt in slot RptSub of each period total whose flag is set, with the sign
' chosen by the account code's first character and by CreditEntry. AcSub, RptSub, CrtAmt and the
' flags must be set before the call.
Partial Module ReportJBGT
    Private Sub UpdateAmount()
        sX = Left(AcCode(AcSub), 1)
        ' A credit of 100 on account "4100" adds 100 to each flagged total.
        If sX = "4" Or sX = "8" Then   'income & cost sales values reversed
            If CreditEntry Then
                If PdOkay Then RptActPd(RptSub) += CrtAmt
                If YtdOkay Then RptActYtd(RptSub) += CrtAmt
                If LyPdOkay Then RptLyPd(RptSub) += CrtAmt
                If LyYTDOkay Then RptLyYtd(RptSub) += CrtAmt
                If LyAnnOkay Then RptLyAnn(RptSub) += CrtAmt
            Else
                If PdOkay Then RptActPd(RptSub) -= CrtAmt
                If YtdOkay Then RptActYtd(RptSub) -= CrtAmt
                If LyPdOkay Then RptLyPd(RptSub) -= CrtAmt
                If LyYTDOkay Then RptLyYtd(RptSub) -= CrtAmt
                If LyAnnOkay Then RptLyAnn(RptSub) -= CrtAmt
            End If
        Else
            ' Other codes, including an empty one, take the opposite sign, so a credit of 100 on
            ' "1200" lowers each flagged total by 100.
            If CreditEntry Then
                If PdOkay Then RptActPd(RptSub) -= CrtAmt
                If YtdOkay Then RptActYtd(RptSub) -= CrtAmt
                If LyPdOkay Then RptLyPd(RptSub) -= CrtAmt
                If LyYTDOkay Then RptLyYtd(RptSub) -= CrtAmt
                If LyAnnOkay Then RptLyAnn(RptSub) -= CrtAmt
            Else
                If PdOkay Then RptActPd(RptSub) += CrtAmt
                If YtdOkay Then RptActYtd(RptSub) += CrtAmt
                If LyPdOkay Then RptLyPd(RptSub) += CrtAmt
                If LyYTDOkay Then RptLyYtd(RptSub) += CrtAmt
                If LyAnnOkay Then RptLyAnn(RptSub) += CrtAmt
            End If
        End If

        ' Set even when no flag is true.
        FiguresFound = True
    End Sub
End Module
