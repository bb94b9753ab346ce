''' <summary>
''' 定性分析的编辑窗口，同 frmMCMethod：确定保存（OK），执行保存并要求执行（Yes），取消不保存（Cancel）。
''' </summary>
Public Class frmCutMethod

    ''' <summary>
    ''' Declared WithEvents so that mMethod_ExecuteOver runs when the method raises ExecuteOver.
    ''' That event can arrive on a worker thread, which is why Setcontrol checks InvokeRequired.
    ''' </summary>
    Friend WithEvents mMethod As CutMethod

    Private Sub frmCutMethod_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '   加载窗体
        txtName.Text = mMethod.Name
        txtCom.Text = mMethod.Com
        '   正在计算，只能查看
        If mMethod.isSolving Then
            Me.txtName.Enabled = False
            Me.txtCom.Enabled = False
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

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click, btnExecute.Click
        '   确定：保存修改；执行：保存修改并执行分析
        If Not validInput() Then Exit Sub

        mMethod.Name = Me.txtName.Text
        mMethod.Com = Me.txtCom.Text
        ' Yes, not OK, marks this close as a request to run the analysis after saving.
        If sender Is btnExecute Then Me.DialogResult = DialogResult.Yes Else Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Deleting clears the result, reruns the load logic so the buttons reflect the missing result,
    ''' and closes any open result window. The tree node and the main menus are refreshed even when
    ''' the user answers No.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        '   删除结果
        If MsgBox("确定删除结果？", MsgBoxStyle.YesNo, "警告") = MsgBoxResult.Yes Then
            mMethod.DeleteResult()
            frmCutMethod_Load(Me, New EventArgs)
            frmMain.closeMethodForm(mMethod)
        End If
        frmMain.setMethodNode(mMethod)
        frmMain.SetMethodResultBtn()
    End Sub

    Private Function validInput() As Boolean
        '   检查名称：不能空白，不能与本故障树的其他方法重名
        If Trim(txtName.Text).Length = 0 Then
            MsgBox("请输入名称", MsgBoxStyle.Exclamation, "警告")
            Return False
        End If
        ' Only a changed name is checked, so keeping the method's own name always passes.
        ' ContainMethodname compares case-insensitively and only among this tree's methods.
        If Trim(txtName.Text) <> mMethod.Name Then
            If mMethod.Project.ContainMethodname(mMethod.FTAName, txtName.Text) Then
                MsgBox("名称 " & Trim(txtName.Text) & " 已经使用了", MsgBoxStyle.Exclamation, "警告")
                Return False
            End If
        End If
        Return True
    End Function

    Private Sub frmCutMethod_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' mMethod can outlive this form, so a later ExecuteOver must not reach a closed form.
        RemoveHandler Me.mMethod.ExecuteOver, AddressOf mMethod_ExecuteOver
    End Sub

    Private Sub mMethod_ExecuteOver() Handles mMethod.ExecuteOver
        Setcontrol()
    End Sub

    Private Sub Setcontrol()
        If Me.InvokeRequired Then '   如果在另外的线程中调用此函数，则将其call入本线程
            Me.Invoke(New Action(AddressOf Setcontrol))
            Exit Sub
        End If
        '   有结果时只能修改名称和描述、删除结果；没结果时可以执行
        Me.txtName.Enabled = True
        Me.txtCom.Enabled = True
        Me.btnOK.Enabled = True
        ' Worked case: with a result, Delete shows and Execute is disabled; without one, Delete is
        ' hidden and Execute is enabled.
        Me.btnDelete.Visible = mMethod.ContainResult
        Me.btnExecute.Enabled = Not mMethod.ContainResult
    End Sub

End Class
