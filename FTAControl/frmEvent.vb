''' <summary>
''' A modal dialog for editing one fault-tree event. Load copies mEvent's name, comment and
''' gate-specific data into the controls and shows the panel that the gate needs.
''' comGate_SelectedIndexChanged refuses gate changes that the event's children or its place as top
''' event do not allow, and btnOK_Click runs Valid before writing the controls back into mEvent and
''' into the tooltip of mFTA.currentNode. The caller must set mFTA and mEvent before showing the
''' form, and the combo index order 0 to 10 is the shared key that ties the three Select blocks to
''' the GateType values. ContainEvent backs every name check, and DialogResult is OK only after a
''' successful save.
''' </summary>
Public Class frmEvent
    ''' <summary>
    ''' Owning control; gives access to the event list (FTObject.Events), the child lookup, the
    ''' selected node and the Locked flag. Load dereferences it, so it must be set before the form
    ''' is shown.
    ''' </summary>
    Public mFTA As FTAControl
    ''' <summary>
    ''' Event being edited; changes are written straight into it. In the reuse path of btnOK_Click
    ''' it is swapped for another existing event.
    ''' </summary>
    Public mEvent As FTEvent
    ''' <summary>
    ''' Last combo text accepted by the gate checks; a refused selection is undone by writing this
    ''' back into comGate.Text.
    ''' </summary>
    Public gatetext As String

    ''' <summary>
    ''' Fills the controls from mEvent and picks which of the three side panels (k value, condition,
    ''' transfer) is visible and docked to fill.
    ''' </summary>
    Private Sub frmEvent_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Detach the change handler while the combo text is set from code, so the child-count and
        ' top-event checks do not run, and no warnings are shown, for the gate the event already
        ' has.
        RemoveHandler comGate.SelectedIndexChanged, AddressOf comGate_SelectedIndexChanged
        Me.txtName.Text = mEvent.Text
        Me.txtCom.Text = mEvent.Com
        ' Only the two leaf kinds below turn the probability box back on; every other gate keeps
        ' it disabled.
        txtProb.Enabled = False

        Select Case mEvent.Gate
            Case GateType.与门
                Me.comGate.Text = "与门"
                pankn.Visible = False
                panCondition.Visible = False
                panTransfer.Visible = False
            Case GateType.或门
                Me.comGate.Text = "或门"
                pankn.Visible = False
                panCondition.Visible = False
                panTransfer.Visible = False
            Case GateType.非门
                Me.comGate.Text = "非门"
                pankn.Visible = False
                panCondition.Visible = False
                panTransfer.Visible = False
            Case GateType.异或门
                Me.comGate.Text = "异或门"
                pankn.Visible = False
                panCondition.Visible = False
                panTransfer.Visible = False
            Case GateType.表决门
                Me.comGate.Text = "表决门"
                pankn.Visible = True
                panCondition.Visible = False
                panTransfer.Visible = False
                pankn.Dock = DockStyle.Fill
                ' K of 0 or less is treated as unset and leaves the box blank.
                If mEvent.K > 0 Then
                    txtk.Text = mEvent.K
                End If
            Case GateType.顺序与门
                Me.comGate.Text = "顺序与门"
                pankn.Visible = False
                panCondition.Visible = True
                panTransfer.Visible = False
                panCondition.Dock = DockStyle.Fill
                txtConditionName.Text = mEvent.conditionText
                txtConditionCom.Text = mEvent.ConditionCom
                ' A negative ConditionProb (btnOK_Click stores -1 for a blank box) means no value,
                ' so the box stays empty; 0 itself is shown.
                If mEvent.ConditionProb >= 0 Then
                    txtConditionProb.Text = mEvent.ConditionProb
                End If
            Case GateType.禁门
                Me.comGate.Text = "禁门"
                pankn.Visible = False
                panCondition.Visible = True
                panTransfer.Visible = False
                panCondition.Dock = DockStyle.Fill
                txtConditionName.Text = mEvent.conditionText
                txtConditionCom.Text = mEvent.ConditionCom
                If mEvent.ConditionProb >= 0 Then
                    txtConditionProb.Text = mEvent.ConditionProb
                End If
            Case GateType.底事件
                txtProb.Enabled = True
                Me.comGate.Text = "底事件"
                ' Prob below 0 is the unset marker (-1 from btnOK_Click), so the box is left
                ' blank; any value from 0 upward is shown.
                If mEvent.Prob < 0 Then
                Else
                    txtProb.Text = mEvent.Prob
                End If
                pankn.Visible = False
                panCondition.Visible = False
                panTransfer.Visible = False

            Case GateType.未指定
                Me.comGate.Text = "中间事件"
                pankn.Visible = False
                panCondition.Visible = False
                panTransfer.Visible = False
            Case GateType.转移门
                Me.comGate.Text = "转移门"
                Me.txtTransfer.Text = mEvent.TranferText
                pankn.Visible = False
                panCondition.Visible = False
                panTransfer.Visible = True
                panTransfer.Dock = DockStyle.Fill
            Case GateType.未探明事件
                txtProb.Enabled = True
                Me.comGate.Text = "未探明事件"
                If mEvent.Prob < 0 Then
                Else
                    txtProb.Text = mEvent.Prob
                End If
                pankn.Visible = False
                panCondition.Visible = False
                panTransfer.Visible = False

        End Select
        ' Seed the undo value with the gate shown now, so the first refused switch returns to it.
        gatetext = comGate.Text
        ' Reattach only after the combo holds its initial value, so later changes come from the
        ' user and are checked.
        AddHandler comGate.SelectedIndexChanged, AddressOf comGate_SelectedIndexChanged
        ' A locked tree gets a read-only view; the comment box, the condition comment and the
        ' condition probability are not disabled by this block.
        If mFTA.Locked Then
            Me.txtName.Enabled = False
            Me.comGate.Enabled = False
            Me.txtProb.Enabled = False
            Me.txtConditionName.Enabled = False
            Me.txtk.Enabled = False
            Me.txtTransfer.Enabled = False
            Me.btnTransfer.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Leaves mEvent as it is and reports Cancel to the caller.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes the dialog back into the model. The combo index decides the GateType, and each branch
    ''' also refreshes the node's tooltip. Exits without closing when Valid fails or a name clash
    ''' stops the save.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Valid() = False Then
            Exit Sub
        End If

        Dim newName As String
        Dim oldName As String = mEvent.Text
        ' The stored name is the trimmed box text; the comparison below ignores letter case, so
        ' "G1" to "g1" counts as unchanged.
        newName = Trim(txtName.Text)

        ' Renamed branch: every case writes the new name; index 7 also resolves clashes with
        ' existing events.
        If newName.ToLower <> oldName.ToLower Then
            Select Case comGate.SelectedIndex
                Case 0
                    mEvent.Text = newName
                    mEvent.Gate = GateType.与门
                    mEvent.Com = txtCom.Text
                    mFTA.currentNode.ToolTip = mEvent.Com
                Case 1
                    mEvent.Text = newName
                    mEvent.Gate = GateType.或门
                    mEvent.Com = txtCom.Text
                    mFTA.currentNode.ToolTip = mEvent.Com
                Case 2
                    mEvent.Text = newName
                    mEvent.Gate = GateType.非门
                    mEvent.Com = txtCom.Text
                    mFTA.currentNode.ToolTip = mEvent.Com
                Case 3
                    mEvent.Text = newName
                    mEvent.Gate = GateType.异或门
                    mEvent.Com = txtCom.Text
                    mFTA.currentNode.ToolTip = mEvent.Com
                Case 4
                    mEvent.Text = newName
                    mEvent.Gate = GateType.表决门
                    ' Blank k keeps the old K; a filled box was already checked by Valid to be a
                    ' whole count from 1 up to the number of child events.
                    If Trim(txtk.Text).Length <> 0 Then
                        mEvent.K = txtk.Text
                    End If
                    mEvent.Com = txtCom.Text
                    mFTA.currentNode.ToolTip = mEvent.Com
                Case 5
                    mEvent.Text = newName
                    mEvent.Gate = GateType.顺序与门
                    mEvent.Com = txtCom.Text
                    mEvent.conditionText = txtConditionName.Text
                    If Trim(txtConditionProb.Text).Length <> 0 Then
                        ' Valid has already confirmed the text is numeric and within [0,1] before
                        ' this CDbl runs.
                        mEvent.ConditionProb = CDbl(txtConditionProb.Text)
                    Else
                        ' -1 marks "no condition probability", read back as blank by Load.
                        mEvent.ConditionProb = -1

                    End If
                    mEvent.ConditionCom = txtConditionCom.Text
                    ' Conditional gates put the condition comment on a second tooltip line after
                    ' the label.
                    mFTA.currentNode.ToolTip = mEvent.Com & vbCrLf & "条件：" & txtConditionCom.Text
                Case 6
                    mEvent.Text = newName
                    mEvent.Gate = GateType.禁门
                    mEvent.Com = txtCom.Text
                    mEvent.conditionText = txtConditionName.Text
                    If Trim(txtConditionProb.Text).Length <> 0 Then
                        mEvent.ConditionProb = CDbl(txtConditionProb.Text)
                    Else
                        mEvent.ConditionProb = -1

                    End If
                    mEvent.ConditionCom = txtConditionCom.Text
                    mFTA.currentNode.ToolTip = mEvent.Com & vbCrLf & "条件：" & txtConditionCom.Text
                Case 7
                    '将转移门、未探明事件等转化为底事件
                    If ContainEvent(newName) Then
                        Dim findevent As FTEvent
                        findevent = mFTA.FTObject.getEvent(newName)
                        ' ContainEvent also matches condition names, so a clash can exist without
                        ' getEvent returning an event; that case is treated as an ordinary
                        ' duplicate.
                        If findevent Is Nothing Then
                            MsgBox("事件代号 " & newName & "已经使用了", MsgBoxStyle.Information, "警告")
                            Exit Sub
                        Else
                            If findevent.Gate = GateType.底事件 Then
                                Dim mresult As MsgBoxResult
                                mresult = MsgBox("底事件 " & newName & "已经存在，是否重复使用？", MsgBoxStyle.YesNo, "警告")
                                If mresult = MsgBoxResult.Yes Then
                                    ' Rewrites the shared event's name with the letters as typed,
                                    ' since the match ignored case.
                                    findevent.Text = newName
                                    If Trim(txtProb.Text).Length <> 0 Then
                                        findevent.Prob = txtProb.Text
                                    End If
                                    ' From here on every write below goes to the shared event, not
                                    ' the one that opened the dialog.
                                    mEvent = findevent
                                    ' Lets the control update the text of the nodes that show this
                                    ' shared event.
                                    mFTA.RefreshBottomEventText(findevent.ID)
                                Else
                                    Exit Sub
                                End If
                            Else
                                MsgBox("事件代号 " & newName & "已经使用了", MsgBoxStyle.Information, "警告")
                                Exit Sub
                            End If
                        End If
                    Else
                        mEvent.Text = newName
                    End If
                    ' Runs for both the reused event and a plain rename, so the probability and
                    ' comment below overwrite the shared event's values too; a blank probability
                    ' box sets it to -1.
                    mEvent.Gate = GateType.底事件
                    If Trim(txtProb.Text).Length <> 0 Then
                        mEvent.Prob = txtProb.Text
                    Else
                        mEvent.Prob = -1
                    End If
                    mEvent.Com = txtCom.Text

                    ' Point the selected node at the event now in mEvent, which differs from the
                    ' original one after a reuse.
                    mFTA.currentNode.Id = mEvent.ID
                    mFTA.currentNode.ToolTip = mEvent.Com
                    ' Called only in this leaf path, after the node may have been repointed to a
                    ' shared event.
                    mFTA.TrimBottoms()
                Case 8
                    mEvent.Text = newName
                    mEvent.Gate = GateType.未指定
                    mEvent.Com = txtCom.Text
                    mFTA.currentNode.ToolTip = mEvent.Com
                Case 9
                    mEvent.Text = newName
                    mEvent.Gate = GateType.转移门
                    mEvent.Com = txtCom.Text
                    ' A blank transfer box keeps the previous TranferText in the renamed branch.
                    If Trim(txtTransfer.Text).Length <> 0 Then
                        mEvent.TranferText = txtTransfer.Text
                    End If
                    mFTA.currentNode.ToolTip = mEvent.Com
                Case 10
                    mEvent.Text = newName
                    mEvent.Gate = GateType.未探明事件
                    If Trim(txtProb.Text).Length <> 0 Then
                        mEvent.Prob = txtProb.Text
                    Else
                        mEvent.Prob = -1
                    End If
                    mEvent.Com = txtCom.Text
                    mFTA.currentNode.ToolTip = mEvent.Com

            End Select
        Else
            ' Name unchanged apart from letter case: Text is left as it was, except in index 9,
            ' which writes the trimmed name.
            Select Case comGate.SelectedIndex
                Case 0
                    mEvent.Gate = GateType.与门
                    mEvent.Com = txtCom.Text
                    mFTA.currentNode.ToolTip = mEvent.Com
                Case 1
                    mEvent.Gate = GateType.或门
                    mEvent.Com = txtCom.Text
                    mFTA.currentNode.ToolTip = mEvent.Com
                Case 2
                    mEvent.Gate = GateType.非门
                    mEvent.Com = txtCom.Text
                    mFTA.currentNode.ToolTip = mEvent.Com
                Case 3
                    mEvent.Gate = GateType.异或门
                    mEvent.Com = txtCom.Text
                    mFTA.currentNode.ToolTip = mEvent.Com
                Case 4
                    mEvent.Gate = GateType.表决门
                    If Trim(txtk.Text).Length <> 0 Then
                        mEvent.K = txtk.Text
                    End If
                    mEvent.Com = txtCom.Text
                    mFTA.currentNode.ToolTip = mEvent.Com
                Case 5
                    mEvent.Gate = GateType.顺序与门
                    mEvent.conditionText = txtConditionName.Text
                    If Trim(txtConditionProb.Text).Length <> 0 Then
                        mEvent.ConditionProb = CDbl(txtConditionProb.Text)
                    Else
                        mEvent.ConditionProb = -1
                    End If
                    mEvent.ConditionCom = txtConditionCom.Text
                    mEvent.Com = txtCom.Text
                    mFTA.currentNode.ToolTip = mEvent.Com & vbCrLf & "条件：" & txtConditionCom.Text
                Case 6
                    mEvent.Gate = GateType.禁门
                    mEvent.conditionText = txtConditionName.Text
                    If Trim(txtConditionProb.Text).Length <> 0 Then
                        mEvent.ConditionProb = CDbl(txtConditionProb.Text)
                    Else
                        mEvent.ConditionProb = -1

                    End If
                    mEvent.ConditionCom = txtConditionCom.Text
                    mEvent.Com = txtCom.Text
                    mFTA.currentNode.ToolTip = mEvent.Com & vbCrLf & "条件：" & txtConditionCom.Text
                Case 7
                    mEvent.Gate = GateType.底事件
                    If Trim(txtProb.Text).Length <> 0 Then
                        mEvent.Prob = txtProb.Text
                    Else
                        mEvent.Prob = -1
                    End If
                    mEvent.Com = txtCom.Text
                    mFTA.currentNode.ToolTip = mEvent.Com
                Case 8
                    mEvent.Gate = GateType.未指定
                    mEvent.Com = txtCom.Text
                    mFTA.currentNode.ToolTip = mEvent.Com
                Case 9
                    mEvent.Text = newName
                    mEvent.Gate = GateType.转移门
                    mEvent.Com = txtCom.Text
                    ' Unlike the renamed branch, a blank box here clears TranferText.
                    mEvent.TranferText = txtTransfer.Text

                    mFTA.currentNode.ToolTip = mEvent.Com
                Case 10
                    mEvent.Gate = GateType.未探明事件
                    If Trim(txtProb.Text).Length <> 0 Then
                        mEvent.Prob = txtProb.Text
                    Else
                        mEvent.Prob = -1
                    End If
                    mEvent.Com = txtCom.Text
                    mFTA.currentNode.ToolTip = mEvent.Com
            End Select
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Vets each new combo choice against the tree shape before showing the matching panel. On
    ''' refusal it warns and writes gatetext back into the combo, which reselects the earlier entry
    ''' and re-enters this handler for it.
    ''' </summary>
    Private Sub comGate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comGate.SelectedIndexChanged
        Select Case comGate.SelectedIndex
            Case 0
                gatetext = comGate.Text
                txtProb.Enabled = False
                pankn.Visible = False
                panCondition.Visible = False
                panTransfer.Visible = False
            Case 1
                gatetext = comGate.Text
                txtProb.Enabled = False
                pankn.Visible = False
                panCondition.Visible = False
                panTransfer.Visible = False
            Case 2
                Dim chevents As List(Of FTEvent)
                chevents = mFTA.getChildEvents(mEvent.ID)
                ' With 2 children this entry is refused (2 >= 2), while 1 child or none is
                ' accepted.
                If chevents.Count >= 2 Then
                    MsgBox("逻辑门无法切换为非门", MsgBoxStyle.Information, "警告")
                    Me.comGate.Text = gatetext
                Else
                    gatetext = comGate.Text
                    txtProb.Enabled = False
                    pankn.Visible = False
                    panCondition.Visible = False
                    panTransfer.Visible = False
                End If
            Case 3
                Dim chevents As List(Of FTEvent)
                chevents = mFTA.getChildEvents(mEvent.ID)
                ' Here the limit is 3: two children are accepted, a third makes the switch fail.
                If chevents.Count >= 3 Then
                    MsgBox("逻辑门无法切换为异或门", MsgBoxStyle.Information, "警告")
                    Me.comGate.Text = gatetext
                Else
                    gatetext = comGate.Text
                    txtProb.Enabled = False
                    pankn.Visible = False
                    panCondition.Visible = False
                    panTransfer.Visible = False
                End If
            Case 4
                gatetext = comGate.Text
                txtProb.Enabled = False
                pankn.Visible = True
                panCondition.Visible = False
                panTransfer.Visible = False
                pankn.Dock = DockStyle.Fill
            Case 5
                gatetext = comGate.Text
                txtProb.Enabled = False
                pankn.Visible = False
                panCondition.Visible = True
                panTransfer.Visible = False
                panCondition.Dock = DockStyle.Fill
                ' Preloads the condition name already stored on the event; no child count check
                ' applies to this entry.
                txtConditionName.Text = mEvent.conditionText
            Case 6
                Dim chevents As List(Of FTEvent)
                chevents = mFTA.getChildEvents(mEvent.ID)
                ' Same limit as index 2: at most one child may exist.
                If chevents.Count >= 2 Then
                    MsgBox("逻辑门无法切换为禁门", MsgBoxStyle.Information, "警告")
                    Me.comGate.Text = gatetext
                Else
                    gatetext = comGate.Text
                    txtProb.Enabled = False
                    pankn.Visible = False
                    panCondition.Visible = True
                    panTransfer.Visible = False
                    panCondition.Dock = DockStyle.Fill
                    txtConditionName.Text = mEvent.conditionText
                End If
            Case 7
                ' The event at index 0 of Events is the top event and can never become
                ' a leaf type.
                If mEvent Is mFTA.FTObject.Events(0) Then
                    MsgBox("顶事件无法切换为底事件", MsgBoxStyle.Information, "警告")
                    Me.comGate.Text = gatetext
                    Exit Sub
                End If
                Dim chevents As List(Of FTEvent)
                chevents = mFTA.getChildEvents(mEvent.ID)
                ' A leaf type can have no inputs, so any child at all blocks the switch.
                If chevents.Count >= 1 Then
                    MsgBox("逻辑门无法切换为底事件", MsgBoxStyle.Information, "警告")
                    Me.comGate.Text = gatetext
                Else
                    gatetext = comGate.Text
                    ' Enabling the box is the only step that lets the user type a probability for
                    ' this kind.
                    txtProb.Enabled = True
                    pankn.Visible = False
                    panCondition.Visible = False
                    panTransfer.Visible = False
                End If
            Case 8
                gatetext = comGate.Text
                txtProb.Enabled = False
                pankn.Visible = False
                panCondition.Visible = False
                panTransfer.Visible = False
            Case 9
                ' Same top-event and no-children rules as index 7 apply to this entry and to index
                ' 10.
                If mEvent Is mFTA.FTObject.Events(0) Then
                    MsgBox("顶事件无法切换为转移门", MsgBoxStyle.Information, "警告")
                    Me.comGate.Text = gatetext
                    Exit Sub
                End If
                Dim chevents As List(Of FTEvent)
                chevents = mFTA.getChildEvents(mEvent.ID)
                If chevents.Count >= 1 Then
                    MsgBox("逻辑门无法切换为转移门", MsgBoxStyle.Information, "警告")
                    Me.comGate.Text = gatetext
                Else
                    gatetext = comGate.Text
                    txtProb.Enabled = False
                    pankn.Visible = False
                    panCondition.Visible = False
                    panTransfer.Visible = True
                    panTransfer.Dock = DockStyle.Fill
                End If
            Case 10
                If mEvent Is mFTA.FTObject.Events(0) Then
                    MsgBox("顶事件无法切换为未探明事件", MsgBoxStyle.Information, "警告")
                    Me.comGate.Text = gatetext
                    Exit Sub
                End If
                Dim chevents As List(Of FTEvent)
                chevents = mFTA.getChildEvents(mEvent.ID)
                If chevents.Count >= 1 Then
                    MsgBox("逻辑门无法切换为未探明事件", MsgBoxStyle.Information, "警告")
                    Me.comGate.Text = gatetext
                Else
                    gatetext = comGate.Text
                    txtProb.Enabled = True
                    pankn.Visible = False
                    panCondition.Visible = False
                    panTransfer.Visible = False
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Checks the dialog before btnOK_Click writes anything. It shows a message and returns False
    ''' on the first problem found. Every index except 7 rejects a name already used by another
    ''' event or condition; the leaf index 7 checks only the probability, because btnOK_Click
    ''' handles its name clashes.
    ''' </summary>
    Private Function Valid() As Boolean

        Dim newName As String
        newName = Trim(txtName.Text)

        If Trim(txtName.Text).Length = 0 Then

            MsgBox("请输入事件代号", MsgBoxStyle.Information, "警告")

            Return False

        Else
            ' Tested on the raw box text, before trimming.
            If txtName.Text.StartsWith("-") Then
                MsgBox("事件代号不能以""-""开始", MsgBoxStyle.Information, "警告")
                Return False
            End If
            Select Case comGate.SelectedIndex
                Case 0
                    '新建与门事件时，检测是否与其他事件代号重复
                    '或通过本窗体修改时，检测是否与其它事件代号重复
                    If ContainEvent(newName) = True Then
                        MsgBox("事件代号 " & newName & "已经使用了", MsgBoxStyle.Information, "警告")
                        Return False
                    End If
                Case 1
                    If ContainEvent(newName) = True Then
                        MsgBox("事件代号 " & newName & "已经使用了", MsgBoxStyle.Information, "警告")
                        Return False
                    End If
                Case 2
                    If ContainEvent(newName) = True Then
                        MsgBox("事件代号 " & newName & "已经使用了", MsgBoxStyle.Information, "警告")
                        Return False
                    End If
                Case 3
                    If ContainEvent(newName) = True Then
                        MsgBox("事件代号 " & newName & "已经使用了", MsgBoxStyle.Information, "警告")
                        Return False
                    End If
                Case 4
                    If ContainEvent(newName) = True Then
                        MsgBox("事件代号 " & newName & "已经使用了", MsgBoxStyle.Information, "警告")
                        Return False
                    Else
                        Dim chevents As List(Of FTEvent)
                        ' The child count is the upper bound for k below.
                        chevents = mFTA.getChildEvents(mEvent.ID)

                        If Trim(txtk.Text).Length <> 0 Then

                            If IsNumeric(txtk.Text) = False Then

                                MsgBox("请输入表决常数", MsgBoxStyle.Information, "警告")

                                Return False

                            Else
                                ' IsNumeric accepts decimals and CInt rounds them, so "2.5"
                                ' becomes 2 (ties go to the even number) and passes if at least
                                ' two children exist; with 3 children, "4" is rejected.
                                If CInt(txtk.Text) <= 0 Or CInt(txtk.Text) > chevents.Count Then
                                    MsgBox("表决常数应大于0，且不大于输入事件个数", MsgBoxStyle.Information, "警告")
                                    Return False
                                End If

                            End If

                        End If
                    End If
                Case 5
                    If ContainEvent(newName) = True Then
                        MsgBox("事件代号 " & newName & "已经使用了", MsgBoxStyle.Information, "警告")
                        Return False
                    Else
                        If Trim(txtConditionName.Text).Length = 0 Then
                            MsgBox("请输入条件代号", MsgBoxStyle.Information, "警告")
                            Return False
                        End If
                        ' Case-insensitive and on the untrimmed text of both boxes, so "C1"
                        ' against "c1" is refused.
                        If txtConditionName.Text.ToLower = txtName.Text.ToLower Then
                            MsgBox("条件代号不能与事件代号相同", MsgBoxStyle.Information, "警告")
                            Return False
                        End If
                        Dim conditionName As String
                        conditionName = Trim(txtConditionName.Text)
                        ' ContainEvent skips mEvent itself, so keeping this event's own earlier
                        ' condition name passes.
                        If ContainEvent(conditionName) = True Then
                            MsgBox("条件代号 " & conditionName & "已经使用了", MsgBoxStyle.Information, "警告")
                            Return False
                        Else
                            If Trim(txtConditionProb.Text).Length <> 0 Then
                                If IsNumeric(txtConditionProb.Text) = False Then

                                    MsgBox("请输入条件概率", MsgBoxStyle.Information, "警告")

                                    Return False

                                Else
                                    ' Both ends are allowed: 0 and 1 pass, 1.01 fails.
                                    If CDbl(txtConditionProb.Text) < 0 Or CDbl(txtConditionProb.Text) > 1 Then
                                        MsgBox("条件概率应位于[0,1]区间", MsgBoxStyle.Information, "警告")
                                        Return False
                                    End If

                                End If
                            End If

                        End If

                    End If
                Case 6
                    If ContainEvent(newName) = True Then
                        MsgBox("事件代号 " & newName & "已经使用了", MsgBoxStyle.Information, "警告")
                        Return False
                    Else
                        If Trim(txtConditionName.Text).Length = 0 Then
                            MsgBox("请输入条件代号", MsgBoxStyle.Information, "警告")
                            Return False
                        End If
                        If txtConditionName.Text.ToLower = txtName.Text.ToLower Then
                            MsgBox("条件代号不能与事件代号相同", MsgBoxStyle.Information, "警告")
                            Return False
                        End If
                        Dim conditionName As String
                        conditionName = Trim(txtConditionName.Text)
                        If ContainEvent(conditionName) = True Then
                            MsgBox("条件代号 " & conditionName & "已经使用了", MsgBoxStyle.Information, "警告")
                            Return False
                        Else
                            If Trim(txtConditionProb.Text).Length <> 0 Then
                                If IsNumeric(txtConditionProb.Text) = False Then

                                    MsgBox("请输入条件概率", MsgBoxStyle.Information, "警告")

                                    Return False
                                Else
                                    If CDbl(txtConditionProb.Text) < 0 Or CDbl(txtConditionProb.Text) > 1 Then
                                        MsgBox("条件概率应位于[0,1]区间", MsgBoxStyle.Information, "警告")
                                        Return False
                                    End If
                                End If
                            End If
                        End If
                    End If
                Case 7
                    ' A blank probability passes and is later stored as -1.
                    If Trim(txtProb.Text).Length <> 0 Then
                        If Not IsNumeric(txtProb.Text) Then

                            MsgBox("请输入发生概率", MsgBoxStyle.Information, "警告")

                            Return False
                        Else
                            If CDbl(txtProb.Text) < 0 Or CDbl(txtProb.Text) > 1 Then
                                MsgBox("发生概率应位于[0,1]区间", MsgBoxStyle.Information, "警告")
                                Return False
                            End If
                        End If

                    End If
                Case 8
                    If ContainEvent(newName) = True Then
                        MsgBox("事件代号 " & newName & "已经使用了", MsgBoxStyle.Information, "警告")
                        Return False
                    End If

                Case 9
                    If ContainEvent(newName) = True Then
                        MsgBox("事件代号 " & newName & "已经使用了", MsgBoxStyle.Information, "警告")
                        Return False
                    End If
                    If Trim(txtTransfer.Text).Length <> 0 Then
                        '检查是否存在死循环
                        Dim oldTransfer As String
                        oldTransfer = mEvent.TranferText
                        ' The transfer target is set on mEvent so getSequence can test the tree
                        ' with it. It is restored only on failure; on success it stays set, and
                        ' btnOK_Click writes it again.
                        mEvent.TranferText = txtTransfer.Text
                        If mFTA.getSequence Then
                        Else
                            MsgBox("选择的转移事件导致故障树存在逻辑死循环", MsgBoxStyle.Information, "警告")
                            mEvent.TranferText = oldTransfer
                            Return False
                        End If
                    End If


                Case 10
                    If ContainEvent(newName) = True Then
                        MsgBox("事件代号 " & newName & "已经使用了", MsgBoxStyle.Information, "警告")
                        Return False
                    End If
                    If Trim(txtProb.Text).Length <> 0 Then
                        If Not IsNumeric(txtProb.Text) Then

                            MsgBox("请输入发生概率", MsgBoxStyle.Information, "警告")

                            Return False
                        Else
                            If CDbl(txtProb.Text) < 0 Or CDbl(txtProb.Text) > 1 Then
                                MsgBox("发生概率应位于[0,1]区间", MsgBoxStyle.Information, "警告")
                                Return False
                            End If
                        End If

                    End If
            End Select
        End If

        Return True

    End Function

    ''' <summary>
    ''' True when any event other than mEvent, compared by reference, has this name or, for the two
    ''' conditional gate types, this condition name, ignoring case. For example, "c1" matches
    ''' another conditional gate whose condition is "C1".
    ''' </summary>
    Private Function ContainEvent(ByVal EventText As String) As Boolean
        For Each e As FTEvent In mFTA.FTObject.Events

            If e IsNot mEvent Then
                If e.Text.ToLower = EventText.ToLower Then
                    Return True
                Else
                    If (e.Gate = GateType.顺序与门 Or e.Gate = GateType.禁门) Then
                        If e.conditionText.ToLower = EventText.ToLower Then
                            Return True
                        End If
                    End If
                End If
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' Opens the transfer picker for the same tree and event. Only on OK is its TranferText copied
    ''' into the box; mEvent is not changed until the main dialog's OK.
    ''' </summary>
    Private Sub btnTransfer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTransfer.Click
        Dim mfrmTransfer As New frmTransfer
        mfrmTransfer.mFTA = Me.mFTA
        mfrmTransfer.mEvent = Me.mEvent
        If mfrmTransfer.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txtTransfer.Text = mfrmTransfer.TranferText

        End If
    End Sub
End Class
