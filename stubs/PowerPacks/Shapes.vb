' Stand-in for Microsoft.VisualBasic.PowerPacks (the Visual Basic Power Packs line and shape
' controls), which no registry here serves. It holds only what 001's Form1.Designer.vb calls:
' a ShapeContainer whose Shapes.AddRange takes RectangleShape frames, each drawn with its
' BorderStyle dash pattern.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace Microsoft.VisualBasic.PowerPacks

    Public MustInherit Class Shape
        Public Property Name As String
        Public Property BorderStyle As DashStyle = DashStyle.Solid

        Protected Friend MustOverride Sub Draw(g As Graphics)
    End Class

    Public Class RectangleShape
        Inherits Shape
        Public Property Location As Point
        Public Property Size As Size

        Protected Friend Overrides Sub Draw(g As Graphics)
            Using pen As New Pen(Color.Black) With {.DashStyle = BorderStyle}
                g.DrawRectangle(pen, New Rectangle(Location, Size))
            End Using
        End Sub
    End Class

    ''' <summary>A control that paints its shapes on its own surface, behind the form's other controls.</summary>
    Public Class ShapeContainer
        Inherits Control

        Public ReadOnly Property Shapes As New List(Of Shape)

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each s As Shape In Shapes
                s.Draw(e.Graphics)
            Next
        End Sub
    End Class

End Namespace
