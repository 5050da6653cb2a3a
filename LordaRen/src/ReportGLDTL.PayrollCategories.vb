' Reads every payroll expense category from the AccountRight API and appends each one's UID, name
' and expense account code, name and UID to five module-level parallel arrays, indexed by
' TotPayCatgySub. Pages are collected in full into a local Collection before any array is touched.
' A failure on any page sets sX to a message and Okay to False and returns with the arrays
' unchanged. The arrays grow together in steps of 10.
Imports MYOB.AccountRight.SDK.Contracts.Version2.GeneralLedger
Imports MYOB.AccountRight.SDK

Partial Module ReportGLDTL

    'Code to read Payroll Categories

    '-------------------------------------------------------------------------------------------------

    Private Sub GLD_ReadPayCategoryExpense()

        ' The service is built from the module-level APIConfig and APITokens, so those must
        ' already be set up before this routine is called.
        Dim CategoryES As MYOB.AccountRight.SDK.Services.PayrollCategory.PayrollCategoryExpenseService =
            New MYOB.AccountRight.SDK.Services.PayrollCategory.PayrollCategoryExpenseService(APIConfig, Nothing, APITokens)

        Dim Categorys As MYOB.AccountRight.SDK.Contracts.Version2.PagedCollection(Of MYOB.AccountRight.SDK.Contracts.Version2.PayrollCategory.PayrollCategoryExpense)
        Dim Categories As New Collection
        Dim Category As MYOB.AccountRight.SDK.Contracts.Version2.PayrollCategory.PayrollCategoryExpense = New MYOB.AccountRight.SDK.Contracts.Version2.PayrollCategory.PayrollCategoryExpense
        Try
            ' An empty query string makes the first request unfiltered, so every category in the
            ' data file is read.
            sX = ""
            Categorys = CategoryES.GetRange(APIDataFile, sX, APICredentials)
            For Each Category In Categorys.Items
                Categories.Add(Item:=Category)
            Next
            ' Each page's NextPageLink query fetches the next page; the loop ends when a page
            ' comes back with no link.
            While Not Categorys.NextPageLink Is Nothing
                Categorys = CategoryES.GetRange(APIDataFile, Categorys.NextPageLink.Query, APICredentials, Nothing)
                For Each Category In Categorys.Items
                    Categories.Add(Item:=Category)
                Next
            End While

        Catch ex As Exception
            ' Because this exits before the array loop, a failure on a later page leaves none of
            ' the pages already read in the arrays.
            sX = "No transactions found"
            Okay = False
            Exit Sub
        End Try

        For Each Category In Categories

            ' The counter is not reset here, so entries are appended after any already present.
            ' Slot 0 is never written by this loop because the counter is incremented before each
            ' write.
            TotPayCatgySub = TotPayCatgySub + 1
            ' For example, with MaxPayCatgySub at 10, the 11th category raises it to 20 and
            ' resizes all five arrays to slots 0 to 20, keeping them the same length.
            If TotPayCatgySub > MaxPayCatgySub Then
                MaxPayCatgySub = MaxPayCatgySub + 10
                ReDim Preserve PayCatgyUID(MaxPayCatgySub)
                ReDim Preserve PayCatgyName(MaxPayCatgySub)
                ReDim Preserve PayCatgyAcCode(MaxPayCatgySub)
                ReDim Preserve PayCatgyAcName(MaxPayCatgySub)
                ReDim Preserve PayCatgyAcUID(MaxPayCatgySub)
            End If

            PayCatgyUID(TotPayCatgySub) = Category.UID.ToString
            PayCatgyName(TotPayCatgySub) = Category.Name
            PayCatgyAcCode(TotPayCatgySub) = Category.ExpenseAccount.DisplayID
            PayCatgyAcName(TotPayCatgySub) = Category.ExpenseAccount.Name
            PayCatgyAcUID(TotPayCatgySub) = Category.ExpenseAccount.UID.ToString

        Next

    End Sub ' ReadPayCategoryExpense

    '---------------------------------------------------------------------------------------------------

End Module
