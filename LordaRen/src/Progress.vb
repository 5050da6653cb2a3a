''' <summary>
''' Form whose only behaviour is setting the shared AllCommonStuff.EscapeKeyPressed flag when Escape
''' is pressed while it has focus.
''' </summary>
Friend Class Progress
	Inherits System.Windows.Forms.Form
	
	Private Sub Progress_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		
	End Sub
	
	Private Sub Progress_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		
		If e.KeyCode = System.Windows.Forms.Keys.Escape Then
			' The flag is only ever set here, never cleared.
			AllCommonStuff.EscapeKeyPressed = True
		End If
		
	End Sub

    
End Class
