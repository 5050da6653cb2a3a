' Prints labels on a label printer by wrapping a PrintDocument, and also supplies a comparer that
' orders customer contacts by UID text. A caller sets the printer, barcode font and code to print,
' may call CanCodeFit to measure the code against the chosen paper size, and then calls Print.
' PrintDocument then raises BeginPrint to validate and record the print action, QueryPageSettings
' to select the paper, and PrintPage. PrintPage lays out text lines and an optional CODE_128
' barcode according to LabelFormat. The fields X and Y carry the drawing position from PrintPage
' through PrintTheLine into the centring routines, which adjust X before each line is drawn.
Imports System.Drawing.Printing
Imports ZXing

''' <summary>
''' Sorts customers by an ordinal comparison of their UID text, so the order depends on character
''' codes and not on culture; customers with equal UID text compare as 0.
''' </summary>
Public Class CustomerSorter
    Implements IComparer(Of MYOB.AccountRight.SDK.Contracts.Version2.Contact.Customer)
    Public Function Compare(ByVal x As MYOB.AccountRight.SDK.Contracts.Version2.Contact.Customer, ByVal y As MYOB.AccountRight.SDK.Contracts.Version2.Contact.Customer) As Integer Implements System.Collections.Generic.IComparer(Of MYOB.AccountRight.SDK.Contracts.Version2.Contact.Customer).Compare

        ' The ordinal result is reduced to exactly -1, 0 or 1; for example, UID text starting "a"
        ' against one starting "b" gives a negative value and so -1.
        If String.CompareOrdinal(x.UID.ToString, y.UID.ToString) < 0 Then
            Return -1
        ElseIf String.CompareOrdinal(x.UID.ToString, y.UID.ToString) = 0 Then
            Return 0
        Else
            Return 1
        End If

    End Function
