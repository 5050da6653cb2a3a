' Reads every invoice dated within the report's date range from the AccountRight API, page by
' page, into one collection. It then walks that collection and records each invoice's number,
' date, UID and first ship-to address line into caller-supplied parallel arrays, updating a
' progress form as it goes. A failed fetch reports that no invoices were found, sets Okay to False
' and exits before any array is changed.
Imports System.Drawing.Printing
Imports MYOB.AccountRight.SDK
Imports MYOB.AccountRight.SDK.Contracts
Imports MYOB.AccountRight.SDK.Services
Imports MYOB.AccountRight.SDK.Contracts.Version2
Imports MYOB.AccountRight.SDK.Services.Sale
Imports MYOB.AccountRight.SDK.Contracts.Version2.Sale
Imports MYOB.AccountRight.SDK.Services.Contact
Imports MYOB.AccountRight.SDK.Contracts.Version2.Contact
Imports MYOB.AccountRight.SDK.Services.Inventory
Imports MYOB.AccountRight.SDK.Services.Company
Imports MYOB.AccountRight.SDK.Contracts.Version2.Inventory
Imports Microsoft.VisualBasic.FileIO.FileSystem

Partial Module ReportSPSales

    Public Sub ReadShipAddresses(ByRef MaxShipSub As Int16,
                                   ByRef TotShipSub As Int16,
                                   ByRef ShipAddInvNo() As String,
                                   ByRef ShipAddDate() As String,
                                   ByRef ShipCustName() As String,
                                   ByRef ShipSaleUID() As String)

        Dim j As Integer
        Dim x2 As String = ""
        j = 0
        Dim Page As PagedCollection(Of Invoice)
        Dim Service As New InvoiceService(APIConfig, Nothing, APITokens)
        Dim collection As New Collection
        Dim entity As New Invoice
        Try
            ' Read all Invoice
            sX = "?$filter=Date ge datetime'" & sODBCFromDate & "' and Date lt datetime'" & sAPIToDatePlusOne & "'"
            ' The lower date bound is inclusive and the upper bound is exclusive on the day after
            ' the end date, so invoices at any time on the end date are included.
            Page = Service.GetRange(APIDataFile, sX, APICredentials)
            For Each entity In Page.Items
                collection.Add(entity)
            Next

            ' Process if more available
            Do Until Page.NextPageLink Is Nothing
                Page = Service.GetRange(APIDataFile, Page.NextPageLink.Query, APICredentials)
                For Each entity In Page.Items
                    collection.Add(entity)
                Next
            Loop
        Catch ex As Exception
            sX = "No Invoices found"
            iMsgR = MsgBox(sX)
            Okay = False
            Exit Sub
        End Try

        For Each entity In collection
            ' The progress form is set up only once, and its maximum equals the collection count,
            ' so j reaches it on the last invoice.
            If j = 0 Then
                With Progress
                    .PBar.Minimum = 0
                    .PBar.Maximum = collection.Count
                    .Text = "Reading Shipping Addresses"
                    .Show()
                    ProgressShowing = True
                End With
            End If
            '--------------------------------------------
            ' Process Sale Addresses
            '-------------------------------------------------------------
            sX = entity.Number ' Invoice number
            sSaleUID = entity.UID.ToString
            sXInvNo = entity.Number
            ' StripLeftZeros writes its result into sX, which then replaces the invoice number.
            StripLeftZeros(sXInvNo, sX)
            sXInvNo = sX
            sXDate = entity.Date
            Try
                sSplitAddr = Split(entity.ShipToAddress, vbNewLine)
            Catch ex As Exception
                sSplitAddr(0) = ""
            End Try
            ' The first line of the ship-to address is stored as the customer name.
            x2 = sSplitAddr(0)
            If x2 <> "" And sXInvNo <> "" And sXDate <> "" Then
                ' The count is raised before storing, so entries start at index 1 and index 0 is
                ' unused.
                TotShipSub += 1
                If TotShipSub > MaxShipSub Then
                    ' For example, when the count reaches 201 against a capacity of 200, capacity
                    ' becomes 400 and all four arrays are resized, keeping their contents.
                    MaxShipSub += 200
                    ReDim Preserve ShipAddInvNo(MaxShipSub)
                    ReDim Preserve ShipAddDate(MaxShipSub)
                    ReDim Preserve ShipCustName(MaxShipSub)
                    ReDim Preserve ShipSaleUID(MaxShipSub)
                End If
                ShipAddInvNo(TotShipSub) = sXInvNo
                ShipAddDate(TotShipSub) = sXDate
                ShipCustName(TotShipSub) = RTrim(x2)
                ShipSaleUID(TotShipSub) = sSaleUID
            End If
            j += 1
            Progress.PBar.Value = j
            ' This lets the progress bar repaint during the loop.
            Application.DoEvents()
        Next

    End Sub

End Module
