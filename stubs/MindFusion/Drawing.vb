' Stand-in for the MindFusion diagram library, which no registry serves, written from the calls
' FTAControl makes. This file holds pens and brushes, and the plain drawing of a diagram.
Option Strict On

Imports System.Drawing.Drawing2D
Imports System.Globalization

Namespace MindFusion.Drawing

    Public MustInherit Class Brush
        Friend MustOverride ReadOnly Property Color As Color
    End Class

    Public Class SolidBrush
        Inherits Brush

        Private ReadOnly mColor As Color

        Public Sub New(color As Color)
            mColor = color
        End Sub

        ' color as "#AARRGGBB".
        Public Sub New(color As String)
            mColor = System.Drawing.Color.FromArgb(Integer.Parse(color.TrimStart("#"c), NumberStyles.HexNumber, CultureInfo.InvariantCulture))
        End Sub

        Friend Overrides ReadOnly Property Color As Color
            Get
                Return mColor
            End Get
        End Property
    End Class

    Public Class Pen
        Public Sub New(color As Color, width As Single)
            Me.Color = color
            Me.Width = width
        End Sub

        Friend ReadOnly Color As Color
        ' In document units (millimetres); 0 draws the thinnest line.
        Friend ReadOnly Width As Single
    End Class

End Namespace

