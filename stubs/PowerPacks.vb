' Stand-in for Microsoft.VisualBasic.PowerPacks (not to be had here): a ShapeContainer control
' that draws the LineShapes it holds, with the members frmMain.Designer.vb sets.
Namespace Global.Microsoft.VisualBasic.PowerPacks

    Public MustInherit Class Shape
        Public Property Name As String
        Public Property BorderColor As Color = SystemColors.WindowText
        Public Property BorderWidth As Integer = 1

        Friend MustOverride Sub Draw(ByVal g As Graphics)
    End Class

    Public Class LineShape
        Inherits Shape
        Public Property X1 As Integer
        Public Property X2 As Integer
        Public Property Y1 As Integer
        Public Property Y2 As Integer

        Friend Overrides Sub Draw(ByVal g As Graphics)
            Using LinePen As New Pen(BorderColor, BorderWidth)
                g.DrawLine(LinePen, X1, Y1, X2, Y2)
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' The real ShapeContainer also passes mouse events to its shapes; this one only paints them.
    ''' </summary>
    Public Class ShapeContainer
        Inherits Control
        Public ReadOnly Property Shapes As New List(Of Shape)

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each Item As Shape In Shapes
                Item.Draw(e.Graphics)
            Next
        End Sub
    End Class

End Namespace
