' Builds and configures a fault-tree editor on a diagram control. Load restores the graph, the
' drawing settings and the tree object from an XElement, then refits and redraws. The Click*
' methods either store a placement mode in status and swap the pointer cursor, or drive zoom and
' the settings dialog. The get* functions each build one gate symbol from the shared settings
' (unitlength, the height and width percentages, pen, brush) as a transparent root node with an
' event box, a gate shape, optional condition box and links attached to it, so the caller can
' place and move it as one item.
Imports System.Xml.Linq
Imports MindFusion.Diagramming

Partial Public Class FTAControl
    Inherits UserControl

    Public Sub Load(ByVal element As XElement)
        ' The serialized graph is restored before any setting, so the nodes already exist when
        ' FTObject.Load and the final refit and redraw run. Every element read without a Nothing
        ' check here and below must be present, or .Value throws.
        Diagram1.LoadFromString(element.Element("Graph").Value)
        ' CSng and CInt parse with the current culture, so text in another number format or a
        ' non-number throws InvalidCastException and leaves earlier fields already changed.
        unitlength = CSng(element.Element("UnitLength").Value)
        EventHeight = CInt(element.Element("EventHeight").Value)
        GateHeight = CInt(element.Element("GateHeight").Value)
        GateWidth = CInt(element.Element("GateWidth").Value)
        BottomWidth = CInt(element.Element("BottomWidth").Value)
        'pen
        pencolor = Color.FromArgb(CInt(element.Element("PenColor").Value))
        penWidth = CSng(element.Element("PenWidth").Value)
        'brush
        brushcolor = Color.FromArgb(CInt(element.Element("BrushColor").Value))
        textcolor = Color.FromArgb(CInt(element.Element("TextColor").Value))
        xspace = CInt(element.Element("XSpace").Value)
        yspace = CInt(element.Element("YSpace").Value)
        'grid
        If element.Element("ShowGrid") IsNot Nothing Then IsShowGrid = CBool(element.Element("ShowGrid").Value)
        If element.Element("AlignGrid") IsNot Nothing Then IsAlignGrid = CBool(element.Element("AlignGrid").Value)
        If element.Element("GridX") IsNot Nothing Then GridX = CInt(element.Element("GridX").Value)
        If element.Element("GridY") IsNot Nothing Then GridY = CInt(element.Element("GridY").Value)
        If element.Element("Font") IsNot Nothing Then LoadFont(element.Element("Font"))
        ' The tree data loads after all settings are assigned, and the diagram is refit with
        ' xspace as margin before RefreshGraph, so the final redraw sees every loaded value.
        FTObject.Load(element.Element("FT"))
        Diagram1.ResizeToFitItems(xspace)
        RefreshGraph()
    End Sub
    '点击工具条
    Public Sub ClickSelect()
        ' Selecting resets the cursor; the other Click* methods pair each status value with a
        ' cursor loaded from a resource embedded next to this control's type, so a missing .cur
        ' resource throws when the method runs.
        status = enuStatus.选择
        DiagramView1.PointerCursor = Cursors.Default
    End Sub

    Public Sub ClickTop()
        status = enuStatus.顶事件
        DiagramView1.PointerCursor = New Cursor(Me.GetType(), "中间事件.cur")
    End Sub
    Public Sub ClickAnd()
        status = enuStatus.与门
        DiagramView1.PointerCursor = New Cursor(Me.GetType(), "与门.cur")
    End Sub
    Public Sub ClickOr()
        status = enuStatus.或门
        DiagramView1.PointerCursor = New Cursor(Me.GetType(), "或门.cur")
    End Sub
    Public Sub ClickNot()
        status = enuStatus.非门
        DiagramView1.PointerCursor = New Cursor(Me.GetType(), "非门.cur")
    End Sub
    Public Sub ClickXor()
        status = enuStatus.异或门
        DiagramView1.PointerCursor = New Cursor(Me.GetType(), "异或门.cur")
    End Sub
    Public Sub ClickKN()
        status = enuStatus.表决门
        DiagramView1.PointerCursor = New Cursor(Me.GetType(), "表决门.cur")
    End Sub
    Public Sub ClickSAnd()
        status = enuStatus.顺序与门
        DiagramView1.PointerCursor = New Cursor(Me.GetType(), "顺序与门.cur")
    End Sub

    Public Sub ClickForbiddon()
        status = enuStatus.禁门
        DiagramView1.PointerCursor = New Cursor(Me.GetType(), "禁门.cur")
    End Sub

    Public Sub ClickBottom()
        status = enuStatus.底事件
        DiagramView1.PointerCursor = New Cursor(Me.GetType(), "底事件.cur")
    End Sub
    Public Sub ClickMiddle()
        status = enuStatus.中间事件
        DiagramView1.PointerCursor = New Cursor(Me.GetType(), "中间事件.cur")
    End Sub
    Public Sub ClickTransfer()
        status = enuStatus.转移门
        DiagramView1.PointerCursor = New Cursor(Me.GetType(), "转移门.cur")
    End Sub
    Public Sub ClickUnknown()
        status = enuStatus.未探明事件
        DiagramView1.PointerCursor = New Cursor(Me.GetType(), "未探明事件.cur")
    End Sub


    Public Sub ClickZoom()
        DiagramView1.ZoomToFit()
    End Sub
    Public Sub ClickZoomIn()
        DiagramView1.ZoomIn()
    End Sub
    Public Sub ClickZoomOut()
        DiagramView1.ZoomOut()
    End Sub
    Public Property ZoomFactor As Integer
        Get
            ' CInt rounds the view's fractional zoom to the nearest integer, with halves going to
            ' even: 112.5 reads back as 112, so a get after a set may differ slightly from the
            ' view.
            Return CInt(DiagramView1.ZoomFactor)
        End Get
        Set(value As Integer)
            DiagramView1.ZoomFactor = value
        End Set
    End Property

    Public Sub ClickSetting()
        ' The dialog gets a reference to this control so it can change its settings directly; only
        ' an OK result triggers a redraw with the new values.
        Dim mfrm As New frmSetting
        mfrm.mFTA = Me
        If mfrm.ShowDialog = Windows.Forms.DialogResult.OK Then
            RefreshGraph()
        End If
    End Sub
    Public Sub SavePicture(ByVal vFileName As String, ByVal vformat As System.Drawing.Imaging.ImageFormat)
        ' CreateImage renders the whole diagram, not just the visible view; the Finally releases
        ' the bitmap even when Save fails, for example on a bad path.
        Dim img As System.Drawing.Image = Me.Diagram1.CreateImage()
        Try
            img.Save(vFileName, vformat)
        Finally
            img.Dispose()
        End Try
    End Sub

    '与门大小，10*Me.unitlength x 10*Me.unitlength，并支持转动
    Public Function getAND(ByVal id As Integer, ByVal name As String) As ShapeNode
        ' All gate builders share this geometry. Root is l by l; event height is EventHeight
        ' percent of l; gate height is GateHeight percent of l; gate width is GateWidth percent of
        ' the gate height. With unitlength 5, EventHeight 40, GateHeight 50, GateWidth 80: l=50,
        ' event 50x20, gate 20x25. VB's / divides in floating point, so 40/100 is 0.4, not 0.
        Dim l = unitlength * 10
        Dim nRoot As ShapeNode
        ' The root is a transparent rectangle that only holds the parts; it carries the id so the
        ' symbol can be found and moved as one item.
        nRoot = Diagram1.Factory.CreateShapeNode(0, 0, l, l)
        nRoot.HandlesStyle = CType(7, HandlesStyle)
        nRoot.Shape = Shapes.Rectangle
        nRoot.Transparent = True
        nRoot.Id = id
        Dim eventNode As ShapeNode
        eventNode = Diagram1.Factory.CreateShapeNode(0, 0, l, CSng(EventHeight / 100 * l))
        eventNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        eventNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        eventNode.Shape = Shapes.Rectangle
        ' Attaching to the root makes the part follow it when it moves. Locked keeps the part from
        ' being picked on its own, and IgnoreLayout leaves it out of automatic layout, so only the
        ' root is arranged.
        eventNode.AttachTo(nRoot, AttachToNode.BottomCenter)
        eventNode.Locked = True
        eventNode.IgnoreLayout = True
        eventNode.Text = name

        Dim gateNode As ShapeNode
        Dim gateh As Single = CSng(GateHeight / 100 * l)
        Dim gatew As Single = CSng(GateWidth / 100 * gateh)    '底部宽，矩形
        ' The gate is centered horizontally and sits on the root's bottom edge: with the numbers
        ' above it spans x 15 to 35 and y 25 to 50.
        gateNode = Diagram1.Factory.CreateShapeNode((l - gatew) / 2, l - gateh, gatew, gateh)
        gateNode.Shape = getShape("与门")
        gateNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        gateNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        gateNode.AttachTo(nRoot, AttachToNode.BottomCenter)
        gateNode.Locked = True
        ' MasterGroup is the group AttachTo placed the node in, so this must follow the attach;
        ' AutoDeleteItems lets removing the root also remove its attached parts.
        gateNode.MasterGroup.AutoDeleteItems = True
        gateNode.IgnoreLayout = True
        ' The link runs from the event box down to the gate and is locked and kept out of layout
        ' like the nodes, so it stays fixed inside the symbol.
        Dim link As DiagramLink = Diagram1.Factory.CreateDiagramLink(eventNode, gateNode)
        link.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link.Locked = True
        link.IgnoreLayout = True
        ' Brings the root to the front of the drawing order after all parts exist.
        nRoot.ZTop(True)
        Return nRoot
    End Function
    '或门
    Public Function getOR(ByVal id As Integer, ByVal name As String) As ShapeNode
        Dim l = unitlength * 10
        Dim nRoot As ShapeNode
        nRoot = Diagram1.Factory.CreateShapeNode(0, 0, l, l)
        nRoot.HandlesStyle = CType(7, HandlesStyle)
        nRoot.Shape = Shapes.Rectangle
        nRoot.Transparent = True
        nRoot.Id = id
        Dim eventNode As ShapeNode
        eventNode = Diagram1.Factory.CreateShapeNode(0, 0, l, CSng(EventHeight / 100 * l))
        eventNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        eventNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        eventNode.Shape = Shapes.Rectangle
        eventNode.AttachTo(nRoot, AttachToNode.BottomCenter)
        eventNode.Locked = True
        eventNode.IgnoreLayout = True
        eventNode.Text = name

        Dim gateNode As ShapeNode
        Dim gateh As Single = CSng(GateHeight / 100 * l)
        Dim gatew As Single = CSng(GateWidth / 100 * gateh)    '底部宽，支持弧线
        ' Unlike the AND gate, this one is shifted down by a fraction of gateh taken from
        ' getBezier(0.5F).
        gateNode = Diagram1.Factory.CreateShapeNode((l - gatew) / 2, l - gateh + getBezier(0.5F) * gateh, gatew, gateh)
        gateNode.Shape = getShape("或门")
        gateNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        gateNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        gateNode.AttachTo(nRoot, AttachToNode.BottomCenter)
        gateNode.Locked = True
        gateNode.MasterGroup.AutoDeleteItems = True
        gateNode.IgnoreLayout = True
        Dim link As DiagramLink = Diagram1.Factory.CreateDiagramLink(eventNode, gateNode)
        link.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link.Locked = True
        link.IgnoreLayout = True
        nRoot.ZTop(True)
        Return nRoot
    End Function
    '非门
    Public Function getNot(ByVal id As Integer, ByVal name As String) As ShapeNode
        Dim l = unitlength * 10    '可以旋转,但不支持弧线
        Dim nRoot As ShapeNode
        nRoot = Diagram1.Factory.CreateShapeNode(0, 0, l, l)
        nRoot.HandlesStyle = CType(7, HandlesStyle)
        nRoot.Shape = Shapes.Rectangle
        nRoot.Transparent = True
        nRoot.Id = id
        Dim eventNode As ShapeNode
        eventNode = Diagram1.Factory.CreateShapeNode(0, 0, l, CSng(EventHeight / 100 * l))
        eventNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        eventNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        eventNode.Shape = Shapes.Rectangle
        eventNode.AttachTo(nRoot, AttachToNode.BottomCenter)
        eventNode.Locked = True
        eventNode.IgnoreLayout = True
        eventNode.Text = name

        Dim gateNode As ShapeNode
        Dim gateh As Single = CSng(GateHeight / 100 * l)
        Dim gatew As Single = CSng(GateWidth / 100 * gateh)    '底部宽，矩形
        gateNode = Diagram1.Factory.CreateShapeNode((l - gatew) / 2, l - gateh, gatew, gateh)
        ' Apart from the shape name, the build matches getAND step for step, including the
        ' unshifted position.
        gateNode.Shape = getShape("非门")
        gateNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        gateNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        gateNode.AttachTo(nRoot, AttachToNode.BottomCenter)
        gateNode.Locked = True
        gateNode.MasterGroup.AutoDeleteItems = True
        gateNode.IgnoreLayout = True
        Dim link As DiagramLink = Diagram1.Factory.CreateDiagramLink(eventNode, gateNode)
        link.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link.Locked = True
        link.IgnoreLayout = True
        nRoot.ZTop(True)
        Return nRoot
    End Function

    '异或门
    Public Function getXOR(ByVal id As Integer, ByVal name As String) As ShapeNode
        Dim l = unitlength * 10
        Dim nRoot As ShapeNode
        nRoot = Diagram1.Factory.CreateShapeNode(0, 0, l, l)
        nRoot.HandlesStyle = CType(7, HandlesStyle)
        nRoot.Shape = Shapes.Rectangle
        nRoot.Transparent = True
        nRoot.Id = id
        Dim eventNode As ShapeNode
        eventNode = Diagram1.Factory.CreateShapeNode(0, 0, l, CSng(EventHeight / 100 * l))
        eventNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        eventNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        eventNode.Shape = Shapes.Rectangle
        eventNode.AttachTo(nRoot, AttachToNode.BottomCenter)
        eventNode.Locked = True
        eventNode.IgnoreLayout = True
        eventNode.Text = name

        Dim gateNode As ShapeNode
        Dim gateh As Single = CSng(GateHeight / 100 * l)
        Dim gatew As Single = CSng(GateWidth / 100 * gateh)    '底部宽，矩形
        ' Shifted down by the same getBezier(0.5F) fraction as the OR gate.
        gateNode = Diagram1.Factory.CreateShapeNode((l - gatew) / 2, l - gateh + getBezier(0.5F) * gateh, gatew, gateh)
        gateNode.Shape = getShape("异或门")
        gateNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        gateNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        ' The label is drawn on the gate shape itself, in addition to the name shown in the event
        ' box.
        gateNode.Text = "XOR"
        gateNode.AttachTo(nRoot, AttachToNode.BottomCenter)
        gateNode.Locked = True
        gateNode.MasterGroup.AutoDeleteItems = True
        gateNode.IgnoreLayout = True
        Dim link As DiagramLink = Diagram1.Factory.CreateDiagramLink(eventNode, gateNode)
        link.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link.Locked = True
        link.IgnoreLayout = True
        nRoot.ZTop(True)
        Return nRoot
    End Function

    '表决门
    Public Function getKN(ByVal id As Integer, ByVal name As String) As ShapeNode
        Dim l = unitlength * 10
        Dim nRoot As ShapeNode
        nRoot = Diagram1.Factory.CreateShapeNode(0, 0, l, l)
        nRoot.HandlesStyle = CType(7, HandlesStyle)
        nRoot.Shape = Shapes.Rectangle
        nRoot.Transparent = True
        nRoot.Id = id
        Dim eventNode As ShapeNode
        eventNode = Diagram1.Factory.CreateShapeNode(0, 0, l, CSng(EventHeight / 100 * l))
        eventNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        eventNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        eventNode.Shape = Shapes.Rectangle
        eventNode.AttachTo(nRoot, AttachToNode.BottomCenter)
        eventNode.Locked = True
        eventNode.IgnoreLayout = True
        eventNode.Text = name

        Dim gateNode As ShapeNode
        Dim gateh As Single = CSng(GateHeight / 100 * l)
        Dim gatew As Single = CSng(GateWidth / 100 * gateh)    '底部宽，矩形
        gateNode = Diagram1.Factory.CreateShapeNode((l - gatew) / 2, l - gateh, gatew, gateh)
        gateNode.Shape = getShape("表决门")
        gateNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        gateNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        ' The gate carries a fixed r/N label; the name parameter still goes only to the event box.
        gateNode.Text = "r/N"
        gateNode.AttachTo(nRoot, AttachToNode.BottomCenter)
        gateNode.Locked = True
        gateNode.MasterGroup.AutoDeleteItems = True
        gateNode.IgnoreLayout = True
        Dim link As DiagramLink = Diagram1.Factory.CreateDiagramLink(eventNode, gateNode)
        link.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link.Locked = True
        link.IgnoreLayout = True
        nRoot.ZTop(True)
        Return nRoot
    End Function

    '顺序与门
    Public Function getSand(ByVal id As Integer, ByVal name As String, ByVal conname As String) As ShapeNode
        Dim l = unitlength * 10
        Dim nRoot As ShapeNode
        nRoot = Diagram1.Factory.CreateShapeNode(0, 0, l, l)
        nRoot.HandlesStyle = CType(7, HandlesStyle)
        nRoot.Shape = Shapes.Rectangle
        nRoot.Transparent = True
        nRoot.Id = id
        Dim eventNode As ShapeNode
        eventNode = Diagram1.Factory.CreateShapeNode(0, 0, l, CSng(EventHeight / 100 * l))
        eventNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        eventNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        eventNode.Shape = Shapes.Rectangle
        eventNode.AttachTo(nRoot, AttachToNode.BottomCenter)
        eventNode.Locked = True
        eventNode.IgnoreLayout = True
        eventNode.Text = name

        Dim gateNode As ShapeNode
        Dim gateh As Single = CSng(GateHeight / 100 * l)
        Dim gatew As Single = CSng(GateWidth / 100 * gateh)    '底部宽，矩形
        gateNode = Diagram1.Factory.CreateShapeNode((l - gatew) / 2, l - gateh, gatew, gateh)
        ' Reuses the AND shape; the extra condition box attached below is what sets this symbol
        ' apart.
        gateNode.Shape = getShape("与门")
        gateNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        gateNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        gateNode.AttachTo(nRoot, AttachToNode.BottomCenter)
        gateNode.Locked = True
        gateNode.MasterGroup.AutoDeleteItems = True
        gateNode.IgnoreLayout = True

        Dim conditionNode As ShapeNode
        ' The condition box starts at x = l, to the right of the root, level with the gate and the
        ' same size: with l=50, gateh=25, gatew=20 it covers x 50 to 70, y 25 to 50, fully outside
        ' the root's area.
        conditionNode = Diagram1.Factory.CreateShapeNode(l, l - gateh, gatew, gateh)
        conditionNode.Shape = Shapes.Rectangle
        conditionNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        conditionNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        conditionNode.AttachTo(nRoot, AttachToNode.BottomCenter)
        conditionNode.Locked = True
        conditionNode.MasterGroup.AutoDeleteItems = True
        conditionNode.IgnoreLayout = True
        conditionNode.Text = conname

        Dim link As DiagramLink = Diagram1.Factory.CreateDiagramLink(eventNode, gateNode)
        link.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link.Locked = True
        link.IgnoreLayout = True
        ' The same variable is reused for a second link, from the gate to the condition box; the
        ' first link is already in the diagram and is not lost.
        link = Diagram1.Factory.CreateDiagramLink(gateNode, conditionNode)
        link.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link.Locked = True
        link.IgnoreLayout = True
        nRoot.ZTop(True)
        Return nRoot
    End Function

    '禁门
    Public Function getForbiddon(ByVal id As Integer, ByVal name As String, ByVal conname As String) As ShapeNode
        Dim l = unitlength * 10
        Dim nRoot As ShapeNode
        nRoot = Diagram1.Factory.CreateShapeNode(0, 0, l, l)
        nRoot.HandlesStyle = CType(7, HandlesStyle)
        nRoot.Shape = Shapes.Rectangle
        nRoot.Transparent = True
        nRoot.Id = id
        Dim eventNode As ShapeNode
        eventNode = Diagram1.Factory.CreateShapeNode(0, 0, l, CSng(EventHeight / 100 * l))
        eventNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        eventNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        eventNode.Shape = Shapes.Rectangle
        eventNode.AttachTo(nRoot, AttachToNode.BottomCenter)
        eventNode.Locked = True
        eventNode.IgnoreLayout = True
        eventNode.Text = name

        Dim gateNode As ShapeNode
        Dim gateh As Single = CSng(GateHeight / 100 * l)
        Dim gatew As Single = CSng(GateWidth / 100 * gateh)    '底部宽，矩形
        ' Width and height are swapped here and the shape is turned 270 degrees below, so it ends
        ' up gatew wide and gateh tall, centered where the AND gate is. With l=50, gateh=25,
        ' gatew=20 the node is 25x20 at (12.5, 27.5), center (25, 37.5), the same center as
        ' getAND's 20x25 gate at (15, 25).
        gateNode = Diagram1.Factory.CreateShapeNode((l - gateh) / 2, l - (gateh + gatew) / 2, gateh, gatew)
        gateNode.Shape = Shapes.Decision2
        gateNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        gateNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        ' The rotation is applied about the node's center, which is why the swapped rectangle
        ' above was positioned by its center rather than its corner.
        gateNode.RotationAngle = 270
        gateNode.AttachTo(nRoot, AttachToNode.BottomCenter)
        gateNode.Locked = True
        gateNode.MasterGroup.AutoDeleteItems = True
        gateNode.IgnoreLayout = True

        Dim conditionNode As ShapeNode
        ' The condition box uses the unrotated gatew by gateh size and the same right-hand
        ' position as in getSand.
        conditionNode = Diagram1.Factory.CreateShapeNode(l, l - gateh, gatew, gateh)
        conditionNode.Shape = Shapes.Rectangle
        conditionNode.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        conditionNode.Brush = New MindFusion.Drawing.SolidBrush(brushcolor)
        conditionNode.AttachTo(nRoot, AttachToNode.BottomCenter)
        conditionNode.Locked = True
        conditionNode.MasterGroup.AutoDeleteItems = True
        conditionNode.IgnoreLayout = True
        conditionNode.Text = conname

        Dim link As DiagramLink = Diagram1.Factory.CreateDiagramLink(eventNode, gateNode)
        link.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link.Locked = True
        link.IgnoreLayout = True
        ' Links the rotated gate to the condition box, so the condition hangs off the gate's side
        ' while the event link enters from above.
        link = Diagram1.Factory.CreateDiagramLink(gateNode, conditionNode)
        link.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        link.Locked = True
        link.IgnoreLayout = True

        nRoot.ZTop(True)
        Return nRoot
    End Function

End Class