End Class
Public Class BrotherQL550
    Implements IDisposable
    ''' <summary>
    ''' WithEvents lets the Handles clauses below receive BeginPrint, QueryPageSettings and
    ''' PrintPage from this one document, which callers can also reach through Document.
    ''' </summary>
    Private WithEvents objDocument As New System.Drawing.Printing.PrintDocument
    Private objAlignment As EAlignment = EAlignment.Center
    ''' <summary>
    ''' Recorded in BeginPrint and read in PrintPage to decide whether the printable-area origin is
    ''' kept or reset to zero.
    ''' </summary>
    Private objPrintType As System.Drawing.Printing.PrintAction
    Public Enum EAlignment
        Left = 0
        Right
        Center
    End Enum
    '------------------------------------------------------------------------
    Private X As Single
    ''' <summary>
    ''' X and Y are the origin of the next line to draw; PrintPage resets X to LabelIndent and steps
    ''' Y for each line, and CentreText or CentreBarcode may then push X right.
    ''' </summary>
    Private Y As Single
    ''' <summary>
    ''' These are Short, so CShort in the centring routines throws OverflowException if half the
    ''' label width exceeds 32767.
    ''' </summary>
    Private HalfLabel As Short
    Private HalfText As Short
    '------------------------------------------------------------------------
    '<DESCRIPTION>Gets or Sets the code you wish to print</DESCRIPTION>
    Public Property CodeToPrint() As String
        Get
            Return LP_CodetoPrint
        End Get
        Set(ByVal Value As String)

            ' Trimming keeps surrounding spaces out of the character count that CanCodeFit and
            ' PrintPage compare with the fitted-character result.
            LP_CodetoPrint = Trim(Value)
        End Set
    End Property
    '<DESCRIPTION>Gets or Sets how many copies you wish to print</DESCRIPTION>
    Public Property Copies() As Integer
        Get
            Return LP_Copies
        End Get
        Set(ByVal Value As Integer)
            ' Zero and negative counts are rejected, and the previous value is kept.
            If Value <= 0 Then
                Throw New ArgumentException("You must print at least one copy.")
            End If
            LP_Copies = Value
        End Set
    End Property
    Public Property Alignment() As EAlignment
        Get
            ' Assigning to the property name sets the Get's return value.
            Alignment = objAlignment
        End Get
        Set(ByVal Value As EAlignment)
            objAlignment = Value
        End Set
    End Property
    '<DESCRIPTION>Gets or Sets the bar code font size with which print</DESCRIPTION>
    Public Property BarCodeFontSize() As Integer
        Get
            Return LP_BarCodeFontSize
        End Get
        Set(ByVal Value As Integer)
            ' A size of exactly 5 is accepted; anything smaller throws, and the previous size is
            ' kept.
            If Value < 5 Then
                Throw New ArgumentException("The minimum barcode font size is 5 points.")
            End If
            LP_BarCodeFontSize = Value
        End Set
    End Property
    '<DESCRIPTION>Gets or Sets the bar code font name with which to print</DESCRIPTION>
    Public Property BarCodeFontName() As String
        Get
            Return LP_BarCodeFontName
        End Get
        Set(ByVal Value As String)
            Value = Trim(Value)
            ' An empty or all-space name throws, but a name not found among installed fonts only
            ' produces a warning and is still stored; BeginPrint will then cancel the print job.
            If Value.Length = 0 Then
                Throw New ArgumentException("You must specify a bar code font.")
            End If

            If Not FontExists(Value) Then
                MsgBox("The Font " & Value & " is not available")
            End If

            LP_BarCodeFontName = Trim(Value)
        End Set
    End Property
    '<DESCRIPTION>Gets the System.Drawing.Printing.PrintDocument Class from which you can set attributes of your own</DESCRIPTION>
    Public ReadOnly Property Document() As System.Drawing.Printing.PrintDocument
        Get
            Return objDocument
        End Get
    End Property
    '<DESCRIPTION>Gets or Sets the printer which you intend to use, by it's name</DESCRIPTION>
    Public Property PrinterName() As String
        Get
            Return LP_PrinterName
        End Get
        Set(ByVal Value As String)
            Value = Trim(Value)
            If Value.Length = 0 Then
                Throw New ArgumentException("You must specify a printer name.")
            End If

            ' The lookup ignores case and surrounding spaces, while the stored name keeps the
            ' caller's casing.
            If Not PrinterExists(Value) Then
                Throw New BrotherQL550Exception.NoSuchPrinterException
            End If
            LP_PrinterName = Value
        End Set
    End Property
    '<DESCRIPTION>Returns True if the printer is installed locally or on the local network. </DESCRIPTION>
    Public Function PrinterExists(ByVal PrinterName As String) As Boolean
        '' Takes a string as argument and returns true
        '' if the string matches the name of an
        '' installed printer.
        Dim intPrinterCount As Integer
        For intPrinterCount = 0 To PrinterSettings.InstalledPrinters.Count - 1
            ' Linear scan of installed printers; for example " hp Laser " matches an installed "HP
            ' Laser" because both sides are lower-cased and trimmed.
            If Trim(LCase(PrinterName)) = Trim(LCase(PrinterSettings.InstalledPrinters.Item(intPrinterCount))) Then
                Return True
            End If
        Next
        Return False
    End Function
    '<DESCRIPTION>Returns True if the font is installed on the local machine
    'The function uses a special .Net General Purpose class to do this, it 
    'was developed to see if a font is installed.</DESCRIPTION>
    Public Function FontExists(ByVal FontName As String, Optional ByVal CaseSensitive As Boolean = False) As Boolean
        Dim objFonts As New System.Drawing.Text.InstalledFontCollection
        Dim intCounter As Integer
        FontName = Trim(FontName)  ' We Trim the Font Name so that any erroneous spaces are removed

        'enumerate all the fonts and iterate through till you find the font name that matches 

        'objFonts.Families is actually an array with one element corresponding to each installed Font on the user's computer
        '" - 1" because Arrays start counting at zero
        For intCounter = 0 To objFonts.Families.Length - 1

            ' In case-sensitive mode the family name is compared as-is, without trimming; in the
            ' other mode both sides are lower-cased, so "arial" matches "Arial".
            If CaseSensitive Then

                If FontName = objFonts.Families(intCounter).Name Then
                    Return True
                End If

            Else

                'if you don't want case sensitive font names to prohibit you from loading a font then run the same test
                'in lower case so that the test is case insensitive
                'Added an (LCase) function just to make sure the 
                'Font name case does not impact the likelihood of a successful 
                'match
                If LCase(FontName) = Trim(LCase(objFonts.Families(intCounter).Name)) Then
                    Return True
                End If

            End If

        Next

        Return False 'otherwise return false if you didn't find the specified font.

    End Function
    '<DESCRIPTION>Returns True if the code to print fits on the selected paper size in the bar code font. </DESCRIPTION>
    Public ReadOnly Property CanCodeFit() As Boolean
        Get

            Dim objGraphics As Graphics
            ' A 1x1 bitmap supplies a Graphics object for measuring text without opening a printer
            ' device context.
            Dim objBitmap As New Bitmap(1, 1, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            Dim objFont As Font
            Dim intCounter As Integer
            Dim blnPaperFound As Boolean = False
            Dim objPaperSize As New System.Drawing.Printing.PaperSize
            Dim intChars_fitted As Integer, intLines_filled As Integer
            Dim objStringFormat As New System.Drawing.StringFormat()
            objGraphics = Graphics.FromImage(objBitmap)

            Try
                If Not PrinterExists(LP_PrinterName) Then
                    Throw New BrotherQL550Exception.NoSuchPrinterException
                End If

                ' The printer must be selected first so that PaperSizes lists that printer's
                ' sizes.
                objDocument.PrinterSettings.PrinterName = LP_PrinterName

                For intCounter = 0 To objDocument.PrinterSettings.PaperSizes.Count - 1

                    ' PaperName must match LP_PaperSize exactly, including case, and the first
                    ' match wins.
                    If objDocument.PrinterSettings.PaperSizes.Item(intCounter).PaperName = LP_PaperSize Then
                        blnPaperFound = True
                        objPaperSize = objDocument.PrinterSettings.PaperSizes.Item(intCounter)
                        Exit For
                    End If

                Next

                If blnPaperFound = False Then
                    Throw New BrotherQL550Exception.MultipurposeLabelNotSupportedException
                End If

                If Not FontExists(LP_BarCodeFontName) Then
                    Throw New BrotherQL550Exception.BarCodeFontDoesNotExistException
                End If

                objFont = New Font(LP_BarCodeFontName, LP_BarCodeFontSize)

                objGraphics.PageUnit = GraphicsUnit.Display

                Dim objCodeArea As New SizeF
                ' Width and height are swapped so the measured area runs along the paper's length;
                ' for example, a size of 100 by 300 gives an area 300 wide and 100 high.
                objCodeArea.Width = objPaperSize.Height
                objCodeArea.Height = objPaperSize.Width

                ' NoWrap keeps the code on a single line, so the fitted-character count reflects
                ' only what fits across that one line.
                objStringFormat.FormatFlags = StringFormatFlags.NoWrap

                Dim szText As SizeF = objGraphics.MeasureString(LP_CodetoPrint, objFont, objCodeArea, objStringFormat, intChars_fitted, intLines_filled)

                Debug.WriteLine("Paper Size " & szText.Width & " x " & szText.Height)
                Debug.WriteLine("Font Size " & objFont.Height)

                ' Fit fails when the label's short side is lower than one line of the font, or
                ' when fewer characters fit than the code has; for example, "ABC123" with 4
                ' characters fitted returns False.
                If objCodeArea.Height < objFont.Height Then
                    Return False
                ElseIf intChars_fitted <> LP_CodetoPrint.Length Then
                    Return False
                End If

                Return True

            Catch ex As Exception
                ' Any failure, including the custom exceptions thrown above, is passed to the
                ' caller after the Finally block has released resources.
                Throw ex

            Finally
                objBitmap.Dispose()
                objGraphics.Dispose()
                objStringFormat.Dispose()
                ' objFont is still Nothing if an exception occurred before the font was created,
                ' hence the check.
                If objFont IsNot Nothing Then objFont.Dispose()

            End Try

        End Get
    End Property
    '---------------------------------------------------------------------------
    Public Sub Print()
        ' PrintDocument raises BeginPrint, then QueryPageSettings and PrintPage for the page; any
        ' of these can cancel the job.
        objDocument.Print()
    End Sub
#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The flag makes repeated Dispose calls no-ops, and the document is disposed whether or
        ' not disposing is True.
        If Not Me.disposedValue Then
            If disposing Then
            End If
            objDocument.Dispose()
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
    Private Sub objDocument_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles objDocument.BeginPrint
        ' Each check runs independently, so with a missing printer and an empty code both messages
        ' appear; any single failure cancels the job.
        If Not PrinterExists(PrinterName) Then
            e.Cancel = True
            MsgBox("The Printer doesn't exist ")
        End If

        objDocument.PrinterSettings.PrinterName = LP_PrinterName
        If LP_CodetoPrint = "" Then
            e.Cancel = True
            MsgBox("There are no lines to print ")
        End If

        If Not FontExists(LP_BarCodeFontName) Then
            e.Cancel = True
            MsgBox("The Font " & LP_BarCodeFontName & " is not available")
        End If

        ' Keeping the action lets PrintPage tell a real print from other actions such as a
        ' preview.
        objPrintType = e.PrintAction
    End Sub
    Private Sub objDocument_QueryPageSettings(ByVal sender As Object, ByVal e As QueryPageSettingsEventArgs) Handles objDocument.QueryPageSettings
        Dim intCounter As Integer
        Dim blnPaperFound As Boolean = False

        ' Exit For leaves intCounter on the matching index, and the Else branch below relies on
        ' that; with no match the counter ends at Count, but that case cancels instead.
        For intCounter = 0 To objDocument.PrinterSettings.PaperSizes.Count - 1
            If objDocument.PrinterSettings.PaperSizes.Item(intCounter).PaperName = LP_PaperSize Then
                blnPaperFound = True
                Exit For
            End If
        Next

        If blnPaperFound = False Then
            e.Cancel = True
            MsgBox("The Paper Size " & LP_PaperSize & " is not available")
        Else

            ' Assigning the size can still fail, so the failure becomes a cancel with a message
            ' and never reaches the print loop.
            Try
                e.PageSettings.PaperSize = objDocument.PrinterSettings.PaperSizes(intCounter)
            Catch ex As Exception
                MsgBox("The Paper size is not available")
                e.Cancel = True
                Exit Sub
            End Try

            ' The page is forced to portrait.
            e.PageSettings.Landscape = False
        End If
    End Sub
    Private Sub objDocument_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles objDocument.PrintPage

        ' The font and format are built for each page and disposed at its end.
        Dim objFont As New Font(LP_BarCodeFontName, LP_BarCodeFontSize, FontStyle.Regular)
        Dim objFormat As New StringFormat
        Dim intChars_fitted As Integer, intLines_filled As Integer
        Dim recPrintableArea As New Rectangle( _
                                                CInt(e.PageSettings.PrintableArea.X), _
                                                CInt(e.PageSettings.PrintableArea.Y), _
                                                CInt(e.PageSettings.PrintableArea.Width), _
                                                CInt(e.PageSettings.PrintableArea.Height))

        ' For a real print the rectangle is moved to 0,0; for other actions it keeps the printable
        ' area's offset.
        If objPrintType = PrintAction.PrintToPrinter Then
            recPrintableArea.X = 0
            recPrintableArea.Y = 0
        End If

        Select Case objAlignment
            Case EAlignment.Center
                objFormat.Alignment = StringAlignment.Center
            Case EAlignment.Left
                objFormat.Alignment = StringAlignment.Near
            Case EAlignment.Right
                objFormat.Alignment = StringAlignment.Far
        End Select

        objFormat.LineAlignment = StringAlignment.Near
        objFormat.FormatFlags = StringFormatFlags.DirectionRightToLeft

        ' The measurement uses the printable area's size; below, it is compared with the code's
        ' length.
        Dim szText As SizeF = e.Graphics.MeasureString(LP_CodetoPrint, objFont, New SizeF(recPrintableArea.Width, recPrintableArea.Height), objFormat, intChars_fitted, intLines_filled)

        ' Too long only shows a message; the label lines below are still drawn.
        If intChars_fitted <> LP_CodetoPrint.Length Then
            e.HasMorePages = False
            MsgBox("The text length of " & LP_CodetoPrint & " is too long.")
        End If
        ' Format 1 draws three detail lines, then an optional barcode, then a fifth line. With
        ' LabelGap 15 and LabelBCHeight 40, Y runs 10, 25, 40, barcode at 55, last line at 90.
        ' Without a barcode the last line is at 75, because half the barcode height is still
        ' added.
        If LabelFormat = 1 Then
            sX = LabelLineDetail1
            LabelFormA4.GrabLineDetail(sX)
            ' 0 selects the text branch of PrintTheLine, and -1 (True) selects the barcode branch.
            LabelLineIsBarcode = 0
            X = LabelIndent
            Y = 10
            PrintTheLine(e, objFont, recPrintableArea, objFormat)
            sX = LabelLineDetail2
            LabelFormA4.GrabLineDetail(sX)
            LabelLineIsBarcode = 0
            X = LabelIndent
            Y = Y + LabelGap
            PrintTheLine(e, objFont, recPrintableArea, objFormat)
            sX = LabelLineDetail3
            LabelFormA4.GrabLineDetail(sX)
            LabelLineIsBarcode = 0
            X = LabelIndent
            Y = Y + LabelGap
            PrintTheLine(e, objFont, recPrintableArea, objFormat)
            If LabelBarCodeSource <> "" Then
                LabelLineIsBarcode = -1
                X = LabelIndent
                Y = Y + LabelGap
                PrintTheLine(e, objFont, recPrintableArea, objFormat)
            End If
            sX = LabelLineDetail5
            LabelFormA4.GrabLineDetail(sX)
            LabelLineIsBarcode = 0
            X = LabelIndent
            Y = Y + LabelGap + LabelBCHeight / 2
            PrintTheLine(e, objFont, recPrintableArea, objFormat)
        End If
        If LabelFormat = 2 Then
            sX = LabelLineDetail1
            LabelFormA4.GrabLineDetail(sX)
            LabelLineIsBarcode = 0
            X = LabelIndent
            Y = 10
            PrintTheLine(e, objFont, recPrintableArea, objFormat)
            If LabelBarCodeSource <> "" Then
                LabelLineIsBarcode = -1
                X = LabelIndent
                Y = Y + LabelGap
                PrintTheLine(e, objFont, recPrintableArea, objFormat)
            End If
            sX = LabelLineDetail3
            LabelFormA4.GrabLineDetail(sX)
            LabelLineIsBarcode = 0
            X = LabelIndent
            Y = Y + LabelGap + LabelBCHeight / 2
            PrintTheLine(e, objFont, recPrintableArea, objFormat)
        End If
        ' Format 3 draws three text lines and no barcode.
        If LabelFormat = 3 Then
            sX = LabelLineDetail1
            LabelFormA4.GrabLineDetail(sX)
            LabelLineIsBarcode = 0
            X = LabelIndent
            Y = 10
            PrintTheLine(e, objFont, recPrintableArea, objFormat)
            sX = LabelLineDetail2
            LabelFormA4.GrabLineDetail(sX)
            LabelLineIsBarcode = 0
            X = LabelIndent
            Y = Y + LabelGap
            PrintTheLine(e, objFont, recPrintableArea, objFormat)
            sX = LabelLineDetail3
            LabelFormA4.GrabLineDetail(sX)
            LabelLineIsBarcode = 0
            X = LabelIndent
            Y = Y + LabelGap
            PrintTheLine(e, objFont, recPrintableArea, objFormat)
        End If
        ' Prevent double printing of Form A4 labels
        e.HasMorePages = False
        objFormat.Dispose()
        objFont.Dispose()

    End Sub
    ''' <summary>
    ''' Draws one line at the current X,Y, either as a CODE_128 barcode image or as the text in
    ''' sTxt, depending on LabelLineIsBarcode.
    ''' </summary>
    Public Sub PrintTheLine(ByVal e As PrintPageEventArgs, ByVal objFont As Font, ByVal recPrintableArea As Rectangle, ByVal objFormat As StringFormat)
        If LabelLineIsBarcode Then
            Dim objBarcodeWriter = New BarcodeWriter()
            objBarcodeWriter.Format = BarcodeFormat.CODE_128
            ' The barcode content comes from one of four item arrays indexed by ItemSub; any other
            ' source key leaves sX as it was last set.
            If LabelBarCodeSource = "ItemNbr" Then
                sX = InvItemCode(ItemSub)
            End If
            If LabelBarCodeSource = "FLD1" Then
                sX = InvItemField1(ItemSub)
            End If
            If LabelBarCodeSource = "FLD2" Then
                sX = InvItemField2(ItemSub)
            End If
            If LabelBarCodeSource = "FLD3" Then
                sX = InvItemField3(ItemSub)
            End If
            If LblAlignment = "C" Then CentreBarcode()
            ' The barcode image is scaled into a LabelBCWidth by LabelBCHeight box at X,Y.
            Dim recBarcodeArea As New RectangleF(X, Y, LabelBCWidth, LabelBCHeight)
            ' Using disposes the generated bitmap once it has been drawn.
            Using objBarcodeImage = objBarcodeWriter.Write(sX)
                e.Graphics.DrawImage(objBarcodeImage, recBarcodeArea)
            End Using
        Else
            If LblAlignment = "C" Then CentreText()
            e.Graphics.DrawString(sTxt, objFont, Brushes.Black, X, Y)
        End If
    End Sub

    ''' <summary>
    ''' Shifts X right by K steps, where K is half the label width minus half the text's character
    ''' count, clamped at 0. Each step adds 2, or 3 when K exceeds 30. For example, LblWidth 60 and
    ''' a 20-character text give K = 30 - 10 = 20, so X grows by 40. CShort rounds halves to even,
    ''' so 7/2 becomes 4 and 5/2 becomes 2.
    ''' </summary>
    Private Sub CentreText()

        HalfLabel = CShort(LblWidth / 2)
        L = Len(sTxt)
        HalfText = CShort(L / 2)
        K = HalfLabel - HalfText
        If K < 0 Then K = 0
        J = 2
        If K > 30 Then J = 3
        For I = 1 To K
            X = X + J
        Next

    End Sub
    ''' <summary>
    ''' Half the label width is scaled by 5 before the barcode's half width is subtracted, and each
    ''' remaining step adds 0.5 to X. For example, LblWidth 60 and LabelBCWidth 200 give K = 150 -
    ''' 100 = 50, so X grows by 25.
    ''' </summary>
    Private Sub CentreBarcode()

        HalfLabel = CShort(LblWidth / 2) * 5
        L = LabelBCWidth
        HalfText = CShort(L / 2)
        K = HalfLabel - HalfText
        If K < 0 Then K = 0
        For I = 1 To K
            X = X + 0.5
        Next
    End Sub
    ''' <summary>
    ''' Base exception whose Message returns the stored text. Each nested subclass declares no
    ''' constructor, so it gets the parameterless one and reports the generic message.
    ''' </summary>
    Public Class BrotherQL550Exception
        Inherits Exception

        Private strMessage As String

        Public Overrides ReadOnly Property Message() As String
            Get
                Return strMessage
            End Get
        End Property
        Public Class BarCodeDoesNotFitException
            Inherits BrotherQL550Exception

        End Class
        Public Class NoSuchPrinterException
            Inherits BrotherQL550Exception

        End Class
        Public Class MultipurposeLabelNotSupportedException
            Inherits BrotherQL550Exception

        End Class
        Public Class CodeToPrintNotSpecifiedException
            Inherits BrotherQL550Exception

        End Class
        Public Class BarCodeFontDoesNotExistException
            Inherits BrotherQL550Exception

        End Class
        Public Sub New(ByVal Message As String)
            MyBase.New()
            ' The supplied message is stored trimmed.
            strMessage = Trim(Message)
        End Sub

        Public Sub New()
            MyBase.New()
            strMessage = "An exception has occured in the " & _
                            "BrotherQL550 class " & _
                            "instance."
        End Sub
    End Class
End Class
