' Handles mouse and menu events on the fault-tree diagram and keeps the event model FTObject in
' step with its nodes, using each node's Id as the ID of its FTEvent for every lookup in both
' directions. Clicking empty space in top-event mode creates event 1 and its node. Left-clicking a
' node in a gate or event mode adds a child event, node and parent-to-child link after CanAddEvent
' approves the parent. Other clicks and double-clicks open the context menu or the edit dialog.
' getSequence orders events from the leaves up on a copy of the diagram, and deletion removes the
' selected nodes, then the events left without a node.
Imports MindFusion.Diagramming.Layout
Imports MindFusion.Diagramming
Imports MindFusion.Drawing
Partial Public Class FTAControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' 获取所有独立子树中间节点
    ''' </summary>
    Public Function getIndependentMiddles() As List(Of Integer)
        ' Collects the IDs of gate and intermediate events whose node passes IsIndependentTree;
        ' the result is empty when no event qualifies.
        Dim result As New List(Of Integer)
        For Each e As FTEvent In FTObject.Events
            ' Bottom and unexplored events are leaves with no subtree, and ID 1 is always the top
            ' event (Diagram1_Clicked forces it), so all three are skipped.
            If e.Gate <> GateType.底事件 _
                AndAlso e.Gate <> GateType.未探明事件 _
                AndAlso e.ID <> 1 Then
                Dim nd As DiagramNode = Me.Diagram1.FindNodeById(e.ID)
                If IsIndependentTree(nd) Then
                    result.Add(e.ID)
                End If
            End If
        Next
        Return result
    End Function
    ''' <summary>
    ''' 获取事件应对措施顺序
    ''' </summary>
    Public Function getSequence() As Boolean
        ' Sequence is rebuilt from scratch on every call, so on a False return it holds only the
        ' part ordered before the loop got stuck.
        Sequence.Clear()
        ' The walk removes nodes as it goes, so it runs on a copy serialized from Diagram1 and
        ' leaves the displayed diagram untouched.
        Dim tmpDia As New Diagram
        tmpDia.LoadFromString(Me.Diagram1.SaveToString)
        ' Each pass removes at most one node with no outgoing links, which means its children are
        ' already gone, so events are ordered children before parents. With top 1 over AND 2 over
        ' bottoms 3 and 4, enumerated in that order, the passes give 3, 4, 2, 1.
        While tmpDia.Nodes.Count <> 0
            Dim count As Integer = tmpDia.Nodes.Count
            ' After a removal the loop leaves with Exit For and starts a fresh For Each, because
            ' the Nodes collection it enumerates has just changed.
            For Each nd As ShapeNode In tmpDia.Nodes
                If nd.Id IsNot Nothing Then
                    Dim eventId As Integer = nd.Id
                    If nd.OutgoingLinks.Count = 0 Then
                        Dim evt1 As FTEvent = FTObject.getEvent(eventId)
                        ' A leaf that is not a transfer gate can always be ordered at once.
                        If evt1.Gate <> GateType.转移门 Then
                            If Not Sequence.Contains(eventId) Then
                                Sequence.Add(eventId)
                            End If
                            tmpDia.Nodes.Remove(nd)
                            Exit For
                        Else
                            '转移门
                            If evt1.TranferText Is Nothing Then
                                If Not Sequence.Contains(eventId) Then
                                    Sequence.Add(eventId)
                                End If
                                tmpDia.Nodes.Remove(nd)
                                Exit For
                            Else
                                ' The transfer text names another event. The gate is ordered only
                                ' after that event's ID is already in Sequence, so the transferred
                                ' subtree always comes first.
                                Dim targetId As Integer = FTObject.getEvent(evt1.TranferText).ID
                                If Sequence.Contains(targetId) Then
                                    Sequence.Add(eventId)
                                    tmpDia.Nodes.Remove(nd)
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            ' If a full pass removed nothing, no remaining node can be ordered, for example a
            ' transfer gate whose target is never sequenced. The method then stops with False
            ' instead of looping forever.
            If count = tmpDia.Nodes.Count Then
                Return False
            End If
        End While
        Return True
    End Function
    Private Sub Diagram1_Clicked(ByVal sender As Object, ByVal e As MindFusion.Diagramming.DiagramEventArgs) Handles Diagram1.Clicked
        ' A right click on empty space ends any add mode: status returns to selection, the cursor
        ' resets and listeners are told through MouseRightClicked.
        If e.MouseButton = Windows.Forms.MouseButtons.Right Then
            status = enuStatus.选择
            Me.DiagramView1.PointerCursor = Cursors.Default
            RaiseEvent MouseRightClicked()
        ElseIf status = enuStatus.顶事件 Then
            ' Only one top event is allowed, and the check is that the model holds no events at
            ' all, not merely no event 1.
            If FTObject.Events.Count <> 0 Then
                MsgBox("只能添加1个顶事件", MsgBoxStyle.Information, "警告")
                Exit Sub
            End If
            ' The mouse position goes from screen to view-client coordinates and then to document
            ' coordinates, and is snapped to the grid when IsAlignGrid is set.
            Dim pos As Point = DiagramView1.PointToClient(Control.MousePosition)
            Dim position As PointF = DiagramView1.ClientToDoc(pos)
            If IsAlignGrid Then
                position = Me.Diagram1.AlignPointToGrid(position)
            End If
            Dim topevent As FTEvent = FTObject.addEvent(GateType.未指定)
            ' addEvent assigns its own ID, which is overwritten with 1 here. Other code recognizes
            ' the top event by this ID, for example to disable copying it.
            topevent.ID = 1
            topevent.Text = "顶事件"
            topnode = getTop(CInt(position.X), CInt(position.Y), 1, "顶事件")
            RaiseEvent ContentChanged()
        End If
    End Sub
    Private Sub Diagram1_DrawNode(sender As Object, ByVal e As MindFusion.Diagramming.DrawNodeEventArgs) Handles Diagram1.DrawNode
        ' Turns on anti-aliasing for every node as it is drawn.
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
    End Sub

    Private Sub Diagram1_LinkCreated(sender As Object, ByVal e As MindFusion.Diagramming.LinkEventArgs) Handles Diagram1.LinkCreated

    End Sub

    Private Sub Diagram1_NodeClicked(sender As Object, e As MindFusion.Diagramming.NodeEventArgs) Handles Diagram1.NodeClicked
        ' The left button adds a child to the clicked node according to the current status, and
        ' any other button opens the context menu.
        If e.MouseButton = Windows.Forms.MouseButtons.Left Then
            Dim parEvent As FTEvent
            ' A node with no Id is a part of a group. Its group's main item carries the event Id,
            ' so the main item becomes the parent and is selected instead.
            If e.Node.Id IsNot Nothing Then
                parEvent = FTObject.getEvent(CInt(e.Node.Id))
                currentNode = e.Node
            Else
                parEvent = FTObject.getEvent(CInt(e.Node.MasterGroup.MainItem.Id))
                currentNode = CType(e.Node.MasterGroup.MainItem, ShapeNode)
                Diagram1.Selection.Change(currentNode)
            End If
            Dim link As DiagramLink = Nothing
            ' Every case follows the same steps: check the parent with CanAddEvent, add the event
            ' to FTObject, build its node from the new ID and text, attach it to the parent, link
            ' parent to child, select it, rearrange and raise ContentChanged. In selection mode no
            ' case matches and nothing is added.
            Select Case status
                Case enuStatus.与门
                    If Not CanAddEvent(parEvent, GateType.与门) Then
                        MsgBox("无法添加给定类型的事件", MsgBoxStyle.Information, "警告")
                        Exit Sub
                    End If

                    Dim newEvent As FTEvent = FTObject.addEvent(GateType.与门)
                    Dim node As ShapeNode = getAND(newEvent.ID, newEvent.Text)
                    ' Attaching to the parent makes the new node follow the parent when the parent
                    ' is moved.
                    node.AttachTo(Me.currentNode, AttachToNode.TopLeft)
                    '获得父节点与刚添加孩子节点之间产生的连接 创建一个链接
                    link = Diagram1.Factory.CreateDiagramLink(currentNode, node)
                    link.Pen = New MindFusion.Drawing.Pen(Me.pencolor, Me.penWidth)
                    Diagram1.Selection.Change(node)
                    ' Moves the link to the bottom of the Z order so nodes are drawn over it.
                    link.ZBottom(False)
                    Rearrange()
                    RaiseEvent ContentChanged()
                Case enuStatus.或门
                    If Not CanAddEvent(parEvent, GateType.或门) Then
                        MsgBox("无法添加给定类型的事件", MsgBoxStyle.Information, "警告")
                        Exit Sub
                    End If
                    Dim newEvent As FTEvent = FTObject.addEvent(GateType.或门)
                    Dim node As ShapeNode = getOR(newEvent.ID, newEvent.Text)
                    node.AttachTo(Me.currentNode, AttachToNode.TopLeft)
                    link = Diagram1.Factory.CreateDiagramLink(currentNode, node)
                    link.Pen = New MindFusion.Drawing.Pen(Me.pencolor, Me.penWidth)
                    Diagram1.Selection.Change(node)
                    link.ZBottom(False)
                    Rearrange()
                    RaiseEvent ContentChanged()
                Case enuStatus.非门
                    If Not CanAddEvent(parEvent, GateType.非门) Then
                        MsgBox("无法添加给定类型的事件", MsgBoxStyle.Information, "警告")
                        Exit Sub
                    End If
                    Dim newEvent As FTEvent = FTObject.addEvent(GateType.非门)
                    Dim node As ShapeNode = getNot(newEvent.ID, newEvent.Text)
                    node.AttachTo(Me.currentNode, AttachToNode.TopLeft)
                    link = Diagram1.Factory.CreateDiagramLink(currentNode, node)
                    link.Pen = New MindFusion.Drawing.Pen(Me.pencolor, Me.penWidth)
                    Diagram1.Selection.Change(node)
                    link.ZBottom(False)
                    Rearrange()
                    RaiseEvent ContentChanged()
                Case enuStatus.顺序与门
                    If Not CanAddEvent(parEvent, GateType.顺序与门) Then
                        MsgBox("无法添加给定类型的事件", MsgBoxStyle.Information, "警告")
                        Exit Sub
                    End If
                    Dim newEvent As FTEvent = FTObject.addEvent(GateType.顺序与门)
                    ' Sequential AND gates and inhibit gates (禁门) also pass the event's condition
                    ' text for their condition label.
                    Dim node As ShapeNode = getSand(newEvent.ID, newEvent.Text, newEvent.conditionText)
                    node.AttachTo(Me.currentNode, AttachToNode.TopLeft)
                    link = Diagram1.Factory.CreateDiagramLink(currentNode, node)
                    link.Pen = New MindFusion.Drawing.Pen(Me.pencolor, Me.penWidth)
                    Diagram1.Selection.Change(node)
                    link.ZBottom(False)
                    Rearrange()
                    RaiseEvent ContentChanged()
                Case enuStatus.异或门
                    If Not CanAddEvent(parEvent, GateType.异或门) Then
                        MsgBox("无法添加给定类型的事件", MsgBoxStyle.Information, "警告")
                        Exit Sub
                    End If
                    Dim newEvent As FTEvent = FTObject.addEvent(GateType.异或门)
                    Dim node As ShapeNode = getXOR(newEvent.ID, newEvent.Text)
                    node.AttachTo(Me.currentNode, AttachToNode.TopLeft)
                    link = Diagram1.Factory.CreateDiagramLink(currentNode, node)
                    link.Pen = New MindFusion.Drawing.Pen(Me.pencolor, Me.penWidth)
                    Diagram1.Selection.Change(node)
                    link.ZBottom(False)
                    Rearrange()
                    RaiseEvent ContentChanged()
                Case enuStatus.表决门
                    If Not CanAddEvent(parEvent, GateType.表决门) Then
                        MsgBox("无法添加给定类型的事件", MsgBoxStyle.Information, "警告")
                        Exit Sub
                    End If
                    Dim newEvent As FTEvent = FTObject.addEvent(GateType.表决门)
                    Dim node As ShapeNode = getKN(newEvent.ID, newEvent.Text)
                    node.AttachTo(Me.currentNode, AttachToNode.TopLeft)
                    link = Diagram1.Factory.CreateDiagramLink(currentNode, node)
                    link.Pen = New MindFusion.Drawing.Pen(Me.pencolor, Me.penWidth)
                    Diagram1.Selection.Change(node)
                    link.ZBottom(False)
                    Rearrange()
                    RaiseEvent ContentChanged()
                Case enuStatus.禁门
                    If Not CanAddEvent(parEvent, GateType.禁门) Then
                        MsgBox("无法添加给定类型的事件", MsgBoxStyle.Information, "警告")
                        Exit Sub
                    End If
                    Dim newEvent As FTEvent = FTObject.addEvent(GateType.禁门)
                    Dim node As ShapeNode = getForbiddon(newEvent.ID, newEvent.Text, newEvent.conditionText)
                    node.AttachTo(Me.currentNode, AttachToNode.TopLeft)
                    link = Diagram1.Factory.CreateDiagramLink(currentNode, node)
                    link.Pen = New MindFusion.Drawing.Pen(Me.pencolor, Me.penWidth)
                    Diagram1.Selection.Change(node)
                    link.ZBottom(False)
                    Rearrange()
                    RaiseEvent ContentChanged()
                Case enuStatus.底事件
                    If Not CanAddEvent(parEvent, GateType.底事件) Then
                        MsgBox("无法添加给定类型的事件", MsgBoxStyle.Information, "警告")
                        Exit Sub
                    End If
                    Dim newEvent As FTEvent = FTObject.addEvent(GateType.底事件)
                    Dim node As ShapeNode = getBottom(newEvent.ID, newEvent.Text)
                    node.AttachTo(Me.currentNode, AttachToNode.TopLeft)
                    link = Diagram1.Factory.CreateDiagramLink(currentNode, node)
                    link.Pen = New MindFusion.Drawing.Pen(Me.pencolor, Me.penWidth)
                    Diagram1.Selection.Change(node)
                    link.ZBottom(False)
                    Rearrange()
                    RaiseEvent ContentChanged()
                Case enuStatus.中间事件
                    ' An intermediate event is created with gate 未指定, and the same gate type is
                    ' passed to the check.
                    If Not CanAddEvent(parEvent, GateType.未指定) Then
                        MsgBox("无法添加给定类型的事件", MsgBoxStyle.Information, "警告")
                        Exit Sub
                    End If
                    Dim newEvent As FTEvent = FTObject.addEvent(GateType.未指定)
                    Dim node As ShapeNode = getMiddle(newEvent.ID, newEvent.Text)
                    node.AttachTo(Me.currentNode, AttachToNode.TopLeft)
                    link = Diagram1.Factory.CreateDiagramLink(currentNode, node)
                    link.Pen = New MindFusion.Drawing.Pen(Me.pencolor, Me.penWidth)
                    Diagram1.Selection.Change(node)
                    link.ZBottom(False)
                    Rearrange()
                    RaiseEvent ContentChanged()
                Case enuStatus.转移门
                    If Not CanAddEvent(parEvent, GateType.转移门) Then
                        MsgBox("无法添加给定类型的事件", MsgBoxStyle.Information, "警告")
                        Exit Sub
                    End If
                    Dim newEvent As FTEvent = FTObject.addEvent(GateType.转移门)
                    Dim node As ShapeNode = getTransfer(newEvent.ID, newEvent.Text)
                    node.AttachTo(Me.currentNode, AttachToNode.TopLeft)
                    link = Diagram1.Factory.CreateDiagramLink(currentNode, node)
                    link.Pen = New MindFusion.Drawing.Pen(Me.pencolor, Me.penWidth)
                    Diagram1.Selection.Change(node)
                    link.ZBottom(False)
                    Rearrange()
                    RaiseEvent ContentChanged()
                Case enuStatus.未探明事件
                    If Not CanAddEvent(parEvent, GateType.未探明事件) Then
                        MsgBox("无法添加给定类型的事件", MsgBoxStyle.Information, "警告")
                        Exit Sub
                    End If
                    Dim newEvent As FTEvent = FTObject.addEvent(GateType.未探明事件)
                    Dim node As ShapeNode = getUnknown(newEvent.ID, newEvent.Text)
                    node.AttachTo(Me.currentNode, AttachToNode.TopLeft)
                    link = Diagram1.Factory.CreateDiagramLink(currentNode, node)
                    link.Pen = New MindFusion.Drawing.Pen(Me.pencolor, Me.penWidth)
                    Diagram1.Selection.Change(node)
                    link.ZBottom(False)
                    Rearrange()
                    RaiseEvent ContentChanged()
            End Select
            ' Runs after every left click, including those where status added nothing or the check
            ' stopped early is skipped by Exit Sub.
            Me.ResizeDocument()
        Else
            ' For a right click the context menu is set up per selection. With nothing selected no
            ' menu is shown.
            currentNode = CType(e.Node, ShapeNode)
            If Diagram1.Selection.Nodes.Count = 0 Then Exit Sub
            If Diagram1.Selection.Nodes.Count = 1 Then
                ' With a single selection, the menu opens only when the clicked node is the
                ' selected one.
                If currentNode Is Diagram1.Selection.Nodes.Item(0) Then
                    Me.mnuEdit.Enabled = True
                    Me.mnuAdd.Enabled = True
                    Me.mnuDelete.Enabled = True
                    ' The top event (ID 1) cannot be copied.
                    If CInt(currentNode.Id) = 1 Then
                        Me.mnuCopy.Enabled = False
                    Else
                        Me.mnuCopy.Enabled = True
                    End If

                    ' Paste is offered only while the node kept for copying still exists in the
                    ' diagram.
                    If copyNode IsNot Nothing AndAlso Diagram1.Nodes.Contains(copyNode) Then
                        Me.mnuPaste.Enabled = True
                    Else
                        Me.mnuPaste.Enabled = False
                    End If
                    ' A locked control keeps editing and copying but disables adding, deleting and
                    ' pasting.
                    If Locked Then
                        mnuAdd.Enabled = False
                        mnuDelete.Enabled = False
                        mnuPaste.Enabled = False
                    End If
                    mnuNode.Show(Control.MousePosition)
                Else
                    Exit Sub
                End If
            Else
                ' With several nodes selected only delete can be offered, and only when the
                ' control is not locked.
                Me.mnuEdit.Enabled = False
                Me.mnuAdd.Enabled = False
                If Locked Then
                    Me.mnuDelete.Enabled = False
                Else
                    Me.mnuDelete.Enabled = True
                End If
                Me.mnuCopy.Enabled = False
                Me.mnuPaste.Enabled = False
                mnuNode.Show(Control.MousePosition)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Decides from the parent's gate and its current number of outgoing links, so the result never
    ''' depends on the requested gate type. A NOT gate or an inhibit gate accepts one child: 0 links
    ''' gives True, 1 link gives False. An XOR gate accepts two: 1 link gives True, 2 give False.
    ''' </summary>
    Private Function CanAddEvent(ByVal ParentEvent As FTEvent, ByVal gatetype As GateType) As Boolean
        Dim parentnode As DiagramNode = Me.Diagram1.FindNodeById(ParentEvent.ID)
        Select Case ParentEvent.Gate
            Case GateType.与门
                Return True
            Case GateType.或门
                Return True
            Case GateType.非门
                If CType(parentnode, ShapeNode).OutgoingLinks.Count = 0 Then
                    Return True
                Else
                    Return False
                End If
            Case GateType.顺序与门
                Return True
            Case GateType.异或门
                If CType(parentnode, ShapeNode).OutgoingLinks.Count < 2 Then
                    Return True
                Else
                    Return False
                End If
            Case GateType.表决门
                Return True
            Case GateType.禁门
                If CType(parentnode, ShapeNode).OutgoingLinks.Count = 0 Then
                    Return True
                Else
                    Return False
                End If
            ' Bottom events, transfer gates and unexplored events are leaves and never accept
            ' children.
            Case GateType.底事件
                Return False
            Case GateType.未指定
                Return True
            Case GateType.转移门
                Return False
            Case GateType.未探明事件
                Return False
            ' Gates not listed here, such as the top event's 未指定, accept any number of children.
            Case Else
                Return True
        End Select
        Return True
    End Function

    Private Sub mnuDelete_Click(sender As Object, e As System.EventArgs) Handles mnuDelete.Click
        If MsgBox("是否删除选中的事件？", MsgBoxStyle.YesNo, "警告") = MsgBoxResult.No Then
            Exit Sub
        End If
        ' Selected nodes are removed one per pass, restarting the enumeration each time because
        ' the selection shrinks as nodes leave the diagram.
        While Me.Diagram1.Selection.Nodes.Count() <> 0
            For Each nd As ShapeNode In Me.Diagram1.Selection.Nodes
                Me.Diagram1.Nodes.Remove(nd)
                Exit For
            Next
        End While
        Dim removed As Boolean
        ' Then every event whose node is no longer in the diagram is dropped from the model. Each
        ' pass removes one event and restarts, since Events cannot change during For Each, and a
        ' pass with no removal ends the loop.
        While (True)
            removed = False
            For Each evt As FTEvent In FTObject.Events
                Dim nd As ShapeNode = Diagram1.FindNodeById(evt.ID)
                If nd Is Nothing Then
                    FTObject.Events.Remove(evt)
                    removed = True
                    Exit For
                End If
            Next
            If Not removed Then Exit While
        End While
        RaiseEvent ContentChanged()
    End Sub
    ''' <summary>
    ''' Same sweep as after a deletion, but only bottom events without a node are dropped. Nodeless
    ''' events of other kinds stay in the model.
    ''' </summary>
    Friend Sub TrimBottoms()
        Dim removed As Boolean
        While (True)
            removed = False
            For Each evt As FTEvent In FTObject.Events
                If evt.Gate = GateType.底事件 Then
                    Dim nd As ShapeNode = Diagram1.FindNodeById(evt.ID)
                    If nd Is Nothing Then
                        FTObject.Events.Remove(evt)
                        removed = True
                        Exit For
                    End If
                End If
            Next
            If Not removed Then Exit While
        End While
    End Sub
    Friend Sub RefreshBottomEventText(ByVal vID As Integer)
        ' Copies the event's current text from the model onto every node carrying that ID, so all
        ' nodes for the event show the same text.
        Dim ev As FTEvent = FTObject.getEvent(vID)
        For Each nd As ShapeNode In Me.Diagram1.Nodes
            If nd.Id = vID Then
                nd.Text = ev.Text
            End If
        Next
    End Sub
    Private Sub Diagram1_NodeDoubleClicked(sender As Object, ByVal e As MindFusion.Diagramming.NodeEventArgs) Handles Diagram1.NodeDoubleClicked
        ' A left double-click opens the event dialog. For a part of a group, the group's main item
        ' stands in for the clicked node, as in NodeClicked.
        If e.MouseButton = Windows.Forms.MouseButtons.Left Then
            Dim frm As New frmEvent
            Dim vEvent As FTEvent
            If e.Node.Id IsNot Nothing Then
                currentNode = e.Node
                vEvent = FTObject.getEvent(CInt(currentNode.Id))
            Else
                currentNode = e.Node.MasterGroup.MainItem
                vEvent = FTObject.getEvent(CInt(currentNode.Id))
            End If
            frm.mFTA = Me
            frm.mEvent = vEvent
            ' The gate is read only after the dialog closes, so the node is redrawn for whatever
            ' gate the event has then. Cancelling changes nothing and raises no ContentChanged.
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Select Case vEvent.Gate
                    Case GateType.与门
                        ToAnd(currentNode)
                    Case GateType.或门
                        ToOR(currentNode)
                    Case GateType.非门
                        ToNot(currentNode)
                    Case GateType.异或门
                        ToXOR(currentNode)
                    Case GateType.表决门
                        ToKN(currentNode)
                    Case GateType.顺序与门
                        ToSAnd(currentNode)
                    Case GateType.禁门
                        ToForbiddon(currentNode)
                    Case GateType.底事件
                        ToBottom(currentNode)
                    Case GateType.未指定
                        ToMiddle(currentNode)
                    Case GateType.转移门
                        ToTransfer(currentNode)
                    Case GateType.未探明事件
                        ToUnknown(currentNode)
                End Select
                RaiseEvent ContentChanged()
            End If
        End If
    End Sub

    ''' <summary>
    ''' 输入一个事件ID 返回所有孩子事件node
    ''' </summary>
    ''' <remarks>ID为DiagramNode的id值</remarks>
    Public Function getChildEvents(ByVal ID As Integer) As List(Of FTEvent)
        ' Children are the destinations of the node's outgoing links, in link order, and a node
        ' with no links gives an empty list.
        Dim result As New List(Of FTEvent)
        Dim parentnode As ShapeNode = Me.Diagram1.FindNodeById(ID)
        If parentnode.OutgoingLinks.Count = 0 Then Return result
        For Each lk As DiagramLink In parentnode.OutgoingLinks
            Dim evt As FTEvent = Me.FTObject.getEvent(CInt(lk.Destination.Id))
            result.Add(evt)
        Next
        Return result
    End Function
    ''' <summary>
    ''' 递归调用的方法 所以参数是shapenode 不是diagramnode 否则会造成拆箱失败
    ''' </summary>
    ''' <param name="vNode"></param>
    Private Sub getParentNodes(ByVal vNode As ShapeNode)
        ' Adds every ancestor of vNode to the shared parentnodes list by following incoming links
        ' upward. The Contains check keeps a node reached by two paths from being added or visited
        ' twice and ends the recursion. The list is never cleared here, so entries from earlier
        ' calls stay unless the caller clears it first.
        For Each dLink As DiagramLink In vNode.IncomingLinks
            If Not parentnodes.Contains(dLink.Origin) Then
                parentnodes.Add(dLink.Origin)
                getParentNodes(dLink.Origin)
            End If
        Next
    End Sub
End Class
