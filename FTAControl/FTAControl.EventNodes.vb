' Builds fault-tree event figures on Diagram1 from shared sizing and drawing settings: unitlength,
' BottomWidth, EventHeight, GateHeight, GateWidth, pencolor, penWidth and brushcolor. Simple
' events are a single node. Composite events are a transparent master node of 10 × 10 units,
' holding an attached event rectangle at its top, an attached gate at its bottom centre and a link
' between the two. Only the master is given an Id, so callers work with the master. ToAnd, ToOR
' and ToNot turn an existing master back into this layout: they delete its Id-less parts, then
' rebuild them with the event text that FTObject holds under the master's Id.
Imports MindFusion.Diagramming
Imports MindFusion.Drawing

Partial Public Class FTAControl
    Inherits UserControl

    ''' <summary>
    ''' Returns a single round node with no attached parts, placed at the origin, so the caller must
    ''' position it.
    ''' </summary>
    Public Function getBottom(ByVal id As Integer, ByVal name As String) As ShapeNode
        '用于图元    getBottom返回一个表示底事件的图元
        Dim diameter = BottomWidth * 10 * unitlength / 100
        Dim node = Diagram1.Factory.CreateShapeNode(0, 0, diameter, diameter)
        node.HandlesStyle = HandlesStyle.HatchHandles3
        node.Shape = Shapes.Ellipse
        node.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        node.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        ' The Id is what links the node back to its event data, as ToAnd and the other converters
        ' do through FTObject.getEvent.
        node.Id = id

        node.Text = name
        Return node
    End Function
    ''' <summary>
    ''' The only composite builder that takes a position. Its parts are placed relative to x and y,
    ''' whereas getMiddle and getTransfer build at the origin.
    ''' </summary>
    Public Function getTop(ByVal x As Integer, ByVal y As Integer, ByVal id As Integer, ByVal name As String) As ShapeNode


        ' The master spans the full 10 × 10 unit box. Every part's offset below is measured from
        ' this box.
        Dim basewidth = 10 * unitlength
        Dim baseheight = 10 * unitlength


        'create a rectangle shape as proxy object，role him as the master object

        Dim NodeBG = Diagram1.Factory.CreateShapeNode(x, y, basewidth, baseheight)
        NodeBG.HandlesStyle = HandlesStyle.HatchHandles3
        NodeBG.Shape = Shapes.Rectangle
        ' The master is drawn transparent so the attached parts show. It also carries the handles
        ' and the Id, so selecting or moving the figure acts on it.
        NodeBG.Transparent = True
        NodeBG.Id = id
        Dim FTElementNode As ShapeNode


        'create a rectangle shape
        basewidth = 10 * unitlength
        ' The event rectangle keeps the full width, and its height is EventHeight percent of that
        ' width. For example, with EventHeight 40 and unitlength 5: 0.4 × 50 = 20.
        baseheight = EventHeight / 100 * basewidth

        FTElementNode = Diagram1.Factory.CreateShapeNode(x, y, basewidth, baseheight)
        FTElementNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        FTElementNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        FTElementNode.Shape = Shapes.Rectangle
        ' Every part is attached with the same mode value. Together with Locked and IgnoreLayout,
        ' this makes the parts follow the master instead of being edited or arranged on their own.
        FTElementNode.AttachTo(NodeBG, CType(6, AttachToNode))
        FTElementNode.Locked = True
        FTElementNode.IgnoreLayout = True
        FTElementNode.Text = name

        Dim Gatenode As ShapeNode

        ' Gate height is GateHeight percent of the base width.
        baseheight = GateHeight / 100 * basewidth
        ' Gate width is taken from the gate height, not from the base width. For example, with
        ' GateHeight 40, GateWidth 80 and a base width of 50: height = 20 and width = 0.8 × 20 =
        ' 16.
        basewidth = GateWidth / 100 * baseheight
        ' Centres the gate horizontally and puts its bottom on the master's bottom edge. With a
        ' base of 50 and a 16 × 20 gate, the offset is (x + 17, y + 30).
        Gatenode = Diagram1.Factory.CreateShapeNode(x + (10 * unitlength - basewidth) / 2, y + 10 * unitlength - baseheight, basewidth, baseheight)
        Gatenode.Shape = Shapes.Rectangle
        Gatenode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        Gatenode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)

        Gatenode.AttachTo(NodeBG, CType(6, AttachToNode))
        Gatenode.Locked = True
        ' MasterGroup is the group made by the AttachTo calls above. AutoDeleteItems makes
        ' deleting the master delete its parts too.
        Gatenode.MasterGroup.AutoDeleteItems = True
        Gatenode.IgnoreLayout = True
        ' The link runs from the event rectangle to the gate. It is locked and excluded from
        ' layout like the parts, so it moves only with them.
        Dim link = Diagram1.Factory.CreateDiagramLink(FTElementNode, Gatenode)
        link.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link.Locked = True
        link.IgnoreLayout = True
        ' Raises the master in the Z-order after its parts are created.
        NodeBG.ZTop(True)
        Return NodeBG
    End Function
    ''' <summary>
    ''' Same layout as getTop, but built at the origin, so the caller positions the returned master.
    ''' </summary>
    Public Function getMiddle(ByVal id As Integer, ByVal name As String) As ShapeNode


        Dim basewidth = 10 * unitlength
        Dim baseheight = 10 * unitlength


        'create a rectangle shape as proxy object，role him as the master object

        Dim NodeBG = Diagram1.Factory.CreateShapeNode(0, 0, basewidth, baseheight)
        NodeBG.HandlesStyle = HandlesStyle.HatchHandles3
        NodeBG.Shape = Shapes.Rectangle
        NodeBG.Transparent = True
        NodeBG.Id = id
        Dim FTElementNode As ShapeNode


        'create a rectangle shape
        basewidth = 10 * unitlength
        baseheight = EventHeight / 100 * basewidth

        FTElementNode = Diagram1.Factory.CreateShapeNode(0, 0, basewidth, baseheight)
        FTElementNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        FTElementNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        FTElementNode.Shape = Shapes.Rectangle

        FTElementNode.AttachTo(NodeBG, CType(6, AttachToNode))
        FTElementNode.Locked = True
        FTElementNode.IgnoreLayout = True
        FTElementNode.Text = name

        Dim Gatenode As ShapeNode

        baseheight = GateHeight / 100 * basewidth
        basewidth = GateWidth / 100 * baseheight
        Gatenode = Diagram1.Factory.CreateShapeNode((10 * unitlength - basewidth) / 2, 10 * unitlength - baseheight, basewidth, baseheight)
        Gatenode.Shape = Shapes.Rectangle
        Gatenode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        Gatenode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)

        Gatenode.AttachTo(NodeBG, CType(6, AttachToNode))
        Gatenode.Locked = True
        Gatenode.MasterGroup.AutoDeleteItems = True
        Gatenode.IgnoreLayout = True
        Dim link = Diagram1.Factory.CreateDiagramLink(FTElementNode, Gatenode)
        link.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link.Locked = True
        link.IgnoreLayout = True
        NodeBG.ZTop(True)
        Return NodeBG
    End Function

    ''' <summary>
    ''' Same layout as getMiddle, except that the gate uses the Alternative shape instead of a
    ''' rectangle.
    ''' </summary>
    Public Function getTransfer(ByVal id As Integer, ByVal name As String) As ShapeNode


        Dim basewidth = 10 * unitlength
        Dim baseheight = 10 * unitlength


        'create a rectangle shape as proxy object，role him as the master object

        Dim NodeBG = Diagram1.Factory.CreateShapeNode(0, 0, basewidth, baseheight)
        NodeBG.HandlesStyle = HandlesStyle.HatchHandles3
        NodeBG.Shape = Shapes.Rectangle
        NodeBG.Transparent = True
        NodeBG.Id = id
        Dim FTElementNode As ShapeNode
        'create a rectangle shape
        basewidth = 10 * unitlength
        baseheight = EventHeight / 100 * basewidth

        FTElementNode = Diagram1.Factory.CreateShapeNode(0, 0, basewidth, baseheight)
        FTElementNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        FTElementNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)

        FTElementNode.Shape = Shapes.Rectangle

        FTElementNode.AttachTo(NodeBG, CType(6, AttachToNode))
        FTElementNode.Locked = True
        FTElementNode.IgnoreLayout = True
        FTElementNode.Text = name

        Dim Gatenode As ShapeNode

        baseheight = GateHeight / 100 * basewidth
        basewidth = GateWidth / 100 * baseheight
        Gatenode = Diagram1.Factory.CreateShapeNode((10 * unitlength - basewidth) / 2, 10 * unitlength - baseheight, basewidth, baseheight)
        Gatenode.Shape = Shapes.Alternative
        Gatenode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        Gatenode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)

        Gatenode.AttachTo(NodeBG, CType(6, AttachToNode))
        Gatenode.Locked = True
        Gatenode.MasterGroup.AutoDeleteItems = True
        Gatenode.IgnoreLayout = True
        Dim link = Diagram1.Factory.CreateDiagramLink(FTElementNode, Gatenode)
        link.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link.Locked = True
        link.IgnoreLayout = True
        NodeBG.ZTop(True)
        Return NodeBG
    End Function
    ''' <summary>
    ''' Sized like getBottom, but drawn as a Decision shape.
    ''' </summary>
    Public Function getUnknown(ByVal id As Integer, ByVal name As String) As ShapeNode
        Dim diameter = BottomWidth * 10 * unitlength / 100
        Dim node = Diagram1.Factory.CreateShapeNode(0, 0, diameter, diameter)
        node.HandlesStyle = HandlesStyle.HatchHandles3
        node.Shape = Shapes.Decision
        node.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        node.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        node.Id = id

        node.Text = name
        Return node
    End Function


    ''' <summary>
    ''' Converts an existing master in place and returns the same node. The text comes from
    ''' FTObject's event for vNode.Id, so that Id must resolve to an event.
    ''' </summary>
    Public Function ToAnd(ByRef vNode As ShapeNode) As ShapeNode


        ' The event is looked up before anything is removed, because the rebuilt event rectangle
        ' takes its text from it.
        Dim ev = FTObject.getEvent(vNode.Id)
        '先移除他的拟住之前可能存在的门
        Dim removed As Boolean = False
        Dim nodeTmp As ShapeNode
        ' A node with no attached parts has no subordinate group, so the cleanup step is skipped.
        If vNode.SubordinateGroup IsNot Nothing Then
            Do
                removed = False

                For Each nodeTmp In vNode.SubordinateGroup.AttachedNodes
                    ' Parts are recognised by having no Id, since only masters get one. Any
                    ' attached node that carries an Id is kept.
                    If nodeTmp.Id Is Nothing Then
                        Diagram1.Nodes.Remove(nodeTmp)
                        removed = True
                        Exit For
                    End If
                Next
                ' The scan restarts after each removal, so it never keeps enumerating after the
                ' diagram changed. It ends once a full pass finds no Id-less node.
                If removed = False Then Exit Do
            Loop
        End If


        Dim basewidth = 10 * unitlength
        Dim baseheight = 10 * unitlength
        'create a rectangle shape as proxy object，role him as the master object
        Dim x As Single = vNode.Bounds.Left + vNode.Bounds.Width / 2
        Dim y As Single = vNode.Bounds.Top + vNode.Bounds.Height / 2
        x = x - basewidth / 2
        y = y - baseheight / 2


        vNode.Bounds = New RectangleF(x, y, basewidth, baseheight)
        vNode.HandlesStyle = HandlesStyle.HatchHandles3
        vNode.Shape = Shapes.Rectangle
        vNode.Transparent = True
        ' The master is blanked because its text now lives on the attached event rectangle.
        vNode.Text = Nothing  '把所有属性都消除

        Dim FTElementNode As ShapeNode


        'create a rectangle shape
        baseheight = 10 * unitlength
        basewidth = 10 * unitlength
        baseheight = EventHeight / 100 * basewidth

        FTElementNode = Diagram1.Factory.CreateShapeNode(x, y, basewidth, baseheight)
        FTElementNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        FTElementNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)

        FTElementNode.Shape = Shapes.Rectangle
        FTElementNode.AttachTo(vNode, CType(6, AttachToNode))
        FTElementNode.Locked = True
        FTElementNode.IgnoreLayout = True
        FTElementNode.Text = ev.Text
        Dim Gatenode As ShapeNode

        baseheight = GateHeight / 100 * basewidth
        basewidth = GateWidth / 100 * baseheight
        Gatenode = Diagram1.Factory.CreateShapeNode(x + (10 * unitlength - basewidth) / 2, y + 10 * unitlength - baseheight, basewidth, baseheight)
        ' The gate shape comes from getShape by key: 与门 here, 或门 in ToOR and 非门 in ToNot.
        Gatenode.Shape = getShape("与门")
        Gatenode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        Gatenode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        Gatenode.AttachTo(vNode, CType(6, AttachToNode))
        Gatenode.Locked = True
        Gatenode.MasterGroup.AutoDeleteItems = True
        Gatenode.IgnoreLayout = True
        Dim link = Diagram1.Factory.CreateDiagramLink(FTElementNode, Gatenode)
        link.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link.Locked = True
        link.IgnoreLayout = True
        vNode.ZTop(True)
        Return vNode
    End Function

    ''' <summary>
    ''' Same steps as ToAnd with the OR gate. The only other difference is the downward shift of the
    ''' gate.
    ''' </summary>
    Public Function ToOR(ByRef vNode As ShapeNode) As ShapeNode
        Dim ev = FTObject.getEvent(vNode.Id)
        '先移除他的拟住之前可能存在的门
        Dim removed As Boolean = False
        Dim nodeTmp As ShapeNode
        If vNode.SubordinateGroup IsNot Nothing Then

            Do
                removed = False
                For Each nodeTmp In vNode.SubordinateGroup.AttachedNodes
                    If nodeTmp.Id Is Nothing Then
                        Diagram1.Nodes.Remove(nodeTmp)
                        removed = True
                        Exit For
                    End If
                Next
                If removed = False Then Exit Do
            Loop

        End If

        Dim basewidth = 10 * unitlength
        Dim baseheight = 10 * unitlength
        'create a rectangle shape as proxy object，role him as the master object
        Dim x As Single = vNode.Bounds.Left + vNode.Bounds.Width / 2
        Dim y As Single = vNode.Bounds.Top + vNode.Bounds.Height / 2
        x = x - basewidth / 2
        y = y - baseheight / 2


        vNode.Bounds = New RectangleF(x, y, basewidth, baseheight)
        vNode.HandlesStyle = HandlesStyle.HatchHandles3
        vNode.Shape = Shapes.Rectangle
        vNode.Transparent = True
        vNode.Text = Nothing  '把所有属性都消除

        Dim FTElementNode As ShapeNode


        'create a rectangle shape
        baseheight = 10 * unitlength
        basewidth = 10 * unitlength
        baseheight = EventHeight / 100 * basewidth

        FTElementNode = Diagram1.Factory.CreateShapeNode(x, y, basewidth, baseheight)
        FTElementNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        FTElementNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)

        FTElementNode.Shape = Shapes.Rectangle
        FTElementNode.AttachTo(vNode, CType(6, AttachToNode))
        FTElementNode.Locked = True
        FTElementNode.IgnoreLayout = True
        FTElementNode.Text = ev.Text
        Dim Gatenode As ShapeNode

        baseheight = GateHeight / 100 * basewidth
        basewidth = GateWidth / 100 * baseheight
        ' Unlike the other gates, the OR gate is shifted down by getBezier(0.5F) times its own
        ' height.
        Gatenode = Diagram1.Factory.CreateShapeNode(x + (10 * unitlength - basewidth) / 2, y + 10 * unitlength - baseheight + getBezier(0.5F) * baseheight, basewidth, baseheight)
        Gatenode.Shape = getShape("或门")
        Gatenode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        Gatenode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)

        Gatenode.AttachTo(vNode, CType(6, AttachToNode))
        Gatenode.Locked = True
        Gatenode.MasterGroup.AutoDeleteItems = True
        Gatenode.IgnoreLayout = True
        Dim link = Diagram1.Factory.CreateDiagramLink(FTElementNode, Gatenode)
        link.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link.Locked = True
        link.IgnoreLayout = True
        vNode.ZTop(True)
        Return vNode
    End Function

    ''' <summary>
    ''' Same steps as ToAnd with the NOT gate. vNode is passed ByVal here, but the returned node is
    ''' still the same node that was modified.
    ''' </summary>
    Public Function ToNot(ByVal vNode As ShapeNode) As ShapeNode
        Dim ev = FTObject.getEvent(vNode.Id)
        '先移除他的拟住之前可能存在的门
        Dim removed As Boolean = False
        Dim nodeTmp As ShapeNode
        If vNode.SubordinateGroup IsNot Nothing Then
            Do
                removed = False

                ' Removes the old Id-less parts one per pass, as in ToAnd.
                For Each nodeTmp In vNode.SubordinateGroup.AttachedNodes
                    If nodeTmp.Id Is Nothing Then
                        Diagram1.Nodes.Remove(nodeTmp)
                        removed = True
                        Exit For
                    End If
                Next
                If removed = False Then Exit Do
            Loop


        End If


        Dim basewidth = 10 * unitlength
        Dim baseheight = 10 * unitlength
        'create a rectangle shape as proxy object，role him as the master object
        Dim x As Single = vNode.Bounds.Left + vNode.Bounds.Width / 2
        Dim y As Single = vNode.Bounds.Top + vNode.Bounds.Height / 2
        x = x - basewidth / 2
        y = y - baseheight / 2


        vNode.Bounds = New RectangleF(x, y, basewidth, baseheight)
        vNode.HandlesStyle = HandlesStyle.HatchHandles3
        vNode.Shape = Shapes.Rectangle
        vNode.Transparent = True
        vNode.Text = Nothing  '把所有属性都消除

        Dim FTElementNode As ShapeNode


        'create a rectangle shape
        baseheight = 10 * unitlength
        basewidth = 10 * unitlength
        baseheight = EventHeight / 100 * basewidth

        FTElementNode = Diagram1.Factory.CreateShapeNode(x, y, basewidth, baseheight)
        FTElementNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        FTElementNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        FTElementNode.Shape = Shapes.Rectangle
        FTElementNode.AttachTo(vNode, CType(6, AttachToNode))
        FTElementNode.Locked = True
        FTElementNode.IgnoreLayout = True
        FTElementNode.Text = ev.Text
        Dim Gatenode As ShapeNode

        baseheight = GateHeight / 100 * basewidth
        basewidth = GateWidth / 100 * baseheight
        Gatenode = Diagram1.Factory.CreateShapeNode(x + (10 * unitlength - basewidth) / 2, y + 10 * unitlength - baseheight, basewidth, baseheight)
        ' The only difference from ToAnd's layout is the gate shape key.
        Gatenode.Shape = getShape("非门")
        Gatenode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        Gatenode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        Gatenode.AttachTo(vNode, CType(6, AttachToNode))
        Gatenode.Locked = True
        Gatenode.MasterGroup.AutoDeleteItems = True
        Gatenode.IgnoreLayout = True
        Dim link = Diagram1.Factory.CreateDiagramLink(FTElementNode, Gatenode)
        link.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link.Locked = True
        link.IgnoreLayout = True
        vNode.ZTop(True)
        Return vNode
    End Function

End Class
