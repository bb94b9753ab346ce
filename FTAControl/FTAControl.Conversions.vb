' Each To* method redraws one fault-tree event node in place, keeping its current centre, to match
' the kind of event it stands for. The method looks up the node's FTEvent through
' FTObject.getEvent using the node's Id. It first deletes the unnamed nodes that an earlier
' conversion attached, so converting the same node again, or switching it to another kind, does
' not stack decorations. Apart from ToBottom, the node becomes an invisible square frame, and an
' event box, a gate, links and sometimes a condition box are attached to it and locked. Sizes come
' from unitlength and the percentage settings EventHeight, GateHeight, GateWidth and BottomWidth,
' and colours from pencolor, brushcolor and penWidth.
Imports MindFusion.Diagramming

Partial Public Class FTAControl
    Inherits UserControl

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '内部事件VB模型转换到Diagram1模型
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function ToXOR(ByVal vNode As ShapeNode) As ShapeNode
        ' Builds the XOR form: the frame, an event box holding the event text, and an XOR gate
        ' below it joined by a link. It returns the same node it was given.
        Dim subnode As ShapeNode
        ' The event is fetched by the node's Id, so the node must already carry the Id of an event
        ' that FTObject knows.
        Dim vEvent As FTEvent = FTObject.getEvent(vNode.Id)
        Dim removed As Boolean = False
        '先删除附着子图
        If vNode.SubordinateGroup IsNot Nothing Then
            ' Removing from AttachedNodes while a For Each walks it would break the enumeration.
            ' So each pass removes at most one node, leaves the For and starts again, and the Do
            ' ends on the first pass that finds nothing to remove.
            Do
                removed = False
                For Each tmpnode As ShapeNode In vNode.SubordinateGroup.AttachedNodes
                    ' The nodes these methods create are never given an Id, so a Nothing Id marks
                    ' a leftover piece from an earlier conversion. Attached nodes that do carry an
                    ' Id are kept.
                    If tmpnode.Id Is Nothing Then
                        Diagram1.Nodes.Remove(tmpnode)
                        removed = True
                        Exit For
                    End If
                Next
                If removed = False Then
                    Exit Do
                End If
            Loop
        End If
        ' The frame side w is ten units, and ew and eh start equal to it so the frame is square.
        Dim w As Single = 10 * unitlength
        Dim eh As Single = w
        Dim ew As Single = w, gw As Single, gh As Single

        ' The old centre is kept, and x and y become the top-left of a w-sized square around it.
        ' With Bounds Left 0, Top 0, Width 40, Height 20 and unitlength 3, w is 30, the centre is
        ' (20, 10) and the new top-left is (5, -5).
        Dim x As Single = vNode.Bounds.Left + vNode.Bounds.Width / 2
        Dim y As Single = vNode.Bounds.Top + vNode.Bounds.Height / 2
        x = x - ew / 2
        y = y - eh / 2

        vNode.Bounds = New RectangleF(x, y, ew, eh)
        vNode.HandlesStyle = HandlesStyle.OutlineHandles
        vNode.Shape = Shapes.Rectangle
        ' The frame itself draws nothing: it has no fill and no text, and the event text moves to
        ' the event box instead.
        vNode.Transparent = True
        vNode.Text = Nothing


        '事件节点
        ew = w
        ' EventHeight is a percentage of w. With w 30 and EventHeight 40, the event box is 30 wide
        ' and 12 tall and spans the top of the frame.
        eh = (EventHeight / 100) * w
        subnode = Diagram1.Factory.CreateShapeNode(x, y, ew, eh)
        subnode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        subnode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        subnode.Shape = Shapes.Rectangle
        ' Attaching the box makes it follow the frame when the frame moves. Locked and
        ' IgnoreLayout stop users and layout routines from moving it on its own.
        subnode.AttachTo(vNode, AttachToNode.BottomCenter)
        subnode.Locked = True
        subnode.IgnoreLayout = True
        subnode.Text = vEvent.Text

        ' GateHeight is a percentage of w, but GateWidth is a percentage of gh, not of w. With w
        ' 30, GateHeight 50 and GateWidth 80, gh is 15 and gw is 12.
        gh = (GateHeight / 100) * w
        gw = (GateWidth / 100) * gh


        '门节点

        Dim gateNode As ShapeNode
        ' Centred horizontally with its bottom on the frame bottom, then shifted down by
        ' getBezier(0.5) times gh, which only the XOR gate does.
        gateNode = Diagram1.Factory.CreateShapeNode(x + (w - gw) / 2, y + w - gh + getBezier(0.5) * gh, gw, gh)
        gateNode.Shape = getShape("异或门")
        gateNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        gateNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        gateNode.AttachTo(vNode, AttachToNode.BottomCenter)
        gateNode.Locked = True
        ' After AttachTo, the master group is the frame's subordinate group, so this setting makes
        ' deleting the frame also delete everything attached to it.
        gateNode.MasterGroup.AutoDeleteItems = True
        gateNode.IgnoreLayout = True
        gateNode.Text = "XOR"

        Dim link As DiagramLink
        ' The link runs from the event box down to the gate. It is not attached to the frame but
        ' follows its two end nodes.
        link = Diagram1.Factory.CreateDiagramLink(subnode, gateNode)
        link.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link.Locked = True
        link.IgnoreLayout = True

        ' The pieces were added after the frame, so this puts the frame back in front of them.
        vNode.ZTop(True)
        Return vNode
    End Function

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '内部事件VB模型转换到Diagram1模型
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function ToKN(ByVal vNode As ShapeNode) As ShapeNode
        ' Builds the voting-gate form. It matches ToXOR except that the gate uses the shape looked
        ' up by this method's name string, carries the label r/N and gets no downward shift.
        Dim subnode As ShapeNode
        Dim vEvent As FTEvent = FTObject.getEvent(vNode.Id)
        Dim removed As Boolean = False
        '先删除附着子图
        If vNode.SubordinateGroup IsNot Nothing Then
            Do
                removed = False
                For Each tmpnode As ShapeNode In vNode.SubordinateGroup.AttachedNodes
                    If tmpnode.Id Is Nothing Then
                        Diagram1.Nodes.Remove(tmpnode)
                        removed = True
                        Exit For
                    End If
                Next
                If removed = False Then
                    Exit Do
                End If
            Loop
        End If
        Dim w As Single = 10 * unitlength
        Dim eh As Single = w
        Dim ew As Single = w, gw As Single, gh As Single

        Dim x As Single = vNode.Bounds.Left + vNode.Bounds.Width / 2
        Dim y As Single = vNode.Bounds.Top + vNode.Bounds.Height / 2
        x = x - ew / 2
        y = y - eh / 2

        vNode.Bounds = New RectangleF(x, y, ew, eh)

        vNode.HandlesStyle = HandlesStyle.OutlineHandles
        vNode.Shape = Shapes.Rectangle
        vNode.Transparent = True
        vNode.Text = Nothing


        '事件节点
        ew = w
        eh = (EventHeight / 100) * w
        subnode = Diagram1.Factory.CreateShapeNode(x, y, ew, eh)
        subnode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        subnode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        subnode.Shape = Shapes.Rectangle
        subnode.AttachTo(vNode, AttachToNode.BottomCenter)
        subnode.Locked = True
        subnode.IgnoreLayout = True
        subnode.Text = vEvent.Text

        gh = (GateHeight / 100) * w
        gw = (GateWidth / 100) * gh


        '门节点

        Dim gateNode As ShapeNode
        ' The gate is centred across the frame width, and its bottom sits on the frame bottom.
        ' With x 5, y -5, w 30, gw 12 and gh 15, its top-left is (14, 10).
        gateNode = Diagram1.Factory.CreateShapeNode(x + (w - gw) / 2, y + w - gh, gw, gh)
        gateNode.Shape = getShape("表决门")
        gateNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        gateNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        gateNode.AttachTo(vNode, AttachToNode.BottomCenter)
        gateNode.Locked = True
        gateNode.MasterGroup.AutoDeleteItems = True
        gateNode.IgnoreLayout = True
        gateNode.Text = "r/N"

        Dim link As DiagramLink
        link = Diagram1.Factory.CreateDiagramLink(subnode, gateNode)
        link.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link.Locked = True
        link.IgnoreLayout = True

        vNode.ZTop(True)
        Return vNode
    End Function

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '转换到Diagram1模型
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function ToSAnd(ByVal vNode As ShapeNode) As ShapeNode


        ' Builds the gate-with-condition form: an event box, a gate whose shape is looked up by
        ' name, and a condition box to its right holding vEvent.conditionText. Links join the
        ' event box to the gate and the gate to the condition box.
        Dim subnode As ShapeNode
        Dim vEvent As FTEvent = FTObject.getEvent(vNode.Id)
        Dim removed As Boolean = False
        '先删除附着子图
        If vNode.SubordinateGroup IsNot Nothing Then
            Do
                removed = False
                For Each tmpnode As ShapeNode In vNode.SubordinateGroup.AttachedNodes
                    If tmpnode.Id Is Nothing Then
                        Diagram1.Nodes.Remove(tmpnode)
                        removed = True
                        Exit For
                    End If
                Next
                If removed = False Then
                    Exit Do
                End If
            Loop
        End If
        '调整节点
        '---------------------------------------------------------------------------

        Dim w As Single = 10 * unitlength
        Dim eh As Single = w
        Dim ew As Single = w, gw As Single, gh As Single


        Dim x As Single = vNode.Bounds.Left + vNode.Bounds.Width / 2
        Dim y As Single = vNode.Bounds.Top + vNode.Bounds.Height / 2
        x = x - ew / 2
        y = y - eh / 2

        vNode.Bounds = New RectangleF(x, y, ew, eh)
        vNode.HandlesStyle = HandlesStyle.OutlineHandles
        vNode.Shape = Shapes.Rectangle
        vNode.Transparent = True
        vNode.Text = Nothing

        ew = w
        eh = (EventHeight / 100) * w
        subnode = Diagram1.Factory.CreateShapeNode(x, y, ew, eh)
        subnode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        subnode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        subnode.Shape = Shapes.Rectangle
        subnode.AttachTo(vNode, AttachToNode.BottomCenter)
        subnode.Locked = True
        subnode.IgnoreLayout = True
        subnode.Text = vEvent.Text


        gh = (GateHeight / 100) * w
        gw = (GateWidth / 100) * gh

        '创建触发条件
        Dim gateNode As ShapeNode
        gateNode = Diagram1.Factory.CreateShapeNode(x + (w - gw) / 2, y + w - gh, gw, gh)
        gateNode.Shape = getShape("与门")
        gateNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        gateNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        gateNode.AttachTo(vNode, AttachToNode.BottomCenter)
        gateNode.Locked = True
        gateNode.MasterGroup.AutoDeleteItems = True
        gateNode.IgnoreLayout = True


        Dim conditionNode As ShapeNode
        ' The condition box takes the gate's size and top edge and starts at the frame's right
        ' edge, x + w. It therefore lies outside the frame bounds, level with the gate.
        conditionNode = Diagram1.Factory.CreateShapeNode(x + w, y + w - gh, gw, gh)
        conditionNode.Shape = Shapes.Rectangle
        conditionNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        conditionNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        conditionNode.AttachTo(vNode, AttachToNode.BottomCenter)
        conditionNode.Locked = True
        conditionNode.MasterGroup.AutoDeleteItems = True
        conditionNode.IgnoreLayout = True
        conditionNode.Text = vEvent.conditionText

        Dim link As DiagramLink
        link = Diagram1.Factory.CreateDiagramLink(subnode, gateNode)
        link.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link.Locked = True
        link.IgnoreLayout = True

        ' This second link joins the gate to the condition box, completing the chain of event box,
        ' gate and condition.
        link = Diagram1.Factory.CreateDiagramLink(gateNode, conditionNode)
        link.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link.Locked = True
        link.IgnoreLayout = True


        vNode.ZTop(True)
        Return vNode
    End Function

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '转换到Diagram1模型
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function ToForbiddon(ByVal vNode As ShapeNode) As ShapeNode


        ' Builds the same layout as ToSAnd, but the gate is a Decision2 shape turned on its side
        ' instead of a shape looked up by name.
        Dim subnode As ShapeNode
        Dim vEvent As FTEvent = FTObject.getEvent(vNode.Id)
        Dim removed As Boolean = False
        '先删除附着子图
        If vNode.SubordinateGroup IsNot Nothing Then
            Do
                removed = False
                For Each tmpnode As ShapeNode In vNode.SubordinateGroup.AttachedNodes
                    If tmpnode.Id Is Nothing Then
                        Diagram1.Nodes.Remove(tmpnode)
                        removed = True
                        Exit For
                    End If
                Next
                If removed = False Then
                    Exit Do
                End If
            Loop
        End If
        '调整节点
        '---------------------------------------------------------------------------

        Dim w As Single = 10 * unitlength
        Dim eh As Single = w
        Dim ew As Single = w, gw As Single, gh As Single


        Dim x As Single = vNode.Bounds.Left + vNode.Bounds.Width / 2
        Dim y As Single = vNode.Bounds.Top + vNode.Bounds.Height / 2
        x = x - ew / 2
        y = y - eh / 2

        vNode.Bounds = New RectangleF(x, y, ew, eh)
        vNode.HandlesStyle = HandlesStyle.OutlineHandles
        vNode.Shape = Shapes.Rectangle
        vNode.Transparent = True
        vNode.Text = Nothing

        ew = w
        eh = (EventHeight / 100) * w
        subnode = Diagram1.Factory.CreateShapeNode(x, y, ew, eh)
        subnode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        subnode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        subnode.Shape = Shapes.Rectangle
        subnode.AttachTo(vNode, AttachToNode.BottomCenter)
        subnode.Locked = True
        subnode.IgnoreLayout = True
        subnode.Text = vEvent.Text


        gh = (GateHeight / 100) * w
        gw = (GateWidth / 100) * gh

        '创建触发条件
        Dim gateNode As ShapeNode
        ' Width and height are passed swapped (gh wide, gw tall) because the node is rotated 270
        ' degrees next. The top, y + w - (gh + gw) / 2, puts the centre at y + w - gh / 2, the
        ' same centre the upright gates use in the other methods. After turning, the gate
        ' therefore spans gw by gh with its bottom on the frame bottom. With gh 15 and gw 12, the
        ' box is 15 by 12 and its centre is 7.5 above the frame bottom.
        gateNode = Diagram1.Factory.CreateShapeNode(x + (w - gh) / 2, y + w - (gh + gw) / 2, gh, gw)
        gateNode.Shape = Shapes.Decision2
        gateNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        gateNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        gateNode.RotationAngle = 270
        gateNode.AttachTo(vNode, AttachToNode.BottomCenter)
        gateNode.Locked = True
        gateNode.MasterGroup.AutoDeleteItems = True
        gateNode.IgnoreLayout = True


        Dim conditionNode As ShapeNode
        ' The condition box is placed as in ToSAnd, using the unswapped gw and gh.
        conditionNode = Diagram1.Factory.CreateShapeNode(x + w, y + w - gh, gw, gh)
        conditionNode.Shape = Shapes.Rectangle
        conditionNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        conditionNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        conditionNode.AttachTo(vNode, AttachToNode.BottomCenter)
        conditionNode.Locked = True
        conditionNode.MasterGroup.AutoDeleteItems = True
        conditionNode.IgnoreLayout = True
        conditionNode.Text = vEvent.conditionText

        Dim link As DiagramLink
        link = Diagram1.Factory.CreateDiagramLink(subnode, gateNode)
        link.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link.Locked = True
        link.IgnoreLayout = True

        link = Diagram1.Factory.CreateDiagramLink(gateNode, conditionNode)
        link.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link.Locked = True
        link.IgnoreLayout = True


        vNode.ZTop(True)
        Return vNode
    End Function


    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '底部事件VBmodel模型转换到Diagram1模型
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function ToBottom(ByVal vNode As ShapeNode) As ShapeNode
        ' Builds the basic-event form, which has no attached pieces: the node itself becomes a
        ' filled circle carrying the event text. The removal below still runs so that pieces left
        ' by an earlier gate form are cleared.
        Dim vEvent As FTEvent = FTObject.getEvent(vNode.Id)
        Dim removed As Boolean = False
        '先删除附着子图
        If vNode.SubordinateGroup IsNot Nothing Then
            Do
                removed = False
                For Each tmpnode As ShapeNode In vNode.SubordinateGroup.AttachedNodes
                    If tmpnode.Id Is Nothing Then
                        Diagram1.Nodes.Remove(tmpnode)
                        removed = True
                        Exit For
                    End If
                Next
                If removed = False Then
                    Exit Do
                End If
            Loop
        End If
        '调整节点
        '---------------------------------------------------------------------------

        Dim w As Single = (BottomWidth * 10 * unitlength) / 100
        ' The circle's diameter w is BottomWidth percent of ten units, so BottomWidth 60 with
        ' unitlength 3 gives 18. The centre is kept as in the other methods.
        Dim x As Single = vNode.Bounds.Left + vNode.Bounds.Width / 2
        Dim y As Single = vNode.Bounds.Top + vNode.Bounds.Height / 2
        x = x - w / 2
        y = y - w / 2
        vNode.Text = vEvent.Text
        vNode.Bounds = New RectangleF(x, y, w, w)
        ' The gate forms leave the node transparent, so fill, pen and brush are set again here.
        vNode.Transparent = False
        vNode.HandlesStyle = HandlesStyle.OutlineHandles
        vNode.Shape = Shapes.Ellipse
        vNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        vNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        Return vNode

    End Function

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '内部事件VB模型转换到Diagram1模型
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function ToMiddle(ByVal vNode As ShapeNode) As ShapeNode
        ' Builds the plain intermediate-event form. It is like ToXOR, but the gate is an
        ' unlabelled rectangle placed without the downward shift.
        Dim subnode As ShapeNode
        Dim vEvent As FTEvent = FTObject.getEvent(vNode.Id)
        Dim removed As Boolean = False
        '先删除附着子图
        If vNode.SubordinateGroup IsNot Nothing Then
            Do
                removed = False
                For Each tmpnode As ShapeNode In vNode.SubordinateGroup.AttachedNodes
                    If tmpnode.Id Is Nothing Then
                        Diagram1.Nodes.Remove(tmpnode)
                        removed = True
                        Exit For
                    End If
                Next
                If removed = False Then
                    Exit Do
                End If
            Loop
        End If
        Dim w As Single = 10 * unitlength
        Dim eh As Single = w
        Dim ew As Single = w, gw As Single, gh As Single

        Dim x As Single = vNode.Bounds.Left + vNode.Bounds.Width / 2
        Dim y As Single = vNode.Bounds.Top + vNode.Bounds.Height / 2
        x = x - ew / 2
        y = y - eh / 2

        vNode.Bounds = New RectangleF(x, y, ew, eh)
        vNode.HandlesStyle = HandlesStyle.OutlineHandles
        vNode.Shape = Shapes.Rectangle
        vNode.Transparent = True
        vNode.Text = Nothing


        '事件节点
        ew = w
        eh = (EventHeight / 100) * w
        subnode = Diagram1.Factory.CreateShapeNode(x, y, ew, eh)
        subnode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        subnode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        subnode.Shape = Shapes.Rectangle
        subnode.AttachTo(vNode, AttachToNode.BottomCenter)
        subnode.Locked = True
        subnode.IgnoreLayout = True
        subnode.Text = vEvent.Text

        gh = (GateHeight / 100) * w
        gw = (GateWidth / 100) * gh


        '门节点
        Dim gateNode As ShapeNode
        gateNode = Diagram1.Factory.CreateShapeNode(x + (w - gw) / 2, y + w - gh, gw, gh)
        gateNode.Shape = Shapes.Rectangle
        gateNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        gateNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        gateNode.AttachTo(vNode, AttachToNode.BottomCenter)
        gateNode.Locked = True
        gateNode.MasterGroup.AutoDeleteItems = True
        gateNode.IgnoreLayout = True

        Dim link As DiagramLink
        link = Diagram1.Factory.CreateDiagramLink(subnode, gateNode)
        link.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link.Locked = True
        link.IgnoreLayout = True

        vNode.ZTop(True)
        Return vNode
    End Function

End Class
