' Handles the fault-tree control's menu commands (edit, add, copy, paste) and checks the finished
' tree, keeping the FT event model in FTObject and the MindFusion diagram in step through shared
' event IDs: each node's Id is the ID of its FTEvent. Commands act on currentNode. Adding or
' pasting first creates the event with FTObject.addEvent, then builds a node with the same ID,
' attaches it to its parent, links parent to child and calls Rearrange. Paste relies on copyNode,
' which the copy command sets beforehand. Valid and the getBottoms/getMiddles lists read
' FTObject.Events, and Valid also counts each gate node's outgoing links in the diagram.
Imports MindFusion.Diagramming.WinForms


Partial Public Class FTAControl
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' The event model behind the diagram. Every lookup in this file maps a node Id to an FTEvent
    ''' through getEvent.
    ''' </summary>
    Public FTObject As FT = New FT
    Private mTextColor As Color = Color.Black
    Private mEmboss As Boolean = False
    ''' <summary>
    ''' Editing state of the control. It starts in the 选择 mode.
    ''' </summary>
    Public status As enuStatus = enuStatus.选择                      '状态
    ''' <summary>
    ''' Taken from the base control's Font when the field initializer runs, before the constructor
    ''' body.
    ''' </summary>
    Dim mfont As Font = MyBase.Font
    Public Sequence As New List(Of Integer)

    ''' <summary>
    ''' Drawing sizes and colours are set before InitializeComponent. Diagram1 styles are set after
    ''' it, because Diagram1 only exists once InitializeComponent has run. The diagram background
    ''' brush uses brushcolor and link brushes use pencolor.
    ''' </summary>
    Public Sub New()

        Me.unitlength = 2           '刻度与实际尺寸的比
        Me.EventHeight = 40        '事件高度
        Me.GateHeight = 45        '门高度
        Me.GateWidth = 100        '与门宽度
        Me.BottomWidth = 60      '底事件宽度
        Me.pencolor = Color.Black
        Me.penWidth = 0
        Me.brushcolor = Color.White
        Me.xspace = 15 '节点间水平距离（暂不用）
        Me.yspace = 10 '节点间垂直距离（暂不用）

        InitializeComponent()

        Diagram1.DiagramStyle.Brush = New MindFusion.Drawing.SolidBrush(Me.brushcolor)
        Diagram1.DiagramLinkStyle.Brush = New MindFusion.Drawing.SolidBrush(Me.pencolor)
        Diagram1.DiagramStyle.FontFamily = "宋体"
        Diagram1.DiagramStyle.FontSize = 9
        Diagram1.DiagramStyle.FontStyle = FontStyle.Regular
        Diagram1.DiagramStyle.FontUnit = GraphicsUnit.Point

    End Sub

    ''' <summary>
    ''' 刷新未探明符号ID
    ''' </summary>
    ''' <param name="vNode">未探明事件ID</param>
    ''' <remarks></remarks>
    Public Function RefreshUnknown(vNode As MindFusion.Diagramming.ShapeNode) As MindFusion.Diagramming.ShapeNode

        ' Redraws an existing node as an unexplored event, keeping its centre and taking its text
        ' from the model event with the same Id.
        Dim vEvent As FTEvent = FTObject.getEvent(vNode.Id)
        '如果存在已定义的事件，处理方式如下，否则新建一个未定义事件
        Dim removed As Boolean = False
        '判断创建节点是否为空，如果不为空，则删除之
        If Not vNode.SubordinateGroup Is Nothing Then

            ' Removes subordinate nodes that have no Id, one per pass. A pass ends at the first
            ' removal and the loop starts a fresh For Each, because removing a node changes
            ' AttachedNodes while it is being enumerated. The loop stops after a pass that removes
            ' nothing.
            Do

                removed = False

                For Each subNode As MindFusion.Diagramming.ShapeNode In vNode.SubordinateGroup.AttachedNodes

                    If subNode.Id Is Nothing Then

                        Diagram1.Nodes.Remove(subNode)

                        removed = True
                        Exit For
                    End If
                Next

            Loop While removed

        End If


        ' Square side scaled from BottomWidth. With the defaults BottomWidth 60 and unitlength 2:
        ' 60*10*2/100 = 12.
        Dim nodeSize As Single = Me.BottomWidth * 10 * Me.unitlength / 100

        ' Centre of the old bounds. For example, Left 0 and Width 20 give x = 10.
        Dim x As Single = vNode.Bounds.Left + vNode.Bounds.Width / 2
        Dim y As Single = vNode.Bounds.Top + vNode.Bounds.Height / 2

        ' Moves the corner back by half the new size so the resized node stays centred. With the
        ' example above, x = 10 - 6 = 4.
        x = x - nodeSize / 2
        y = y - nodeSize / 2
        vNode.Text = vEvent.Text

        vNode.Bounds = New RectangleF(x, y, nodeSize, nodeSize)

        vNode.Transparent = False
        vNode.HandlesStyle = CType(7, MindFusion.Diagramming.HandlesStyle)
        vNode.Shape = MindFusion.Diagramming.Shapes.Decision
        vNode.Pen = New MindFusion.Drawing.Pen(pencolor, Me.penWidth)

        vNode.Brush = New MindFusion.Drawing.SolidBrush(Me.brushcolor)

        Return vNode

    End Function

    ''' <summary>
    ''' 修改事件属性
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub mnuEdit_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles mnuEdit.Click

        ' Nothing happens unless a node is current.
        If Not Me.currentNode Is Nothing Then

            Dim vEvent As FTEvent = FTObject.getEvent(Me.currentNode.Id)
            ' The dialog gets both the control and the event, so it can change the event directly,
            ' including its Gate.
            Dim frm As New frmEvent
            frm.mFTA = Me
            frm.mEvent = vEvent


            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then

                ' Dispatch reads vEvent.Gate after the dialog closes, so the node is redrawn to
                ' match the gate type the user just chose.
                Select Case vEvent.Gate

                    Case GateType.与门
                        ToAnd(currentNode)
                    Case GateType.或门
                        ToOR(currentNode)
                    Case GateType.非门
                        Me.ToNot(currentNode)
                    Case GateType.异或门
                        Me.ToXOR(currentNode)
                    Case GateType.表决门
                        Me.ToKN(currentNode)
                    Case GateType.顺序与门
                        Me.ToSAnd(currentNode)
                    Case GateType.禁门
                        Me.ToForbiddon(currentNode)
                    Case GateType.底事件
                        Me.ToBottom(currentNode)
                    Case GateType.未指定
                        Me.ToMiddle(currentNode)
                    Case GateType.转移门
                        Me.ToTransfer(currentNode)

                    Case GateType.未探明事件
                        Me.ToUnknown(currentNode)
                End Select
                ' Raised only when the dialog returns OK. Cancelling leaves the diagram as it was.
                RaiseEvent ContentChanged()
            End If

        End If


    End Sub

    ''' <summary>
    ''' 新建一个中间事件
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub mnuAdd_Click(ByVal sender As Object, _
                                           ByVal e As EventArgs) Handles mnuAdd.Click

        ' The current node's Id is converted to an integer to look up the parent event.
        ' CanAddEvent decides whether that gate type may take another child.
        Dim vEvent As FTEvent = FTObject.getEvent(CInt(currentNode.Id))
        If Not CanAddEvent(vEvent, GateType.未指定) Then
            MsgBox("无法添加中间事件！", MsgBoxStyle.Exclamation, "警告")
            Exit Sub
        End If


        ' The model event is created first. Its ID becomes the new node's Id, which ties the node
        ' to the event.
        Dim newEvent As FTEvent = FTObject.addEvent(GateType.未指定)
        Dim vNode As MindFusion.Diagramming.ShapeNode = Me.getMiddle(newEvent.ID, newEvent.Text)
        ' Attaching at TopLeft makes the child follow its parent when the parent is moved.
        vNode.AttachTo(currentNode, MindFusion.Diagramming.AttachToNode.TopLeft)
        ' The link runs from parent to child. Parent OutgoingLinks are what Valid counts as gate
        ' inputs and what PasteNode walks to copy subtrees.
        Dim vLink As MindFusion.Diagramming.DiagramLink = Diagram1.Factory.CreateDiagramLink(currentNode, vNode)
        vLink.Pen = New MindFusion.Drawing.Pen(Me.pencolor, Me.penWidth)
        Diagram1.Selection.Change(vNode)
        ' Sends the link behind the nodes.
        vLink.ZBottom(False)
        ' Repositions the tree after the new node is added.
        Me.Rearrange()


    End Sub

    ''' <summary>
    ''' 复制节点
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub mnuCopy_Click(sender As System.Object, e As System.EventArgs) Handles mnuCopy.Click

        ' Stores only a reference to the first selected node. The actual copy is made at paste
        ' time, so changes made between copy and paste show up in the pasted result.
        Me.copyNode = Diagram1.Selection.Nodes(0)

    End Sub

    ''' <summary>
    ''' 拷贝一个节点并粘贴
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub mnuPaste_Click(sender As System.Object, e As System.EventArgs) Handles mnuPaste.Click

        '粘贴为当前节点的子节点，粘贴前同复制一样
        Dim vEvent As FTEvent = FTObject.getEvent(currentNode.Id)
        ' In a VB Select Case, an empty Case does nothing and does not fall through. So 与门, 或门,
        ' 表决门, 顺序与门 and 未指定 targets pass without any child-count check.
        Select Case vEvent.Gate
            Case GateType.与门
            Case GateType.或门
            Case GateType.非门
                ' A 非门 target accepts a paste only while it has no children.
                If Me.getChildEvents(vEvent.ID).Count <> 0 Then
                    MsgBox("无法粘贴复制的对象！", MsgBoxStyle.Information, "警告")
                    Exit Sub
                End If
            Case GateType.异或门
                ' A 异或门 target refuses a paste once it has 2 children.
                If Me.getChildEvents(vEvent.ID).Count = 2 Then
                    MsgBox("无法粘贴复制的对象！", MsgBoxStyle.Information, "警告")
                    Exit Sub
                End If

            Case GateType.表决门
            Case GateType.顺序与门
            Case GateType.禁门
                ' A 禁门 target refuses a paste once it has 1 child.
                If Me.getChildEvents(vEvent.ID).Count = 1 Then
                    MsgBox("无法粘贴复制的对象！", MsgBoxStyle.Information, "警告")
                    Exit Sub
                End If

            ' 底事件, 转移门 and 未探明事件 targets never accept pasted children.
            Case GateType.底事件

                MsgBox("无法粘贴复制的对象！", MsgBoxStyle.Information, "警告")
                Exit Sub

            Case GateType.未指定
            Case GateType.转移门

                MsgBox("无法粘贴复制的对象！", MsgBoxStyle.Information, "警告")
                Exit Sub
            Case GateType.未探明事件

                MsgBox("无法粘贴复制的对象！", MsgBoxStyle.Information, "警告")
                Exit Sub
        End Select

        ' getParentNodes fills this list from currentNode. PasteNode walks the copied node's
        ' outgoing links, so pasting a node under one of its own descendants, or under itself,
        ' would make that walk reach the copies it creates. Each paste rebuilds this list, so an
        ' early exit that leaves it filled does not affect the next paste.
        parentnodes = New List(Of MindFusion.Diagramming.ShapeNode) '存放父节点
        Me.getParentNodes(currentNode)


        '如果为父节点，提示无法粘贴
        If parentnodes.Contains(copyNode) Then

            MsgBox("待粘贴的节点是当前节点的父节点，无法粘贴！", MsgBoxStyle.Information, "警告")
            Exit Sub

        End If

        '如果为自己，提示无法粘贴

        If currentNode Is copyNode Then

            MsgBox("待粘贴的节点是当前节点，无法粘贴！", MsgBoxStyle.Information, "警告")
            Exit Sub
        End If

        ' Copies the whole subtree of copyNode under currentNode.
        Me.PasteNode(currentNode, copyNode)


        ' Cleared only after a successful paste.
        parentnodes.Clear()

    End Sub

    ''' <summary>
    ''' 将copynode复制到currentNode下
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PasteNode(ByRef ParentNode As MindFusion.Diagramming.ShapeNode, ByRef vCopynode As MindFusion.Diagramming.ShapeNode)

        ' Only the source's Gate is used. The new event gets whatever text and settings addEvent
        ' assigns, so source text is not carried over.
        Dim vEvent As FTEvent = FTObject.getEvent(CInt(vCopynode.Id))
        Dim newEvent As FTEvent
        Dim vNode As MindFusion.Diagramming.ShapeNode = Nothing

        ' Every branch follows the same steps as mnuAdd: create the event, build the matching
        ' node, attach it, link it, select it, send the link back, rearrange, and raise
        ' ContentChanged once for each copied node.
        Select Case vEvent.Gate

            Case GateType.与门
                newEvent = FTObject.addEvent(GateType.与门)

                vNode = getAND(newEvent.ID, newEvent.Text)
                ' The node is attached to ParentNode, which on recursive calls is the newly
                ' created copy rather than the original.
                vNode.AttachTo(ParentNode, MindFusion.Diagramming.AttachToNode.TopLeft)

                Dim vLink As MindFusion.Diagramming.DiagramLink = Diagram1.Factory.CreateDiagramLink(ParentNode, vNode)
                vLink.Pen = New MindFusion.Drawing.Pen(Me.pencolor, Me.penWidth)
                Diagram1.Selection.Change(vNode)
                vLink.ZBottom(False)
                Me.Rearrange()
                RaiseEvent ContentChanged()

            Case GateType.或门
                newEvent = FTObject.addEvent(GateType.或门)

                vNode = getOR(newEvent.ID, newEvent.Text)
                vNode.AttachTo(ParentNode, MindFusion.Diagramming.AttachToNode.TopLeft)

                Dim vLink As MindFusion.Diagramming.DiagramLink = Diagram1.Factory.CreateDiagramLink(ParentNode, vNode)
                vLink.Pen = New MindFusion.Drawing.Pen(Me.pencolor, Me.penWidth)
                Diagram1.Selection.Change(vNode)
                vLink.ZBottom(False)
                Me.Rearrange()
                RaiseEvent ContentChanged()

            Case GateType.非门
                newEvent = FTObject.addEvent(GateType.非门)

                vNode = getNot(newEvent.ID, newEvent.Text)
                vNode.AttachTo(ParentNode, MindFusion.Diagramming.AttachToNode.TopLeft)

                Dim vLink As MindFusion.Diagramming.DiagramLink = Diagram1.Factory.CreateDiagramLink(ParentNode, vNode)
                vLink.Pen = New MindFusion.Drawing.Pen(Me.pencolor, Me.penWidth)
                Diagram1.Selection.Change(vNode)
                vLink.ZBottom(False)
                Me.Rearrange()
                RaiseEvent ContentChanged()
            Case GateType.顺序与门
                newEvent = FTObject.addEvent(GateType.顺序与门)

                vNode = getSand(newEvent.ID, newEvent.Text, newEvent.conditionText)
                vNode.AttachTo(ParentNode, MindFusion.Diagramming.AttachToNode.TopLeft)

                Dim vLink As MindFusion.Diagramming.DiagramLink = Diagram1.Factory.CreateDiagramLink(ParentNode, vNode)
                vLink.Pen = New MindFusion.Drawing.Pen(Me.pencolor, Me.penWidth)
                Diagram1.Selection.Change(vNode)
                vLink.ZBottom(False)
                Me.Rearrange()
                RaiseEvent ContentChanged()
            Case GateType.异或门
                newEvent = FTObject.addEvent(GateType.异或门)

                vNode = getXOR(newEvent.ID, newEvent.Text)
                vNode.AttachTo(ParentNode, MindFusion.Diagramming.AttachToNode.TopLeft)
                Dim vLink As MindFusion.Diagramming.DiagramLink = Diagram1.Factory.CreateDiagramLink(ParentNode, vNode)
                vLink.Pen = New MindFusion.Drawing.Pen(Me.pencolor, Me.penWidth)
                Diagram1.Selection.Change(vNode)
                vLink.ZBottom(False)
                Me.Rearrange()
                RaiseEvent ContentChanged()
            Case GateType.表决门
                newEvent = FTObject.addEvent(GateType.表决门)

                vNode = getKN(newEvent.ID, newEvent.Text)
                vNode.AttachTo(ParentNode, MindFusion.Diagramming.AttachToNode.TopLeft)
                Dim vLink As MindFusion.Diagramming.DiagramLink = Diagram1.Factory.CreateDiagramLink(ParentNode, vNode)
                vLink.Pen = New MindFusion.Drawing.Pen(Me.pencolor, Me.penWidth)
                Diagram1.Selection.Change(vNode)
                vLink.ZBottom(False)
                Me.Rearrange()
                RaiseEvent ContentChanged()
            Case GateType.禁门
                newEvent = FTObject.addEvent(GateType.禁门)

                vNode = getForbiddon(newEvent.ID, newEvent.Text, newEvent.conditionText)
                vNode.AttachTo(ParentNode, MindFusion.Diagramming.AttachToNode.TopLeft)
                Dim vLink As MindFusion.Diagramming.DiagramLink = Diagram1.Factory.CreateDiagramLink(ParentNode, vNode)
                vLink.Pen = New MindFusion.Drawing.Pen(Me.pencolor, Me.penWidth)
                Diagram1.Selection.Change(vNode)
                vLink.ZBottom(False)
                Me.Rearrange()
                RaiseEvent ContentChanged()
            Case GateType.底事件
                newEvent = FTObject.addEvent(GateType.底事件)

                vNode = getBottom(newEvent.ID, newEvent.Text)
                vNode.AttachTo(ParentNode, MindFusion.Diagramming.AttachToNode.TopLeft)
                Dim vLink As MindFusion.Diagramming.DiagramLink = Diagram1.Factory.CreateDiagramLink(ParentNode, vNode)
                vLink.Pen = New MindFusion.Drawing.Pen(Me.pencolor, Me.penWidth)
                Diagram1.Selection.Change(vNode)
                vLink.ZBottom(False)
                Me.Rearrange()
                RaiseEvent ContentChanged()
            Case GateType.未指定
                newEvent = FTObject.addEvent(GateType.未指定)

                vNode = getMiddle(newEvent.ID, newEvent.Text)
                vNode.AttachTo(ParentNode, MindFusion.Diagramming.AttachToNode.TopLeft)
                Dim vLink As MindFusion.Diagramming.DiagramLink = Diagram1.Factory.CreateDiagramLink(ParentNode, vNode)
                vLink.Pen = New MindFusion.Drawing.Pen(Me.pencolor, Me.penWidth)
                Diagram1.Selection.Change(vNode)
                vLink.ZBottom(False)
                Me.Rearrange()
                RaiseEvent ContentChanged()
            Case GateType.转移门
                newEvent = FTObject.addEvent(GateType.转移门)

                vNode = getTransfer(newEvent.ID, newEvent.Text)
                vNode.AttachTo(ParentNode, MindFusion.Diagramming.AttachToNode.TopLeft)
                Dim vLink As MindFusion.Diagramming.DiagramLink = Diagram1.Factory.CreateDiagramLink(ParentNode, vNode)
                vLink.Pen = New MindFusion.Drawing.Pen(Me.pencolor, Me.penWidth)
                Diagram1.Selection.Change(vNode)
                vLink.ZBottom(False)
                Me.Rearrange()
                RaiseEvent ContentChanged()
            Case GateType.未探明事件

                newEvent = FTObject.addEvent(GateType.未探明事件)

                vNode = getUnknown(newEvent.ID, newEvent.Text)
                vNode.AttachTo(ParentNode, MindFusion.Diagramming.AttachToNode.TopLeft)
                Dim vLink As MindFusion.Diagramming.DiagramLink = Diagram1.Factory.CreateDiagramLink(ParentNode, vNode)
                vLink.Pen = New MindFusion.Drawing.Pen(Me.pencolor, Me.penWidth)
                Diagram1.Selection.Change(vNode)
                vLink.ZBottom(False)
                Me.Rearrange()
                RaiseEvent ContentChanged()
        End Select

        ' Depth-first recursion over the source's children, with the fresh copy vNode as their new
        ' parent. This rebuilds the subtree shape one level at a time.
        For Each vItemLink As MindFusion.Diagramming.DiagramLink In vCopynode.OutgoingLinks

            Dim vCopychild As MindFusion.Diagramming.ShapeNode = vItemLink.Destination
            PasteNode(vNode, vCopychild)

        Next

        ' Runs at the end of every recursive call, not just once for the whole subtree.
        ResizeDocument()
    End Sub

    ''' <summary>
    ''' Collects every problem as a numbered line in vInfo and returns True only if nothing was
    ''' found. The counter i numbers the messages in the order they are found.
    ''' </summary>
    Public Function Valid(ByRef vInfo As String) As Boolean


        Dim i As Integer = 1
        vInfo = ""
        ' An empty model gives exactly one message, "错误1:未建立顶事件", and the loop below has nothing
        ' to check.
        If Me.FTObject.Events.Count = 0 Then
            vInfo = vInfo & "错误" & CStr(i) & ":未建立顶事件" & vbCrLf
            i += 1
        End If
        Dim vNode As MindFusion.Diagramming.ShapeNode

        ' Gate inputs are counted from the diagram node's outgoing links, found by the event ID,
        ' not from the model.
        For Each vEvent As FTEvent In FTObject.Events

            Select Case vEvent.Gate


                Case GateType.与门
                    vNode = Diagram1.FindNodeById(vEvent.ID)
                    ' 与门, 或门, 非门, 表决门 and 顺序与门 need at least one input. Only the lower bound is
                    ' checked here.
                    If vNode.OutgoingLinks.Count = 0 Then
                        vInfo = vInfo & "错误" & CStr(i) & ":" & vEvent.Text & "[与门]未定义输入事件" & vbCrLf
                        i += 1
                    End If
                Case GateType.或门
                    vNode = Diagram1.FindNodeById(vEvent.ID)
                    If vNode.OutgoingLinks.Count = 0 Then
                        vInfo = vInfo & "错误" & CStr(i) & ":" & vEvent.Text & "[或门]未定义输入事件" & vbCrLf
                        i += 1
                    End If

                Case GateType.非门
                    vNode = Diagram1.FindNodeById(vEvent.ID)
                    If vNode.OutgoingLinks.Count = 0 Then
                        vInfo = vInfo & "错误" & CStr(i) & ":" & vEvent.Text & "[非门]未定义输入事件" & vbCrLf
                        i += 1
                    End If
                Case GateType.异或门
                    vNode = Diagram1.FindNodeById(vEvent.ID)
                    ' 异或门 needs exactly two inputs. One or three inputs both produce this message.
                    If vNode.OutgoingLinks.Count <> 2 Then
                        vInfo = vInfo & "错误" & CStr(i) & ":" & vEvent.Text & "[异或门]必须定义2个输入事件" & vbCrLf
                        i += 1
                    End If
                Case GateType.表决门
                    vNode = Diagram1.FindNodeById(vEvent.ID)
                    If vNode.OutgoingLinks.Count = 0 Then
                        vInfo = vInfo & "错误" & CStr(i) & ":" & vEvent.Text & "[表决门]未定义输入事件" & vbCrLf
                        i += 1
                    End If
                    ' Both 表决门 checks can fire for the same event and get consecutive numbers, for
                    ' example 2 and 3.
                    If vEvent.K = 0 Then
                        vInfo = vInfo & "错误" & CStr(i) & ":" & vEvent.Text & "[表决门]未定义表决常数r" & vbCrLf
                        i += 1
                    End If
                Case GateType.顺序与门
                    vNode = Diagram1.FindNodeById(vEvent.ID)
                    If vNode.OutgoingLinks.Count = 0 Then
                        vInfo = vInfo & "错误" & CStr(i) & ":" & vEvent.Text & "[顺序与门]未定义输入事件" & vbCrLf
                        i += 1
                    End If

                Case GateType.禁门
                    vNode = Diagram1.FindNodeById(vEvent.ID)
                    ' 禁门 needs exactly one input. Zero or two inputs both give the 未定义输入事件
                    ' message.
                    If vNode.OutgoingLinks.Count <> 1 Then

                        vInfo = vInfo & "错误" & CStr(i) & ":" & vEvent.Text & "[禁门]未定义输入事件" & vbCrLf
                        i += 1
                    End If
                Case GateType.底事件, GateType.未探明事件
                Case GateType.未指定
                    ' For an 中间事件 with no gate set, the error depends only on ConditionProb being
                    ' negative. Link counts are not checked.
                    If vEvent.ConditionProb < 0 Then
                        vInfo = vInfo & "错误" & CStr(i) & ":" & vEvent.Text & "[中间事件]未定义逻辑门" & vbCrLf
                        i += 1
                    End If

                Case GateType.转移门

                    ' Text that is only spaces counts as missing after Trim.
                    If Trim(vEvent.TranferText).Length = 0 Then
                        vInfo = vInfo & "错误" & CStr(i) & ":" & vEvent.Text & "[转移门]未定义转移事件" & vbCrLf
                        i += 1
                    End If

            End Select

        Next

        ' Success is decided only by whether any message was added.
        If vInfo = "" Then
            Return True
        Else
            Return False
        End If


    End Function

    Public Function getBottoms() As List(Of Integer)
        Dim list As New List(Of Integer)
        For Each vEvent As FTEvent In FTObject.Events

            If vEvent.Gate = GateType.底事件 Then
                list.Add(vEvent.ID)
            ElseIf vEvent.Gate = GateType.未探明事件 Then
                list.Add(vEvent.ID)
            ElseIf vEvent.Gate = GateType.顺序与门 Or vEvent.Gate = GateType.禁门 Then

                ' Besides 底事件 and 未探明事件, this list also includes 顺序与门 and 禁门 events. IDs appear in
                ' FTObject.Events order.
                list.Add(vEvent.ID)

            End If
        Next
        Return list
    End Function

    '获取所有的中间事件
    Public Function getMiddles() As List(Of Integer)
        ' Includes every event except 底事件 and 未探明事件, so 顺序与门 and 禁门 IDs appear here as well as in
        ' getBottoms.
        Dim list As New List(Of Integer)
        For Each vEvent As FTEvent In FTObject.Events
            If vEvent.Gate <> GateType.底事件 AndAlso vEvent.Gate <> GateType.未探明事件 Then
                list.Add(vEvent.ID)

            End If
        Next
        Return list
    End Function

End Class
