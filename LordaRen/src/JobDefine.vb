' Dialog for renaming the word used on report headings for jobs or, when DisplayMode is "C", for
' categories; it loads the current shared value into TxtJob and writes it back only through
' Exit_Renamed, so DisplayMode must be set before the form loads.
Option Strict Off
Option Explicit On

Friend Class JobDefine
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' "C" selects categories; any other value, including Nothing, selects jobs.
    ''' </summary>
    Public DisplayMode As String
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		' Closes and discards any edit.
		Me.Close()
	End Sub
	
	Private Sub Exit_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Exit_Renamed.Click

        If DisplayMode = "C" Then
            ' Saves the text as typed, even when blank.
            CategoryDefinition = TxtJob.Text
        Else
            JobDefinition = TxtJob.Text
        End If

        Me.Close()
	End Sub
	
	Private Sub JobDefine_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		StartPosition = FormStartPosition.CenterScreen

        ' Both modes share this prefix.
        sX = "The name you enter here will be used on report headings, replacing the word "

        If DisplayMode = "C" Then
            Me.Text = "Category Definition"
            Label1.Text = sX + "Categories"
            Label2.Text = "Categories are called"
            TxtJob.Text = CategoryDefinition
        Else
            Label1.Text = sX + "Jobs"
            Label2.Text = "Jobs are called"
            TxtJob.Text = JobDefinition
        End If

	End Sub
End Class
