' Dialog for editing one deduction: Load fills the text boxes from DeductionName and
' DeductionAmount, Exit_Renamed copies the edited values back into those fields before closing,
' and Command1 closes and leaves them unchanged.
Option Strict Off
Option Explicit On

Friend Class DefineDeduction
	Inherits System.Windows.Forms.Form
    Public DeductionFormat As Short
    Public DeductionName As String
    Public DeductionAmount As Decimal

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Me.Close()
    End Sub


    Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click
        DeductionName = TxtName.Text
        sX = TxtAmount.Text
        ' Val reads the leading number of the MakeNumeric result, giving 0 if there is none.
        DeductionAmount = Val(MakeNumeric(sX))
        Me.Close()
    End Sub

    Private Sub DefineDeduction_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.StartPosition = FormStartPosition.CenterScreen
        TxtName.Text = DeductionName
        sX = "$" & DeductionAmount
        ' Forces exactly two decimals: $5 becomes $5.00, $5.5 becomes $5.50, and $5.125 is cut to
        ' $5.12, not rounded.
        Do
            N = InStr(sX, ".")
            If N = 0 Then
                sX = sX & ".00"
            Else
                If N = Len(sX) - 2 Then
                    Exit Do
                End If
                If N = Len(sX) - 1 Then
                    sX = sX & "0"
                End If
                If N < Len(sX) - 2 Then
                    sX = Mid(sX, 1, N + 2)
                End If
            End If
        Loop
        TxtAmount.Text = sX
    End Sub

End Class
