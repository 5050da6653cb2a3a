' Stand-in for the line shapes of the Visual Basic Power Packs (Microsoft.VisualBasic.PowerPacks:
' ShapeContainer, Shape, LineShape) as the FilterSALER and PageBreaks designers use them: the
' container is a control that draws its shapes as plain lines.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms

Namespace Microsoft.VisualBasic.PowerPacks

    Public MustInherit Class Shape
        Public Property Name As String
        Public Property BorderColor As Color = SystemColors.WindowText
        Friend MustOverride Sub Draw(g As Graphics)
    End Class

    ''' <summary>A line from (X1, Y1) to (X2, Y2) in its container's coordinates.</summary>
    Public Class LineShape
        Inherits Shape
        Public Property X1 As Integer
        Public Property Y1 As Integer
        Public Property X2 As Integer
        Public Property Y2 As Integer

        Friend Overrides Sub Draw(g As Graphics)
            Using p As New Pen(BorderColor)
                g.DrawLine(p, X1, Y1, X2, Y2)
            End Using
        End Sub
    End Class

    Public Class ShapeContainer
        Inherits Control
        Public ReadOnly Property Shapes As New List(Of Shape)

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each s In Shapes
                s.Draw(e.Graphics)
            Next
        End Sub
    End Class

End Namespace
