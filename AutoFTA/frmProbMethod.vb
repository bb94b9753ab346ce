Imports FTAControl

''' <summary>
''' 定量分析的编辑窗口，同 frmMCMethod：确定保存（OK），执行保存并要求执行（Yes），取消不保存（Cancel）。
''' </summary>
Public Class frmProbMethod

    ''' <summary>
    ''' Load reads mMethod straight away, so the caller must set it before showing the form. Because
    ''' it is declared WithEvents, the Handles clause on mMethod_ExecuteOver is wired to whichever
    ''' method object is assigned here.
    ''' </summary>
    Friend WithEvents mMethod As ProbMethod
    ''' <summary>
    ''' This field is filled in Load from the method's own fault tree. validInput uses its first
    ''' event as the top event.
    ''' </summary>
    Private mFTA As FTAControl.FTAControl

    Private Sub frmProbMethod_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '   加载窗体
        '   窗体加载时初始化窗体数据
        Me.mFTA = Me.mMethod.Project.getfrmFTA(Me.mMethod.FTAName).FtaControl1

        txtName.Text = mMethod.Name
        txtCom.Text = mMethod.Com

        ' Row i shows entry i of InputProbs, read by position through Keys and Values. The key is
        ' passed to getEvent, so each key must be the ID of an event in this tree.
        gridBottoms.RowCount = mMethod.InputProbs.Count
        Dim i As Integer
        For i = 0 To mMethod.InputProbs.Count - 1
            Dim aEvent As FTAControl.FTEvent = mFTA.FTObject.getEvent(mMethod.InputProbs.Keys(i))
            gridBottoms.Rows(i).HeaderCell.Value = (i + 1).ToString
            ' Events are shown by their text, gate conditions by their condition text.
            If aEvent.Gate = GateType.底事件 Or aEvent.Gate = GateType.未探明事件 Then
                gridBottoms.Rows(i).Cells(0).Value = aEvent.Text
            Else
                gridBottoms.Rows(i).Cells(0).Value = aEvent.conditionText
            End If
            ' A negative stored probability means none was entered, so the cell stays empty.
            If mMethod.InputProbs.Values(i) >= 0 Then
                gridBottoms.Rows(i).Cells(1).Value = mMethod.InputProbs.Values(i)
            Else
                gridBottoms.Rows(i).Cells(1).Value = Nothing
            End If
            ' The event ID, not the shown text, is the InputProbs key written back on save.
            gridBottoms.Rows(i).Tag = aEvent.ID
        Next i

        ' Column 1 holds the entry's key and column 0 its value. btnOK_Click writes them back the
        ' same way round, and validInput reads column 0 as a selection flag through CBool.
        gridMiddles.RowCount = mMethod.SelectEvents.Count
        For i = 0 To mMethod.SelectEvents.Count - 1
            gridMiddles.Rows(i).HeaderCell.Value = (i + 1).ToString
            gridMiddles.Rows(i).Cells(1).Value = mMethod.SelectEvents.Keys(i)
            gridMiddles.Rows(i).Cells(0).Value = mMethod.SelectEvents.Values(i)
        Next i

        ' The stored Algorithm is used directly as a list position, so it has to be within
        ' cboAlgorithm's item range.
        cboAlgorithm.SelectedIndex = mMethod.Algorithm
        chkSens.Checked = mMethod.IsSens
        txtDelta.Text = mMethod.Delta
        '   正在计算，只能查看
        If mMethod.isSolving Then
            Me.txtName.Enabled = False
            Me.txtCom.Enabled = False
            Me.gridBottoms.Columns(1).ReadOnly = True
            Me.gridMiddles.Columns(0).ReadOnly = True
            Me.TabPage2.Enabled = False
            Me.btnDelete.Visible = False
            Me.btnExecute.Enabled = False
            ' With OK and Execute both disabled, Cancel is the only way out while solving.
            ' Setcontrol opens the controls again once ExecuteOver is raised.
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

    ''' <summary>
    ''' A single handler serves both buttons, and sender tells them apart further down.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click, btnExecute.Click
        '   确定：保存修改；执行：保存修改并执行分析
        If Not validInput() Then Exit Sub

        mMethod.Name = Me.txtName.Text
        mMethod.Com = Me.txtCom.Text

        ' InputProbs is rebuilt in grid row order, keyed by the IDs stored in each row's Tag.
        ' Every value here has already passed the [0,1] check in validInput.
        mMethod.InputProbs.Clear()
        Dim i As Integer
        For i = 0 To gridBottoms.RowCount - 1
            mMethod.InputProbs.Add(gridBottoms.Rows(i).Tag, gridBottoms.Rows(i).Cells(1).Value)
        Next i
        mMethod.SelectEvents.Clear()
        For i = 0 To gridMiddles.RowCount - 1
            ' The key comes from column 1 and the flag from column 0, mirroring how Load filled
            ' the grid.
            mMethod.SelectEvents.Add(gridMiddles.Rows(i).Cells(1).Value, gridMiddles.Rows(i).Cells(0).Value)
        Next i
        mMethod.Algorithm = cboAlgorithm.SelectedIndex
        mMethod.IsSens = chkSens.Checked
        ' validInput has already confirmed that txtDelta is numeric and greater than 0.
        mMethod.Delta = CDbl(txtDelta.Text)

        ' Yes, not OK, marks this close as a request to run the analysis after saving.
        If sender Is btnExecute Then Me.DialogResult = DialogResult.Yes Else Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        '   删除结果
        If MsgBox("确定删除结果？", MsgBoxStyle.YesNo, "警告") = MsgBoxResult.Yes Then
            mMethod.DeleteResult()
            ' Reloading refills both grids from mMethod and re-enables editing through Setcontrol.
            frmProbMethod_Load(Me, New EventArgs)
            frmMain.closeMethodForm(mMethod)
        End If
        frmMain.setMethodNode(mMethod)
        frmMain.SetMethodResultBtn()
    End Sub

    ''' <summary>
    ''' The checks run in this order: name, probabilities, at least one target, top event selected,
    ''' Delta. The first failure shows a message and returns False, leaving all later checks unrun.
    ''' </summary>
    Private Function validInput() As Boolean
        '   检查数据有效性
        '   检验名称：不能空白，不能与本故障树的其他方法重名
        If Trim(txtName.Text).Length = 0 Then
            MsgBox("请输入名称", MsgBoxStyle.Exclamation, "警告")
            Return False
        End If
        ' Duplicates are looked up only when the name has changed, so keeping the current name
        ' never collides with itself.
        If Trim(txtName.Text) <> mMethod.Name Then
            If mMethod.Project.ContainMethodname(mMethod.FTAName, txtName.Text) Then
                MsgBox("名称 " & Trim(txtName.Text) & " 已经使用了", MsgBoxStyle.Exclamation, "警告")
                Return False
            End If
        End If
        Dim i As Integer

        For i = 0 To gridBottoms.RowCount - 1
            ' An empty cell fails IsNumeric, so a probability left blank by Load must be entered
            ' before saving. For example, 0.5 passes both checks, while 1.2 passes here but is
            ' refused by the range check below.
            If Not IsNumeric(gridBottoms.Rows(i).Cells(1).Value) Then
                MsgBox("请输入 " & gridBottoms.Rows(i).Cells(0).Value & "的发生概率", MsgBoxStyle.Exclamation, "警告")
                Return False
            End If
            Dim temp As Double = CDbl(gridBottoms.Rows(i).Cells(1).Value)
            If temp > 1 Or temp < 0 Then
                MsgBox(gridBottoms.Rows(i).Cells(0).Value & "的发生概率应位于[0,1]区间", MsgBoxStyle.Exclamation, "警告")
                Return False
            End If
        Next i

        Dim counter As Integer = 0
        For i = 0 To gridMiddles.RowCount - 1
            ' An empty or unchecked cell converts to False and is not counted.
            If CBool(gridMiddles.Rows(i).Cells(0).Value) Then
                counter += 1
            End If
        Next i
        If counter = 0 Then
            MsgBox("至少选择1个目标事件", MsgBoxStyle.Exclamation, "警告")
            Return False
        End If

        For i = 0 To gridMiddles.RowCount - 1
            ' Events(0) is taken as the top event and matched by its text against column 1. The
            ' loop stops at the first matching row. If no row matches, this check passes.
            If gridMiddles.Rows(i).Cells(1).Value.ToString = mFTA.FTObject.Events(0).Text.ToString Then
                If CBool(gridMiddles.Rows(i).Cells(0).Value) = True Then
                    Exit For
                Else
                    MsgBox("定量分析必须选择顶事件", MsgBoxStyle.Exclamation, "警告")
                    Return False
                End If
            End If
        Next i

        ' OrElse keeps CDbl from running on non-numeric text. For example, "0" is refused and
        ' "0.01" is accepted.
        If Not IsNumeric(txtDelta.Text) OrElse CDbl(txtDelta.Text) <= 0 Then
            MsgBox("Delta应大于0", MsgBoxStyle.Exclamation, "警告")
            Return False
        End If

        Return True
    End Function

    Private Sub frmProbMethod_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' mMethod can outlive this form, so a later ExecuteOver must not reach a closed form.
        RemoveHandler Me.mMethod.ExecuteOver, AddressOf mMethod_ExecuteOver
    End Sub

    ''' <summary>
    ''' Setcontrol checks InvokeRequired, so this handler works even when the event is raised on a
    ''' worker thread.
    ''' </summary>
    Private Sub mMethod_ExecuteOver() Handles mMethod.ExecuteOver
        Setcontrol()
    End Sub

    Private Sub Setcontrol()
        If Me.InvokeRequired Then '   如果在另外的线程中调用此函数，则将其call入本线程
            ' Invoke runs Setcontrol again on the form's thread and waits for it to finish. Exit
            ' Sub then stops this call from touching the controls off that thread.
            Me.Invoke(New Action(AddressOf Setcontrol))
            Exit Sub
        End If
        '   有结果时只能修改名称和描述、删除结果；没结果时全部打开
        Dim lFree As Boolean = Not mMethod.ContainResult
        Me.txtName.Enabled = True
        Me.txtCom.Enabled = True
        Me.gridBottoms.Columns(1).ReadOnly = Not lFree
        Me.gridMiddles.Columns(0).ReadOnly = Not lFree
        Me.TabPage2.Enabled = lFree
        Me.btnDelete.Visible = Not lFree
        Me.btnExecute.Enabled = lFree
        Me.btnOK.Enabled = True
    End Sub

    '   实现多元赋值功能
    Private Sub gridBottoms_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles gridBottoms.EditingControlShowing
        '   将当前单元格右键菜单设定为mnuPop
        e.Control.ContextMenuStrip = mnuPop
        '   清除编辑控件自带的右键菜单（Mono下其优先于mnuPop显示）
        e.Control.ContextMenu = Nothing
    End Sub

    ''' <summary>
    ''' One handler serves all three menu items, and sender picks the direction.
    ''' </summary>
    Private Sub mnuApply_Click(sender As Object, e As EventArgs) Handles mnuApplyForward.Click, mnuApplyBackward.Click, mnuApplyAll.Click
        ' Committing first makes CurrentCell.Value hold what was just typed.
        gridBottoms.CommitEdit(DataGridViewDataErrorContexts.Commit)
        '   向前复制、向后复制、全部复制；当前行保持原值
        Dim rowIndex As Integer = gridBottoms.CurrentCell.RowIndex
        ' The value is copied as text, and validInput checks it as a number later.
        Dim temp As String = gridBottoms.CurrentCell.Value
        Dim i As Integer
        For i = 0 To gridBottoms.RowCount - 1
            ' With the current row at 2 of 5 rows, Forward fills rows 0 and 1, Backward fills rows
            ' 3 and 4, and All fills 0, 1, 3 and 4. Row 2 and column 0 are never written.
            If (i < rowIndex And sender IsNot mnuApplyBackward) Or (i > rowIndex And sender IsNot mnuApplyForward) Then
                gridBottoms.Rows(i).Cells(1).Value = temp
            End If
        Next
    End Sub

    Private Sub gridBottoms_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles gridBottoms.CurrentCellDirtyStateChanged
        ' Commits each keystroke straight to the cell value, so the copy menu items and validInput
        ' read what was typed even while the editor is still open.
        gridBottoms.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub

    Private Sub gridBottoms_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles gridBottoms.DataError, gridMiddles.DataError
        ' Bad values stay in place and are refused by validInput.
        e.Cancel = True
    End Sub

End Class
