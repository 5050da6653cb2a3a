' Prints item labels: it resets the label state, applies default and capped layout values, and
' loads the item list if it has not been read. It then lets the user pick items and sends them to
' an Excel sheet or a label printer, depending on the label printer type. Both outputs work
' through module-wide and shared values, such as the selection flags and the current item code,
' name and price, rather than through parameters. MainWrapup runs at the end of each path that
' gets past the item load.
Imports ZXing
Imports ZXing.QrCode

Module ToolItemLabel

    Private AryTBItemCode() As String
    Private LblCode() As String
    Private LblName() As String
    ''' <summary>
    ''' Upper bounds 15 and 5 match the caps applied later to labels per column and labels per row,
    ''' so any row or column index within those caps fits this table.
    ''' </summary>
    Private LblText(,) As String = New String(15, 5) {}
    Private LblCtgy() As String
    Private CustomListNbr As Integer
    Private LabelsWaiting As Integer
    Private ListID As Long
    Private FormRows As Integer
    Private GotPrinter As Integer
    Private NextExcelColumn As Short
    Private NextExcelRow As Short
    ' 26/10/2024 replaced old printer routine with a new code module
    Private iCol As Integer
    Private iRow As Integer
    Private iSomeAdded As Integer
    Private LblNbr As Integer
    Private NbrAdded As Integer
    Private NbrBlankLbls As Integer
    Private NeedToLoadText As Integer
    Private PrevTop As Single
    Private RowsPrinted As Integer
    'end of my code
    Public Sub PrintItemLabels(ByVal RptNo As Object)
        ' 18-08-2022 added this routine for item label printing
        Dim BarcodeWriter = New ZXing.BarcodeWriter
        BarcodeWriter.Format = ZXing.BarcodeFormat.CODE_128
        Dim LinesPerCycle As Integer
        Dim RefNbr As Integer
        Dim ArraySize As Integer = 0
        LblsPerRow = 0
        ReDim AryTBItemSelected(ArraySize)
        ReDim LblCode(LblsPerRow)
        ReDim LblName(LblsPerRow)
        ReDim LblCtgy(LblsPerRow)
        ReDim LblText(15, 5)
        '18-08-2022 added defaults in case labels not set-up
        If LblsPerRow = 0 Then
            LblFontSize = 11
            LblsPerRow = 2
            LblsPerCol = 8
            LblLeftMargin = 1
            LblTopMargin = 1
            LblHeight = 4
            LblWidth = 6
        End If
        ' pronterface 22.0 conversion 26-08-2023 next two lines
        If LblsPerRow > 5 Then LblsPerRow = 5
        If LblsPerCol > 15 Then LblsPerCol = 15
        ' A zero font size or left margin gets a fallback, so a layout saved with blank values
        ' still prints.
        If LblFontSize = 0 Then LblFontSize = 11
        If LblLeftMargin = 0 Then LblLeftMargin = 5
        GotPrinter = 0
        ItemSub = 0
        RptItemCodeLen = 15
        RptItemNameLen = 25
        LabelsWaiting = 0
        LabelSetupValuesChecked = 0
        LblNbr = 0
        NbrAdded = 0
        NoMore = 0
        NeedHdg = 0
        NewPage = 0
        NoPageNbr = -1
        PrtCancelled = 0
        iRow = 0
        RowsPrinted = 0
        ShowPrtDialog = -1   ' use default printer
        SomethingPrinted = 0
        TotLines = 0
        RptLines = PTLines
        PrnOrient = 1 ' 1 = portrait
        ' Any orientation setting other than "L" keeps portrait.
        If Preferences.LabelOrientation = "L" Then PrnOrient = 2  ' 2 = landscape
        AllEntries = -1
        sListType = ""
        GetCustomLists(AllEntries, sListType, TotListSub, MaxListSub)
        ' Escape while choosing lists abandons the run before any dates, items or output are
        ' touched.
        If EscapeKeyPressed = True Then Exit Sub
        sX = Today.ToString("dd/MM/yyyy")
        sTodaysDate = sX
        FlipDateNZ(sX)
        TodayFlipped = sX
        InventoryOnly = False
        If HaveReadInventoryItems = False And FullItemsHaveBeenRead = False Then
            LongestItemCode = 0
            LongestItemName = 0
            ' Retries the item read for as long as it reports a timeout; Escape or a failed read
            ' leaves the routine without calling MainWrapup.
            Do
                ReadItemsByID(RefNbr, TotItemSub)
                If EscapeKeyPressed = True Or ExitOkay = False Then Exit Sub
            Loop Until Not TimeOutError
        End If
        If TotItemSub = 0 Then
            sTxt = "No Items found in the data file"
            iMsgR = MsgBox(sTxt, MsgBoxStyle.OkOnly, "No data for report")
            MainWrapup()
        Else
            ' The arrays are sized to the item count so that index 1 to TotItemSub lines up with
            ' the inventory arrays used when printing.
            LinesPerCycle = TotItemSub
            ReDim AryTBItemCode(LinesPerCycle)
            ReDim AryTBItemSelected(LinesPerCycle)
            LabelSelectItem.ShowDialog()
            If ExitOkay = False Then Exit Sub
            ' Type "S" sends labels to an Excel sheet; every other type goes to the label printer,
            ' so exactly one output runs.
            If LabelPrinterType = "S" Then
                PrintToExcel = -1
                PrintToPrinter = 0
            Else
                PrintToPrinter = -1
                PrintToExcel = 0
            End If
            If PrintToExcel <> 0 Then
                OutputFileType = "EXCEL"
                ' A cancelled file choice exits before any workbook is opened.
                GetOutputFileName(ExitOkay, OutputFileType)
                If ExitOkay = True Then
                    ExcelFile = -1
                    ExcelOutputFile = True
                Else
                    Exit Sub
                End If
                OpenExcelFile(XLAPP, XLWB, XLWS, "P")
                XLRow = 1
                ExcelFile = -1
                ShowPrtDialog = 0
                LabelFormA4.ShowDialog()
                LabelFormA4.Dispose()
            End If
            If PrintToPrinter <> 0 Then
                PrintToLabelPrinter()
            End If
            MainWrapup()
        End If
    End Sub
    Private Sub PrintToLabelPrinter()
        Dim BQL550 As BrotherQL550
        LP_Copies = 1
        LP_BarCodeFontSize = LblFontSize
        LP_CodetoPrint = "Not Used"
        LP_PaperSize = LabelPaperSize
        LP_PrinterName = LabelPrinterName
        Dim MaxItemsToPrint = TotItemSub
        ' Item 0 is never printed because the loop starts at 1. Each selected item yields
        ' LabelsPerItem labels: with 3 items selected and LabelsPerItem = 2, Print runs 6 times.
        For ItemSub = 1 To MaxItemsToPrint
            If AryTBItemSelected(ItemSub) = 0 Then Continue For
            Dim MaxLabels As Integer = LabelsPerItem
            For I = 1 To MaxLabels
                ' The current code, name and price are set in shared values before each Print
                ' call, with a fresh printer object created for every label.
                sCrtItemCode = InvItemCode(ItemSub)
                sCrtItemName = InvItemName(ItemSub)
                sCrtPrice = "$" & InvItemSellPriceIncl(ItemSub)
                BQL550 = New BrotherQL550
                BQL550.Print()
            Next
        Next
    End Sub
End Module
