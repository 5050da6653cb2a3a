#Region "Imports"

#End Region

Partial Module ReportSALEItemDtl

    ''' <summary>
    ''' Declared without bounds, so it is Nothing until ReDim sizes it, and indexing it before then
    ''' throws.
    ''' </summary>
    Private EntryAdded() As Short                   ' Entry added flag for totals
    Private CombineGroups As Short
    Private CrtSheetNbr As Short                    ' Current Sheet Number
    Private LastY As Short                          ' Y value for the last entry

    ''' <summary>
    ''' Starts as an empty string, while the other String fields here start as Nothing.
    ''' </summary>
    Private sFilterInvType As String = ""

    ' Reset Totals
    Private CustAmount As Decimal                   ' Customer Total Amount
    ''' <summary>
    ''' Module fields are shared and keep their values between report runs, so these totals carry
    ''' over unless set back to zero.
    ''' </summary>
    Private CustBalance As Decimal                  ' Cutomer Total Balance
    Private CustLines As Short                      ' Customer Line Counter
    Private GTGST As Decimal                        ' GST Total
    Private HdrQtyTotal As Decimal                  ' Qty when grouping by header info
    Private ItemQtyAmount As Decimal                ' Item Qty Amount (Charges Only)
    Private ItemQtyTotal As Decimal                 ' Item Qty when grouping by Item number
    Private JobAmount As Decimal                    ' Job Total Amount
    Private JobBalance As Decimal                   ' Job Total Balance
    Private JobLines As Short                       ' Job Line Counter
    Private PrintCustomer As Short                  ' Printed the Customer Name

    ' Set Totals for Display
    Private sCrtGST As String
    Private sCrtTotal As String
    Private sCrtInvItem As String
    Private sCrtInvItemName As String
    Private sCrtInvJob As String
    Private sCrtInvQty As String
    Private sCrtInvAmt As String
    Private sCrtInvStatus As String
    Private sCrtItem As String

    Private sCrtSide As String
    Private sTotAmt As String
    Private sTotBal As String

    Private ShowBalanceCol As Short                 ' Balance Column Flag
    ''' <summary>
    ''' The bound 30 is the upper index, so this holds 31 names, indices 0 to 30.
    ''' </summary>
    Private SheetNames(30) As String                ' Sheet Names
    Private SheetNameNbr As Short                   ' Sheet Name Number
    Private WithTotals As Short                     ' With Totals (0=No, 1=Yes)

    ' Column Settings
    Private sXLOrientation As String
    Private InvNoCol As String
    Private NameCol As String
    Private CustPOCol As String
    Private MemoCol As String
    Private PrmDateCol As String

    Private ItemCol As String
    Private GSTCol As String
    Private TotalCol As String
    Private StatusCol As String

    Private CrtBalCol As String
    Private ItemNoCol As String
    Private ItemNameCol As String
    Private ItemNo2Col As String
    Private ItemName2Col As String
    Private Qty2Col As String


End Module
