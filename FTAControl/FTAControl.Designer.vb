<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FTAControl
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FTAControl))
        Me.Diagram1 = New MindFusion.Diagramming.Diagram()
        Me.DiagramView1 = New MindFusion.Diagramming.WinForms.DiagramView()
        Me.mnuNode = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNode.SuspendLayout()
        Me.SuspendLayout()
        '
        'Diagram1
        '
        Me.Diagram1.AllowLinksRepeat = False
        Me.Diagram1.AllowSelfLoops = False
        Me.Diagram1.AllowUnanchoredLinks = False
        Me.Diagram1.AutoResize = MindFusion.Diagramming.AutoResize.AllDirections
        Me.Diagram1.BackBrush = New MindFusion.Drawing.SolidBrush("#FFFFFFFF")
        Me.Diagram1.Bounds = CType(resources.GetObject("Diagram1.Bounds"), System.Drawing.RectangleF)
        Me.Diagram1.DiagramStyle.FontFamily = "宋体"
        Me.Diagram1.DiagramStyle.FontSize = 9.0!
        Me.Diagram1.DiagramStyle.FontUnit = System.Drawing.GraphicsUnit.Point
        Me.Diagram1.LinkHandlesStyle = MindFusion.Diagramming.HandlesStyle.SquareHandles
        Me.Diagram1.LinkHeadShape = Nothing
        Me.Diagram1.LinkSegments = CType(2, Short)
        Me.Diagram1.LinkShape = MindFusion.Diagramming.LinkShape.Cascading
        Me.Diagram1.ShadowsStyle = MindFusion.Diagramming.ShadowsStyle.None
        Me.Diagram1.ShapeCustomDraw = MindFusion.Diagramming.CustomDraw.Additional
        Me.Diagram1.ShapeHandlesStyle = MindFusion.Diagramming.HandlesStyle.HatchHandles2
        Me.Diagram1.ShowAnchors = MindFusion.Diagramming.ShowAnchors.Auto
        Me.Diagram1.ValidityChecks = False
        '
        'DiagramView1
        '
        Me.DiagramView1.Behavior = MindFusion.Diagramming.Behavior.Modify
        Me.DiagramView1.DelKeyAction = MindFusion.Diagramming.DelKeyAction.None
        Me.DiagramView1.Diagram = Me.Diagram1
        Me.DiagramView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DiagramView1.Location = New System.Drawing.Point(0, 0)
        Me.DiagramView1.Margin = New System.Windows.Forms.Padding(2)
        Me.DiagramView1.Name = "DiagramView1"
        Me.DiagramView1.Size = New System.Drawing.Size(780, 391)
        Me.DiagramView1.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.None
        Me.DiagramView1.TabIndex = 0
        Me.DiagramView1.Text = "DiagramView1"
        '
        'mnuNode
        '
        Me.mnuNode.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEdit, Me.mnuAdd, Me.mnuDelete, Me.ToolStripMenuItem1, Me.mnuCopy, Me.mnuPaste})
        Me.mnuNode.Name = "mnuNode"
        Me.mnuNode.Size = New System.Drawing.Size(141, 120)
        '
        'mnuEdit
        '
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(140, 22)
        Me.mnuEdit.Text = "编辑(&E)..."
        '
        'mnuAdd
        '
        Me.mnuAdd.Name = "mnuAdd"
        Me.mnuAdd.Size = New System.Drawing.Size(140, 22)
        Me.mnuAdd.Text = "添加(&A)"
        '
        'mnuDelete
        '
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.Size = New System.Drawing.Size(140, 22)
        Me.mnuDelete.Text = "删除(&D)"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(137, 6)
        '
        'mnuCopy
        '
        Me.mnuCopy.Name = "mnuCopy"
        Me.mnuCopy.Size = New System.Drawing.Size(140, 22)
        Me.mnuCopy.Text = "复制子树(&C)"
        '
        'mnuPaste
        '
        Me.mnuPaste.Name = "mnuPaste"
        Me.mnuPaste.Size = New System.Drawing.Size(140, 22)
        Me.mnuPaste.Text = "粘贴子树(&P)"
        '
        'FTAControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.DiagramView1)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "FTAControl"
        Me.Size = New System.Drawing.Size(780, 391)
        Me.mnuNode.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DiagramView1 As MindFusion.Diagramming.WinForms.DiagramView
    Friend WithEvents mnuNode As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Diagram1 As MindFusion.Diagramming.Diagram

End Class
