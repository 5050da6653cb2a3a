Imports System.Data.OleDb
Imports System.IO
Imports System.Drawing.Printing
Imports System.Drawing
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility

Partial Module AllCommonStuff

#Region "Header Variables"
    'The following - six lines - used for all Company/Report headings
#End Region
#Region "Variables and properties"
#End Region
#Region "Reports"
#End Region
#Region "Procedures For All Modules"

    ''' <summary>
    ''' Writes the heading block at XLRow and advances XLRow and TotLines past it. The company,
    ''' address, title, date and datestamp rows are written only when NeedHdg is nonzero on the
    ''' first page. Any other call just skips rows.
    ''' </summary>
    Public Sub ReportHeading(ByRef ShowPrtDialog As Short, ByRef NeedHdg As Short, ByRef NewPage As Short, ByRef HdgText As String, ByRef HdgTabs As Short, ByRef MergeCols As String, ByRef NoDateStamp As Short, ByRef TotLines As Short, ByRef XLRow As Integer, ByRef PrnCopies As Short, ByRef PrtCancelled As Short)

        Dim sName As String = ""
    SkipLog:
        On Error GoTo L0

        NewPage = 0
        PageNbr = PageNbr + 1
        ' Skips two rows and sets TotLines to 2. No heading text is written.
        If NeedHdg = -3 Then
            ' ReportHeading requested without LF and CR
            XLRow = XLRow + 2
            TotLines = 2
        Else
            If TMLines > 0 Then
                XLRow = XLRow + TMLines
            End If
            ' NeedHdg And a Boolean is a bitwise And with -1 or 0, so this is true for any nonzero
            ' NeedHdg while PageNbr is 1.
            If NeedHdg And (PageNbr < 2) Then  ' NeedHdg returned by most reports just before "Exit Sub" in case a new page is needed but was not required
                If NoCompanyHeading = False Then
                    sName = ReportCompany
                    If PrintToFile Then
                        MergeCells(XLWS, MergeCols, sMergeLeftCol, sMergeRightCol)
                        ' Responsible Entity bolded in Excel cell
                        XLWS.Cells(XLRow, sMergeLeftCol).Font.Bold = True
                        XLWS.Cells(XLRow, sMergeLeftCol).Font.Size = 12
                        XLWS.Cells(XLRow, sMergeLeftCol).Font.Color = ColorTranslator.ToOle(Color.DarkBlue) : XLWS.Cells(XLRow, sMergeLeftCol).Value = sName : XLRow = XLRow + 1 : TotLines = TotLines + 1
                    End If
                    If Not My.Forms.Preferences.NoCompanyAddress Then
                        ' Print Address, if entered in the preferences window
                        For N = 1 To 5
                            If Address(N) <> "" Then
                                sX = Address(N)
                                MergeCells(XLWS, MergeCols, sMergeLeftCol, sMergeRightCol)
                                XLWS.Cells(XLRow, sMergeLeftCol).Value = sX : XLRow = XLRow + 1 : TotLines = TotLines + 1
                            End If
                        Next N
                        ' Define Contact details
                        sX = My.Forms.CompanyInfo.ContactDetails
                        ' The contact line holds Phone when the details contain "P" and Fax when
                        ' they contain "F". It is counted in TotLines whether or not ExcelFile
                        ' lets it be written.
                        If sX <> "" Then
                            sChr = ""
                            If InStr(sX, "P") Then
                                sChr = "Phone: " & DBasePhone
                            End If
                            If InStr(sX, "F") Then
                                sChr = sChr & "    Fax: " & DBaseFax
                            End If
                            sX = sChr
                            If ExcelFile Then
                                MergeCells(XLWS, MergeCols, sMergeLeftCol, sMergeRightCol)
                                XLWS.Cells(XLRow, sMergeLeftCol).Value = sX : XLRow = XLRow + 1
                            End If
                            TotLines = TotLines + 1
                        End If
                    End If
                    ' Leaves one blank row between the company block and the report titles.
                    XLRow = XLRow + 1
                End If
                If HdgText <> "" Then
                    MergeCells(XLWS, MergeCols, sMergeLeftCol, sMergeRightCol)
                    XLWS.Cells(XLRow, sMergeLeftCol).Font.Bold = True
                    XLWS.Cells(XLRow, sMergeLeftCol).Font.Size = 12
                    XLWS.Cells(XLRow, sMergeLeftCol).Font.Color = ColorTranslator.ToOle(Color.DarkRed)
                    XLWS.Cells(XLRow, sMergeLeftCol).Value = HdgText : XLRow = XLRow + 1 : TotLines = TotLines + 1
                    If HdgText2 <> "" Then
                        MergeCells(XLWS, MergeCols, sMergeLeftCol, sMergeRightCol)
                        XLWS.Cells(XLRow, sMergeLeftCol).Font.Bold = True
                        XLWS.Cells(XLRow, sMergeLeftCol).Font.Size = 12
                        XLWS.Cells(XLRow, sMergeLeftCol).Font.Color = ColorTranslator.ToOle(Color.RoyalBlue)
                        XLWS.Cells(XLRow, sMergeLeftCol).Value = HdgText2 : XLRow = XLRow + 1 : TotLines = TotLines + 1
                    End If
                End If
                If ReportDate <> "" And Not NoReportDate Then  ' This has to be done before the datestamp as it must be EOL
                    If UseOnlyToDate = -1 Then  ' ie the Use only to date phrase is invoked for this report
                        ' Only the last 10 characters of ReportDate are kept, so the "to" date at
                        ' its right-hand end is shown.
                        sX = "As at " & Right(ReportDate, 10)  ' gets date entered by user on right side of  report headings
                    Else
                        sX = ReportDate
                    End If
                    MergeCells(XLWS, MergeCols, sMergeLeftCol, sMergeRightCol)
                    N = 12
                    ' For this one serial number the date line uses size 14 instead of 12.
                    If CompanySerialNumber = "641827007361" Then
                        N = 14
                    End If
                    XLWS.Cells(XLRow, sMergeLeftCol).Font.Size = N
                    ' Advancing two rows leaves a blank row between the report date and the
                    ' datestamp.
                    XLWS.Cells(XLRow, sMergeLeftCol).Value = sX : XLRow = XLRow + 2 : TotLines = TotLines + 2
                End If
                If NoDateStamp = 0 Then
                    ' DateString is month-day-year, so this reorders it to day/month/year; for
                    ' example "03-15-2024" becomes "15/03/2024".
                    sX = Mid(DateString, 4, 2) & "/" & Mid(DateString, 1, 2) & "/" & Mid(DateString, 7, 4)
                    ' The leading apostrophe makes Excel keep the stamp as text instead of
                    ' converting it to a date.
                    XLWS.Cells(XLRow, "A").Value = "'" & sX & "  " & TimeString : XLRow = XLRow + 1

                End If
            Else
                If PrintToFile Then
                    XLRow = XLRow + 1 : TotLines = TotLines + 1  ' Leave blank Excel Line
                End If
            End If
        End If
        NeedHdg = 0 ' Header printed!
        ' Always set to Size 10
        If PrintToFile Then
            ' Resets the font size on 201 rows from the current XLRow across columns A to Z, so
            ' body rows do not inherit the heading sizes.
            XLWS.Range(XLWS.Cells(XLRow, "A"), XLWS.Cells(XLRow + 200, "Z")).Font.Size = 10
        End If
        ' Reset flag
        NoCompanyHeading = False
        Exit Sub

L0:
        sHdg = ""
        ' Error 94 (invalid use of Null) skips only the failing statement. Any other error shows a
        ' message and sets PrtCancelled to -1 so the caller can stop the report.
        If Err.Number = 94 Then  ' Invalid use of null resume at the next line
            Resume Next
        End If
        sTxt = "An error has occurred - " & Err.Description
        iMsgR = MsgBox(sTxt, , sHdg)
        PrtCancelled = -1
    End Sub

    ''' <summary>
    ''' Sets CurrentX so the text is centred on the page; for example ScaleWidth 1000 and text width
    ''' 300 give 350.
    ''' </summary>
    Public Sub Centre(ByRef Printer As VB6.Printer, ByRef sX As Object)
        Dim LngtH As Short
        LngtH = Printer.TextWidth(sX) \ 2
        Printer.CurrentX = Printer.ScaleWidth \ 2 - LngtH
    End Sub
    ''' <summary>
    ''' Merges and centres the heading cells on the module-level XLRow, so it must be called before
    ''' XLRow is advanced. Only the first and last characters of MergeCols are used, so columns must
    ''' be single letters; for example "BG" merges B to G. An empty MergeCols gives F to H.
    ''' </summary>
    Public Sub MergeCells(ByRef XLWS As Object, ByRef MergeCols As String, ByRef sMergeLeftCol As String, ByRef sMergeRightCol As String)
        sMergeLeftCol = Left(MergeCols, 1)
        If sMergeLeftCol = "" Then
            sMergeLeftCol = "F"
        End If
        sMergeRightCol = Right(MergeCols, 1)
        If sMergeRightCol = "" Then
            sMergeRightCol = "H"
        End If
        XLWS.Range(XLWS.Cells(XLRow, sMergeLeftCol), XLWS.Cells(XLRow, sMergeRightCol)).Mergecells = True
        XLWS.Cells(XLRow, sMergeLeftCol).HorizontalAlignment = Excel.Constants.xlCenter
    End Sub
    Public Sub WhichPrinter()
        On Error GoTo L0
        Dim PrtX As New VB6.Printer
        PrtCancelled = 0
        DefaultPrinter = Printer.DeviceName
        My.Forms.SelectPrinter.ShowDialog()  ' Open the selection list
        ' The dialog is not offered again until ShowPrtDialog is set back to 1.
        ShowPrtDialog = 0 ' Turn off the feature to display the dialog box every time the printer box is selected
        If My.Forms.SelectPrinter.Cancelled Then
            PrtCancelled = -1
            Exit Sub
        Else
            ' If no installed printer matches the chosen name, Printer is left unchanged.
            For Each PrtX In VB6.Printers
                If PrtX.DeviceName = My.Forms.SelectPrinter.SelectedPrinterName Then
                    Printer = PrtX
                    Exit For
                End If
            Next PrtX
        End If
        Exit Sub
