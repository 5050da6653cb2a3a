''' <summary>
''' Holds one shared set of label layout, barcode, printer and spreadsheet settings that any code in
''' the program can read. AssignLabelSettings fills it one "name=value" line at a time, picking the
''' field by a case-insensitive match on the name. Numbers go through Val, and text values are
''' stored exactly as given. The last line given for a name wins, and names that match no key change
''' no setting.
''' </summary>
Module AllCommonStuff

    ''' <summary>
    ''' Scratch state for AssignLabelSettings, overwritten on every call, so after a call these hold
    ''' the split of the most recent line only.
    ''' </summary>
    Public N As Integer
    Public sParameter As String
    Public sValue As String

    ''' <summary>
    ''' Numeric settings stay 0 and text settings stay Nothing until a matching line is assigned.
    ''' </summary>
    Public LblsPerRow As Short
    Public LblsPerCol As Short
    Public LblFontSize As Short
    Public LblFontBold As Short
    Public LblNameTab As Short
    Public LblCodeGap As Short
    Public LblNameGap As Short
    Public LblTopMargin As Single
    Public LblLeftMargin As Single
    Public LblHeight As Single
    Public LblWidth As Single
    Public LblAlignment As String
    Public LblHeadingWidth As Single
    Public LblLineHeight As Single
    Public LblConvertPrice As Short
    Public LabelBCHeight As Short
    Public LabelBCWidth As Short
    Public LabelGap As Short
    Public LabelIndent As Short
    Public LabelLineDetail1 As String
    Public LabelLineDetail2 As String
    Public LabelLineDetail3 As String
    Public LabelLineDetail4 As String
    Public LabelLineDetail5 As String
    Public LabelLineDetail6 As String
    Public LabelText1 As String
    Public LabelText2 As String
    Public LabelBarCodeSource As String
    Public LabelFormat As Short
    Public LabelFormatName As String
    Public LabelLinesPerLabel As Short
    Public LabelPaperSizeHeight As Short
    Public LabelPaperSizeWidth As Short
    Public LabelPaperSize As String
    Public LabelPriceInclusive As Short
    Public LabelPrinterName As String
    Public LabelPrinterType As String
    Public LabelXLColumnWidth As Single
    Public LabelXLRowIncrement As Short
    Public LabelXLRowHeight As Single
    Public LabelXLLineIncrement As Short

    ''' <summary>
    ''' sx is untyped, so any value is accepted and converted to text by the string functions below.
    ''' </summary>
    Public Sub AssignLabelSettings(sx)
        ' The line must contain "=": with none, InStr gives 0 and Left is asked for -1 characters,
        ' which raises an error.
        N = InStr(sx, "=")
        sParameter = Left(sx, N - 1)
        ' The split is at the first "=", so "LabelText1=A=B" stores "A=B".
        sValue = Mid(sx, N + 1)
        ' The name is upper-cased but not trimmed, so "LabelsPerRow = 3" leaves a trailing space
        ' on the name and matches nothing. Val reads only the leading number and skips spaces, so
        ' "=12 mm" gives 12 and "=abc" gives 0. Storing "12.6" into a Short field rounds it to 13.
        If UCase(sParameter) = "LABELSPERROW" Then LblsPerRow = Val(sValue)
        ' The key spelling differs from the field name here and in the line above.
        If UCase(sParameter) = "LABELSPERCOLUMN" Then LblsPerCol = Val(sValue)
        If UCase(sParameter) = "LBLFONTSIZE" Then LblFontSize = Val(sValue)
        If UCase(sParameter) = "LBLFONTBOLD" Then LblFontBold = Val(sValue)
        If UCase(sParameter) = "LBLNAMETAB" Then LblNameTab = Val(sValue)
        If UCase(sParameter) = "LBLCODEGAP" Then LblCodeGap = Val(sValue)
        If UCase(sParameter) = "LBLNAMEGAP" Then LblNameGap = Val(sValue)
        If UCase(sParameter) = "LBLTOPMARGIN" Then LblTopMargin = Val(sValue)
        If UCase(sParameter) = "LBLLEFTMARGIN" Then LblLeftMargin = Val(sValue)
        If UCase(sParameter) = "LBLHEIGHT" Then LblHeight = Val(sValue)
        If UCase(sParameter) = "LBLWIDTH" Then LblWidth = Val(sValue)
        ' Text settings keep any leading or trailing spaces from the value.
        If UCase(sParameter) = "LBLALIGNMENT" Then LblAlignment = sValue
        If UCase(sParameter) = "LBLHEADINGWIDTH" Then LblHeadingWidth = Val(sValue)
        If UCase(sParameter) = "LBLCONVERTPRICE" Then LblConvertPrice = Val(sValue)
        If UCase(sParameter) = "LBLLINEHEIGHT" Then LblLineHeight = Val(sValue)
        If UCase(sParameter) = "LABELLINEDETAIL1" Then LabelLineDetail1 = sValue
        If UCase(sParameter) = "LABELLINEDETAIL2" Then LabelLineDetail2 = sValue
        If UCase(sParameter) = "LABELLINEDETAIL3" Then LabelLineDetail3 = sValue
        If UCase(sParameter) = "LABELLINEDETAIL4" Then LabelLineDetail4 = sValue
        If UCase(sParameter) = "LABELLINEDETAIL5" Then LabelLineDetail5 = sValue
        If UCase(sParameter) = "LABELLINEDETAIL6" Then LabelLineDetail6 = sValue
        If UCase(sParameter) = "LABELBARCODESOURCE" Then LabelBarCodeSource = sValue
        If UCase(sParameter) = "LABELBCHEIGHT" Then LabelBCHeight = Val(sValue)
        If UCase(sParameter) = "LABELBCWIDTH" Then LabelBCWidth = Val(sValue)
        If UCase(sParameter) = "LABELTEXT1" Then LabelText1 = sValue
        If UCase(sParameter) = "LABELTEXT2" Then LabelText2 = sValue
        If UCase(sParameter) = "LABELFORMAT" Then LabelFormat = Val(sValue)
        If UCase(sParameter) = "LABELFORMATNAME" Then LabelFormatName = sValue
        If UCase(sParameter) = "LABELGAP" Then LabelGap = Val(sValue)
        If UCase(sParameter) = "LABELINDENT" Then LabelIndent = Val(sValue)
        If UCase(sParameter) = "LABELLINESPERLABEL" Then LabelLinesPerLabel = Val(sValue)
        If UCase(sParameter) = "LABELPAPERSIZEHEIGHT" Then LabelPaperSizeHeight = Val(sValue)
        If UCase(sParameter) = "LABELPAPERSIZEWIDTH" Then LabelPaperSizeWidth = Val(sValue)
        ' Names are compared whole, so this key does not also catch LABELPAPERSIZEHEIGHT or
        ' LABELPAPERSIZEWIDTH.
        If UCase(sParameter) = "LABELPAPERSIZE" Then LabelPaperSize = sValue
        If UCase(sParameter) = "LABELPRICEINCLUSIVE" Then LabelPriceInclusive = Val(sValue)
        If UCase(sParameter) = "LABELPRINTERNAME" Then LabelPrinterName = sValue
        If UCase(sParameter) = "LABELPRINTERTYPE" Then LabelPrinterType = sValue
        If UCase(sParameter) = "LABELXLCOLUMNWIDTH" Then LabelXLColumnWidth = Val(sValue)
        If UCase(sParameter) = "LABELXLROWHEIGHT" Then LabelXLRowHeight = Val(sValue)
        If UCase(sParameter) = "LABELXLROWINCREMENT" Then LabelXLRowIncrement = Val(sValue)
        If UCase(sParameter) = "LABELXLLINEINCREMENT" Then LabelXLLineIncrement = Val(sValue)
    End Sub

End Module
