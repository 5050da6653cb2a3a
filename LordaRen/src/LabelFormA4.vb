' Lays out one of three label formats on form panels, draws each selected inventory item's label
' to a bitmap, and pastes it through the clipboard into cells of an Excel worksheet arranged as a
' label grid. Load sizes the panels, maps grid positions to column letters, sizes the sheet's
' cells and page setup, then calls PrintLabels and closes. PrintLabels walks the item arrays by
' the shared ItemSub index, which GrabLineDetail and the bar-code helpers also read. Text passes
' between them through shared variables such as sTxt and sX rather than return values. Grid
' position is kept in NextExcelColumn and NextExcelRow, which advance once per pasted copy.
Imports System.Drawing.Printing
Imports System.Windows.Forms

Imports Microsoft.Office.Interop

Public Class LabelFormA4



    ''' <summary>
    ''' Worksheet column letter for each label position, indexed 1 to LblsPerRow; Load fills only
    ''' indices 1 to 5, so indices 0 and 6 stay empty.
    ''' </summary>
    Dim ColumnLetters(6) As String
    ''' <summary>
    ''' Position within the current grid row; 0 means no label has been placed in this row yet, and
    ''' it is incremented before each paste, so the first label lands in column 1.
    ''' </summary>
    Dim NextExcelColumn As Short
    ''' <summary>
    ''' Worksheet row that receives the next paste; starts at 1 and grows by NextRowIncrement each
    ''' time a grid row fills.
    ''' </summary>
    Dim NextExcelRow As Short

    ''' <summary>
    ''' Vertical pixel spacing between fields on the label panel, used when Load positions the text
    ''' boxes and picture box.
    ''' </summary>
    Dim NextLineIncrement As Single
    ''' <summary>
    ''' Worksheet rows moved down per filled grid row, so one label can span several cells in
    ''' height.
    ''' </summary>
    Dim NextRowIncrement As Short

    ''' <summary>
    ''' Copies of the current item pasted so far; compared with LabelsPerItem and reset to 0 after
    ''' the item's last copy.
    ''' </summary>
    Dim NbrPrintedThisLabel As Short

    ''' <summary>
    ''' Cancel path: leaves ExitOkay False so the caller can tell the job was abandoned; the Exit
    ''' handler below differs only by setting it True.
    ''' </summary>
    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click

        PictureBox1.Dispose()
        ExitOkay = False
        Me.Close()

    End Sub

    Private Sub Exit_Renamed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exit_Renamed.Click
        PictureBox1.Dispose()
        ExitOkay = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the whole job on load, then closes with ExitOkay True. SetupLabelSizes must come first
    ''' so the panel dimensions are set before PrintLabels draws them to bitmaps.
    ''' </summary>
    Private Sub FormLabels_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        SetupLabelSizes()

        ' sRightCol is the column just past the last label column and bounds both the width range
        ' and the page break; e.g., 3 per row gives letters A, B, C and right column D. Only 1 to
        ' 5 per row are mapped.
        If LblsPerRow = 1 Then
            ColumnLetters(1) = "A"
            sRightCol = "B"
        End If

        If LblsPerRow = 2 Then
            ColumnLetters(1) = "A"
            ColumnLetters(2) = "B"
            sRightCol = "C"
        End If

        If LblsPerRow = 3 Then
            ColumnLetters(1) = "A"
            ColumnLetters(2) = "B"
            ColumnLetters(3) = "C"
            sRightCol = "D"
        End If

        If LblsPerRow = 4 Then
            ColumnLetters(1) = "A"
            ColumnLetters(2) = "B"
            ColumnLetters(3) = "C"
            ColumnLetters(4) = "D"
            sRightCol = "E"
        End If

        If LblsPerRow = 5 Then
            ColumnLetters(1) = "A"
            ColumnLetters(2) = "B"
            ColumnLetters(3) = "C"
            ColumnLetters(4) = "D"
            ColumnLetters(5) = "E"
            sRightCol = "F"
        End If

        ' A configured width wins; otherwise it is derived from the label width, e.g. LblWidth 60
        ' gives 60 * 3.7795 / 6, about 37.8.
        N = LabelXLColumnWidth
        If N = 0 Then N = LblWidth * 3.7795 / 6   ' Sets the cell width in Excel, default is 15
        XLWS.Columns("A:" & sRightCol).ColumnWidth = N

        N = LabelXLRowHeight
        If N = 0 Then N = 15
        XLWS.Range("A1:Z100").RowHeight = N

        NextLineIncrement = LabelXLLineIncrement    ' setup up vertical line spacing
        NextRowIncrement = LabelXLRowIncrement
        ' The checks run from largest threshold to smallest, so the last one met wins: LblHeight
        ' 50 sets 24, then 18, ending at 18. A height above 80 leaves the increment at 0.
        If NextLineIncrement = 0 Then
            If LblHeight <= 80 Then NextLineIncrement = 24
            If LblHeight <= 60 Then NextLineIncrement = 18
            If LblHeight <= 40 Then NextLineIncrement = 12
            If LblHeight <= 20 Then NextLineIncrement = 6
        End If

        If NextRowIncrement = 0 Then NextRowIncrement = 1

        ' Allow first label column to be padded starting at row 14
        If LabelFormat = 1 Then
            ' Each field sits one increment below the previous, starting at y 14; TxtBox4 skips an
            ' extra increment below the bar code, so with increment 18 the bar code is at y 68 and
            ' TxtBox4 at y 104.
            TxtBox1.Location = New Point(33, 14)
            TxtBox2.Location = New Point(33, 14 + NextLineIncrement)
            TxtBox3.Location = New Point(33, 14 + NextLineIncrement * 2)
            PictureBox1.Location = New Point(33, 14 + NextLineIncrement * 3)
            TxtBox4.Location = New Point(33, 14 + NextLineIncrement * 4 + NextLineIncrement)
        End If
        If LabelFormat = 2 Then
            ' Format 2 leaves one increment blank before the bar code and one after it; increment
            ' 12 puts the bar code at y 38 and TxtBox22 at y 62.
            TxtBox21.Location = New Point(33, 14)
            PictureBox2.Location = New Point(33, 14 + NextLineIncrement * 2)
            TxtBox22.Location = New Point(33, 14 + NextLineIncrement * 3 + NextLineIncrement)
        End If
        If LabelFormat = 3 Then
            TxtBox31.Location = New Point(33, 14)
            TxtBox32.Location = New Point(33, 14 + NextLineIncrement)
            TxtBox33.Location = New Point(33, 14 + NextLineIncrement * 2)
        End If

        ' Setup Excel sheet for printing
        XLWS.PageSetup.FitToPagesTall = False
        ' Fitting to one page wide while FitToPagesTall is False lets the grid run over as many
        ' pages as needed; Zoom must be False for the fit settings to take effect.
        XLWS.PageSetup.FitToPagesWide = 1
        XLWS.PageSetup.Zoom = False

        'Add a page break after the bottom-right cell of the printing area
        XLWS.VPageBreaks.Add(XLWS.Cells(XLRow, sRightCol))
        ' Zero margins and header and footer space so label placement on the page is set only by
        ' the cell grid.
        XLWS.PageSetup.TopMargin = 0
        XLWS.PageSetup.BottomMargin = 0
        XLWS.PageSetup.LeftMargin = 0
        XLWS.PageSetup.RightMargin = 0
        XLWS.PageSetup.HeaderMargin = 0
        XLWS.PageSetup.FooterMargin = 0

        Dim PD As New PrintDocument

        ' Returns after every selected item is pasted, or earlier when the demo limit or a paste
        ' failure ends the loop.
        PrintLabels()       ' do the print

        ExitOkay = True
        Me.Close()

    End Sub

    ''' <summary>
    ''' Places labels left to right, wrapping to a new grid row after LblsPerRow labels, with
    ''' LabelsPerItem copies of each selected item. Each item's panel is drawn to a bitmap, put on
    ''' the clipboard and pasted into its target cell.
    ''' </summary>
    Public Sub PrintLabels()

        Dim PrtTotItems As Short : PrtTotItems = 0

        NextExcelColumn = 0     ' determines next column position
        NextExcelRow = 1

        ' Skipping advances the grid position without pasting, leaving those positions blank;
        ' e.g., 3 per row and 4 skipped ends at column 1 of row 2, so the first paste goes to B2.
        If LabelsToSkip > 0 Then
            For I = 1 To LabelsToSkip
                NextExcelColumn = NextExcelColumn + 1
                If NextExcelColumn = 1 Then sX1 = ColumnLetters(1)
                If NextExcelColumn = 2 Then sX1 = ColumnLetters(2)
                If NextExcelColumn = 3 Then sX1 = ColumnLetters(3)
                If NextExcelColumn = 4 Then sX1 = ColumnLetters(4)
                If NextExcelColumn = 5 Then sX1 = ColumnLetters(5)
                If NextExcelColumn >= LblsPerRow Then
                    NextExcelColumn = 0
                    NextExcelRow = NextExcelRow + NextRowIncrement
                End If
            Next
        End If

        ' ItemSub is not declared here, so this loop writes the shared index that GrabLineDetail
        ' and the bar-code helpers read for the current item.
        For ItemSub = 1 To TotItemSub


            ' In Demo mode, after five pastes and unless the other flag is set, a stop message
            ' goes one row below the current grid row and PrtCancelled is set to -1 before the
            ' loop ends.
            If SKRunMode = "Demo" And PrtTotItems >= 5 And Not Clearwater Then
                XLRow = NextExcelRow + 1
                XLWS.Cells(XLRow, "A").Value = sCeasePrinting
                PrtCancelled = -1
                Exit For
            End If

            ' printing starts in row 1 on sheet on page 2

            If AryTBItemSelected(ItemSub) = 0 Then GoTo NxItemSub

            ' Code, name and formatted price are kept in shared variables because GrabLineDetail
            ' reads them by keyword.
            sCrtItemCode = InvItemCode(ItemSub)
            sCrtItemName = InvItemName(ItemSub)

            ' Nonzero picks the tax-inclusive price; the exclusive one is tagged " (Excl)" so the
            ' label shows which it is. Both pass through AddZeros with 2 before the "$" is added.
            If LabelPriceInclusive <> 0 Then
                sCrtPrice = InvItemSellPriceIncl(ItemSub)
                AddZeros(sCrtPrice, 2)
                sCrtPrice = "$" & sCrtPrice

            Else
                sCrtPrice = InvItemSellPriceExcl(ItemSub)
                AddZeros(sCrtPrice, 2)
                sCrtPrice = "$" & sCrtPrice & " (Excl)"
            End If

            If LabelFormat = 1 Then

                ' Each line-detail setting names the value for that line; GrabLineDetail leaves it
                ' in sTxt. The bar code is built only when a source is configured.
                sX = LabelLineDetail1 : GrabLineDetail(sX) : TxtBox1.Text = sTxt
                sX = LabelLineDetail2 : GrabLineDetail(sX) : TxtBox2.Text = sTxt
                sX = LabelLineDetail3 : GrabLineDetail(sX) : TxtBox3.Text = sTxt

                If LabelBarCodeSource <> "" Then InsertBarCode1()

                sX = LabelLineDetail5 : GrabLineDetail(sX) : TxtBox4.Text = sTxt
            End If

            If LabelFormat = 2 Then

                ' Format 2 resizes its panel for every item with factors 3.45 and 3.8, replacing
                ' the 3.7795 sizing done in SetupLabelSizes; e.g., LblWidth 40 and LblHeight 40
                ' give 138 by 152.
                Label2.Width = LblWidth * 3.45        ' This reformats the label size
                Label2.Height = LblHeight * 3.8

                sX = LabelLineDetail1 : GrabLineDetail(sX) : TxtBox21.Text = sTxt
                If LabelBarCodeSource <> "" Then InsertBarCode2()
                sX = LabelLineDetail3 : GrabLineDetail(sX) : TxtBox22.Text = sTxt

            End If

            If LabelFormat = 3 Then
                sX = LabelLineDetail1 : GrabLineDetail(sX) : TxtBox31.Text = sTxt
                sX = LabelLineDetail2 : GrabLineDetail(sX) : TxtBox32.Text = sTxt
                sX = LabelLineDetail3 : GrabLineDetail(sX) : TxtBox33.Text = sTxt
            End If

            If LabelFormat = 1 Then
                ' The panel is drawn at its current size into a bitmap of the same size, so
                ' whatever its text boxes and bar code now show is what gets pasted for every copy
                ' of this item.
                Clipboard.Clear()
                Using myImage As New Bitmap(Label1.Width, Label1.Height)
                    Label1.DrawToBitmap(myImage, New Rectangle(0, 0, myImage.Width, myImage.Height))
                    'Put the image into the clipboard from here.
                    Clipboard.SetImage(myImage)
                End Using
            End If

            If LabelFormat = 2 Then
                Clipboard.Clear()
                Using myImage As New Bitmap(Label2.Width, Label2.Height)
                    Label2.DrawToBitmap(myImage, New Rectangle(0, 0, myImage.Width, myImage.Height))
                    'Put the image into the clipboard from here.
                    Clipboard.SetImage(myImage)
                End Using
            End If

            If LabelFormat = 3 Then
                Clipboard.Clear()
                Using myImage As New Bitmap(Label3.Width, Label3.Height)
                    Label3.DrawToBitmap(myImage, New Rectangle(0, 0, myImage.Width, myImage.Height))
                    'Put the image into the clipboard from here.
                    Clipboard.SetImage(myImage)
                End Using
            End If


' Every further copy of the item jumps back to label 1 below, which advances one grid position and
' pastes the same clipboard image again.
StartL:

1:          NextExcelColumn = NextExcelColumn + 1
            If NextExcelColumn = 1 Then sX1 = ColumnLetters(1)
            If NextExcelColumn = 2 Then sX1 = ColumnLetters(2)
            If NextExcelColumn = 3 Then sX1 = ColumnLetters(3)
            If NextExcelColumn = 4 Then sX1 = ColumnLetters(4)
            If NextExcelColumn = 5 Then sX1 = ColumnLetters(5)

            ' The cell address is the column letter joined to the row number, e.g. column 2 on row
            ' 3 gives B3.
            sX2 = NextExcelRow

            Try
                ' The counter rises before the paste is tried. On failure it is forced to
                ' NbrSelected * LabelsPerItem, which ends the item loop at NxItemSub.
                PrtTotItems = PrtTotItems + 1
                XLWS.Range(sX1 & sX2).Select()

                XLWS.PasteSpecial(XLWS.Range(sX1 & sX2))
            Catch ex As Exception
                N = MsgBox("There is a problem - please try again", vbOKOnly, "Printing problem")
                PrtTotItems = NbrSelected * LabelsPerItem
                GoTo NxLbl
            End Try

            NbrPrintedThisLabel = NbrPrintedThisLabel + 1
            ' After a paste fills the last position in a grid row, the column resets to 0 and the
            ' row advances; with 2 per row and row increment 3, the third label goes to A4.
            If NextExcelColumn >= LblsPerRow Then
                NextExcelColumn = 0
                NextExcelRow = NextExcelRow + NextRowIncrement

            End If

            ' Repeats until this item has LabelsPerItem copies; with 3 copies, the jump to label 1
            ' runs twice after the first paste.
            If NbrPrintedThisLabel >= LabelsPerItem Then
                GoTo NxLbl
            Else
                GoTo 1
            End If
NxLbl:
            ' Resetting the copy count readies it for the next item; SomethingPrinted is set to -1
            ' once any item completes or a paste fails.
            NbrPrintedThisLabel = 0
            SomethingPrinted = -1

NxItemSub:
            ' Unselected items jump straight here. The loop ends once the pasted-label count
            ' reaches NbrSelected times LabelsPerItem.
            If PrtTotItems >= NbrSelected * LabelsPerItem Then
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Maps a line-detail keyword to its text for the current item and leaves it in the shared sTxt
    ''' rather than returning it; an unknown keyword yields an empty string. The CL and FLD keys
    ''' read the arrays at the shared ItemSub.
    ''' </summary>
    Sub GrabLineDetail(ByVal sX As String)

        sTxt = ""

        If sX = "ItemNbr" Then sTxt = sCrtItemCode
        If sX = "ItemName" Then sTxt = sCrtItemName
        If sX = "ItemPrice" Then sTxt = sCrtPrice
        If sX = "CL1" Then sTxt = InvItemList1Text(ItemSub)
        If sX = "CL2" Then sTxt = InvItemList2Text(ItemSub)
        If sX = "CL3" Then sTxt = InvItemList3Text(ItemSub)
        If sX = "FLD1" Then sTxt = InvItemField1(ItemSub)
        If sX = "FLD2" Then sTxt = InvItemField2(ItemSub)
        If sX = "FLD3" Then sTxt = InvItemField3(ItemSub)
        If sX = "Text1" Then sTxt = LabelText1
        If sX = "Text2" Then sTxt = LabelText2

    End Sub
    ''' <summary>
    ''' Sizes and styles only the panel of the active LabelFormat. A LabelsPerItem outside 1 to 10
    ''' is forced to 1, so each item gets between one and ten copies.
    ''' </summary>
    Sub SetupLabelSizes()

        If LabelsPerItem < 1 Or LabelsPerItem > 10 Then LabelsPerItem = 1 ' default to 1 if unspecified

        If LabelFormat = 1 Then      ' default format 1
            ' Both dimensions scale by 3.7795; e.g., LblWidth 50 gives 188.975, which the integer
            ' Width property stores as 189.
            Label1.Width = LblWidth * 3.7795        ' This reformats the label size
            Label1.Height = LblHeight * 3.7795

            ' Modify font size of label fields
            Using oldFont As Drawing.Font = TxtBox1.Font
                ' Each field keeps its font family and style but takes LblFontSize; the Using
                ' block disposes the previous font after the new one is assigned.
                TxtBox1.Font = New Drawing.Font(oldFont.FontFamily, LblFontSize, oldFont.Style)
            End Using
            Using oldFont As Drawing.Font = TxtBox2.Font
                TxtBox2.Font = New Drawing.Font(oldFont.FontFamily, LblFontSize, oldFont.Style)
            End Using
            Using oldFont As Drawing.Font = TxtBox3.Font
                TxtBox3.Font = New Drawing.Font(oldFont.FontFamily, LblFontSize, oldFont.Style)
            End Using
            Using oldFont As Drawing.Font = TxtBox4.Font
                TxtBox4.Font = New Drawing.Font(oldFont.FontFamily, LblFontSize, oldFont.Style)
            End Using

            ' Modify label field alignment
            If LblAlignment = "L" Then
                ' Only "L" and "C" change alignment; any other value keeps the designer settings.
                ' The picture box follows the text: Normal draws the bar code from the top-left,
                ' CenterImage centers it.
                TxtBox1.TextAlign = ContentAlignment.MiddleLeft
                TxtBox2.TextAlign = ContentAlignment.MiddleLeft
                TxtBox3.TextAlign = ContentAlignment.MiddleLeft
                TxtBox4.TextAlign = ContentAlignment.MiddleLeft
                PictureBox1.SizeMode = PictureBoxSizeMode.Normal
            End If
            If LblAlignment = "C" Then
                TxtBox1.TextAlign = ContentAlignment.MiddleCenter
                TxtBox2.TextAlign = ContentAlignment.MiddleCenter
                TxtBox3.TextAlign = ContentAlignment.MiddleCenter
                TxtBox4.TextAlign = ContentAlignment.MiddleCenter
                PictureBox1.SizeMode = PictureBoxSizeMode.CenterImage
            End If

        End If

        If LabelFormat = 2 Then

            Label2.Width = LblWidth * 3.7795        ' This reformats the label size
            Label2.Height = LblHeight * 3.7795

            ' Modify font size of label fields
            Using oldFont As Drawing.Font = TxtBox21.Font
                ' Format 2 has just two text fields around its bar code, so only those two fonts
                ' change.
                TxtBox21.Font = New Drawing.Font(oldFont.FontFamily, LblFontSize, oldFont.Style)
            End Using
            Using oldFont As Drawing.Font = TxtBox22.Font
                TxtBox22.Font = New Drawing.Font(oldFont.FontFamily, LblFontSize, oldFont.Style)
            End Using

            ' Modify label field alignment
            If LblAlignment = "L" Then
                TxtBox21.TextAlign = ContentAlignment.MiddleLeft
                TxtBox22.TextAlign = ContentAlignment.MiddleLeft
                PictureBox2.SizeMode = PictureBoxSizeMode.Normal
            End If
            If LblAlignment = "C" Then
                TxtBox21.TextAlign = ContentAlignment.MiddleCenter
                TxtBox22.TextAlign = ContentAlignment.MiddleCenter
                PictureBox2.SizeMode = PictureBoxSizeMode.CenterImage
            End If
        End If

        If LabelFormat = 3 Then
            ' Format 3 has three text fields and no bar code, so no picture box setting applies.
            Label3.Width = LblWidth * 3.7795        ' This reformats the label size
            Label3.Height = LblHeight * 3.7795

            ' Modify font size of label fields
            Using oldFont As Drawing.Font = TxtBox31.Font
                TxtBox31.Font = New Drawing.Font(oldFont.FontFamily, LblFontSize, oldFont.Style)
            End Using
            Using oldFont As Drawing.Font = TxtBox32.Font
                TxtBox32.Font = New Drawing.Font(oldFont.FontFamily, LblFontSize, oldFont.Style)
            End Using
            Using oldFont As Drawing.Font = TxtBox33.Font
                TxtBox33.Font = New Drawing.Font(oldFont.FontFamily, LblFontSize, oldFont.Style)
            End Using

            ' Modify label field alignment
            If LblAlignment = "L" Then
                TxtBox31.TextAlign = ContentAlignment.MiddleLeft
                TxtBox32.TextAlign = ContentAlignment.MiddleLeft
                TxtBox33.TextAlign = ContentAlignment.MiddleLeft
            End If
            If LblAlignment = "C" Then
                TxtBox31.TextAlign = ContentAlignment.MiddleCenter
                TxtBox32.TextAlign = ContentAlignment.MiddleCenter
                TxtBox33.TextAlign = ContentAlignment.MiddleCenter
            End If
        End If

    End Sub


    ''' <summary>
    ''' Builds a Code 128 bar code from the field named by LabelBarCodeSource and shows it in
    ''' PictureBox1. A source other than the four keys leaves sX as last set, which in PrintLabels
    ''' is the third line's keyword.
    ''' </summary>
    Sub InsertBarCode1()

        Dim IBCBW As New ZXing.BarcodeWriter
        IBCBW.Format = ZXing.BarcodeFormat.CODE_128 ' compatible with current bar codes

        Try ' Create the Barcode image
            Try

                If LabelBarCodeSource = "ItemNbr" Then sX = InvItemCode(ItemSub)
                If LabelBarCodeSource = "FLD1" Then sX = InvItemField1(ItemSub)
                If LabelBarCodeSource = "FLD2" Then sX = InvItemField2(ItemSub)
                If LabelBarCodeSource = "FLD3" Then sX = InvItemField3(ItemSub)

                PictureBox1.BackColor = Color.White
                ' The old image is detached before disposal so the control is not left holding a
                ' disposed bitmap.
                Dim oldImage As Drawing.Image = PictureBox1.Image
                PictureBox1.Image = Nothing
                If oldImage IsNot Nothing Then oldImage.Dispose()
                ' The writer's bitmap is copied into a new Bitmap so the original can be disposed
                ' while the copy stays with the control.
                Using barcodeBmp As Bitmap = IBCBW.Write(sX)
                    PictureBox1.Image = New Bitmap(barcodeBmp)
                End Using
            Catch ex As Exception
                ' On failure the box is cleared and the label is drawn without a bar code.
                PictureBox1.Image = Nothing
            End Try

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Same steps as InsertBarCode1 for PictureBox2 on format 2 labels; there sX last held the
    ''' first line's keyword.
    ''' </summary>
    Sub InsertBarCode2()

        Dim IBCBW As New ZXing.BarcodeWriter
        IBCBW.Format = ZXing.BarcodeFormat.CODE_128 ' compatible with current bar codes

        Try ' Create the Barcode image
            Try

                If LabelBarCodeSource = "ItemNbr" Then sX = InvItemCode(ItemSub)
                If LabelBarCodeSource = "FLD1" Then sX = InvItemField1(ItemSub)
                If LabelBarCodeSource = "FLD2" Then sX = InvItemField2(ItemSub)
                If LabelBarCodeSource = "FLD3" Then sX = InvItemField3(ItemSub)

                PictureBox2.BackColor = Color.White
                If PictureBox2.Image IsNot Nothing Then PictureBox2.Image.Dispose()
                Using barcodeBmp As Bitmap = IBCBW.Write(sX)
                    PictureBox2.Image = New Bitmap(barcodeBmp)
                End Using
            Catch ex As Exception
                PictureBox2.Image = Nothing
            End Try

        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Encodes TxtInput as Code 128 straight into PictureBox1, outside the print path; the writer's
    ''' bitmap is assigned directly, not copied.
    ''' </summary>
    Private Sub BtnGenerate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnGenerate.Click
        Dim writer As New ZXing.BarcodeWriter

        writer.Format = ZXing.BarcodeFormat.CODE_128

        PictureBox1.Image = writer.Write(TxtInput.Text)
    End Sub


    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        ' Decodes the picture in PictureBox1 back to text; when nothing decodes, Decode returns
        ' Nothing and TxtInput is left unchanged.
        Dim reader As New ZXing.BarcodeReader

        Dim DecodeResult As System.Object 'you might want to try this object as well..

        DecodeResult = reader.Decode(PictureBox1.Image)

        If Not DecodeResult Is Nothing Then

            TxtInput.Text = DecodeResult.text

        End If
    End Sub

End Class
