' Stand-in for the MindFusion diagram library, which no registry serves, written from the calls
' FTAControl makes. This file holds node shapes: outlines built from templates in percent of the
' node's bounds, and the predefined shapes.
Option Strict On

Imports System.Drawing.Drawing2D

Namespace MindFusion.Diagramming

    ' One piece of a shape outline; its values are in percent of the node's bounds.
    Public MustInherit Class ElementTemplate
        Friend ReadOnly Values As Single()

        Friend Sub New(values As Single())
            Me.Values = values
        End Sub

        Friend MustOverride Sub AddTo(path As GraphicsPath, bounds As RectangleF)

        ' The point held at values(i), values(i + 1), placed in bounds.
        Protected Function PointAt(bounds As RectangleF, i As Integer) As PointF
            Return New PointF(bounds.X + Values(i) * bounds.Width / 100, bounds.Y + Values(i + 1) * bounds.Height / 100)
        End Function
    End Class

    Public Class LineTemplate
        Inherits ElementTemplate

        Public Sub New(x1 As Single, y1 As Single, x2 As Single, y2 As Single)
            MyBase.New({x1, y1, x2, y2})
        End Sub

        Friend Overrides Sub AddTo(path As GraphicsPath, bounds As RectangleF)
            path.AddLine(PointAt(bounds, 0), PointAt(bounds, 2))
        End Sub
    End Class

    Public Class BezierTemplate
        Inherits ElementTemplate

        Public Sub New(x1 As Single, y1 As Single, x2 As Single, y2 As Single, x3 As Single, y3 As Single, x4 As Single, y4 As Single)
            MyBase.New({x1, y1, x2, y2, x3, y3, x4, y4})
        End Sub

        Friend Overrides Sub AddTo(path As GraphicsPath, bounds As RectangleF)
            path.AddBezier(PointAt(bounds, 0), PointAt(bounds, 2), PointAt(bounds, 4), PointAt(bounds, 6))
        End Sub
    End Class

    ' An arc of the ellipse in the box x, y, width, height; angles in degrees, clockwise from 3 o'clock.
    Public Class ArcTemplate
        Inherits ElementTemplate

        Public Sub New(x As Single, y As Single, width As Single, height As Single, startAngle As Single, sweepAngle As Single)
            MyBase.New({x, y, width, height, startAngle, sweepAngle})
        End Sub

        Friend Overrides Sub AddTo(path As GraphicsPath, bounds As RectangleF)
            Dim corner = PointAt(bounds, 0)
            Dim box As New RectangleF(corner.X, corner.Y, Values(2) * bounds.Width / 100, Values(3) * bounds.Height / 100)
            path.AddArc(box, Values(4), Values(5))
        End Sub
    End Class

    ' A filled part drawn over a shape (like the dot of the AND gate).
    Public Class ShapeDecoration
        Public Sub New(elements As ElementTemplate(), brush As MindFusion.Drawing.Brush, fillMode As FillMode, pen As MindFusion.Drawing.Pen)
            Me.Elements = elements
            Me.Brush = brush
            Me.FillMode = fillMode
            Me.Pen = pen
        End Sub

        Friend ReadOnly Elements As ElementTemplate()
        Friend ReadOnly Brush As MindFusion.Drawing.Brush
        Friend ReadOnly FillMode As FillMode
        Friend ReadOnly Pen As MindFusion.Drawing.Pen
    End Class

    ' A node shape: a closed outline, lines drawn over it (decorations) and filled decorations.
    Public Class Shape
        Friend ReadOnly Outline As ElementTemplate()
        Friend ReadOnly Decorations As ElementTemplate()
        Friend ReadOnly FillMode As FillMode
        Friend ReadOnly Id As String
        Friend ReadOnly ShapeDecorations As ShapeDecoration()

        Public Sub New(outline As ElementTemplate(), fillMode As FillMode, id As String)
            Me.New(outline, Nothing, Nothing, fillMode, id)
        End Sub

        ' The text area is not used: a node's text is laid out in its bounds.
        Public Sub New(outline As ElementTemplate(), decorations As ElementTemplate(), textArea As ElementTemplate(), fillMode As FillMode, id As String, Optional shapeDecorations As ShapeDecoration() = Nothing)
            Me.Outline = If(outline, New ElementTemplate() {})
            Me.Decorations = If(decorations, New ElementTemplate() {})
            Me.FillMode = fillMode
            Me.Id = id
            Me.ShapeDecorations = If(shapeDecorations, New ShapeDecoration() {})
        End Sub

        ' The elements placed in bounds, as one closed figure or (connected False) as separate ones.
        Friend Shared Function CreatePath(elements As ElementTemplate(), bounds As RectangleF, connected As Boolean, fillMode As FillMode) As GraphicsPath
            Dim path As New GraphicsPath(fillMode)
            For Each element In elements
                If Not connected Then path.StartFigure()
                element.AddTo(path, bounds)
            Next
            If connected Then path.CloseFigure()
            Return path
        End Function
    End Class

    Public NotInheritable Class Shapes
        Private Sub New()
        End Sub

        Public Shared ReadOnly Property Rectangle As Shape = Polygon("Rectangle", 0, 0, 100, 0, 100, 100, 0, 100)
        Public Shared ReadOnly Property Ellipse As Shape = New Shape({New ArcTemplate(0, 0, 100, 100, 0, 360)}, FillMode.Winding, "Ellipse")
        Public Shared ReadOnly Property Decision As Shape = Polygon("Decision", 50, 0, 100, 50, 50, 100, 0, 50)
        Public Shared ReadOnly Property Decision2 As Shape = Polygon("Decision2", 0, 50, 25, 0, 75, 0, 100, 50, 75, 100, 25, 100)
        Public Shared ReadOnly Property Alternative As Shape = Polygon("Alternative", 50, 0, 100, 100, 0, 100)

        ' The predefined shapes, found by Id when a diagram is loaded.
        Friend Shared ReadOnly All As Shape() = {Rectangle, Ellipse, Decision, Decision2, Alternative}

        Private Shared Function Polygon(id As String, ParamArray xy As Single()) As Shape
            Dim lines As New List(Of ElementTemplate)
            For i = 0 To xy.Length - 2 Step 2
                Dim j = (i + 2) Mod xy.Length
                lines.Add(New LineTemplate(xy(i), xy(i + 1), xy(j), xy(j + 1)))
            Next
            Return New Shape(lines.ToArray(), FillMode.Winding, id)
        End Function
    End Class

End Namespace