' Errors here are ignored, and Printer keeps its previous value.
L0:
        N = 0
    End Sub
    Public Sub FindAccountFromCode(ByRef sCrtAcCode As String, ByRef sCrtAcName As String)
        AcSub = 0
        If AccountsLoadedByID Then
            ' A binary search is only valid when AcCode(1 To TotAcSub) is sorted, which is assumed
            ' whenever AccountsLoadedByID is set.
            AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)
        Else
            For I = 1 To TotAcSub
                If AcCode(I) = sCrtAcCode Then
                    AcSub = I
                    Exit For
                End If
            Next I
        End If
        ' On a miss both the code and the name are cleared. The two FindAccountSub_ variants below
        ' leave them unchanged instead.
        If AcSub > 0 Then
            sCrtAcCode = AcCode(AcSub) : sCrtAcName = AcName(AcSub)
        Else
            sCrtAcCode = "" : sCrtAcName = ""
        End If
    End Sub
    Public Sub FindAccountSub_FromCodeBinary(ByRef sCrtAcCode As String, ByRef sCrtAcName As String)
        'Find the Account Code, Sub and Name
        AcSub = BinarySearch(AcCode, sCrtAcCode, TotAcSub)   ' need to find name so might as well use the sub
        If AcSub > 0 Then
            sCrtAcCode = AcCode(AcSub) : sCrtAcName = AcName(AcSub)
        End If
    End Sub
    Public Sub FindAccountSub_FromCodeLoop(ByRef sCrtAcCode As String, ByRef sCrtAcName As String)
        'Find the Account Code, Sub and Name
        AcSub = 0
        For I = 1 To TotAcSub
            If AcCode(I) = sCrtAcCode Then AcSub = I : Exit For
        Next
        If AcSub > 0 Then
            sCrtAcCode = AcCode(AcSub) : sCrtAcName = AcName(AcSub)
        End If

    End Sub
    ''' <summary>
    ''' Sorts SortArray in place from StartElement through StartElement + NumOfElements - 1; for
    ''' example StartElement 1 and NumOfElements 10 sorts elements 1 to 10. An empty or "A"
    ''' sSortOrder sorts ascending and any other value sorts descending. It overwrites the
    ''' module-level I, J, L and sX, so callers must not rely on them across this call.
    ''' </summary>
    Public Sub QSort(ByRef SortArray() As String, ByRef StartElement As Short, ByRef NumOfElements As Integer, ByRef sSortOrder As String)
        ' List is an explicit stack of pending partitions stored as (first, last) index pairs from
        ' index 1 upward, so no recursion is needed.
        Dim List(NumOfElements) As Object
        Dim Middle As String
        Dim Bottom As Integer
        Dim Head As Integer

        Head = 1  ' Specifying 1 rather than 0 speeds up the first call to the procedure by 4 %
        Bottom = StartElement
        L = StartElement + NumOfElements - 1

        Do
            Do
                Middle = SortArray((L + Bottom) \ 2)  ' Swap variable is string type

                ' Break file into two parts
                I = Bottom
                J = L

                Do
                    ' Place elements into two groups
                    If sSortOrder = "" Or sSortOrder = "A" Then
                        While SortArray(I) < Middle : I = I + 1 : End While
                        While SortArray(J) > Middle : J = J - 1 : End While
                    Else
                        While SortArray(I) > Middle : I = I + 1 : End While
                        While SortArray(J) < Middle : J = J - 1 : End While
                    End If
                    If (I <= J) Then
                        If I < J Then
                            sX = SortArray(I) : SortArray(I) = SortArray(J) : SortArray(J) = sX
                        End If

                        I = I + 1
                        J = J - 1

                    End If
                Loop Until (I > J)

                ' Check sizes of two parts
                If I < L Then
                    List(Head) = I
                    List(Head + 1) = L
                    Head = Head + 2
                End If
                L = J

            Loop Until (Bottom >= L)

            ' When Head is back at 1 the stack is empty and every partition has been sorted.
            If Head <> 1 Then
                Head = Head - 2
                Bottom = List(Head)
                L = List(Head + 1)
            Else
                Exit Do
            End If
        Loop

        Array.Clear(List, 0, List.Length)  ' Release array memory

    End Sub
    ''' <summary>
    ''' Works on either sort direction: Descending is taken from comparing the first and last
    ''' elements, and Xor flips each comparison to match. A miss returns LBound - 1, so for arrays
    ''' based at 0 a miss is -1.
    ''' </summary>
    Public Function BinarySearch(ByRef arr As Object, ByRef search As Object, ByRef LastEl As Short) As Short
        If IsNothing(LastEl) Then LastEl = UBound(arr)
        Dim lo As Integer = LBound(arr), hi As Integer = LastEl
        Dim m As Integer
        ' Identify whether dealing with ascending or descending list
        Dim Descending As Boolean = (arr(lo) > arr(hi))
        BinarySearch = lo - 1  ' Not found
        Do
            ' Getting the mean index.
            m = (lo + hi) \ 2

            ' Getting the mean value.
            If arr(m) = search Then
                BinarySearch = m  ' Found
                Exit Do
            End If
            If arr(m) < search Xor Descending Then
                lo = m + 1  ' Adjusting low.
            Else
                hi = m - 1  ' Adjusting high.
            End If
        Loop Until lo > hi
    End Function
    ''' <summary>
    ''' Each letter T, L, R or B in sX selects one side to draw; for example "TB" draws only the top
    ''' and bottom. Corner positions are calculated only for the sides that need them.
    ''' </summary>
    Public Sub PrintBox(ByRef LHTXPos, ByRef LHTYPos, ByRef BoxWidth, ByRef BoxDepth, ByRef sX)
        ' The line thickness comes from Underline.
        Printer.DrawWidth = Underline
        If InStr(sX, "T") > 0 Or InStr(sX, "R") > 0 Then  ' Either top or right requires RH T to be set
            RHTXPos = LHTXPos + BoxWidth : RHTYPos = LHTYPos
            ' It is faster to draw top box lines across the screen from left to right so get the right TX position ready for use
        End If
        If InStr(sX, "L") > 0 Or InStr(sX, "B") > 0 Then
            LHBXPos = LHTXPos : LHBYPos = LHTYPos + BoxDepth
        End If
        If InStr(sX, "R") > 0 Or InStr(sX, "B") Then
            RHBXPos = LHTXPos + BoxWidth : RHBYPos = LHTYPos + BoxDepth
        End If
        If InStr(sX, "T") > 0 Then  ' Draw top line
            Printer.Line(LHTXPos, LHTYPos, RHTXPos, RHTYPos)
        End If
        If InStr(sX, "L") > 0 Then  ' Draw left hand vertical line
            Printer.Line(LHTXPos, LHTYPos, LHBXPos, LHBYPos)
        End If
        If InStr(sX, "R") > 0 Then  ' Draw right hand vertical line
            Printer.Line(RHTXPos, RHTYPos, RHBXPos, RHBYPos)
        End If
        If InStr(sX, "B") > 0 Then  ' Draw bottom line
            Printer.Line(LHBXPos, LHBYPos, RHBXPos, RHBYPos)
        End If
    End Sub
    Public Function WinVer() As String
    SkipLog:
        On Error GoTo L0
        Dim wsh
        wsh = CreateObject("WScript.Shell")
        ' Any failure to create the shell object or read the key returns the fixed message below
        ' instead of raising an error.
        WinVer = wsh.regread("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion\ProductName")
        Exit Function
L0:
        WinVer = "Windows OS function not available"
    End Function
#End Region

End Module
