Imports FTAControl

''' <summary>
''' 主窗口：工程树、菜单、工具条和状态栏；故障树窗口与结果窗口是它的 MDI 子窗口。
''' 当前工程是工程树中选中节点所属的工程（激活故障树窗口时选中它的节点；没有选中节点时
''' 是当前故障树的工程），当前故障树是激活的故障树窗口，当前方法是工程树中选中的方法。
''' </summary>
Public Class frmMain

#Region "窗口"
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The open dialog starts in Workdir, which begins as the user's Documents folder.
        Workdir = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        ' No tree node is selected yet, so this call leaves every method menu disabled.
        SetMethodResultBtn()
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Each project is asked in turn. The first Cancel, or a failed save, keeps the window open
        ' and leaves later projects unasked.
        For Each prj As Project In Projects
            If Not AskSave(prj) Then
                e.Cancel = True
                Exit Sub
            End If
        Next
    End Sub

    Private Sub frmMain_MdiChildActivate(ByVal sender As Object, ByVal e As EventArgs) Handles Me.MdiChildActivate
        ' Selecting the active tree's node raises AfterSelect, which refreshes the menus. A result
        ' window is not an frmFTA, so CurrentFTA gives Nothing and the selection stays as it was.
        Dim vNode As TreeNode = FindNode(CurrentFTA())
        If vNode IsNot Nothing Then TreeView1.SelectedNode = vNode
    End Sub
#End Region

#Region "工程树"
    ''' <summary>
    ''' Depth-first search for the node whose Tag is this exact object, compared by reference, not
    ''' by name. Called without vNodes, it starts at the root nodes. Returns Nothing when no node
    ''' carries the object.
    ''' </summary>
    Private Function FindNode(ByVal vTag As Object, Optional ByVal vNodes As TreeNodeCollection = Nothing) As TreeNode
        If vTag Is Nothing Then Return Nothing
        If vNodes Is Nothing Then vNodes = TreeView1.Nodes
        For Each vNode As TreeNode In vNodes
            If vNode.Tag Is vTag Then Return vNode
            Dim vChild As TreeNode = FindNode(vTag, vNode.Nodes)
            If vChild IsNot Nothing Then Return vChild
        Next
        Return Nothing
    End Function

    Private Function CurrentProject() As Project
        ' Climbs from the selected node, or else from the active tree's node, up to the root,
        ' whose Tag is the Project. The result is the same whether a project, tree or method node
        ' is selected.
        Dim vNode As TreeNode = TreeView1.SelectedNode
        If vNode Is Nothing Then vNode = FindNode(CurrentFTA())
        If vNode Is Nothing Then Return Nothing
        Do While vNode.Parent IsNot Nothing
            vNode = vNode.Parent
        Loop
        Return CType(vNode.Tag, Project)
    End Function

    Private Function CurrentFTA() As frmFTA
        Return TryCast(Me.ActiveMdiChild, frmFTA)
    End Function

    Private Function SelectedMethod() As MethodItem
        ' Returns Nothing when no node is selected or when the selected node belongs to a project
        ' or a tree.
        If TreeView1.SelectedNode Is Nothing Then Return Nothing
        Return TryCast(TreeView1.SelectedNode.Tag, MethodItem)
    End Function

    Private Function NeedProject() As Project
        Dim prj As Project = CurrentProject()
        ' Returns Nothing after telling the user, so callers only need a null check; NeedFTA works
        ' the same way.
        If prj Is Nothing Then MsgBox("请先新建或打开工程", MsgBoxStyle.Exclamation, "提示")
        Return prj
    End Function

    Private Function NeedFTA() As frmFTA
        Dim vfrm As frmFTA = CurrentFTA()
        If vfrm Is Nothing Then MsgBox("请先打开一个故障树窗口", MsgBoxStyle.Exclamation, "提示")
        Return vfrm
    End Function

    Private Sub AddProjectNode(ByVal prj As Project)
        ' The node text comes from Shortname, which reads the .fta extension out of Name.
        Dim vNode As TreeNode = TreeView1.Nodes.Add(prj.Shortname)
        vNode.Tag = prj
        ' Trees are added before methods because setMethodNode places each method under its tree's
        ' node and skips it when that node is missing.
        For Each vfrm As frmFTA In prj.frmFTAs
            vNode.Nodes.Add(vfrm.Text).Tag = vfrm
        Next
        For Each vMethod As MethodItem In prj.Methods
            setMethodNode(vMethod)
        Next
        vNode.ExpandAll()
        ' Selecting the new root makes this the current project for the menu commands.
        TreeView1.SelectedNode = vNode
    End Sub

    ''' <summary>
    ''' 将方法节点放入工程树：已有节点则更新名称，否则加到其故障树节点下。
    ''' </summary>
    Public Sub setMethodNode(ByVal vMethod As MethodItem)
        ' An existing node only gets its text refreshed, which is how a rename or a finished run
        ' shows up.
        Dim vNode As TreeNode = FindNode(vMethod)
        If vNode IsNot Nothing Then
            vNode.Text = vMethod.Name
            Exit Sub
        End If
        Dim prj As Project = vMethod.Project
        ' A method not yet in Methods, such as a new one still in its editor, gets no node.
        If prj Is Nothing OrElse Not prj.Methods.Contains(vMethod) Then Exit Sub
        Dim vParent As TreeNode = FindNode(prj.getfrmFTA(vMethod.FTAName))
        If vParent Is Nothing Then Exit Sub
        vParent.Nodes.Add(vMethod.Name).Tag = vMethod
        vParent.Expand()
    End Sub

    ''' <summary>
    ''' 按选中的方法设置分析菜单：有结果时才能查看结果和删除结果。
    ''' </summary>
    Public Sub SetMethodResultBtn()
        Dim vMethod As MethodItem = SelectedMethod()
        ' Worked case: an idle method without a result allows Edit, Execute and Delete method.
        ' With a result, Execute gives way to Show result and Delete result. While it runs, only
        ' Edit and Cancel stay enabled.
        Dim vIdle As Boolean = vMethod IsNot Nothing AndAlso Not vMethod.isSolving
        mnuEdit.Enabled = vMethod IsNot Nothing
        mnuExecute.Enabled = vIdle AndAlso Not vMethod.ContainResult
        mnuCancel.Enabled = vMethod IsNot Nothing AndAlso vMethod.isSolving
        mnuShowResult.Enabled = vIdle AndAlso vMethod.ContainResult
        mnuDeleteResult.Enabled = vIdle AndAlso vMethod.ContainResult
        mnuDeleteMethod.Enabled = vIdle
    End Sub

    ''' <summary>
    ''' 关闭该方法打开的结果窗口。
    ''' </summary>
    Public Sub closeMethodForm(ByVal vMethod As MethodItem)
        ' MdiChildren returns an array, so closing forms inside the loop is fine. Result windows
        ' are matched to the method by reference through their mMethod, and all other child
        ' windows stay open.
        For Each vfrm As Form In Me.MdiChildren
            If TypeOf vfrm Is frmCutResult AndAlso CType(vfrm, frmCutResult).mMethod Is vMethod Then vfrm.Close()
            If TypeOf vfrm Is frmProbResult AndAlso CType(vfrm, frmProbResult).mMethod Is vMethod Then vfrm.Close()
        Next
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles TreeView1.AfterSelect
        SetMethodResultBtn()
    End Sub

    Private Sub TreeView1_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseDoubleClick
        ' A tree node shows its window and brings it forward, including one the user hid. A method
        ' node opens its editor, and a project node does nothing.
        If TypeOf e.Node.Tag Is frmFTA Then
            Dim vfrm As frmFTA = CType(e.Node.Tag, frmFTA)
            vfrm.Show()
            vfrm.Activate()
        ElseIf TypeOf e.Node.Tag Is MethodItem Then
            EditMethod(CType(e.Node.Tag, MethodItem))
        End If
    End Sub
#End Region

#Region "文件"
    Private Sub mnuNewProject_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuNewProject.Click
        ' A new project starts with HasSaved False, so closing it asks whether to save.
        Dim prj As New Project
        prj.Name = getNewPrjName()
        Projects.Add(prj)
        AddProjectNode(prj)
    End Sub

    Private Sub mnuOpenProject_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuOpenProject.Click
        Using dlg As New OpenFileDialog
            dlg.Filter = "故障树工程 (*.fta)|*.fta"
            dlg.InitialDirectory = Workdir
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            ' A file that is already open is refused, so one file never backs two projects.
            If getProject(dlg.FileName) IsNot Nothing Then
                MsgBox("工程已打开", MsgBoxStyle.Exclamation, "打开工程")
                Exit Sub
            End If
            Dim prj As New Project
            ' If Load throws partway, the tree forms it already built are disposed, and the
            ' project is never added to Projects.
            Try
                prj.Load(XElement.Load(dlg.FileName))
            Catch ex As Exception
                For Each vfrm As frmFTA In prj.frmFTAs
                    vfrm.Dispose()
                Next
                MsgBox("打开失败：" & ex.Message, MsgBoxStyle.Critical, "打开工程")
                Exit Sub
            End Try
            ' Name is replaced by the chosen path, overriding the Name read from the XML, because
            ' Save writes to Name and Shortname reads it.
            prj.Name = dlg.FileName
            Projects.Add(prj)
            AddProjectNode(prj)
            ' Loaded methods get the same handlers that EditMethod gives a new method.
            For Each vMethod As MethodItem In prj.Methods
                HookMethod(vMethod)
            Next
            ' Loaded trees need the ContentChanged hook that mnuNewTree_Click adds, so edits mark
            ' the project unsaved.
            For Each vfrm As frmFTA In prj.frmFTAs
                AddHandler vfrm.ContentChanged, AddressOf FTA_ContentChanged
                vfrm.MdiParent = Me
                vfrm.Show()
            Next
            ' Set last, so the freshly loaded project counts as saved until something changes.
            prj.HasSaved = True
        End Using
    End Sub

    Private Sub mnuSaveProject_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSaveProject.Click
        Dim prj As Project = NeedProject()
        If prj IsNot Nothing Then SaveProject(prj)
    End Sub

    Private Sub mnuSaveAs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSaveAs.Click
        Dim prj As Project = NeedProject()
        If prj Is Nothing Then Exit Sub
        Using dlg As New SaveFileDialog
            dlg.Filter = "故障树工程 (*.fta)|*.fta"
            dlg.DefaultExt = "fta"
            dlg.FileName = prj.Shortname & ".fta"
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Dim vName As String = dlg.FileName
            ' The extension is forced so Shortname can strip it: a typed name 项目1 becomes 项目1.fta.
            If Not vName.ToLower.EndsWith(".fta") Then vName = vName & ".fta"
            Dim vOther As Project = getProject(vName)
            ' Saving over this project's own file is allowed; only a different open project blocks
            ' it.
            If vOther IsNot Nothing AndAlso vOther IsNot prj Then
                MsgBox("该文件已作为另一个工程打开", MsgBoxStyle.Exclamation, "另存为")
                Exit Sub
            End If
            prj.Name = vName
            ' The node text follows the new file name before the save runs, even if the save then
            ' fails.
            FindNode(prj).Text = prj.Shortname
            SaveProject(prj)
        End Using
    End Sub

    Private Sub mnuCloseProject_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCloseProject.Click
        Dim prj As Project = NeedProject()
        If prj Is Nothing Then Exit Sub
        ' Closing is refused while any method of this project is running.
        If prj.IsSolving Then
            MsgBox("工程正在计算，请先取消或等待计算结束", MsgBoxStyle.Exclamation, "关闭工程")
            Exit Sub
        End If
        If Not AskSave(prj) Then Exit Sub
        For Each vMethod As MethodItem In prj.Methods
            ' Result windows are closed before the tree windows are disposed.
            closeMethodForm(vMethod)
        Next
        ' 故障树窗口拦截用户关闭（只隐藏），所以用 Dispose 真正关闭。
        For Each vfrm As frmFTA In prj.frmFTAs
            vfrm.Dispose()
        Next
        Projects.Remove(prj)
        ' Removing the node moves the selection, so the menus are reset afterwards for whatever
        ' node is now selected.
        FindNode(prj).Remove()
        SetMethodResultBtn()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Function SaveProject(ByVal prj As Project) As Boolean
        Try
            ' Project.Save builds the XML, and XElement.Save writes it to Name, replacing any file
            ' there. On failure HasSaved is left unchanged, and the False result lets AskSave stop
            ' a close.
            prj.Save().Save(prj.Name)
        Catch ex As Exception
            MsgBox("保存失败：" & ex.Message, MsgBoxStyle.Critical, "保存工程")
            Return False
        End Try
        prj.HasSaved = True
        lblStatus.Text = "已保存 " & prj.Name
        Return True
    End Function

    ''' <summary>
    ''' 工程未保存时询问是否保存；选择取消时返回 False。
    ''' </summary>
    Private Function AskSave(ByVal prj As Project) As Boolean
        If prj.HasSaved Then Return True
        Select Case MsgBox("工程 " & prj.Shortname & " 尚未保存，是否保存？", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "保存工程")
            Case MsgBoxResult.Yes
                ' A failed save returns False here too, so it also cancels the close.
                Return SaveProject(prj)
            Case MsgBoxResult.No
                Return True
            Case Else
                Return False
        End Select
    End Function

    Private Sub FTA_ContentChanged(ByVal sender As frmFTA)
        ' sender is the tree window; if no project owns it, nothing changes.
        Dim prj As Project = getProject(sender)
        If prj IsNot Nothing Then prj.HasSaved = False
    End Sub
