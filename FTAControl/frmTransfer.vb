' Dialog that lets the user choose a transfer target for mEvent. It shows the fault tree in a
' TreeView, built from the diagram's links. OK accepts the choice only if it is neither the event
' itself nor one of its ancestors in the diagram, then leaves the chosen text in TranferText. The
' caller must set mFTA and mEvent before the form loads.
Imports MindFusion.Diagramming

Public Class frmTransfer
    Friend mFTA As FTAControl
    Friend mEvent As FTEvent
    Friend TranferText As String

    ''' <summary>
    ''' Rebuilt on every CanTransfer call, to hold all ancestors of mEvent's diagram node.
    ''' </summary>
    Private ParentNodes As List(Of ShapeNode)

    Private Sub frmTransfer_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        If mFTA.FTObject.Events.Count = 0 Then
            Exit Sub
        End If
        Dim firstEvent As FTEvent = mFTA.FTObject.Events(0)
        ' The root label comes from the first event, and traversal starts at the diagram node with
        ' Id 1.
        Dim firstNode As ShapeNode = mFTA.Diagram1.FindNodeById(1)
        Dim firstTreeNode As TreeNode = trvMain.Nodes.Add(firstEvent.Text)
        RecurNodes(firstNode, firstTreeNode)
        trvMain.ExpandAll()
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        If CanTransfer() Then
            TranferText = trvMain.SelectedNode.Text
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub RecurNodes(ByRef vNode As ShapeNode, ByRef vTreeNode As TreeNode)
        ' Depth-first walk along outgoing links. A destination node Id is used as the event ID for
        ' the label. A node reached by several paths is listed once per path.
        For Each vLink As MindFusion.Diagramming.DiagramLink In vNode.OutgoingLinks
            Dim vEventID As Integer = vLink.Destination.Id
            Dim vEvent As FTEvent = mFTA.FTObject.getEvent(vEventID)
            Dim NewTreeNode As TreeNode = vTreeNode.Nodes.Add(vEvent.Text)
            Dim newNode As ShapeNode = mFTA.Diagram1.FindNodeById(vEventID)
            RecurNodes(newNode, NewTreeNode)
        Next
    End Sub

    Private Sub trvMain_AfterSelect(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles trvMain.AfterSelect
        ' Selecting a node is what enables OK, so CanTransfer always has a SelectedNode to read.
        btnOK.Enabled = True
    End Sub

    ''' <summary>
    ''' 判断是否可以选择此处为转移事件
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CanTransfer() As Boolean
        TranferText = trvMain.SelectedNode.Text
        ' The chosen event is found by its label text, compared case-insensitively.
        Dim selectedID As Integer = mFTA.FTObject.getEvent(TranferText).ID
        If TranferText = mEvent.Text Then
            MsgBox("转移事件不能选择为自身", MsgBoxStyle.Information, "警告")
            Return False
        End If
        ParentNodes = New List(Of ShapeNode)
        Dim node As ShapeNode = mFTA.Diagram1.FindNodeById(mEvent.ID)
        getParents(node)
        Dim selectedNode As ShapeNode = mFTA.Diagram1.FindNodeById(selectedID)
        ' Choosing an ancestor as the target would make the tree refer back into itself.
        If ParentNodes.Contains(selectedNode) Then
            MsgBox("转移事件不能选择自身的父事件", MsgBoxStyle.Information, "警告")
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' 寻找所有父事件
    ''' </summary>
    ''' <param name="vCurrentNode"></param>
    ''' <remarks></remarks>
    Private Sub getParents(ByRef vCurrentNode As ShapeNode)
        For Each vLink As DiagramLink In vCurrentNode.IncomingLinks
            Dim parentNode As ShapeNode = vLink.Origin
            ' The visited check adds a shared ancestor only once. For links A→B, A→C, B→D and C→D,
            ' starting at D collects B, A and C.
            If ParentNodes.Contains(parentNode) = False Then
                ParentNodes.Add(parentNode)
                getParents(parentNode)
            End If
        Next
    End Sub
End Class
