' Shows a method's name, comment, per-event input probabilities, target-event selections and
' simulation run count in two grids and text boxes, then validates and writes them back to the
' method object. Saving and executing rebuild the method's InputProbs and SelectEvents from the
' grid rows, using each bottom row's Tag as the event ID; they differ only in the DialogResult
' returned to the caller. Which controls can be edited depends on isSolving and ContainResult, and
' Setcontrol reruns when the method raises ExecuteOver, possibly from another thread. A context
' menu copies one probability to the rows above, below or all rows.
Imports FTAControl
Imports FTAControl.FTAControl

Public Class frmMCMethod

    ''' <summary>
    ''' Must be set before the form is shown, since Load reads it straight away; WithEvents lets
    ''' mMethod_ExecuteOver receive its completion event.
    ''' </summary>
    Friend WithEvents mMethod As MCMethod
    Private mFTA As FTAControl.FTAControl
    ''' <summary>
    ''' Also called again after a result is deleted, so it must fully reset the grids and control
    ''' states from mMethod.
    ''' </summary>
    Private Sub frmMCMethod_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '   加载窗体
        '   窗体加载时初始化窗体数据

        Me.mFTA = Me.mMethod.Project.getfrmFTA(Me.mMethod.FTAName).FtaControl1

        txtName.Text = mMethod.Name
        txtCom.Text = mMethod.Com

        gridBottoms.RowCount = mMethod.InputProbs.Count
        Dim i As Integer

        ' InputProbs keys are event IDs looked up in the tree; a negative stored value means no
        ' probability has been entered yet, so the cell stays blank.
        For i = 0 To mMethod.InputProbs.Count - 1
            Dim aEvent As FTAControl.FTEvent = mFTA.FTObject.getEvent(mMethod.InputProbs.Keys(i))
            gridBottoms.Rows(i).HeaderCell.Value = (i + 1).ToString
            If aEvent.Gate = GateType.底事件 Or aEvent.Gate = GateType.未探明事件 Then
                gridBottoms.Rows(i).Cells(0).Value = aEvent.Text
                If mMethod.InputProbs.Values(i) >= 0 Then
                    gridBottoms.Rows(i).Cells(1).Value = mMethod.InputProbs.Values(i)
                End If
            Else
                gridBottoms.Rows(i).Cells(0).Value = aEvent.conditionText
                If mMethod.InputProbs.Values(i) >= 0 Then
                    gridBottoms.Rows(i).Cells(1).Value = mMethod.InputProbs.Values(i)
                End If
            End If
            ' The ID kept in Tag is what btnOK_Click and btnExecute_Click use as the InputProbs
            ' key, so row order and displayed text don't matter when saving.
            gridBottoms.Rows(i).Tag = aEvent.ID
        Next i

        gridMiddles.RowCount = mMethod.SelectEvents.Count

        ' SelectEvents maps event text (column 1) to its checked state (column 0); validInput
        ' matches that text against the top event.
        For i = 0 To mMethod.SelectEvents.Count - 1
            gridMiddles.Rows(i).HeaderCell.Value = (i + 1).ToString
            gridMiddles.Rows(i).Cells(1).Value = mMethod.SelectEvents.Keys(i)
            gridMiddles.Rows(i).Cells(0).Value = mMethod.SelectEvents.Values(i)
        Next i

        txtTimes.Text = mMethod.Times
        '   计算过或者正在计算，只能查看结果
        If mMethod.isSolving Then
            ' While solving, even OK is disabled, so only Cancel can leave the form.
            Me.txtName.Enabled = False
            Me.txtCom.Enabled = False
            Me.gridBottoms.Columns(1).ReadOnly = True
            Me.gridMiddles.Columns(0).ReadOnly = True
            Me.txtTimes.Enabled = False
            Me.btnDelete.Visible = False
            Me.btnExecute.Enabled = False
            Me.btnOK.Enabled = False
        Else
            Setcontrol()
        End If
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        '   点击取消时退出并撤销修改
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        '   点击确定按钮时保存修改
        If Not validInput() Then Exit Sub

        mMethod.Name = Me.txtName.Text
        mMethod.Com = Me.txtCom.Text

        ' The dictionary is emptied and refilled in grid row order; the values were already
        ' checked by validInput, but they are stored as the cells hold them.
        mMethod.InputProbs.Clear()
        Dim i As Integer
        For i = 0 To gridBottoms.RowCount - 1
            mMethod.InputProbs.Add(gridBottoms.Rows(i).Tag, gridBottoms.Rows(i).Cells(1).Value)
        Next i


        mMethod.SelectEvents.Clear()
        For i = 0 To gridMiddles.RowCount - 1
            mMethod.SelectEvents.Add(gridMiddles.Rows(i).Cells(1).Value, gridMiddles.Rows(i).Cells(0).Value)
        Next i
        ' CDbl then CInt rounds to the nearest integer with ties to even, so "3.7" saves as 4 and
        ' "2.5" as 2.
        mMethod.Times = CInt(CDbl(txtTimes.Text))
        '       界面上标记为关闭
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub


    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        '   删除结果
        If MsgBox("确定删除结果？", MsgBoxStyle.YesNo, "警告") = MsgBoxResult.Yes Then
            ' Reloading right after the delete makes Load call Setcontrol again, which now takes
            ' the no-result branch and reopens editing.
            mMethod.DeleteResult()
            frmMCMethod_Load(Me, New EventArgs)
            frmMain.closeMethodForm(mMethod)

        End If
        ' These main-form refreshes run whether or not the user confirmed the delete.
        frmMain.setMethodNode(mMethod)
        frmMain.SetMethodResultBtn()
    End Sub


    ''' <summary>
    ''' Saves exactly as btnOK_Click does but closes with DialogResult.Yes, which lets the caller
    ''' tell an execute request apart from a plain save.
    ''' </summary>
    Private Sub btnExecute_Click(sender As Object, e As EventArgs) Handles btnExecute.Click
        '   保存当前更改并执行分析
        If Not validInput() Then Exit Sub

        mMethod.Name = Me.txtName.Text
        mMethod.Com = Me.txtCom.Text

        mMethod.InputProbs.Clear()
        Dim i As Integer
        For i = 0 To gridBottoms.RowCount - 1
            mMethod.InputProbs.Add(gridBottoms.Rows(i).Tag, gridBottoms.Rows(i).Cells(1).Value)
        Next i

        mMethod.SelectEvents.Clear()
        For i = 0 To gridMiddles.RowCount - 1
            mMethod.SelectEvents.Add(gridMiddles.Rows(i).Cells(1).Value, gridMiddles.Rows(i).Cells(0).Value)
        Next i
        mMethod.Times = CInt(CDbl(txtTimes.Text))

        Me.DialogResult = DialogResult.Yes
        Me.Close()
    End Sub
    ''' <summary>
    ''' Checks run in order and stop at the first failure, showing one warning and returning False.
    ''' </summary>
    Private Function validInput() As Boolean
        '   检查数据有效性
        '   检验名称和描述是否空白
        Dim frm As frmFTA = mMethod.Project.getfrmFTA(mMethod.FTAName)

        If Trim(txtName.Text).Length = 0 Then
            MsgBox("请输入名称", MsgBoxStyle.Exclamation, "警告")
            Return False
        End If

        ' The uniqueness check is skipped when the trimmed name equals the current one, so keeping
        ' the same name never conflicts with itself.
        If Trim(txtName.Text) <> mMethod.Name Then
            If mMethod.Project.ContainMethodname(frm.Text, txtName.Text) Then
                MsgBox("名称 " & Trim(txtName.Text) & " 已经使用了", MsgBoxStyle.Exclamation, "警告")
                Return False
            End If
        End If
        Dim i As Integer

        For i = 0 To gridBottoms.RowCount - 1
            ' Empty cells are caught before IsNumeric so the user gets the same prompt for blank
            ' and non-numeric input.
            If gridBottoms.Rows(i).Cells(1).Value Is Nothing Then
                MsgBox("请输入 " & gridBottoms.Rows(i).Cells(0).Value & "的发生概率", MsgBoxStyle.Exclamation, "警告")
                Return False
            End If
            If Not IsNumeric(gridBottoms.Rows(i).Cells(1).Value) Then
                MsgBox("请输入 " & gridBottoms.Rows(i).Cells(0).Value & "的发生概率", MsgBoxStyle.Exclamation, "警告")
                Return False
            End If
            Dim temp As Double = CDbl(gridBottoms.Rows(i).Cells(1).Value)
            ' Bounds are inclusive: 0 and 1 pass, 1.2 or -0.1 fail.
            If temp > 1 Or temp < 0 Then
                MsgBox(gridBottoms.Rows(i).Cells(0).Value & "的发生概率应位于[0,1]区间", MsgBoxStyle.Exclamation, "警告")
                Return False
            End If
        Next i

        Dim counter As Integer = 0

        For i = 0 To gridMiddles.RowCount - 1
            If CBool(gridMiddles.Rows(i).Cells(0).Value) Then
                counter += 1
            End If
        Next i
        If counter = 0 Then
            MsgBox("至少选择1个目标事件", MsgBoxStyle.Exclamation, "警告")
            Return False
        End If

        ' Events(0) is taken as the top event; if its row is found unchecked the input is
        ' rejected, and the loop stops at the first matching row.
        For i = 0 To gridMiddles.RowCount - 1
            If gridMiddles.Rows(i).Cells(1).Value.ToString = mFTA.FTObject.Events(0).Text.ToString Then
                If CBool(gridMiddles.Rows(i).Cells(0).Value) = True Then
                    Exit For
                Else
                    MsgBox("定量分析必须选择顶事件", MsgBoxStyle.Exclamation, "警告")
                    Return False
                End If
            End If
        Next i

        If Not IsNumeric(txtTimes.Text) Then
            MsgBox("请输入仿真分析次数", MsgBoxStyle.Exclamation, "警告")
            Return False
        End If
        ' The count is rounded as it is saved, so "0", "-5" and "0.3" are rejected here.
        If CInt(CDbl(txtTimes.Text)) <= 0 Then
            MsgBox("仿真分析次数应大于0", MsgBoxStyle.Exclamation, "警告")
            Return False
        End If

        Return True
    End Function

    Private Sub frmMCMethod_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Detaches the completion handler so a run finishing after this form closes no longer
        ' calls Setcontrol on it.
        RemoveHandler Me.mMethod.ExecuteOver, AddressOf mMethod_ExecuteOver
    End Sub

    ''' <summary>
    ''' Can be raised from a worker thread; Setcontrol handles the switch back to the UI thread.
    ''' </summary>
    Private Sub mMethod_ExecuteOver() Handles mMethod.ExecuteOver
        Setcontrol()
    End Sub
    Private Sub Setcontrol()
        If Me.InvokeRequired Then '   如果在另外的线程中调用此函数，则将其call入本线程
            ' Invoke runs Setcontrol again on the UI thread, where InvokeRequired is False, so the
            ' recursion is one level deep.
            Me.Invoke(New Action(AddressOf Setcontrol))
            Exit Sub
        End If
        ' With a result, only name and comment stay editable and the result can be deleted;
        ' without one, probabilities, target selections and run count open up too.
        If mMethod.ContainResult Then
            '   如果有结果，只允许修改名称和描述并删除结果，其余功能禁用，允许查看结果
            Me.txtName.Enabled = True
            Me.txtCom.Enabled = True
            Me.gridBottoms.Columns(1).ReadOnly = True
            Me.gridMiddles.Columns(0).ReadOnly = True
            Me.txtTimes.Enabled = False
            Me.btnDelete.Visible = True
            Me.btnExecute.Enabled = False
            Me.btnOK.Enabled = True
        Else
            '   如果没结果，全部打开
            Me.txtName.Enabled = True
            Me.txtCom.Enabled = True
            Me.gridBottoms.Columns(1).ReadOnly = True
            Me.gridMiddles.Columns(0).ReadOnly = True
            Me.gridBottoms.Columns(1).ReadOnly = False
            Me.gridMiddles.Columns(0).ReadOnly = False
            Me.txtTimes.Enabled = True
            Me.btnDelete.Visible = False
            Me.btnExecute.Enabled = True
            Me.btnOK.Enabled = True
        End If
    End Sub

    '   实现多元赋值功能
    Private Sub gridBottoms_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles gridBottoms.EditingControlShowing
        '   将当前单元格右键菜单设定为mnuPop
        e.Control.ContextMenuStrip = mnuPop
        '   清除编辑控件自带的右键菜单（Mono下其优先于mnuPop显示）
        e.Control.ContextMenu = Nothing
    End Sub

    ''' <summary>
    ''' CommitEdit first so a value still being typed in the current cell is the one copied.
    ''' </summary>
    Private Sub mnuApplyForward_Click(sender As Object, e As EventArgs) Handles mnuApplyForward.Click
        gridBottoms.CommitEdit(DataGridViewDataErrorContexts.Commit)
        '   向前复制
        Dim rowIndex As Integer
        rowIndex = gridBottoms.CurrentCell.RowIndex
        Dim temp As String
        temp = gridBottoms.CurrentCell.Value
        Dim i As Integer
        ' Fills rows above the current one only, e.g. current row 3 fills rows 0 to 2.
        For i = 0 To rowIndex - 1
            gridBottoms.Rows(i).Cells(1).Value = temp
        Next
    End Sub

    Private Sub mnuApplyBackward_Click(sender As Object, e As EventArgs) Handles mnuApplyBackward.Click
        gridBottoms.CommitEdit(DataGridViewDataErrorContexts.Commit)
        '   向后复制
        Dim rowIndex As Integer
        rowIndex = gridBottoms.CurrentCell.RowIndex
        Dim temp As String
        temp = gridBottoms.CurrentCell.Value
        Dim i As Integer
        ' Fills rows below the current one, leaving it and earlier rows unchanged.
        For i = rowIndex + 1 To gridBottoms.RowCount - 1
            gridBottoms.Rows(i).Cells(1).Value = temp
        Next
    End Sub

    Private Sub mnuApplyAll_Click(sender As Object, e As EventArgs) Handles mnuApplyAll.Click
        gridBottoms.CommitEdit(DataGridViewDataErrorContexts.Commit)
        '   向前向后复制
        Dim rowIndex As Integer
        rowIndex = gridBottoms.CurrentCell.RowIndex
        Dim temp As String
        temp = gridBottoms.CurrentCell.Value
        Dim i As Integer
        ' Overwrites every row, including the current one.
        For i = 0 To gridBottoms.RowCount - 1
            gridBottoms.Rows(i).Cells(1).Value = temp
        Next
    End Sub

    Private Sub gridBottoms_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles gridBottoms.CurrentCellDirtyStateChanged
        ' Committing on every change keeps cell values current, so menu copies and validation see
        ' the latest edit.
        gridBottoms.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub

    Private Sub gridBottoms_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles gridBottoms.DataError, gridMiddles.DataError
        ' Cancelling suppresses the grid's default error dialog; bad probability values are
        ' reported later by validInput instead.
        e.Cancel = True
    End Sub

End Class