#End Region

#Region "故障树"
    Private Sub mnuNewTree_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuNewTree.Click
        Dim prj As Project = NeedProject()
        If prj Is Nothing Then Exit Sub
        Dim vfrm As New frmFTA
        ' The window title is the tree's identity: Project looks up trees and their methods by it,
        ' case-insensitively.
        vfrm.Text = prj.getNewFTAName()
        vfrm.MdiParent = Me
        prj.frmFTAs.Add(vfrm)
        AddHandler vfrm.ContentChanged, AddressOf FTA_ContentChanged
        Dim vNode As TreeNode = FindNode(prj)
        vNode.Nodes.Add(vfrm.Text).Tag = vfrm
        vNode.Expand()
        prj.HasSaved = False
        vfrm.Show()
    End Sub

    Private Sub mnuCheck_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCheck.Click
        Dim vfrm As frmFTA = NeedFTA()
        If vfrm Is Nothing Then Exit Sub
        Dim vInfo As String = ""
        ' When the check fails, Valid fills vInfo with the reasons.
        If vfrm.FtaControl1.Valid(vInfo) Then
            MsgBox(vfrm.Text & " 有效", MsgBoxStyle.Information, "检查")
        Else
            MsgBox(vInfo, MsgBoxStyle.Exclamation, "检查")
        End If
    End Sub

    Private Sub mnuEventList_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEventList.Click
        Dim vfrm As frmFTA = NeedFTA()
        If vfrm IsNot Nothing Then vfrm.ShowInfo()
    End Sub

    Private Sub mnuSetting_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSetting.Click
        Dim vfrm As frmFTA = NeedFTA()
        If vfrm IsNot Nothing Then vfrm.FtaControl1.ClickSetting()
    End Sub

    Private Sub mnuSavePicture_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSavePicture.Click
        Dim vfrm As frmFTA = NeedFTA()
        If vfrm Is Nothing Then Exit Sub
        Using dlg As New SaveFileDialog
            dlg.Filter = "PNG 图片 (*.png)|*.png|JPEG 图片 (*.jpg)|*.jpg|BMP 图片 (*.bmp)|*.bmp"
            dlg.FileName = vfrm.Text
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            ' The array order matches the filter order, and FilterIndex is 1-based, so choosing
            ' JPEG (index 2) picks vFormats(1).
            Dim vFormats() As Imaging.ImageFormat = {Imaging.ImageFormat.Png, Imaging.ImageFormat.Jpeg, Imaging.ImageFormat.Bmp}
            vfrm.FtaControl1.SavePicture(dlg.FileName, vFormats(dlg.FilterIndex - 1))
        End Using
    End Sub

    Private Sub mnuZoomFit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuZoomFit.Click
        Dim vfrm As frmFTA = NeedFTA()
        If vfrm IsNot Nothing Then vfrm.FtaControl1.ClickZoom()
    End Sub

    Private Sub mnuZoomIn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuZoomIn.Click
        Dim vfrm As frmFTA = NeedFTA()
        If vfrm IsNot Nothing Then vfrm.FtaControl1.ClickZoomIn()
    End Sub

    Private Sub mnuZoomOut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuZoomOut.Click
        Dim vfrm As frmFTA = NeedFTA()
        If vfrm IsNot Nothing Then vfrm.FtaControl1.ClickZoomOut()
    End Sub

    Private Sub ToolButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelect.Click, btnTop.Click, _
        btnAnd.Click, btnOr.Click, btnNot.Click, btnXor.Click, btnKN.Click, btnSAnd.Click, btnForbiddon.Click, _
        btnBottom.Click, btnMiddle.Click, btnTransfer.Click, btnUnknown.Click
        ' All the drawing buttons share this handler; each calls the matching Click method on the
        ' active tree's control.
        Dim vfrm As frmFTA = NeedFTA()
        If vfrm Is Nothing Then Exit Sub
        With vfrm.FtaControl1
            If sender Is btnSelect Then
                .ClickSelect()
            ElseIf sender Is btnTop Then
                .ClickTop()
            ElseIf sender Is btnAnd Then
                .ClickAnd()
            ElseIf sender Is btnOr Then
                .ClickOr()
            ElseIf sender Is btnNot Then
                .ClickNot()
            ElseIf sender Is btnXor Then
                .ClickXor()
            ElseIf sender Is btnKN Then
                .ClickKN()
            ElseIf sender Is btnSAnd Then
                .ClickSAnd()
            ElseIf sender Is btnForbiddon Then
                .ClickForbiddon()
            ElseIf sender Is btnBottom Then
                .ClickBottom()
            ElseIf sender Is btnMiddle Then
                .ClickMiddle()
            ElseIf sender Is btnTransfer Then
                .ClickTransfer()
            ElseIf sender Is btnUnknown Then
                .ClickUnknown()
            End If
        End With
    End Sub
