' Rebuilds how one fault-tree node is drawn on Diagram1 according to its kind, reusing the
' caller's ShapeNode and returning that same node. Each method first deletes the node's attached
' children that have no Id, which includes the decorations these methods create, since they never
' get an Id, so calling a method again replaces the drawing instead of stacking it. The gate
' methods turn the node into a transparent square holder of side 10 * unitlength that keeps its
' centre, then attach a locked event box at the top and a gate shape at the bottom, joined by a
' link. ToUnknown instead reshapes the node itself into a diamond and attaches nothing. Every size
' scales from unitlength through the percentages EventHeight, GateHeight, GateWidth and
' BottomWidth.
Imports MindFusion.Diagramming
Imports MindFusion.Drawing

Partial Public Class FTAControl
    Inherits UserControl

    Public Function ToTransfer(ByRef vNode As ShapeNode) As ShapeNode
        Dim tNode As ShapeNode
        Dim gNode As ShapeNode
        ' If getEvent returns Nothing, the vEvent.Text read further down throws after the old
        ' decorations have already been removed and the holder resized.
        Dim vEvent As FTEvent = FTObject.getEvent(vNode.Id)
        Dim removed As Boolean = False
        ' Exit For leaves the enumeration as soon as AttachedNodes has changed, and the Do loop
        ' starts a fresh pass from the beginning. It ends on the first full pass that finds no
        ' Id-less node, and nodes that carry an Id stay attached.
        If vNode.SubordinateGroup IsNot Nothing Then
            Do
                removed = False
                For Each FNode As ShapeNode In vNode.SubordinateGroup.AttachedNodes
                    If FNode.Id Is Nothing Then
                        Diagram1.Nodes.Remove(FNode)
                        removed = True
                        Exit For
                    End If
                Next
                If Not removed Then Exit Do
            Loop
        End If
        Dim x, y As Single
        Dim shapeW As Single
        Dim shapeH As Single
        Dim templink As DiagramLink
        shapeH = Me.unitlength * 10
        shapeW = shapeH
        ' The holder becomes a square recentred on the old bounds. With unitlength 5 and old
        ' bounds (100, 200, 40, 20), the centre is (120, 210) and the new bounds are (95, 185, 50,
        ' 50).
        x = vNode.Bounds.Left + vNode.Bounds.Width / 2
        y = vNode.Bounds.Top + vNode.Bounds.Height / 2
        x = x - shapeW / 2
        y = y - shapeH / 2
        vNode.Bounds = New RectangleF(x, y, shapeW, shapeH)
        vNode.HandlesStyle = HandlesStyle.Invisible
        vNode.Shape = Shapes.Rectangle
        ' The holder draws nothing itself, so only its attached parts are seen. ToTransfer also
        ' clears vNode.Text, whereas the Refresh methods leave it in place.
        vNode.Transparent = True
        vNode.Text = Nothing
        shapeW = shapeH
        ' The event box is as wide as the holder and EventHeight percent of its side tall, placed
        ' at the holder's top-left corner. With unitlength 5 and EventHeight 40, it is 50 by 20 at
        ' (x, y).
        shapeH = EventHeight / 100 * (10 * Me.unitlength)
        tNode = Diagram1.Factory.CreateShapeNode(x, y, shapeW, shapeH)
        tNode.Pen = New Pen(pencolor, penWidth)
        tNode.Brush = New SolidBrush(brushcolor)
        tNode.Shape = Shapes.Rectangle
        ' AttachTo makes the box move with the holder. Locked and IgnoreLayout stop users and
        ' layouts from moving it on its own, so the holder is the only node whose position is
        ' managed.
        tNode.AttachTo(vNode, AttachToNode.BottomLeft)
        tNode.Locked = True
        tNode.IgnoreLayout = True
        tNode.Text = vEvent.Text

        ' Height is Me.GateHeight percent of the square side, and width is Me.GateWidth percent of
        ' that height. With unitlength 5, GateHeight 60 and GateWidth 80, the gate is 30 high and 24
        ' wide.
        shapeH = Me.GateHeight / 100 * (10 * Me.unitlength)
        shapeW = Me.GateWidth / 100 * shapeH
        ' Centred horizontally and bottom-aligned in the holder: its left is x + (50 - 24) / 2 =
        ' x + 13, and its top is y + 50 - 30 = y + 20.
        gNode = Diagram1.Factory.CreateShapeNode(x + (10 * Me.unitlength - shapeW) / 2, y + 10 * Me.unitlength - shapeH, shapeW, shapeH)
        ' ToTransfer uses the library's Alternative shape for its gate instead of a getShape
        ' lookup, and applies no getBezier offset.
        gNode.Shape = Shapes.Alternative
        gNode.Pen = New Pen(pencolor, penWidth)
        gNode.Brush = New SolidBrush(brushcolor)
        gNode.AttachTo(vNode, AttachToNode.BottomLeft)
        gNode.Locked = True
        ' MasterGroup is the holder's group, which gNode only has after AttachTo, so this line
        ' must stay after that call. AutoDeleteItems then deletes the attached items together with
        ' the holder.
        gNode.MasterGroup.AutoDeleteItems = True
        gNode.IgnoreLayout = True
        ' The link is not an attached node, so the Id-less sweep at the start of each method never
        ' visits it directly.
        templink = Diagram1.Factory.CreateDiagramLink(tNode, gNode)
        templink.Pen = New Pen(pencolor, penWidth)
        templink.Locked = True
        templink.IgnoreLayout = True
        vNode.ZTop(True)
        Return vNode
    End Function

    Public Function ToUnknown(ByVal vNode As ShapeNode) As ShapeNode
        Dim vEvent As FTEvent = FTObject.getEvent(vNode.Id)
        Dim removed As Boolean = False
        If vNode.SubordinateGroup IsNot Nothing Then
            Do
                removed = False
                For Each FNode As ShapeNode In vNode.SubordinateGroup.AttachedNodes
                    If FNode.Id Is Nothing Then
                        Diagram1.Nodes.Remove(FNode)
                        removed = True
                        Exit For
                    End If
                Next
                If Not removed Then Exit Do
            Loop
        End If
        Dim nodeSize As Single
        Dim x, y As Single
        ' The diamond's side is BottomWidth percent of 10 * unitlength. With unitlength 5 and
        ' BottomWidth 60, the node is 30 square and recentred, as the holders are in the other
        ' methods.
        nodeSize = BottomWidth * 10 * Me.unitlength / 100
        x = vNode.Bounds.Left + vNode.Bounds.Width / 2
        y = vNode.Bounds.Top + vNode.Bounds.Height / 2
        x = x - nodeSize / 2
        y = y - nodeSize / 2
        ' The text goes on the node itself, because no event box is attached here.
        vNode.Text = vEvent.Text
        vNode.Bounds = New RectangleF(x, y, nodeSize, nodeSize)
        ' Transparent, Pen and Brush are set explicitly because a node earlier converted by a gate
        ' method is left transparent, with only its decorations visible. The sweep above has
        ' already removed those decorations.
        vNode.Transparent = False
        vNode.HandlesStyle = HandlesStyle.Invisible
        vNode.Shape = Shapes.Decision
        vNode.Pen = New Pen(pencolor, penWidth)
        vNode.Brush = New SolidBrush(brushcolor)
        Return vNode
    End Function
    ''' <summary>
    ''' The Refresh methods share the ToTransfer layout but keep vNode.Text and pick the gate
    ''' outline through getShape. vNode is never reassigned, so passing it ByRef has the same effect
    ''' as ByVal.
    ''' </summary>
    Public Function RefreshAnd(ByRef vNode As ShapeNode) As ShapeNode
        Dim tNode As ShapeNode
        Dim gNode As ShapeNode
        Dim vEvent As FTEvent = FTObject.getEvent(vNode.Id)

        Dim removed As Boolean = False
        If vNode.SubordinateGroup IsNot Nothing Then
            Do
                removed = False
                For Each FNode As ShapeNode In vNode.SubordinateGroup.AttachedNodes
                    If FNode.Id Is Nothing Then
                        Diagram1.Nodes.Remove(FNode)
                        removed = True
                        Exit For
                    End If
                Next
                If Not removed Then Exit Do
            Loop
        End If

        Dim shapeW As Single
        Dim shapeH As Single
        Dim templink As DiagramLink
        Dim x, y As Single
        shapeH = Me.unitlength * 10
        shapeW = shapeH
        x = vNode.Bounds.Left + vNode.Bounds.Width / 2
        y = vNode.Bounds.Top + vNode.Bounds.Height / 2
        x = x - shapeW / 2
        y = y - shapeH / 2
        vNode.Bounds = New RectangleF(x, y, shapeW, shapeH)
        vNode.HandlesStyle = HandlesStyle.Invisible
        vNode.Shape = Shapes.Rectangle
        vNode.Transparent = True
        shapeW = shapeH
        shapeH = EventHeight / 100 * (10 * Me.unitlength)
        tNode = Diagram1.Factory.CreateShapeNode(x, y, shapeW, shapeH)
        tNode.Pen = New Pen(pencolor, penWidth)
        tNode.Brush = New SolidBrush(brushcolor)
        tNode.Shape = Shapes.Rectangle
        tNode.AttachTo(vNode, AttachToNode.BottomLeft)

        tNode.Locked = True
        tNode.IgnoreLayout = True
        tNode.Text = vEvent.Text

        shapeH = Me.GateHeight / 100 * (10 * Me.unitlength)
        shapeW = Me.GateWidth / 100 * shapeH
        gNode = Diagram1.Factory.CreateShapeNode(x + (10 * Me.unitlength - shapeW) / 2, y + 10 * Me.unitlength - shapeH, shapeW, shapeH)
        ' The gate outline comes from getShape with this key. Each Refresh method passes its own
        ' key here, and beyond that they differ only in the getBezier offset (OR, XOR), the gate
        ' label (XOR) and the link z-order step (AND).
        gNode.Shape = getShape("与门")
        gNode.Pen = New Pen(pencolor, penWidth)
        gNode.Brush = New SolidBrush(brushcolor)
        gNode.AttachTo(vNode, AttachToNode.BottomLeft)
        gNode.Locked = True
        gNode.MasterGroup.AutoDeleteItems = True
        gNode.IgnoreLayout = True
        templink = Diagram1.Factory.CreateDiagramLink(tNode, gNode)
        templink.Pen = New Pen(pencolor, penWidth)
        templink.Locked = True
        templink.IgnoreLayout = True
        ' Only RefreshAnd sends the link to the bottom of the z-order. The other methods leave the
        ' link where the factory created it.
        templink.ZBottom(False)
        vNode.ZTop(True)
        Return vNode
    End Function

    Public Function RefreshOR(ByVal vNode As ShapeNode) As ShapeNode
        Dim tNode As ShapeNode
        Dim gNode As ShapeNode
        Dim vEvent As FTEvent = FTObject.getEvent(vNode.Id)

        Dim removed As Boolean = False
        If vNode.SubordinateGroup IsNot Nothing Then
            Do
                removed = False
                For Each FNode As ShapeNode In vNode.SubordinateGroup.AttachedNodes
                    If FNode.Id Is Nothing Then
                        Diagram1.Nodes.Remove(FNode)
                        removed = True
                        Exit For
                    End If
                Next
                If Not removed Then Exit Do
            Loop
        End If

        Dim shapeW As Single
        Dim shapeH As Single
        Dim templink As DiagramLink
        Dim x, y As Single
        shapeH = Me.unitlength * 10
        shapeW = shapeH
        x = vNode.Bounds.Left + vNode.Bounds.Width / 2
        y = vNode.Bounds.Top + vNode.Bounds.Height / 2
        x = x - shapeW / 2
        y = y - shapeH / 2
        vNode.Bounds = New RectangleF(x, y, shapeW, shapeH)
        vNode.HandlesStyle = HandlesStyle.Invisible
        vNode.Shape = Shapes.Rectangle
        vNode.Transparent = True
        shapeW = shapeH
        shapeH = EventHeight / 100 * (10 * Me.unitlength)
        tNode = Diagram1.Factory.CreateShapeNode(x, y, shapeW, shapeH)
        tNode.Pen = New Pen(pencolor, penWidth)
        tNode.Brush = New SolidBrush(brushcolor)
        tNode.Shape = Shapes.Rectangle
        tNode.AttachTo(vNode, AttachToNode.BottomLeft)

        tNode.Locked = True
        tNode.IgnoreLayout = True
        tNode.Text = vEvent.Text

        ' Using the sizes from the AND example (gate 30 high), a getBezier(0.5) result f moves the
        ' gate's top from y + 20 to y + 20 + 30f, so with positive f it extends below the holder.
        shapeH = Me.GateHeight / 100 * (10 * Me.unitlength)
        shapeW = Me.GateWidth / 100 * shapeH
        ' Unlike AND and NOT, the gate is moved down by getBezier(0.5) times its own height, so
        ' it is not bottom-aligned with the holder when that factor is nonzero.
        gNode = Diagram1.Factory.CreateShapeNode(x + (10 * Me.unitlength - shapeW) / 2, y + 10 * Me.unitlength - shapeH + getBezier(0.5) * shapeH, shapeW, shapeH)
        gNode.Shape = getShape("或门")
        gNode.Pen = New Pen(pencolor, penWidth)
        gNode.Brush = New SolidBrush(brushcolor)
        gNode.AttachTo(vNode, AttachToNode.BottomLeft)
        gNode.Locked = True
        gNode.MasterGroup.AutoDeleteItems = True
        gNode.IgnoreLayout = True
        templink = Diagram1.Factory.CreateDiagramLink(tNode, gNode)
        templink.Pen = New Pen(pencolor, penWidth)
        templink.Locked = True
        templink.IgnoreLayout = True
        vNode.ZTop(True)
        Return vNode
    End Function

    Public Function RefreshNot(ByVal vNode As ShapeNode) As ShapeNode
        Dim tNode As ShapeNode
        Dim gNode As ShapeNode
        Dim vEvent As FTEvent = FTObject.getEvent(vNode.Id)

        Dim removed As Boolean = False
        If vNode.SubordinateGroup IsNot Nothing Then
            Do
                removed = False
                For Each FNode As ShapeNode In vNode.SubordinateGroup.AttachedNodes
                    If FNode.Id Is Nothing Then
                        Diagram1.Nodes.Remove(FNode)
                        removed = True
                        Exit For
                    End If
                Next
                If Not removed Then Exit Do
            Loop
        End If

        Dim shapeW As Single
        Dim shapeH As Single
        Dim templink As DiagramLink
        Dim x, y As Single
        shapeH = Me.unitlength * 10
        shapeW = shapeH
        x = vNode.Bounds.Left + vNode.Bounds.Width / 2
        y = vNode.Bounds.Top + vNode.Bounds.Height / 2
        x = x - shapeW / 2
        y = y - shapeH / 2
        vNode.Bounds = New RectangleF(x, y, shapeW, shapeH)
        vNode.HandlesStyle = HandlesStyle.Invisible
        vNode.Shape = Shapes.Rectangle
        vNode.Transparent = True
        shapeW = shapeH
        shapeH = EventHeight / 100 * (10 * Me.unitlength)
        tNode = Diagram1.Factory.CreateShapeNode(x, y, shapeW, shapeH)
        tNode.Pen = New Pen(pencolor, penWidth)
        tNode.Brush = New SolidBrush(brushcolor)
        tNode.Shape = Shapes.Rectangle
        tNode.AttachTo(vNode, AttachToNode.BottomLeft)

        tNode.Locked = True
        tNode.IgnoreLayout = True
        tNode.Text = vEvent.Text

        shapeH = Me.GateHeight / 100 * (10 * Me.unitlength)
        shapeW = Me.GateWidth / 100 * shapeH
        ' Same bottom-aligned placement as RefreshAnd, without the getBezier offset and without
        ' the link z-order step.
        gNode = Diagram1.Factory.CreateShapeNode(x + (10 * Me.unitlength - shapeW) / 2, y + 10 * Me.unitlength - shapeH, shapeW, shapeH)

        gNode.Shape = getShape("非门")

        gNode.Pen = New Pen(pencolor, penWidth)
        gNode.Brush = New SolidBrush(brushcolor)
        gNode.AttachTo(vNode, AttachToNode.BottomLeft)
        gNode.Locked = True
        gNode.MasterGroup.AutoDeleteItems = True
        gNode.IgnoreLayout = True
        templink = Diagram1.Factory.CreateDiagramLink(tNode, gNode)
        templink.Pen = New Pen(pencolor, penWidth)
        templink.Locked = True
        templink.IgnoreLayout = True
        vNode.ZTop(True)
        Return vNode
    End Function

    ''' <summary>
    ''' Same layout as RefreshOR, including the getBezier(0.5) downward offset, with an XOR gate
    ''' symbol.
    ''' </summary>
    Public Function RefreshXOR(ByVal vNode As ShapeNode) As ShapeNode
        Dim tNode As ShapeNode
        Dim gNode As ShapeNode
        Dim vEvent As FTEvent = FTObject.getEvent(vNode.Id)

        Dim removed As Boolean = False
        If vNode.SubordinateGroup IsNot Nothing Then
            Do
                removed = False
                For Each FNode As ShapeNode In vNode.SubordinateGroup.AttachedNodes
                    If FNode.Id Is Nothing Then
                        Diagram1.Nodes.Remove(FNode)
                        removed = True
                        Exit For
                    End If
                Next
                If Not removed Then Exit Do
            Loop
        End If

        Dim shapeW As Single
        Dim shapeH As Single
        Dim templink As DiagramLink
        Dim x, y As Single
        shapeH = Me.unitlength * 10
        shapeW = shapeH
        x = vNode.Bounds.Left + vNode.Bounds.Width / 2
        y = vNode.Bounds.Top + vNode.Bounds.Height / 2
        x = x - shapeW / 2
        y = y - shapeH / 2
        vNode.Bounds = New RectangleF(x, y, shapeW, shapeH)
        vNode.HandlesStyle = HandlesStyle.Invisible
        vNode.Shape = Shapes.Rectangle
        vNode.Transparent = True
        shapeW = shapeH
        shapeH = EventHeight / 100 * (10 * Me.unitlength)
        tNode = Diagram1.Factory.CreateShapeNode(x, y, shapeW, shapeH)
        tNode.Pen = New Pen(pencolor, penWidth)
        tNode.Brush = New SolidBrush(brushcolor)
        tNode.Shape = Shapes.Rectangle
        tNode.AttachTo(vNode, AttachToNode.BottomLeft)

        tNode.Locked = True
        tNode.IgnoreLayout = True
        tNode.Text = vEvent.Text

        shapeH = Me.GateHeight / 100 * (10 * Me.unitlength)
        shapeW = Me.GateWidth / 100 * shapeH
        gNode = Diagram1.Factory.CreateShapeNode(x + (10 * Me.unitlength - shapeW) / 2, y + 10 * Me.unitlength - shapeH + getBezier(0.5) * shapeH, shapeW, shapeH)
        gNode.Shape = getShape("异或门")
        gNode.Pen = New Pen(pencolor, penWidth)
        gNode.Brush = New SolidBrush(brushcolor)
        gNode.AttachTo(vNode, AttachToNode.BottomLeft)
        gNode.Locked = True
        gNode.MasterGroup.AutoDeleteItems = True
        gNode.IgnoreLayout = True
        ' No other method sets text on its gate node; only the XOR gate carries a label.
        gNode.Text = "XOR"

        templink = Diagram1.Factory.CreateDiagramLink(tNode, gNode)
        templink.Pen = New Pen(pencolor, penWidth)
        templink.Locked = True
        templink.IgnoreLayout = True
        vNode.ZTop(True)
        Return vNode
    End Function
End Class
