Option Strict Off
Option Explicit On
''' <summary>
''' Notes for Label Design (LabelPrefs): how the formats, line numbers and printer types work,
''' as LabelPrefs checks and uses them.
''' </summary>
Friend Class LabelNotes
    ''' <summary>
    ''' The notes are set on Load, so they are filled once each time the form is created, before it
    ''' is first shown.
    ''' </summary>
    Private Sub LabelNotes_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The text is one string: vbCrLf ends each line, and a doubled vbCrLf leaves the blank
        ' line between the headed sections.
        TxtNotes.Text = "FORMATS" & vbCrLf &
            "Three formats can be set up. Each is kept in its own file; choosing another format saves the one that is open." & vbCrLf &
            "  Format 1: up to 5 lines, the barcode on line 4." & vbCrLf &
            "  Format 2: up to 3 lines, the barcode on line 2." & vbCrLf &
            "  Format 3: up to 3 lines, no barcode." & vbCrLf & vbCrLf &
            "LINES" & vbCrLf &
            "Enter the line on which each detail prints (item number, name, price, custom lists, custom fields, Text1, Text2). " &
            "Leave it empty to leave the detail off. Only one detail can use a line, and the barcode line counts as one of the lines." & vbCrLf & vbCrLf &
            "PRINTER" & vbCrLf &
            "Standard Printer: sheets of labels, laid out with the paper size and the Excel sizes." & vbCrLf &
            "Label Printer: uses the label indent, gap and barcode width and height." & vbCrLf & vbCrLf &
            "Labels per row and column, label width and height and the paper size must be set; paper width and height lie between 10 and 300."
        ' This leaves no part of the newly set notes selected.
        TxtNotes.SelectionLength = 0
    End Sub

    ''' <summary>
    ''' Exit only closes the form and sets no shared value such as ExitOkay, so the caller gets no
    ''' result to read.
    ''' </summary>
    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        Me.Close()
    End Sub
End Class
