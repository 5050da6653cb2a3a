' A dialog that lists installed printers and preselects a printer. It uses SelectedPrinterName
' when the caller has set it, otherwise the current default Printer. After the form closes, the
' caller reads SelectedPrinterName, Cancelled and Copies.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility
Friend Class SelectPrinter
    Inherits System.Windows.Forms.Form
	''' <summary>
	''' Set to True (-1) on cancel; reset to 0 each time the form loads.
	''' </summary>
	Public Cancelled As Integer
	Public Copies As Integer
	Public Orientation As Integer
    Public SelectedPrinterName As String


    Private Sub SelectPrinter_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' center form
        Me.StartPosition = FormStartPosition.CenterScreen


        Dim i As Short
        Dim sPN As String
        Dim InstalledPrinter As VB6.Printer
        Cancelled = 0

        lstPrinters.Items.Clear()

        For Each InstalledPrinter In VB6.Printers
            lstPrinters.Items.Add(InstalledPrinter.DeviceName)
        Next InstalledPrinter

        With lstPrinters
            If .Items.Count > 0 Then
                .SelectedIndex = 0
                If SelectedPrinterName <> "" Then
                    sPN = SelectedPrinterName
                Else
                    sPN = Printer.DeviceName
                End If

                ' Needs an exact name match; when none is found, the first printer stays selected.
                For i = 0 To .Items.Count - 1
                    If CStr(.Items(i)) = sPN Then
                        .SelectedIndex = i
                        Exit For
                    End If
                Next i
            Else


                ' The form still opens with an empty list; OK then acts as Cancel because nothing
                ' is selected.
                MsgBox("Sorry, no printers available.  Please install a printer and try again.", MsgBoxStyle.Critical)
                Exit Sub
            End If
        End With

    End Sub

    Private Sub CmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' Cleared so the caller sees an empty name after a cancel.
        SelectedPrinterName = ""
        Cancelled = True
        Me.Close()
    End Sub


    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' With no selection, OK is handled as Cancel.
        If lstPrinters.SelectedIndex < 0 Then
            CmdCancel_Click(eventSender, eventArgs)
            Exit Sub
        End If
        SelectedPrinterName = lstPrinters.Items(lstPrinters.SelectedIndex)
        Printer.FontName = "B" 'reset printer font to report default
        ' OK always reports a single copy.
        Copies = 1
        Me.Close()
    End Sub


End Class
