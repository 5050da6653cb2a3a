''' <summary>
''' Form that centres itself on screen when it loads and does nothing else.
''' </summary>
Friend Class ReadingDBase
	Inherits System.Windows.Forms.Form
	
	Private Sub ReadingDBase_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Setting this in Load takes effect for the form's first showing.
        StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    End Sub

    
End Class
