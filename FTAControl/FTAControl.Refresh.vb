' Rebuilds how each kind of fault-tree node is drawn, with one method per node kind; each takes an
' existing ShapeNode and returns that same node. Except for RefreshBottom, every method runs the
' same sequence. It looks up the node's FTEvent by Id and removes attached children whose Id is
' Nothing. It then reshapes the node into a transparent square of side 10 * unitlength around its
' old centre, attaches an event rectangle at the top and a symbol at the bottom, and joins the two
' with a locked link. RefreshSAnd and RefreshForbiddon also add a condition rectangle to the right
' of the square, while RefreshBottom turns the node itself into a circle with no children. Sizes
' come from unitlength and the settings EventHeight, GateHeight, GateWidth and BottomWidth, each
' divided by 100.
Imports MindFusion.Diagramming

Partial Public Class FTAControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' 刷新表决门
    ''' 和与门一样：上面那个形状显示受条件约束的门选中的子集的个数，下面那个门显示几个输入事件
    ''' </summary>
    ''' <param name="vNode"></param>
    ''' <remarks></remarks>
    Public Function RefreshKN(ByVal vNode As ShapeNode) As ShapeNode
        ' An event must exist for vNode.Id, because its Text is read further down without a null
        ' check.
        Dim vEvent As FTEvent = FTObject.getEvent(vNode.Id)
        Dim removed As Boolean = False
        Dim shapeD, shapeW As Single '一个事件矩形的长宽

        '先删掉原来的子图形（上面的与门和主体事件矩形）
        If Not vNode.SubordinateGroup Is Nothing Then
            ' Each pass scans AttachedNodes from the start and removes at most one Id-less node,
            ' so k such nodes take k + 1 passes. A group with none of them ends after one pass.
            ' Children that still have an Id stay attached.
            Do
                removed = False
                For Each shape As ShapeNode In vNode.SubordinateGroup.AttachedNodes
                    If shape.Id Is Nothing Then 'Id为nothing表示已经删除掉，但vNode.SubordinateGroup.AttachedNodes中没有更新列表
                        Diagram1.Nodes.Remove(shape) '删掉shapeNode,有SubordinateGraph,一次执行一个，所以循环
                        removed = True '只要执行一次Remove,AttachedNodes都是要更新的
                        Exit For
                    End If
                Next
                If Not removed Then '已经遍历完自图形中所有的图寻找未删除掉的子节点
                    Exit Do 'AttachedNodes中所有的节点都已经是删除状态
                End If
            Loop

        End If

        '1、生成圆矩形
        shapeD = 10 * unitlength
        shapeW = shapeD
        Dim shapeH As Single = shapeD
        ' Keeps the centre fixed while the size changes. With unitlength 5 the side is 50, so old
        ' bounds (100, 100, 40, 30) with centre (120, 115) give x = 95 and y = 90. Every part
        ' below is placed from this x and y.
        Dim x As Single = vNode.Bounds.Left + vNode.Bounds.Width / 2 - shapeW / 2
        Dim y As Single = vNode.Bounds.Top + vNode.Bounds.Height / 2 - shapeH / 2
        vNode.Bounds = New System.Drawing.RectangleF(x, y, shapeW, shapeH)
        vNode.HandlesStyle = CType(7, HandlesStyle)
        vNode.Shape = Shapes.Rectangle
        ' The square is only a transparent container; what shows are the parts attached to it.
        vNode.Transparent = True

        '2、生成主体事件矩形
        shapeW = shapeD
        ' The event rectangle spans the full width and the top EventHeight / 100 of the square.
        ' With EventHeight 60 and side 50, it is 50 by 30 at (95, 90).
        shapeH = EventHeight / 100 * shapeD
        Dim rect1 As ShapeNode = Diagram1.Factory.CreateShapeNode(x, y, shapeW, shapeH)

        rect1.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        rect1.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        rect1.Shape = Shapes.Rectangle
        ' Attaching puts the rectangle in vNode's subordinate group, which is the collection the
        ' cleanup loop scans on the next refresh.
        rect1.AttachTo(vNode, CType(6, AttachToNode))
        rect1.Locked = True 'Locked=true表示addOwnerNode的节点不受拖拽操作
        rect1.IgnoreLayout = True 'IgnoreLayout = true 表示addNode后圆矩形的位置不需要调整，包括如果在最上面也不要被调整到最下面，因为自动更新时调整
        ' The main event text goes on the rectangle, not on vNode.
        rect1.Text = vEvent.Text

        '3、生成上面的表决门
        shapeH = GateHeight / 100 * shapeD
        ' Gate width is a fraction of the gate height, not of the side. With GateHeight 40 and
        ' GateWidth 80 on side 50, the gate is 20 high and 16 wide.
        shapeW = GateWidth / 100 * shapeH
        ' Centred horizontally and bottom-aligned in the square. In the example it sits at (112,
        ' 120) and reaches y 140, the square's bottom edge.
        Dim gate As ShapeNode = Diagram1.Factory.CreateShapeNode(x + (shapeD - shapeW) / 2, y + shapeD - shapeH, shapeW, shapeH)
        gate.Shape = getShape("表决门")
        gate.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        gate.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        gate.AttachTo(vNode, CType(6, AttachToNode))
        gate.Locked = True
        ' This follows AttachTo because the master group is the subordinate group of vNode, shared
        ' with rect1. The flag set here therefore applies to that whole group.
        gate.MasterGroup.AutoDeleteItems = True
        gate.IgnoreLayout = True
        ' Fixed label on the voting symbol; none of the other methods here sets text on its gate.
        gate.Text = "r/N"

        ' The link joins rect1 to the gate and is not attached to vNode itself. It is locked and
        ' excluded from layout like the parts it joins.
        Dim link1 As DiagramLink = Diagram1.Factory.CreateDiagramLink(rect1, gate)
        link1.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link1.Locked = True
        link1.IgnoreLayout = True

        ' Raises vNode in the Z order once every part exists, then hands the same node back.
        vNode.ZTop(True)
        Return vNode
    End Function

    ''' <summary>
    ''' 刷新与门
    ''' 和与门一样：上面那个形状显示受条件约束的门选中的子集的个数，下面那个门显示几个输入事件
    ''' </summary>
    ''' <param name="vNode"></param>
    ''' <remarks></remarks>
    Public Function RefreshSAnd(ByVal vNode As ShapeNode) As ShapeNode
        ' As in RefreshKN, the event for vNode.Id must exist; both Text and conditionText are read
        ' from it below.
        Dim vEvent As FTEvent = FTObject.getEvent(vNode.Id)
        Dim removed As Boolean = False
        Dim shapeD, shapeW As Single '一个事件矩形的长宽

        '先删掉原来的子图形（上面的与门和主体事件矩形）
        If Not vNode.SubordinateGroup Is Nothing Then
            ' Removes the Id-less children one per pass until a full scan finds none. Children
            ' with an Id are kept.
            Do
                removed = False
                For Each shape As ShapeNode In vNode.SubordinateGroup.AttachedNodes
                    If shape.Id Is Nothing Then 'Id为nothing表示已经删除掉，但vNode.SubordinateGroup.AttachedNodes中没有更新列表
                        Diagram1.Nodes.Remove(shape) '删掉shapeNode,有SubordinateGraph,一次执行一个，所以循环
                        removed = True '只要执行一次Remove,AttachedNodes都是要更新的
                        Exit For
                    End If
                Next
                If Not removed Then '已经遍历完自图形中所有的图寻找未删除掉的子节点
                    Exit Do 'AttachedNodes中所有的节点都已经是删除状态
                End If
            Loop

        End If

        '1、生成圆矩形
        shapeD = 10 * unitlength
        shapeW = shapeD
        Dim shapeH As Single = shapeD
        ' Same recentring as RefreshKN: the node becomes a square of side 10 * unitlength around
        ' its old centre.
        Dim x As Single = vNode.Bounds.Left + vNode.Bounds.Width / 2 - shapeW / 2
        Dim y As Single = vNode.Bounds.Top + vNode.Bounds.Height / 2 - shapeH / 2
        vNode.Bounds = New System.Drawing.RectangleF(x, y, shapeW, shapeH)
        vNode.HandlesStyle = CType(7, HandlesStyle)
        vNode.Shape = Shapes.Rectangle
        vNode.Transparent = True

        '2、生成主体事件矩形
        shapeW = shapeD
        shapeH = EventHeight / 100 * shapeD
        Dim rect1 As ShapeNode = Diagram1.Factory.CreateShapeNode(x, y, shapeW, shapeH)

        rect1.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        rect1.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        rect1.Shape = Shapes.Rectangle
        rect1.AttachTo(vNode, CType(6, AttachToNode))
        rect1.Locked = True 'Locked=true表示addOwnerNode的节点不受拖拽操作
        rect1.IgnoreLayout = True 'IgnoreLayout = true 表示addNode后圆矩形的位置不需要调整，包括如果在最上面也不要被调整到最下面，因为自动更新时调整
        rect1.Text = vEvent.Text

        '3、生成上面的与门
        shapeH = GateHeight / 100 * shapeD
        shapeW = GateWidth / 100 * shapeH
        Dim gate As ShapeNode = Diagram1.Factory.CreateShapeNode(x + (shapeD - shapeW) / 2, y + shapeD - shapeH, shapeW, shapeH)
        gate.Shape = getShape("与门")
        gate.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        gate.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        gate.AttachTo(vNode, CType(6, AttachToNode))
        gate.Locked = True
        gate.MasterGroup.AutoDeleteItems = True
        gate.IgnoreLayout = True

        '3、生成条件事件矩形
        Dim condition As ShapeNode = Diagram1.Factory.CreateShapeNode(x + shapeD, y + shapeD - shapeH, shapeW, shapeH)
        condition.Shape = Shapes.Rectangle

        condition.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        condition.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        condition.AttachTo(vNode, CType(6, AttachToNode))
        condition.Locked = True
        condition.MasterGroup.AutoDeleteItems = True
        condition.IgnoreLayout = True
        ' The condition text goes here, while rect1 keeps the event's main Text.
        condition.Text = vEvent.conditionText

        Dim link1 As DiagramLink = Diagram1.Factory.CreateDiagramLink(rect1, gate)
        link1.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link1.Locked = True
        link1.IgnoreLayout = True
        ' The variable is reused for a second link from gate to condition, styled and locked the
        ' same way.
        link1 = Diagram1.Factory.CreateDiagramLink(gate, condition)
        link1.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link1.Locked = True
        link1.IgnoreLayout = True

        ' Brings the rebuilt node to the top of the Z order and returns it.
        vNode.ZTop(True)
        Return vNode
    End Function

    ''' <summary>
    ''' 刷新禁门
    ''' </summary>
    ''' <param name="vNode"></param>
    ''' <remarks></remarks>
    Public Function RefreshForbiddon(ByVal vNode As ShapeNode) As ShapeNode
        ' The event for vNode.Id supplies both Text and conditionText below, so it must exist.
        Dim vEvent As FTEvent = FTObject.getEvent(vNode.Id)
        Dim removed As Boolean = False
        Dim shapeD, shapeW As Single '一个事件矩形的长宽

        '先删掉原来的子图形（上面的与门和主体事件矩形）
        If Not vNode.SubordinateGroup Is Nothing Then
            ' Same cleanup loop: one Id-less child per pass, restarting the scan after each
            ' removal.
            Do
                removed = False
                For Each shape As ShapeNode In vNode.SubordinateGroup.AttachedNodes
                    If shape.Id Is Nothing Then 'Id为nothing表示已经删除掉，但vNode.SubordinateGroup.AttachedNodes中没有更新列表
                        Diagram1.Nodes.Remove(shape) '删掉shapeNode,有SubordinateGraph,一次执行一个，所以循环
                        removed = True '只要执行一次Remove,AttachedNodes都是要更新的
                        Exit For
                    End If
                Next
                If Not removed Then '已经遍历完自图形中所有的图寻找未删除掉的子节点
                    Exit Do 'AttachedNodes中所有的节点都已经是删除状态
                End If
            Loop

        End If

        '1、生成圆矩形
        shapeD = 10 * unitlength
        shapeW = shapeD
        Dim shapeH As Single = shapeD
        Dim x As Single = vNode.Bounds.Left + vNode.Bounds.Width / 2 - shapeW / 2
        Dim y As Single = vNode.Bounds.Top + vNode.Bounds.Height / 2 - shapeH / 2
        ' The node becomes the standard transparent square centred where it was.
        vNode.Bounds = New System.Drawing.RectangleF(x, y, shapeW, shapeH)
        vNode.HandlesStyle = CType(7, HandlesStyle)
        vNode.Shape = Shapes.Rectangle
        vNode.Transparent = True

        '2、生成主体事件矩形
        shapeW = shapeD
        shapeH = EventHeight / 100 * shapeD
        Dim rect1 As ShapeNode = Diagram1.Factory.CreateShapeNode(x, y, shapeW, shapeH)

        rect1.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        rect1.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        rect1.Shape = Shapes.Rectangle
        rect1.AttachTo(vNode, CType(6, AttachToNode))
        rect1.Locked = True
        rect1.IgnoreLayout = True
        rect1.Text = vEvent.Text

        '3、生成上面的禁门
        shapeH = GateHeight / 100 * shapeD
        shapeW = GateWidth / 100 * shapeH
        ' The box is created with width and height swapped, then rotated by 270 degrees. Its
        ' centre is (x + shapeD / 2, y + shapeD - shapeH / 2), the same centre as the upright gate
        ' in the other methods. In the example the box is 20 wide and 16 high at (110, 122),
        ' centred at (120, 130).
        Dim gate As ShapeNode = Diagram1.Factory.CreateShapeNode(x + (shapeD - shapeH) / 2, y + shapeD - (shapeH + shapeW) / 2, shapeH, shapeW)
        gate.Shape = Shapes.Decision2
        gate.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        gate.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        gate.RotationAngle = 270
        gate.AttachTo(vNode, CType(6, AttachToNode))
        gate.Locked = True
        gate.MasterGroup.AutoDeleteItems = True
        gate.IgnoreLayout = True

        '3、生成条件事件矩形
        Dim condition As ShapeNode = Diagram1.Factory.CreateShapeNode(x + shapeD, y + shapeD - shapeH, shapeW, shapeH)
        condition.Shape = Shapes.Rectangle

        condition.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        condition.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        condition.AttachTo(vNode, CType(6, AttachToNode))
        condition.Locked = True
        condition.MasterGroup.AutoDeleteItems = True
        condition.IgnoreLayout = True
        condition.Text = vEvent.conditionText

        Dim link1 As DiagramLink = Diagram1.Factory.CreateDiagramLink(rect1, gate)
        link1.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link1.Locked = True
        link1.IgnoreLayout = True
        ' The second link runs from the rotated gate to the condition rectangle.
        link1 = Diagram1.Factory.CreateDiagramLink(gate, condition)
        link1.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link1.Locked = True
        link1.IgnoreLayout = True

        vNode.ZTop(True)
        Return vNode
    End Function

    ''' <summary>
    ''' 刷新底事件，同基本事件，可能要加一个沿门上移的直线
    ''' </summary>
    ''' <param name="vNode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RefreshBottom(ByVal vNode As ShapeNode) As ShapeNode

        ' Only Text is read from the event here.
        Dim vEvent As FTEvent = FTObject.getEvent(vNode.Id)
        Dim removed As Boolean = False
        Dim shapeD As Single '一个事件矩形的长宽

        '先删掉原来的子图形（上面的与门和主体事件矩形）
        If Not vNode.SubordinateGroup Is Nothing Then
            ' Clears Id-less children left over from an earlier shape. No new children are created
            ' afterwards, so a node refreshed here ends with none added.
            Do
                removed = False
                For Each shape As ShapeNode In vNode.SubordinateGroup.AttachedNodes
                    If shape.Id Is Nothing Then 'Id为nothing表示已经删除掉，但vNode.SubordinateGroup.AttachedNodes中没有更新列表
                        Diagram1.Nodes.Remove(shape) '删掉shapeNode,有SubordinateGraph,一次执行一个，所以循环
                        removed = True '只要执行一次Remove,AttachedNodes都是要更新的
                        Exit For
                    End If
                Next
                If Not removed Then '已经遍历完自图形中所有的图寻找未删除掉的子节点
                    Exit Do 'AttachedNodes中所有的节点都已经是删除状态
                End If
            Loop

        End If

        '1、生成小圆
        shapeD = BottomWidth * 10 * unitlength / 100 '长宽等于于工具的小圆直径
        ' Centres the circle on the node's old centre, just as the squares are centred in the
        ' other methods.
        Dim x As Single = vNode.Bounds.Left + vNode.Bounds.Width / 2 - shapeD / 2
        Dim y As Single = vNode.Bounds.Top + vNode.Bounds.Height / 2 - shapeD / 2
        ' Text sits on vNode itself because there is no child rectangle to carry it.
        vNode.Text = vEvent.Text
        vNode.Bounds = New System.Drawing.RectangleF(x, y, shapeD, shapeD)
        ' Unlike the other methods, the node is drawn rather than transparent and gets its own pen
        ' and brush, since the circle is the node.
        vNode.Transparent = False
        vNode.HandlesStyle = CType(7, HandlesStyle)
        vNode.Shape = Shapes.Ellipse
        vNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        vNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)

        ' Returns without a ZTop call, unlike the other methods in this class.
        Return vNode
    End Function

    ''' <summary>
    ''' 刷新内部事件矩形，同基本事件，上面那个符号不同
    ''' </summary>
    ''' <param name="vNode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RefreshMiddle(ByVal vNode As ShapeNode) As ShapeNode
        ' The event for vNode.Id must exist, because its Text is read below.
        Dim vEvent As FTEvent = FTObject.getEvent(vNode.Id)
        Dim removed As Boolean = False
        Dim shapeD, shapeW As Single '一个事件矩形的长宽

        '先删掉原来的子图形（上面的与门和主体事件矩形）
        If Not vNode.SubordinateGroup Is Nothing Then
            ' Removes Id-less attached nodes one per pass; the loop ends on the first pass that
            ' removes nothing.
            Do
                removed = False
                For Each shape As ShapeNode In vNode.SubordinateGroup.AttachedNodes
                    If shape.Id Is Nothing Then 'Id为nothing表示已经删除掉，但vNode.SubordinateGroup.AttachedNodes中没有更新列表
                        Diagram1.Nodes.Remove(shape) '删掉shapeNode,有SubordinateGraph,一次执行一个，所以循环
                        removed = True '只要执行一次Remove,AttachedNodes都是要更新的
                        Exit For
                    End If
                Next
                If Not removed Then '已经遍历完自图形中所有的图寻找未删除掉的子节点
                    Exit Do 'AttachedNodes中所有的节点都已经是删除状态
                End If
            Loop

        End If

        '1、生成圆矩形
        shapeD = 10 * unitlength
        shapeW = shapeD
        Dim shapeH As Single = shapeD
        Dim x As Single = vNode.Bounds.Left + vNode.Bounds.Width / 2 - shapeW / 2
        Dim y As Single = vNode.Bounds.Top + vNode.Bounds.Height / 2 - shapeH / 2
        ' Resizes the node into the standard transparent square around its old centre.
        vNode.Bounds = New System.Drawing.RectangleF(x, y, shapeW, shapeH)
        vNode.HandlesStyle = CType(7, HandlesStyle)
        vNode.Shape = Shapes.Rectangle
        vNode.Transparent = True

        '2、生成主体事件矩形
        shapeW = shapeD
        ' The top EventHeight / 100 of the square holds the event rectangle.
        shapeH = EventHeight / 100 * shapeD
        Dim rect1 As ShapeNode = Diagram1.Factory.CreateShapeNode(x, y, shapeW, shapeH)

        rect1.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        rect1.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        rect1.Shape = Shapes.Rectangle
        rect1.AttachTo(vNode, CType(6, AttachToNode))
        rect1.Locked = True
        rect1.IgnoreLayout = True
        rect1.Text = vEvent.Text

        '3、生成下面的矩形
        shapeH = GateHeight / 100 * shapeD
        ' Same gate size and placement as RefreshKN, but the lower part is a plain rectangle.
        shapeW = GateWidth / 100 * shapeH
        Dim gate As ShapeNode = Diagram1.Factory.CreateShapeNode(x + (shapeD - shapeW) / 2, y + shapeD - shapeH, shapeW, shapeH)
        gate.Shape = Shapes.Rectangle
        gate.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        gate.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        gate.AttachTo(vNode, CType(6, AttachToNode))
        gate.Locked = True
        gate.MasterGroup.AutoDeleteItems = True
        gate.IgnoreLayout = True

        ' Only one link here, from rect1 to the lower rectangle; this method creates no condition
        ' part.
        Dim link1 As DiagramLink = Diagram1.Factory.CreateDiagramLink(rect1, gate)
        link1.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link1.Locked = True
        link1.IgnoreLayout = True

        vNode.ZTop(True)
        Return vNode
    End Function

    ''' <summary>
    ''' 刷新转入门
    ''' </summary>
    ''' <param name="vNode"></param>
    ''' <remarks></remarks>
    Public Function RefreshTransfer(ByRef vNode As ShapeNode) As ShapeNode
        ' vNode is passed ByRef, but the method only changes the node's properties and never
        ' assigns a new node to it.
        Dim vEvent As FTEvent = FTObject.getEvent(vNode.Id)
        Dim removed As Boolean = False
        Dim shapeD, shapeW As Single '一个事件矩形的长宽

        '先删掉原来的子图形（上面的与门和主体事件矩形）
        If Not vNode.SubordinateGroup Is Nothing Then
            ' Same one-removal-per-pass cleanup as the other refresh methods.
            Do
                removed = False
                For Each shape As ShapeNode In vNode.SubordinateGroup.AttachedNodes
                    If shape.Id Is Nothing Then 'Id为nothing表示已经删除掉，但vNode.SubordinateGroup.AttachedNodes中没有更新列表
                        Diagram1.Nodes.Remove(shape) '删掉shapeNode,有SubordinateGraph,一次执行一个，所以循环
                        removed = True '只要执行一次Remove,AttachedNodes都是要更新的
                        Exit For
                    End If
                Next
                If Not removed Then '已经遍历完自图形中所有的图寻找未删除掉的子节点
                    Exit Do 'AttachedNodes中所有的节点都已经是删除状态
                End If
            Loop

        End If

        '1、生成圆矩形
        shapeD = 10 * unitlength
        shapeW = shapeD
        Dim shapeH As Single = shapeD
        Dim x As Single = vNode.Bounds.Left + vNode.Bounds.Width / 2 - shapeW / 2
        Dim y As Single = vNode.Bounds.Top + vNode.Bounds.Height / 2 - shapeH / 2
        ' The node becomes the standard transparent square around its old centre.
        vNode.Bounds = New System.Drawing.RectangleF(x, y, shapeW, shapeH)
        vNode.HandlesStyle = CType(7, HandlesStyle)
        vNode.Shape = Shapes.Rectangle
        vNode.Transparent = True

        '2、生成主体事件矩形
        shapeW = shapeD
        shapeH = EventHeight / 100 * shapeD
        Dim rect1 As ShapeNode = Diagram1.Factory.CreateShapeNode(x, y, shapeW, shapeH)

        rect1.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        rect1.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        rect1.Shape = Shapes.Rectangle
        rect1.AttachTo(vNode, CType(6, AttachToNode))
        rect1.Locked = True 'Locked=true表示addOwnerNode的节点不受拖拽操作
        rect1.IgnoreLayout = True 'IgnoreLayout = true 表示addNode后圆矩形的位置不需要调整，包括如果在最上面也不要被调整到最下面，因为自动更新时调整
        rect1.Text = vEvent.Text

        '3、生成上面的转入
        shapeH = GateHeight / 100 * shapeD
        shapeW = GateWidth / 100 * shapeH
        Dim gate As ShapeNode = Diagram1.Factory.CreateShapeNode(x + (shapeD - shapeW) / 2, y + shapeD - shapeH, shapeW, shapeH)
        ' Uses the Alternative shape as the symbol; its size and position match the gate in
        ' RefreshKN.
        gate.Shape = Shapes.Alternative
        gate.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        gate.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        gate.AttachTo(vNode, CType(6, AttachToNode))
        gate.Locked = True
        gate.MasterGroup.AutoDeleteItems = True
        gate.IgnoreLayout = True

        Dim link1 As DiagramLink = Diagram1.Factory.CreateDiagramLink(rect1, gate)
        link1.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link1.Locked = True
        link1.IgnoreLayout = True

        ' Raises the node with its new parts in the Z order and returns the same node.
        vNode.ZTop(True)
        Return vNode
    End Function

End Class