#End Region

#Region "分析"
    Private Sub mnuCut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCut.Click
        ' These type numbers are the ones getNewMethodName uses to pick a name prefix.
        NewMethod(0)
    End Sub

    Private Sub mnuProb_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuProb.Click
        NewMethod(1)
    End Sub

    Private Sub mnuMC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuMC.Click
        NewMethod(2)
    End Sub

    ''' <summary>
    ''' 为当前故障树新建方法：0 定性分析，1 定量分析，2 仿真分析。
    ''' </summary>
    Private Sub NewMethod(ByVal vType As Integer)
        Dim vfrm As frmFTA = NeedFTA()
        If vfrm Is Nothing Then Exit Sub
        Dim vMethod As MethodItem
        Select Case vType
            Case 0
                vMethod = New CutMethod
            Case 1
                Dim vProb As New ProbMethod
                FillInputs(vfrm.FtaControl1, vProb.InputProbs, vProb.SelectEvents)
                vMethod = vProb
            ' Any type other than 0 and 1 builds an MCMethod.
            Case Else
                Dim vMC As New MCMethod
                FillInputs(vfrm.FtaControl1, vMC.InputProbs, vMC.SelectEvents)
                vMethod = vMC
        End Select
        ' The method is tied to its project and tree through the window title. It joins Methods
        ' only when the editor returns OK or Yes.
        vMethod.Project = getProject(vfrm)
        vMethod.Name = vMethod.Project.getNewMethodName(vfrm.Text, vType)
        vMethod.FTAName = vfrm.Text
        EditMethod(vMethod)
    End Sub

    ''' <summary>
    ''' 输入概率：底事件、未探明事件取 Prob，顺序与门、禁门取 ConditionProb；目标事件按事件名，只选顶事件。
    ''' </summary>
    Private Sub FillInputs(ByVal vFTA As FTAControl.FTAControl, ByVal vInputs As Dictionary(Of Integer, Double), ByVal vSelects As Dictionary(Of String, Boolean))
        ' Each bottom event gets one input. Sequential-AND and inhibit gates supply ConditionProb
        ' instead of Prob, and the dictionaries must start empty because Dictionary.Add rejects an
        ' ID that is already present.
        For Each vID As Integer In vFTA.getBottoms
            Dim vEvent As FTEvent = vFTA.FTObject.getEvent(vID)
            If vEvent.Gate = GateType.顺序与门 Or vEvent.Gate = GateType.禁门 Then
                vInputs.Add(vID, vEvent.ConditionProb)
            Else
                vInputs.Add(vID, vEvent.Prob)
            End If
        Next
        For Each vID As Integer In vFTA.getMiddles
            Dim vEvent As FTEvent = vFTA.FTObject.getEvent(vID)
            ' Middle events are keyed by their text, so only the first event with a given text is
            ' kept. Only ID 1 starts selected.
            If Not vSelects.ContainsKey(vEvent.Text) Then vSelects.Add(vEvent.Text, vID = 1)
        Next
    End Sub

    ''' <summary>
    ''' 编辑方法：OK 保留，Yes 保留并执行，Cancel 放弃（新方法不加入工程）。
    ''' </summary>
    Private Sub EditMethod(ByVal vMethod As MethodItem)
        Dim prj As Project = vMethod.Project
        Dim vResult As DialogResult = vMethod.Edit()
        If vResult = DialogResult.OK Or vResult = DialogResult.Yes Then
            ' A new method joins the project and gets its handlers exactly once; editing an
            ' existing method skips this step.
            If Not prj.Methods.Contains(vMethod) Then
                prj.Methods.Add(vMethod)
                HookMethod(vMethod)
            End If
            setMethodNode(vMethod)
            TreeView1.SelectedNode = FindNode(vMethod)
            ' Any accepted edit, even one that changes nothing, marks the project unsaved.
            prj.HasSaved = False
            ' Execution starts only after the node and the selection are in place, so
            ' Method_ExecuteOver finds the node to update.
            If vResult = DialogResult.Yes Then ExecuteMethod(vMethod)
        End If
        SetMethodResultBtn()
    End Sub

    Private Sub HookMethod(ByVal vMethod As MethodItem)
        If TypeOf vMethod Is CutMethod Then
            Dim vCut As CutMethod = CType(vMethod, CutMethod)
            AddHandler vCut.PercentDone, AddressOf Method_PercentDone
            ' ExecuteOver carries no arguments, so the lambda captures vMethod to tell
            ' Method_ExecuteOver which method finished. Progress from every method goes to the
            ' single progress bar.
            AddHandler vCut.ExecuteOver, Sub() Method_ExecuteOver(vMethod)
        ElseIf TypeOf vMethod Is ProbMethod Then
            Dim vProb As ProbMethod = CType(vMethod, ProbMethod)
            AddHandler vProb.PercentDone, AddressOf Method_PercentDone
            AddHandler vProb.ExecuteOver, Sub() Method_ExecuteOver(vMethod)
        ElseIf TypeOf vMethod Is MCMethod Then
            Dim vMC As MCMethod = CType(vMethod, MCMethod)
            AddHandler vMC.PercentDone, AddressOf Method_PercentDone
            AddHandler vMC.ExecuteOver, Sub() Method_ExecuteOver(vMethod)
        End If
    End Sub

    ''' <summary>
    ''' 在工作线程上执行方法；同一工程一次只算一个方法，计算时锁定其故障树。
    ''' </summary>
    Private Sub ExecuteMethod(ByVal vMethod As MethodItem)
        Dim prj As Project = vMethod.Project
        Dim vfrm As frmFTA = prj.getfrmFTA(vMethod.FTAName)
        Dim vInfo As String = ""
        ' The check is per project, so methods of different projects can run at the same time and
        ' share the progress bar.
        If prj.IsSolving Then
            MsgBox("本工程已有方法正在计算，请等待计算结束", MsgBoxStyle.Exclamation, "执行")
            Exit Sub
        End If
        ' The tree is validated before any flag is set, so a rejected run leaves nothing locked.
        If Not vfrm.FtaControl1.Valid(vInfo) Then
            MsgBox(vInfo, MsgBoxStyle.Exclamation, "检查")
            Exit Sub
        End If
        ' These flags and the tree lock are cleared only in Method_ExecuteOver, reached through
        ' the ExecuteOver event or through the error path below.
        prj.IsSolving = True
        vMethod.isSolving = True
        vfrm.FtaControl1.Locked = True
        ProgressBar1.Value = 0
        lblStatus.Text = "正在计算 " & vMethod.Name
        SetMethodResultBtn()
        ' If Execute throws, the message and the same cleanup are posted to the UI thread, so the
        ' flags are released even when ExecuteOver is never raised.
        Dim vThread As New Threading.Thread(
            Sub()
                Try
                    vMethod.Execute()
                Catch ex As Exception
                    Me.BeginInvoke(New Action(
                        Sub()
                            MsgBox("计算出错：" & ex.Message, MsgBoxStyle.Critical, "执行")
                            Method_ExecuteOver(vMethod)
                        End Sub))
                End Try
            End Sub)
        ' A background thread does not keep the process alive after the main window closes.
        vThread.IsBackground = True
        vThread.Start()
    End Sub

    Private Sub Method_PercentDone(ByVal vPercent As Integer)
        If Me.IsDisposed Then Exit Sub
        ' PercentDone arrives on the worker thread, and BeginInvoke posts the update without
        ' waiting for it.
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Of Integer)(AddressOf Method_PercentDone), vPercent)
            Exit Sub
        End If
        ' Values are clamped to 0..100: 130 shows as 100, and -5 shows as 0.
        ProgressBar1.Value = Math.Max(0, Math.Min(100, vPercent))
    End Sub

    ''' <summary>
    ''' 方法在工作线程上引发 ExecuteOver，转到界面线程更新节点、菜单并显示结果。
    ''' </summary>
    Private Sub Method_ExecuteOver(ByVal vMethod As MethodItem)
        If Me.IsDisposed Then Exit Sub
        If Me.InvokeRequired Then
            ' Invoke waits, so the raising thread stays blocked until the UI update below
            ' finishes.
            Me.Invoke(New Action(Of MethodItem)(AddressOf Method_ExecuteOver), vMethod)
            Exit Sub
        End If
        Dim prj As Project = vMethod.Project
        Dim vfrm As frmFTA = prj.getfrmFTA(vMethod.FTAName)
        prj.IsSolving = False
        vMethod.isSolving = False
        ' The tree window may be gone by now; in that case only the flags are cleared.
        If vfrm IsNot Nothing Then vfrm.FtaControl1.Locked = False
        ProgressBar1.Value = 0
        setMethodNode(vMethod)
        SetMethodResultBtn()
        ' A new result changes the saved content, so the project becomes unsaved and the result
        ' window opens at once. A run that leaves no result only updates the status text.
        If vMethod.ContainResult Then
            prj.HasSaved = False
            lblStatus.Text = vMethod.Name & " 计算完成"
            ShowResult(vMethod)
        Else
            lblStatus.Text = vMethod.Name & " 没有结果"
        End If
    End Sub

    Private Sub ShowResult(ByVal vMethod As MethodItem)
        ' Any earlier result window of this method is closed first, so each method has at most one
        ' open. Every type other than CutMethod uses frmProbResult.
        closeMethodForm(vMethod)
        If TypeOf vMethod Is CutMethod Then
            Dim vfrm As New frmCutResult
            vfrm.mMethod = CType(vMethod, CutMethod)
            vfrm.MdiParent = Me
            vfrm.List()
            vfrm.Show()
        Else
            Dim vfrm As New frmProbResult
            vfrm.mMethod = vMethod
            vfrm.MdiParent = Me
            vfrm.List()
            vfrm.Show()
        End If
    End Sub

    Private Sub mnuEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEdit.Click
        Dim vMethod As MethodItem = SelectedMethod()
        If vMethod IsNot Nothing Then EditMethod(vMethod)
    End Sub

    Private Sub mnuExecute_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExecute.Click
        Dim vMethod As MethodItem = SelectedMethod()
        If vMethod IsNot Nothing Then ExecuteMethod(vMethod)
    End Sub

    Private Sub mnuCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCancel.Click
        Dim vMethod As MethodItem = SelectedMethod()
        If vMethod Is Nothing OrElse Not vMethod.isSolving Then Exit Sub
        ' Only the flag is set here. Clearing isSolving, the project flag and the tree lock is
        ' left to Method_ExecuteOver.
        vMethod.Cancel = True
        lblStatus.Text = "正在取消 " & vMethod.Name
    End Sub

    Private Sub mnuShowResult_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuShowResult.Click
        Dim vMethod As MethodItem = SelectedMethod()
        If vMethod IsNot Nothing AndAlso vMethod.ContainResult Then ShowResult(vMethod)
    End Sub

    Private Sub mnuDeleteResult_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuDeleteResult.Click
        Dim vMethod As MethodItem = SelectedMethod()
        If vMethod Is Nothing OrElse Not vMethod.ContainResult Then Exit Sub
        If MsgBox("确定删除结果？", MsgBoxStyle.YesNo, "警告") <> MsgBoxResult.Yes Then Exit Sub
        vMethod.DeleteResult()
        ' Result windows are closed so none keeps showing the deleted result, and the project
        ' becomes unsaved.
        closeMethodForm(vMethod)
        vMethod.Project.HasSaved = False
        setMethodNode(vMethod)
        SetMethodResultBtn()
    End Sub

    Private Sub mnuDeleteMethod_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuDeleteMethod.Click
        Dim vMethod As MethodItem = SelectedMethod()
        If vMethod Is Nothing OrElse vMethod.isSolving Then Exit Sub
        If MsgBox("确定删除方法 " & vMethod.Name & "？", MsgBoxStyle.YesNo, "警告") <> MsgBoxResult.Yes Then Exit Sub
        ' Result windows are closed before the method leaves the project, so none keeps pointing
        ' at it.
        closeMethodForm(vMethod)
        vMethod.Project.Methods.Remove(vMethod)
        vMethod.Project.HasSaved = False
        Dim vNode As TreeNode = FindNode(vMethod)
        ' The parent tree node is selected before the method node is removed, so the menus then
        ' follow the tree node.
        TreeView1.SelectedNode = vNode.Parent
        vNode.Remove()
        SetMethodResultBtn()
    End Sub

    Private Sub mnuTest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuTest.Click
        Dim prj As Project = NeedProject()
        If prj Is Nothing Then Exit Sub
        ' frmTest works on the current project, and Using disposes it once the dialog closes.
        Using vfrm As New frmTest
            vfrm.prj = prj
            vfrm.ShowDialog(Me)
        End Using
    End Sub
#End Region

#Region "帮助"
    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAbout.Click
        Using vfrm As New frmAbout
            vfrm.ShowDialog(Me)
        End Using
    End Sub
#End Region

End Class
