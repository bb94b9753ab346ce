<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits DevComponents.DotNetBar.OfficeForm

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewProject = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenProject = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveProject = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCloseProject = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTree = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewTree = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCheck = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEventList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSavePicture = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoom = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoomFit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoomIn = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoomOut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAnalysis = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuProb = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMC = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExecute = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCancel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShowResult = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteResult = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteMethod = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTest = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnSelect = New System.Windows.Forms.ToolStripButton()
        Me.btnTop = New System.Windows.Forms.ToolStripButton()
        Me.btnAnd = New System.Windows.Forms.ToolStripButton()
        Me.btnOr = New System.Windows.Forms.ToolStripButton()
        Me.btnNot = New System.Windows.Forms.ToolStripButton()
        Me.btnXor = New System.Windows.Forms.ToolStripButton()
        Me.btnKN = New System.Windows.Forms.ToolStripButton()
        Me.btnSAnd = New System.Windows.Forms.ToolStripButton()
        Me.btnForbiddon = New System.Windows.Forms.ToolStripButton()
        Me.btnBottom = New System.Windows.Forms.ToolStripButton()
        Me.btnMiddle = New System.Windows.Forms.ToolStripButton()
        Me.btnTransfer = New System.Windows.Forms.ToolStripButton()
        Me.btnUnknown = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuTree, Me.mnuAnalysis, Me.mnuHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1000, 25)
        Me.MenuStrip1.TabIndex = 0
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNewProject, Me.mnuOpenProject, Me.mnuSaveProject, Me.mnuSaveAs, Me.mnuCloseProject, Me.ToolStripSeparator1, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Text = "文件(&F)"
        '
        'mnuNewProject
        '
        Me.mnuNewProject.Name = "mnuNewProject"
        Me.mnuNewProject.Text = "新建工程"
        '
        'mnuOpenProject
        '
        Me.mnuOpenProject.Name = "mnuOpenProject"
        Me.mnuOpenProject.Text = "打开工程..."
        '
        'mnuSaveProject
        '
        Me.mnuSaveProject.Name = "mnuSaveProject"
        Me.mnuSaveProject.Text = "保存工程"
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Name = "mnuSaveAs"
        Me.mnuSaveAs.Text = "另存为..."
        '
        'mnuCloseProject
        '
        Me.mnuCloseProject.Name = "mnuCloseProject"
        Me.mnuCloseProject.Text = "关闭工程"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Text = "退出"
        '
        'mnuTree
        '
        Me.mnuTree.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNewTree, Me.mnuCheck, Me.mnuEventList, Me.mnuSetting, Me.mnuSavePicture, Me.mnuZoom})
        Me.mnuTree.Name = "mnuTree"
        Me.mnuTree.Text = "故障树(&T)"
        '
        'mnuNewTree
        '
        Me.mnuNewTree.Name = "mnuNewTree"
        Me.mnuNewTree.Text = "新建故障树"
        '
        'mnuCheck
        '
        Me.mnuCheck.Name = "mnuCheck"
        Me.mnuCheck.Text = "检查"
        '
        'mnuEventList
        '
        Me.mnuEventList.Name = "mnuEventList"
        Me.mnuEventList.Text = "事件列表"
        '
        'mnuSetting
        '
        Me.mnuSetting.Name = "mnuSetting"
        Me.mnuSetting.Text = "设置"
        '
        'mnuSavePicture
        '
        Me.mnuSavePicture.Name = "mnuSavePicture"
        Me.mnuSavePicture.Text = "保存图片..."
        '
        'mnuZoom
        '
        Me.mnuZoom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuZoomFit, Me.mnuZoomIn, Me.mnuZoomOut})
        Me.mnuZoom.Name = "mnuZoom"
        Me.mnuZoom.Text = "缩放"
        '
        'mnuZoomFit
        '
        Me.mnuZoomFit.Name = "mnuZoomFit"
        Me.mnuZoomFit.Text = "适合"
        '
        'mnuZoomIn
        '
        Me.mnuZoomIn.Name = "mnuZoomIn"
        Me.mnuZoomIn.Text = "放大"
        '
        'mnuZoomOut
        '
        Me.mnuZoomOut.Name = "mnuZoomOut"
        Me.mnuZoomOut.Text = "缩小"
        '
        'mnuAnalysis
        '
        Me.mnuAnalysis.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCut, Me.mnuProb, Me.mnuMC, Me.ToolStripSeparator2, Me.mnuEdit, Me.mnuExecute, Me.mnuCancel, Me.mnuShowResult, Me.mnuDeleteResult, Me.mnuDeleteMethod, Me.ToolStripSeparator3, Me.mnuTest})
        Me.mnuAnalysis.Name = "mnuAnalysis"
        Me.mnuAnalysis.Text = "分析(&A)"
        '
        'mnuCut
        '
        Me.mnuCut.Name = "mnuCut"
        Me.mnuCut.Text = "定性分析"
        '
        'mnuProb
        '
        Me.mnuProb.Name = "mnuProb"
        Me.mnuProb.Text = "定量分析"
        '
        'mnuMC
        '
        Me.mnuMC.Name = "mnuMC"
        Me.mnuMC.Text = "仿真分析"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'mnuEdit
        '
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Text = "编辑"
        '
        'mnuExecute
        '
        Me.mnuExecute.Name = "mnuExecute"
        Me.mnuExecute.Text = "执行"
        '
        'mnuCancel
        '
        Me.mnuCancel.Name = "mnuCancel"
        Me.mnuCancel.Text = "取消"
        '
        'mnuShowResult
        '
        Me.mnuShowResult.Name = "mnuShowResult"
        Me.mnuShowResult.Text = "查看结果"
        '
        'mnuDeleteResult
        '
        Me.mnuDeleteResult.Name = "mnuDeleteResult"
        Me.mnuDeleteResult.Text = "删除结果"
        '
        'mnuDeleteMethod
        '
        Me.mnuDeleteMethod.Name = "mnuDeleteMethod"
        Me.mnuDeleteMethod.Text = "删除方法"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        '
        'mnuTest
        '
        Me.mnuTest.Name = "mnuTest"
        Me.mnuTest.Text = "启发式诊断"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Text = "帮助(&H)"
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Text = "关于"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnSelect, Me.btnTop, Me.btnAnd, Me.btnOr, Me.btnNot, Me.btnXor, Me.btnKN, Me.btnSAnd, Me.btnForbiddon, Me.btnBottom, Me.btnMiddle, Me.btnTransfer, Me.btnUnknown})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 25)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1000, 25)
        Me.ToolStrip1.TabIndex = 1
        '
        'btnSelect
        '
        Me.btnSelect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Text = "选择"
        '
        'btnTop
        '
        Me.btnTop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnTop.Name = "btnTop"
        Me.btnTop.Text = "顶事件"
        '
        'btnAnd
        '
        Me.btnAnd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnAnd.Name = "btnAnd"
        Me.btnAnd.Text = "与门"
        '
        'btnOr
        '
        Me.btnOr.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnOr.Name = "btnOr"
        Me.btnOr.Text = "或门"
        '
        'btnNot
        '
        Me.btnNot.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnNot.Name = "btnNot"
        Me.btnNot.Text = "非门"
        '
        'btnXor
        '
        Me.btnXor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnXor.Name = "btnXor"
        Me.btnXor.Text = "异或门"
        '
        'btnKN
        '
        Me.btnKN.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnKN.Name = "btnKN"
        Me.btnKN.Text = "表决门"
        '
        'btnSAnd
        '
        Me.btnSAnd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSAnd.Name = "btnSAnd"
        Me.btnSAnd.Text = "顺序与门"
        '
        'btnForbiddon
        '
        Me.btnForbiddon.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnForbiddon.Name = "btnForbiddon"
        Me.btnForbiddon.Text = "禁门"
        '
        'btnBottom
        '
        Me.btnBottom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnBottom.Name = "btnBottom"
        Me.btnBottom.Text = "底事件"
        '
        'btnMiddle
        '
        Me.btnMiddle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnMiddle.Name = "btnMiddle"
        Me.btnMiddle.Text = "中间事件"
        '
        'btnTransfer
        '
        Me.btnTransfer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnTransfer.Name = "btnTransfer"
        Me.btnTransfer.Text = "转移门"
        '
        'btnUnknown
        '
        Me.btnUnknown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnUnknown.Name = "btnUnknown"
        Me.btnUnknown.Text = "未探明事件"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus, Me.ProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 678)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1000, 22)
        Me.StatusStrip1.TabIndex = 2
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(783, 17)
        Me.lblStatus.Spring = True
        Me.lblStatus.Text = "就绪"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(200, 16)
        '
        'TreeView1
        '
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Left
        Me.TreeView1.HideSelection = False
        Me.TreeView1.Location = New System.Drawing.Point(0, 50)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(200, 628)
        Me.TreeView1.TabIndex = 3
        '
        'frmMain
        '
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.Text = "AutoFTA 故障树分析"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewProject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenProject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveProject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCloseProject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTree As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewTree As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCheck As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEventList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSavePicture As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZoom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZoomFit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZoomIn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZoomOut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAnalysis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExecute As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCancel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuShowResult As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteResult As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteMethod As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTest As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnSelect As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnTop As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAnd As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnOr As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnNot As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnXor As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnKN As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSAnd As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnForbiddon As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnBottom As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnMiddle As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnTransfer As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUnknown As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
End Class