Namespace MindFusion.Diagramming

    Partial Public Class Diagram
        ' Pixels per millimetre at 96 dpi, the scale of CreateImage and of the view at zoom 100.
        Friend Const PixelsPerUnit As Single = 96 / 25.4F

        ' The area drawn and shown: Bounds, grown to hold every node (as AutoResize.AllDirections
        ' lets the document grow).
        Friend Function DrawnArea() As RectangleF
            Dim area = Bounds
            For Each node In NodeList
                area = RectangleF.Union(area, node.Bounds)
            Next
            Return area
        End Function

        ' The whole document area (DrawnArea) as a picture at 96 dpi.
        Public Function CreateImage() As Image
            Dim area = DrawnArea()
            Dim width = Math.Max(1, CInt(Math.Ceiling(area.Width * PixelsPerUnit)))
            Dim height = Math.Max(1, CInt(Math.Ceiling(area.Height * PixelsPerUnit)))
            Dim image As New Bitmap(width, height)
            Using g = Graphics.FromImage(image)
                g.SmoothingMode = SmoothingMode.AntiAlias
                g.ScaleTransform(PixelsPerUnit, PixelsPerUnit)
                Draw(g, False)
            End Using
            Return image
        End Function

        ' Draws the diagram, with the selected nodes marked if markSelection; the caller's transform
        ' maps millimetres, counted from the top left of DrawnArea, to the device.
        Friend Sub Draw(g As Graphics, markSelection As Boolean)
            Dim area = DrawnArea()
            g.TranslateTransform(-area.X, -area.Y)
            Using back As New System.Drawing.SolidBrush(BackBrush.Color)
                g.FillRectangle(back, area)
            End Using
            If ShowGrid Then DrawGrid(g, area)
            For Each link In LinkList
                DrawLink(g, link)
            Next
            For Each node In NodeList
                ' Raised before the node is drawn, so settings made on the Graphics apply to it.
                RaiseDrawNode(g)
                DrawShapeNode(g, DirectCast(node, ShapeNode))
            Next
            If markSelection Then
                Using mark As New System.Drawing.Pen(Color.DodgerBlue, 0) With {.DashStyle = DashStyle.Dash}
                    For Each node In Selection.List
                        Dim b = node.Bounds
                        g.DrawRectangle(mark, b.X, b.Y, b.Width, b.Height)
                    Next
                End Using
            End If
            g.TranslateTransform(area.X, area.Y)
        End Sub

        Private Sub DrawGrid(g As Graphics, area As RectangleF)
            If GridSizeX <= 0 OrElse GridSizeY <= 0 Then Return
            Using grid As New System.Drawing.Pen(Color.Gainsboro, 0)
                Dim x = CSng(Math.Ceiling(area.Left / GridSizeX)) * GridSizeX
                While x <= area.Right
                    g.DrawLine(grid, x, area.Top, x, area.Bottom)
                    x += GridSizeX
                End While
                Dim y = CSng(Math.Ceiling(area.Top / GridSizeY)) * GridSizeY
                While y <= area.Bottom
                    g.DrawLine(grid, area.Left, y, area.Right, y)
                    y += GridSizeY
                End While
            End Using
        End Sub

        ' A link to a node below its origin runs down, across and down (bottom centre to top
        ' centre); any other link is a straight line between the centres, under the nodes.
        Private Sub DrawLink(g As Graphics, link As DiagramLink)
            Dim a = link.Origin.Bounds
            Dim b = link.Destination.Bounds
            Using pen = GdiPen(link.Pen)
                If b.Top >= a.Bottom Then
                    Dim ax = a.X + a.Width / 2
                    Dim bx = b.X + b.Width / 2
                    Dim middle = (a.Bottom + b.Top) / 2
                    g.DrawLines(pen, {New PointF(ax, a.Bottom), New PointF(ax, middle), New PointF(bx, middle), New PointF(bx, b.Top)})
                Else
                    g.DrawLine(pen, a.X + a.Width / 2, a.Y + a.Height / 2, b.X + b.Width / 2, b.Y + b.Height / 2)
                End If
            End Using
        End Sub

        ' A transparent node shows only its text.
        Private Sub DrawShapeNode(g As Graphics, node As ShapeNode)
            Dim b = node.Bounds
            If b.Width <= 0 OrElse b.Height <= 0 Then Return
            Dim shape = If(node.Shape, Shapes.Rectangle)
            If Not node.Transparent Then
                Using turn As New Matrix(), pen = GdiPen(node.Pen)
                    turn.RotateAt(node.RotationAngle, New PointF(b.X + b.Width / 2, b.Y + b.Height / 2))
                    Using outline = Shape.CreatePath(shape.Outline, b, True, shape.FillMode), fill As New System.Drawing.SolidBrush(If(node.Brush, DiagramStyle.Brush).Color)
                        outline.Transform(turn)
                        g.FillPath(fill, outline)
                        g.DrawPath(pen, outline)
                    End Using
                    Using lines = Shape.CreatePath(shape.Decorations, b, False, shape.FillMode)
                        lines.Transform(turn)
                        g.DrawPath(pen, lines)
                    End Using
                    For Each decoration In shape.ShapeDecorations
                        Using path = Shape.CreatePath(decoration.Elements, b, True, decoration.FillMode), fill As New System.Drawing.SolidBrush(decoration.Brush.Color)
                            path.Transform(turn)
                            g.FillPath(fill, path)
                            If decoration.Pen IsNot Nothing Then
                                Using decorationPen = GdiPen(decoration.Pen)
                                    g.DrawPath(decorationPen, path)
                                End Using
                            End If
                        End Using
                    Next
                End Using
            End If
            If String.IsNullOrEmpty(node.Text) Then Return
            Using font = TextFont(node), text As New System.Drawing.SolidBrush(DiagramStyle.TextBrush.Color)
                g.DrawString(node.Text, font, text, b, TextFormat)
            End Using
        End Sub

        Private Shared Function GdiPen(pen As MindFusion.Drawing.Pen) As System.Drawing.Pen
            If pen Is Nothing Then Return New System.Drawing.Pen(Color.Black, 0)
            Return New System.Drawing.Pen(pen.Color, pen.Width)
        End Function

        ' The node's font, or the style's, sized in millimetres (world units) so that it scales
        ' with the drawing.
        Private Function TextFont(node As ShapeNode) As Font
            Dim family = DiagramStyle.FontFamily
            Dim size = DiagramStyle.FontSize
            Dim style = DiagramStyle.FontStyle
            Dim unit = DiagramStyle.FontUnit
            If node.Font IsNot Nothing Then
                family = node.Font.FontFamily.Name
                size = node.Font.Size
                style = node.Font.Style
                unit = node.Font.Unit
            End If
            Select Case unit
                Case GraphicsUnit.Point
                    size = size * 25.4F / 72
                Case GraphicsUnit.Inch
                    size = size * 25.4F
                Case GraphicsUnit.Document
                    size = size * 25.4F / 300
                Case GraphicsUnit.Pixel, GraphicsUnit.Display
                    size = size / PixelsPerUnit
            End Select
            Return New Font(family, size, style, GraphicsUnit.World)
        End Function
    End Class

End Namespace
