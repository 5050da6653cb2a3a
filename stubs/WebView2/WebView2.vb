' Stand-in for the WebView2 browser control (Microsoft.Web.WebView2.WinForms.WebView2 and
' Microsoft.Web.WebView2.Core.CoreWebView2NavigationCompletedEventArgs) as MYOBAuthWebPageForm, the
' MYOB sign-in window, uses it: a plain control that shows the address it is sent to and, as the
' real control does once a page has loaded, raises NavigationCompleted on the UI thread.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace Microsoft.Web.WebView2.Core
    Public Class CoreWebView2NavigationCompletedEventArgs
        Inherits EventArgs
    End Class
End Namespace

Namespace Microsoft.Web.WebView2.WinForms
    Public Class WebView2
        Inherits Control
        Implements ISupportInitialize

        Private _source As Uri
        Private _pending As Boolean

        Public Event NavigationCompleted As EventHandler(Of Core.CoreWebView2NavigationCompletedEventArgs)

        Public Property AllowExternalDrop As Boolean
        Public Property CreationProperties As Object
        Public Property ZoomFactor As Double = 1

        Public Property DefaultBackgroundColor As Color
            Get
                Return BackColor
            End Get
            Set(value As Color)
                BackColor = value
            End Set
        End Property

        ''' <summary>The address shown; setting it navigates there.</summary>
        Public Property Source As Uri
            Get
                Return _source
            End Get
            Set(value As Uri)
                _source = value
                Invalidate()
                _pending = True
                If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf Complete))
            End Set
        End Property

        Private Sub Complete()
            If Not _pending Then Return
            _pending = False
            RaiseEvent NavigationCompleted(Me, New Core.CoreWebView2NavigationCompletedEventArgs())
        End Sub

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            If _pending Then BeginInvoke(New MethodInvoker(AddressOf Complete))
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If _source IsNot Nothing Then TextRenderer.DrawText(e.Graphics, _source.ToString(), Font, ClientRectangle, ForeColor, TextFormatFlags.WordBreak)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
