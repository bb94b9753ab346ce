Imports MindFusion.Diagramming
Imports MindFusion.Drawing

Partial Public Class FTAControl
    Inherits UserControl

    ''' <summary>
    ''' Redraws vNode as a transfer symbol. vNode becomes an invisible square holding an event box
    ''' at the top and an Alternative-shaped gate at the bottom, joined by a link. vNode is never
    ''' reassigned, so passing it ByRef leaves the caller's variable unchanged, and the same node is
    ''' returned.
    ''' </summary>
    Public Function ToTransfer(ByRef vNode As ShapeNode) As ShapeNode
        Dim tNode As ShapeNode
        Dim gNode As ShapeNode
        Dim FTEventTp As FTEvent = FTObject.getEvent(vNode.Id)
        Dim havanother As Boolean = False
        ' Drops every attached node without an Id. The box and gate from an earlier redraw carry
        ' no Id, so repeated calls replace them instead of stacking. Attached nodes that have an
        ' Id are kept.
        If vNode.SubordinateGroup IsNot Nothing Then
            Do
                havanother = False
                For Each FNode As ShapeNode In vNode.SubordinateGroup.AttachedNodes
                    If FNode.Id Is Nothing Then
                        Diagram1.Nodes.Remove(FNode)
                        havanother = True
                        ' The For Each is left after each removal and the scan restarts, so it
                        ' never goes on over a collection that just changed. The Do ends after a
                        ' pass that removes nothing.
                        Exit For
                    End If
                Next
                If Not havanother Then Exit Do
            Loop
        End If
        Dim centerx, centery As Single
        Dim GateWidth As Single
        Dim GateHeight As Single
        Dim templink As DiagramLink
        ' The holder is a square of side 10 * unitlength centred on the old bounds. With
        ' unitlength 5 and old bounds (0, 0, 100, 60), the centre is (50, 30) and the new bounds
        ' are (25, 5, 50, 50).
        GateHeight = Me.unitlength * 10
        GateWidth = GateHeight
        centerx = vNode.Bounds.Left + vNode.Bounds.Width / 2
        centery = vNode.Bounds.Top + vNode.Bounds.Height / 2
        centerx = centerx - GateWidth / 2
        centery = centery - GateHeight / 2
        vNode.Bounds = New RectangleF(centerx, centery, GateWidth, GateHeight)
        vNode.HandlesStyle = HandlesStyle.Invisible
        vNode.Shape = Shapes.Rectangle
        vNode.Transparent = True
        vNode.Text = Nothing
        GateWidth = GateHeight
        ' EventHeight is a percentage of the square side. EventHeight 40 with unitlength 5 gives a
        ' 50 x 20 event box at the holder's top-left corner.
        GateHeight = EventHeight / 100 * (10 * Me.unitlength)
        tNode = Diagram1.Factory.CreateShapeNode(centerx, centery, GateWidth, GateHeight)
        tNode.Pen = New Pen(pencolor, penWidth)
        tNode.Brush = New SolidBrush(brushcolor)
        tNode.Shape = Shapes.Rectangle
        ' Attached children move with vNode. tNode and gNode never get an Id, which is what the
        ' cleanup above relies on.
        tNode.AttachTo(vNode, AttachToNode.BottomLeft)
        tNode.Locked = True
        tNode.IgnoreLayout = True
        tNode.Text = FTEventTp.Text

        ' Me. is needed here because the locals GateHeight and GateWidth shadow the control's
        ' settings of the same name. Height is Me.GateHeight percent of the square side, and width
        ' is Me.GateWidth percent of that height. With unitlength 5, GateHeight 60 and GateWidth
        ' 80, the gate is 30 high and 24 wide.
        GateHeight = Me.GateHeight / 100 * (10 * Me.unitlength)
        GateWidth = Me.GateWidth / 100 * GateHeight
        ' Centred horizontally and bottom-aligned in the holder: x = centerx + (50 - 24) / 2 =
        ' centerx + 13, and y = centery + 50 - 30 = centery + 20.
        gNode = Diagram1.Factory.CreateShapeNode(centerx + (10 * Me.unitlength - GateWidth) / 2, centery + 10 * Me.unitlength - GateHeight, GateWidth, GateHeight)
        gNode.Shape = Shapes.Alternative
        gNode.Pen = New Pen(pencolor, penWidth)
        gNode.Brush = New SolidBrush(brushcolor)
        gNode.AttachTo(vNode, AttachToNode.BottomLeft)
        gNode.Locked = True
        ' Read only after AttachTo, since MasterGroup is the group gNode was just attached to.
        ' With AutoDeleteItems set, deleting vNode also deletes its attached items.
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
    ''' Redraws vNode itself as a diamond. It creates no children, so the cleanup only removes
    ''' leftovers from an earlier redraw.
    ''' </summary>
    Public Function ToUnknown(ByVal vNode As ShapeNode) As ShapeNode
        Dim FTEventTp As FTEvent = FTObject.getEvent(vNode.Id)
        Dim havanother As Boolean = False
        If vNode.SubordinateGroup IsNot Nothing Then
            Do
                havanother = False
                For Each FNode As ShapeNode In vNode.SubordinateGroup.AttachedNodes
                    If FNode.Id Is Nothing Then
                        Diagram1.Nodes.Remove(FNode)
                        havanother = True
                        Exit For
                    End If
                Next
                If Not havanother Then Exit Do
            Loop
        End If
        Dim GateSize As Single
        Dim centerx, centery As Single
        ' BottomWidth is a percentage of 10 * unitlength. BottomWidth 60 with unitlength 5 gives a
        ' 30 x 30 diamond centred on the old bounds.
        GateSize = BottomWidth * 10 * Me.unitlength / 100
        centerx = vNode.Bounds.Left + vNode.Bounds.Width / 2
        centery = vNode.Bounds.Top + vNode.Bounds.Height / 2
        centerx = centerx - GateSize / 2
        centery = centery - GateSize / 2
        vNode.Text = FTEventTp.Text
        vNode.Bounds = New RectangleF(centerx, centery, GateSize, GateSize)
        vNode.Transparent = False
        vNode.HandlesStyle = HandlesStyle.Invisible
        vNode.Shape = Shapes.Decision
        vNode.Pen = New Pen(pencolor, penWidth)
        vNode.Brush = New SolidBrush(brushcolor)
        Return vNode
    End Function
    ''' <summary>
    ''' Same layout as ToTransfer, with an AND gate symbol. Here vNode's own text is left as it was.
    ''' As in ToTransfer, ByRef has no effect on the caller's variable.
    ''' </summary>
    Public Function RefreshAnd(ByRef vNode As ShapeNode) As ShapeNode
        Dim tNode As ShapeNode
        Dim gNode As ShapeNode
        Dim FTEventTp As FTEvent = FTObject.getEvent(vNode.Id)

        Dim havanother As Boolean = False
        ' Same cleanup as ToTransfer: only attached nodes without an Id are removed.
        If vNode.SubordinateGroup IsNot Nothing Then
            Do
                havanother = False
                For Each FNode As ShapeNode In vNode.SubordinateGroup.AttachedNodes
                    If FNode.Id Is Nothing Then
                        Diagram1.Nodes.Remove(FNode)
                        havanother = True
                        Exit For
                    End If
                Next
                If Not havanother Then Exit Do
            Loop
        End If

        Dim GateWidth As Single
        Dim GateHeight As Single
        Dim templink As DiagramLink
        Dim centerx, centery As Single
        GateHeight = Me.unitlength * 10
        GateWidth = GateHeight
        centerx = vNode.Bounds.Left + vNode.Bounds.Width / 2
        centery = vNode.Bounds.Top + vNode.Bounds.Height / 2
        centerx = centerx - GateWidth / 2
        centery = centery - GateHeight / 2
        vNode.Bounds = New RectangleF(centerx, centery, GateWidth, GateHeight)
        vNode.HandlesStyle = HandlesStyle.Invisible
        vNode.Shape = Shapes.Rectangle
        vNode.Transparent = True
        GateWidth = GateHeight
        GateHeight = EventHeight / 100 * (10 * Me.unitlength)
        tNode = Diagram1.Factory.CreateShapeNode(centerx, centery, GateWidth, GateHeight)
        tNode.Pen = New Pen(pencolor, penWidth)
        tNode.Brush = New SolidBrush(brushcolor)
        tNode.Shape = Shapes.Rectangle
        tNode.AttachTo(vNode, AttachToNode.BottomLeft)

        tNode.Locked = True
        tNode.IgnoreLayout = True
        tNode.Text = FTEventTp.Text

        ' Me. reads the control's settings, not the shadowing locals.
        GateHeight = Me.GateHeight / 100 * (10 * Me.unitlength)
        GateWidth = Me.GateWidth / 100 * GateHeight
        gNode = Diagram1.Factory.CreateShapeNode(centerx + (10 * Me.unitlength - GateWidth) / 2, centery + 10 * Me.unitlength - GateHeight, GateWidth, GateHeight)
        gNode.Shape = getShape("与门")
        gNode.Pen = New Pen(pencolor, penWidth)
        gNode.Brush = New SolidBrush(brushcolor)
        gNode.AttachTo(vNode, AttachToNode.BottomLeft)
        gNode.Locked = True
        ' MasterGroup exists only once gNode is attached.
        gNode.MasterGroup.AutoDeleteItems = True
        gNode.IgnoreLayout = True
        templink = Diagram1.Factory.CreateDiagramLink(tNode, gNode)
        templink.Pen = New Pen(pencolor, penWidth)
        templink.Locked = True
        templink.IgnoreLayout = True
        ' Only this variant sends the link to the bottom of the Z-order.
        templink.ZBottom(False)
        vNode.ZTop(True)
        Return vNode
    End Function

    ''' <summary>
    ''' Same layout as RefreshAnd, with an OR gate symbol.
    ''' </summary>
    Public Function RefreshOR(ByVal vNode As ShapeNode) As ShapeNode
        Dim tNode As ShapeNode
        Dim gNode As ShapeNode
        Dim FTEventTp As FTEvent = FTObject.getEvent(vNode.Id)

        Dim havanother As Boolean = False
        If vNode.SubordinateGroup IsNot Nothing Then
            Do
                havanother = False
                For Each FNode As ShapeNode In vNode.SubordinateGroup.AttachedNodes
                    If FNode.Id Is Nothing Then
                        Diagram1.Nodes.Remove(FNode)
                        havanother = True
                        Exit For
                    End If
                Next
                If Not havanother Then Exit Do
            Loop
        End If

        Dim GateWidth As Single
        Dim GateHeight As Single
        Dim templink As DiagramLink
        Dim centerx, centery As Single
        GateHeight = Me.unitlength * 10
        GateWidth = GateHeight
        centerx = vNode.Bounds.Left + vNode.Bounds.Width / 2
        centery = vNode.Bounds.Top + vNode.Bounds.Height / 2
        centerx = centerx - GateWidth / 2
        centery = centery - GateHeight / 2
        vNode.Bounds = New RectangleF(centerx, centery, GateWidth, GateHeight)
        vNode.HandlesStyle = HandlesStyle.Invisible
        vNode.Shape = Shapes.Rectangle
        vNode.Transparent = True
        GateWidth = GateHeight
        GateHeight = EventHeight / 100 * (10 * Me.unitlength)
        tNode = Diagram1.Factory.CreateShapeNode(centerx, centery, GateWidth, GateHeight)
        tNode.Pen = New Pen(pencolor, penWidth)
        tNode.Brush = New SolidBrush(brushcolor)
        tNode.Shape = Shapes.Rectangle
        tNode.AttachTo(vNode, AttachToNode.BottomLeft)

        tNode.Locked = True
        tNode.IgnoreLayout = True
        tNode.Text = FTEventTp.Text

        GateHeight = Me.GateHeight / 100 * (10 * Me.unitlength)
        GateWidth = Me.GateWidth / 100 * GateHeight
        ' Unlike AND and NOT, the gate is moved down by getBeziter(0.5) times its own height, so
        ' it is not bottom-aligned with the holder when that factor is nonzero.
        gNode = Diagram1.Factory.CreateShapeNode(centerx + (10 * Me.unitlength - GateWidth) / 2, centery + 10 * Me.unitlength - GateHeight + getBeziter(0.5) * GateHeight, GateWidth, GateHeight)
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

    ''' <summary>
    ''' Same layout as RefreshAnd, with a NOT gate symbol and the same bottom-aligned gate position.
    ''' </summary>
    Public Function RefreshNot(ByVal vNode As ShapeNode) As ShapeNode
        Dim tNode As ShapeNode
        Dim gNode As ShapeNode
        Dim FTEventTp As FTEvent = FTObject.getEvent(vNode.Id)

        Dim havanother As Boolean = False
        If vNode.SubordinateGroup IsNot Nothing Then
            Do
                havanother = False
                For Each FNode As ShapeNode In vNode.SubordinateGroup.AttachedNodes
                    If FNode.Id Is Nothing Then
                        Diagram1.Nodes.Remove(FNode)
                        havanother = True
                        Exit For
                    End If
                Next
                If Not havanother Then Exit Do
            Loop
        End If

        Dim GateWidth As Single
        Dim GateHeight As Single
        Dim templink As DiagramLink
        Dim centerx, centery As Single
        GateHeight = Me.unitlength * 10
        GateWidth = GateHeight
        centerx = vNode.Bounds.Left + vNode.Bounds.Width / 2
        centery = vNode.Bounds.Top + vNode.Bounds.Height / 2
        centerx = centerx - GateWidth / 2
        centery = centery - GateHeight / 2
        vNode.Bounds = New RectangleF(centerx, centery, GateWidth, GateHeight)
        vNode.HandlesStyle = HandlesStyle.Invisible
        vNode.Shape = Shapes.Rectangle
        vNode.Transparent = True
        GateWidth = GateHeight
        GateHeight = EventHeight / 100 * (10 * Me.unitlength)
        tNode = Diagram1.Factory.CreateShapeNode(centerx, centery, GateWidth, GateHeight)
        tNode.Pen = New Pen(pencolor, penWidth)
        tNode.Brush = New SolidBrush(brushcolor)
        tNode.Shape = Shapes.Rectangle
        tNode.AttachTo(vNode, AttachToNode.BottomLeft)

        tNode.Locked = True
        tNode.IgnoreLayout = True
        tNode.Text = FTEventTp.Text

        GateHeight = Me.GateHeight / 100 * (10 * Me.unitlength)
        GateWidth = Me.GateWidth / 100 * GateHeight
        gNode = Diagram1.Factory.CreateShapeNode(centerx + (10 * Me.unitlength - GateWidth) / 2, centery + 10 * Me.unitlength - GateHeight, GateWidth, GateHeight)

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
    ''' Same layout as RefreshOR, including the getBeziter(0.5) downward offset, with an XOR gate
    ''' symbol.
    ''' </summary>
    Public Function RefreshXOR(ByVal vNode As ShapeNode) As ShapeNode
        Dim tNode As ShapeNode
        Dim gNode As ShapeNode
        Dim FTEventTp As FTEvent = FTObject.getEvent(vNode.Id)

        Dim havanother As Boolean = False
        If vNode.SubordinateGroup IsNot Nothing Then
            Do
                havanother = False
                For Each FNode As ShapeNode In vNode.SubordinateGroup.AttachedNodes
                    If FNode.Id Is Nothing Then
                        Diagram1.Nodes.Remove(FNode)
                        havanother = True
                        Exit For
                    End If
                Next
                If Not havanother Then Exit Do
            Loop
        End If

        Dim GateWidth As Single
        Dim GateHeight As Single
        Dim templink As DiagramLink
        Dim centerx, centery As Single
        GateHeight = Me.unitlength * 10
        GateWidth = GateHeight
        centerx = vNode.Bounds.Left + vNode.Bounds.Width / 2
        centery = vNode.Bounds.Top + vNode.Bounds.Height / 2
        centerx = centerx - GateWidth / 2
        centery = centery - GateHeight / 2
        vNode.Bounds = New RectangleF(centerx, centery, GateWidth, GateHeight)
        vNode.HandlesStyle = HandlesStyle.Invisible
        vNode.Shape = Shapes.Rectangle
        vNode.Transparent = True
        GateWidth = GateHeight
        GateHeight = EventHeight / 100 * (10 * Me.unitlength)
        tNode = Diagram1.Factory.CreateShapeNode(centerx, centery, GateWidth, GateHeight)
        tNode.Pen = New Pen(pencolor, penWidth)
        tNode.Brush = New SolidBrush(brushcolor)
        tNode.Shape = Shapes.Rectangle
        tNode.AttachTo(vNode, AttachToNode.BottomLeft)

        tNode.Locked = True
        tNode.IgnoreLayout = True
        tNode.Text = FTEventTp.Text

        GateHeight = Me.GateHeight / 100 * (10 * Me.unitlength)
        GateWidth = Me.GateWidth / 100 * GateHeight
        gNode = Diagram1.Factory.CreateShapeNode(centerx + (10 * Me.unitlength - GateWidth) / 2, centery + 10 * Me.unitlength - GateHeight + getBeziter(0.5) * GateHeight, GateWidth, GateHeight)
        gNode.Shape = getShape("异或门")
        gNode.Pen = New Pen(pencolor, penWidth)
        gNode.Brush = New SolidBrush(brushcolor)
        gNode.AttachTo(vNode, AttachToNode.BottomLeft)
        gNode.Locked = True
        gNode.MasterGroup.AutoDeleteItems = True
        gNode.IgnoreLayout = True
        ' Only the XOR gate carries a text label.
        gNode.Text = "XOR"

        templink = Diagram1.Factory.CreateDiagramLink(tNode, gNode)
        templink.Pen = New Pen(pencolor, penWidth)
        templink.Locked = True
        templink.IgnoreLayout = True
        vNode.ZTop(True)
        Return vNode
    End Function
End Class
