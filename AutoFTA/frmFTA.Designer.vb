<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFTA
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
        Me.FtaControl1 = New FTAControl.FTAControl()
        Me.SuspendLayout()
        '
        'FtaControl1
        '
        Me.FtaControl1.BottomWidth = 60
        Me.FtaControl1.brushcolor = System.Drawing.Color.White
        Me.FtaControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FtaControl1.EmBoss = False
        Me.FtaControl1.EventHeight = 40
        Me.FtaControl1.GateHeight = 45
        Me.FtaControl1.GateWidth = 100
        Me.FtaControl1.GridX = 4
        Me.FtaControl1.GridY = 4
        Me.FtaControl1.IsAlignGrid = True
        Me.FtaControl1.IsShowGrid = False
        Me.FtaControl1.Location = New System.Drawing.Point(0, 0)
        Me.FtaControl1.Margin = New System.Windows.Forms.Padding(2)
        Me.FtaControl1.Name = "FtaControl1"
        Me.FtaControl1.pencolor = System.Drawing.Color.Black
        Me.FtaControl1.penWidth = 0.0!
        Me.FtaControl1.Size = New System.Drawing.Size(713, 400)
        Me.FtaControl1.TabIndex = 0
        Me.FtaControl1.textcolor = System.Drawing.Color.Black
        Me.FtaControl1.unitlength = 2.0!
        Me.FtaControl1.xspace = 15
        Me.FtaControl1.yspace = 10
        Me.FtaControl1.ZoomFactor = 100
        '
        'frmFTA
        '
        Me.ClientSize = New System.Drawing.Size(713, 400)
        Me.Controls.Add(Me.FtaControl1)
        Me.Name = "frmFTA"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FtaControl1 As FTAControl.FTAControl
End Class
