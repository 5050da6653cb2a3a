' Declares part of the main form: two report menu items that can raise handled events, a short
' counter, and a binding to the ANSI HtmlHelp function.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MnuRptInvBTC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptInvAB As System.Windows.Forms.ToolStripMenuItem

    Dim NbrARFiles As Short

    ''' <summary>
    ''' The alias selects the ANSI entry point, so strings are marshalled as ANSI, and the caller
    ''' window handle is passed as a 32-bit Integer.
    ''' </summary>
    Private Declare Function HtmlHelp Lib "hhctrl.ocx" Alias "HtmlHelpA" (ByVal hwndCaller As Integer, ByVal pszFile As String, ByVal uCommand As Integer, ByVal dwData As Integer) As Integer

End Class
