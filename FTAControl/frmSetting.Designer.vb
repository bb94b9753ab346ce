<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetting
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
        Me.components = New System.ComponentModel.Container()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.numYSpace = New System.Windows.Forms.NumericUpDown()
        Me.numXSpace = New System.Windows.Forms.NumericUpDown()
        Me.numBottomWidth = New System.Windows.Forms.NumericUpDown()
        Me.numGateWidth = New System.Windows.Forms.NumericUpDown()
        Me.numGateHeight = New System.Windows.Forms.NumericUpDown()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.numEventHeight = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.numUnitLength = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.chkEmboss = New System.Windows.Forms.CheckBox()
        Me.btnTextColor = New System.Windows.Forms.Button()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.chkAlignGrid = New System.Windows.Forms.CheckBox()
        Me.chkShowGrid = New System.Windows.Forms.CheckBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.numGridy = New System.Windows.Forms.NumericUpDown()
        Me.numGridx = New System.Windows.Forms.NumericUpDown()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.btnPenColor = New System.Windows.Forms.Button()
        Me.btnBrushColor = New System.Windows.Forms.Button()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.numPenWidth = New System.Windows.Forms.NumericUpDown()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.comLineAlign = New System.Windows.Forms.ComboBox()
        Me.comAlign = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblFontSize = New System.Windows.Forms.Label()
        Me.btnFont = New System.Windows.Forms.Button()
        Me.lblFontName = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.chkUnderline = New System.Windows.Forms.CheckBox()
        Me.chkItalic = New System.Windows.Forms.CheckBox()
        Me.chkbold = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.dlgColor = New System.Windows.Forms.ColorDialog()
        Me.dlgFont = New System.Windows.Forms.FontDialog()
        Me.btnDefault = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.numYSpace, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numXSpace, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numBottomWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numGateWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numGateHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numEventHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numUnitLength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.numGridy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numGridx, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPenWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(13, 13)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(379, 307)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label14)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.numYSpace)
        Me.TabPage1.Controls.Add(Me.numXSpace)
        Me.TabPage1.Controls.Add(Me.numBottomWidth)
        Me.TabPage1.Controls.Add(Me.numGateWidth)
        Me.TabPage1.Controls.Add(Me.numGateHeight)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.numEventHeight)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.numUnitLength)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(371, 281)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "尺寸"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(260, 181)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(17, 12)
        Me.Label14.TabIndex = 20
        Me.Label14.Text = "mm"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(260, 156)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(17, 12)
        Me.Label13.TabIndex = 19
        Me.Label13.Text = "mm"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(260, 129)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(11, 12)
        Me.Label12.TabIndex = 18
        Me.Label12.Text = "%"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(260, 102)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(11, 12)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "%"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(260, 75)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(11, 12)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "%"
        '
        'numYSpace
        '
        Me.numYSpace.Location = New System.Drawing.Point(134, 181)
        Me.numYSpace.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numYSpace.Name = "numYSpace"
        Me.numYSpace.Size = New System.Drawing.Size(120, 21)
        Me.numYSpace.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.numYSpace, "事件垂直间距")
        Me.numYSpace.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'numXSpace
        '
        Me.numXSpace.Location = New System.Drawing.Point(134, 154)
        Me.numXSpace.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numXSpace.Name = "numXSpace"
        Me.numXSpace.Size = New System.Drawing.Size(120, 21)
        Me.numXSpace.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.numXSpace, "事件水平间距")
        Me.numXSpace.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'numBottomWidth
        '
        Me.numBottomWidth.Location = New System.Drawing.Point(134, 127)
        Me.numBottomWidth.Minimum = New Decimal(New Integer() {40, 0, 0, 0})
        Me.numBottomWidth.Name = "numBottomWidth"
        Me.numBottomWidth.Size = New System.Drawing.Size(120, 21)
        Me.numBottomWidth.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.numBottomWidth, "底事件直径占事件宽度的比例")
        Me.numBottomWidth.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'numGateWidth
        '
        Me.numGateWidth.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numGateWidth.Location = New System.Drawing.Point(134, 100)
        Me.numGateWidth.Maximum = New Decimal(New Integer() {150, 0, 0, 0})
        Me.numGateWidth.Minimum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.numGateWidth.Name = "numGateWidth"
        Me.numGateWidth.Size = New System.Drawing.Size(120, 21)
        Me.numGateWidth.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.numGateWidth, "逻辑门宽度占其高度的比例")
        Me.numGateWidth.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'numGateHeight
        '
        Me.numGateHeight.Location = New System.Drawing.Point(134, 73)
        Me.numGateHeight.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.numGateHeight.Minimum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.numGateHeight.Name = "numGateHeight"
        Me.numGateHeight.Size = New System.Drawing.Size(120, 21)
        Me.numGateHeight.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.numGateHeight, "逻辑门高度占事件宽度的比例")
        Me.numGateHeight.Value = New Decimal(New Integer() {40, 0, 0, 0})
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(260, 48)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(11, 12)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "%"
        '
        'numEventHeight
        '
        Me.numEventHeight.Location = New System.Drawing.Point(134, 46)
        Me.numEventHeight.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.numEventHeight.Minimum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.numEventHeight.Name = "numEventHeight"
        Me.numEventHeight.Size = New System.Drawing.Size(120, 21)
        Me.numEventHeight.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.numEventHeight, "事件高度占其宽度的比例")
        Me.numEventHeight.Value = New Decimal(New Integer() {40, 0, 0, 0})
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(22, 183)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(89, 12)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "事件垂直间距："
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(22, 156)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(89, 12)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "事件水平间距："
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(22, 129)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(101, 12)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "底事件尺寸比例："
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(22, 102)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(101, 12)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "逻辑门宽度比例："
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(22, 75)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(101, 12)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "逻辑门高度比例："
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(22, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 12)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "事件高度比例："
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(260, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(17, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "mm"
        '
        'numUnitLength
        '
        Me.numUnitLength.DecimalPlaces = 2
        Me.numUnitLength.Increment = New Decimal(New Integer() {25, 0, 0, 131072})
        Me.numUnitLength.Location = New System.Drawing.Point(134, 19)
        Me.numUnitLength.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numUnitLength.Name = "numUnitLength"
        Me.numUnitLength.Size = New System.Drawing.Size(120, 21)
        Me.numUnitLength.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.numUnitLength, "事件宽度默认为10倍的单位长度")
        Me.numUnitLength.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "单位长度："
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.chkEmboss)
        Me.TabPage2.Controls.Add(Me.btnTextColor)
        Me.TabPage2.Controls.Add(Me.Label23)
        Me.TabPage2.Controls.Add(Me.chkAlignGrid)
        Me.TabPage2.Controls.Add(Me.chkShowGrid)
        Me.TabPage2.Controls.Add(Me.Label15)
        Me.TabPage2.Controls.Add(Me.Label16)
        Me.TabPage2.Controls.Add(Me.numGridy)
        Me.TabPage2.Controls.Add(Me.numGridx)
        Me.TabPage2.Controls.Add(Me.Label17)
        Me.TabPage2.Controls.Add(Me.Label18)
        Me.TabPage2.Controls.Add(Me.btnPenColor)
        Me.TabPage2.Controls.Add(Me.btnBrushColor)
        Me.TabPage2.Controls.Add(Me.Label21)
        Me.TabPage2.Controls.Add(Me.numPenWidth)
        Me.TabPage2.Controls.Add(Me.Label20)
        Me.TabPage2.Controls.Add(Me.Label19)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(371, 281)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "颜色"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'chkEmboss
        '
        Me.chkEmboss.AutoSize = True
        Me.chkEmboss.Location = New System.Drawing.Point(117, 234)
        Me.chkEmboss.Name = "chkEmboss"
        Me.chkEmboss.Size = New System.Drawing.Size(96, 16)
        Me.chkEmboss.TabIndex = 14
        Me.chkEmboss.Text = "图形浮雕效果"
        Me.chkEmboss.UseVisualStyleBackColor = True
        '
        'btnTextColor
        '
        Me.btnTextColor.BackColor = System.Drawing.Color.Black
        Me.btnTextColor.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.btnTextColor.Location = New System.Drawing.Point(117, 101)
        Me.btnTextColor.Name = "btnTextColor"
        Me.btnTextColor.Size = New System.Drawing.Size(120, 23)
        Me.btnTextColor.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.btnTextColor, "文本颜色")
        Me.btnTextColor.UseVisualStyleBackColor = False
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(22, 106)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(65, 12)
        Me.Label23.TabIndex = 6
        Me.Label23.Text = "文字颜色："
        '
        'chkAlignGrid
        '
        Me.chkAlignGrid.AutoSize = True
        Me.chkAlignGrid.Location = New System.Drawing.Point(117, 211)
        Me.chkAlignGrid.Name = "chkAlignGrid"
        Me.chkAlignGrid.Size = New System.Drawing.Size(108, 16)
        Me.chkAlignGrid.TabIndex = 13
        Me.chkAlignGrid.Text = "自动对齐到网格"
        Me.chkAlignGrid.UseVisualStyleBackColor = True
        '
        'chkShowGrid
        '
        Me.chkShowGrid.AutoSize = True
        Me.chkShowGrid.Location = New System.Drawing.Point(117, 188)
        Me.chkShowGrid.Name = "chkShowGrid"
        Me.chkShowGrid.Size = New System.Drawing.Size(72, 16)
        Me.chkShowGrid.TabIndex = 12
        Me.chkShowGrid.Text = "显示网格"
        Me.chkShowGrid.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(243, 160)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(17, 12)
        Me.Label15.TabIndex = 34
        Me.Label15.Text = "mm"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(243, 135)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(17, 12)
        Me.Label16.TabIndex = 33
        Me.Label16.Text = "mm"
        '
        'numGridy
        '
        Me.numGridy.Location = New System.Drawing.Point(117, 160)
        Me.numGridy.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numGridy.Name = "numGridy"
        Me.numGridy.Size = New System.Drawing.Size(120, 21)
        Me.numGridy.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.numGridy, "网格垂直间距")
        Me.numGridy.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'numGridx
        '
        Me.numGridx.Location = New System.Drawing.Point(117, 133)
        Me.numGridx.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numGridx.Name = "numGridx"
        Me.numGridx.Size = New System.Drawing.Size(120, 21)
        Me.numGridx.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.numGridx, "网格水平间距")
        Me.numGridx.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(22, 162)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(89, 12)
        Me.Label17.TabIndex = 10
        Me.Label17.Text = "网格垂直间距："
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(22, 135)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(89, 12)
        Me.Label18.TabIndex = 8
        Me.Label18.Text = "网格水平间距："
        '
        'btnPenColor
        '
        Me.btnPenColor.BackColor = System.Drawing.Color.Black
        Me.btnPenColor.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.btnPenColor.Location = New System.Drawing.Point(117, 16)
        Me.btnPenColor.Name = "btnPenColor"
        Me.btnPenColor.Size = New System.Drawing.Size(120, 23)
        Me.btnPenColor.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.btnPenColor, "事件边框颜色")
        Me.btnPenColor.UseVisualStyleBackColor = False
        '
        'btnBrushColor
        '
        Me.btnBrushColor.BackColor = System.Drawing.Color.White
        Me.btnBrushColor.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.btnBrushColor.Location = New System.Drawing.Point(117, 72)
        Me.btnBrushColor.Name = "btnBrushColor"
        Me.btnBrushColor.Size = New System.Drawing.Size(120, 23)
        Me.btnBrushColor.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.btnBrushColor, "事件内部填充颜色")
        Me.btnBrushColor.UseVisualStyleBackColor = False
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(22, 77)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(89, 12)
        Me.Label21.TabIndex = 4
        Me.Label21.Text = "事件填充颜色："
        '
        'numPenWidth
        '
        Me.numPenWidth.DecimalPlaces = 2
        Me.numPenWidth.Increment = New Decimal(New Integer() {25, 0, 0, 131072})
        Me.numPenWidth.Location = New System.Drawing.Point(117, 45)
        Me.numPenWidth.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numPenWidth.Name = "numPenWidth"
        Me.numPenWidth.Size = New System.Drawing.Size(120, 21)
        Me.numPenWidth.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.numPenWidth, "事件边框宽度")
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(22, 47)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(89, 12)
        Me.Label20.TabIndex = 2
        Me.Label20.Text = "事件边框宽度："
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(22, 21)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(89, 12)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "事件边框颜色："
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox2)
        Me.TabPage3.Controls.Add(Me.GroupBox1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(371, 281)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "文本"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.comLineAlign)
        Me.GroupBox2.Controls.Add(Me.comAlign)
        Me.GroupBox2.Controls.Add(Me.Label26)
        Me.GroupBox2.Controls.Add(Me.Label25)
        Me.GroupBox2.Location = New System.Drawing.Point(22, 173)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(279, 96)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "文本对齐方式"
        Me.GroupBox2.Visible = False
        '
        'comLineAlign
        '
        Me.comLineAlign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comLineAlign.FormattingEnabled = True
        Me.comLineAlign.Items.AddRange(New Object() {"上对齐", "中对齐", "下对齐"})
        Me.comLineAlign.Location = New System.Drawing.Point(86, 55)
        Me.comLineAlign.Name = "comLineAlign"
        Me.comLineAlign.Size = New System.Drawing.Size(121, 20)
        Me.comLineAlign.TabIndex = 3
        '
        'comAlign
        '
        Me.comAlign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comAlign.FormattingEnabled = True
        Me.comAlign.Items.AddRange(New Object() {"左对齐", "居中对齐", "右对齐"})
        Me.comAlign.Location = New System.Drawing.Point(86, 27)
        Me.comAlign.Name = "comAlign"
        Me.comAlign.Size = New System.Drawing.Size(121, 20)
        Me.comAlign.TabIndex = 1
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(17, 58)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(53, 12)
        Me.Label26.TabIndex = 2
        Me.Label26.Text = "垂直对齐"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(17, 30)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(53, 12)
        Me.Label25.TabIndex = 0
        Me.Label25.Text = "水平对齐"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblFontSize)
        Me.GroupBox1.Controls.Add(Me.btnFont)
        Me.GroupBox1.Controls.Add(Me.lblFontName)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.chkUnderline)
        Me.GroupBox1.Controls.Add(Me.chkItalic)
        Me.GroupBox1.Controls.Add(Me.chkbold)
        Me.GroupBox1.Location = New System.Drawing.Point(22, 21)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(279, 146)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "当前字体"
        '
        'lblFontSize
        '
        Me.lblFontSize.AutoSize = True
        Me.lblFontSize.Location = New System.Drawing.Point(89, 49)
        Me.lblFontSize.Name = "lblFontSize"
        Me.lblFontSize.Size = New System.Drawing.Size(0, 12)
        Me.lblFontSize.TabIndex = 3
        '
        'btnFont
        '
        Me.btnFont.Location = New System.Drawing.Point(177, 18)
        Me.btnFont.Name = "btnFont"
        Me.btnFont.Size = New System.Drawing.Size(75, 23)
        Me.btnFont.TabIndex = 1
        Me.btnFont.Text = "设置..."
        Me.btnFont.UseVisualStyleBackColor = True
        '
        'lblFontName
        '
        Me.lblFontName.AutoSize = True
        Me.lblFontName.Location = New System.Drawing.Point(87, 23)
        Me.lblFontName.Name = "lblFontName"
        Me.lblFontName.Size = New System.Drawing.Size(0, 12)
        Me.lblFontName.TabIndex = 18
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(15, 23)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(65, 12)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "字体名称："
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(15, 49)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(65, 12)
        Me.Label24.TabIndex = 2
        Me.Label24.Text = "字体大小："
        '
        'chkUnderline
        '
        Me.chkUnderline.AutoSize = True
        Me.chkUnderline.Enabled = False
        Me.chkUnderline.Location = New System.Drawing.Point(86, 117)
        Me.chkUnderline.Name = "chkUnderline"
        Me.chkUnderline.Size = New System.Drawing.Size(60, 16)
        Me.chkUnderline.TabIndex = 6
        Me.chkUnderline.Text = "下划线"
        Me.chkUnderline.UseVisualStyleBackColor = True
        '
        'chkItalic
        '
        Me.chkItalic.AutoSize = True
        Me.chkItalic.Enabled = False
        Me.chkItalic.Location = New System.Drawing.Point(86, 95)
        Me.chkItalic.Name = "chkItalic"
        Me.chkItalic.Size = New System.Drawing.Size(48, 16)
        Me.chkItalic.TabIndex = 5
        Me.chkItalic.Text = "斜体"
        Me.chkItalic.UseVisualStyleBackColor = True
        '
        'chkbold
        '
        Me.chkbold.AutoSize = True
        Me.chkbold.Enabled = False
        Me.chkbold.Location = New System.Drawing.Point(86, 73)
        Me.chkbold.Name = "chkbold"
        Me.chkbold.Size = New System.Drawing.Size(48, 16)
        Me.chkbold.TabIndex = 4
        Me.chkbold.Text = "加粗"
        Me.chkbold.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(236, 326)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "确定(&O)"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(317, 326)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "取消(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnDefault
        '
        Me.btnDefault.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDefault.Location = New System.Drawing.Point(17, 324)
        Me.btnDefault.Name = "btnDefault"
        Me.btnDefault.Size = New System.Drawing.Size(92, 27)
        Me.btnDefault.TabIndex = 3
        Me.btnDefault.Text = "恢复默认(&D)"
        Me.btnDefault.UseVisualStyleBackColor = True
        '
        'frmSetting
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(404, 361)
        Me.Controls.Add(Me.btnDefault)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.TabControl1)
        Me.DoubleBuffered = True
        Me.MinimumSize = New System.Drawing.Size(400, 400)
        Me.Name = "frmSetting"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "故障树图形设置"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.numYSpace, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numXSpace, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numBottomWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numGateWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numGateHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numEventHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numUnitLength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.numGridy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numGridx, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPenWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents numUnitLength As System.Windows.Forms.NumericUpDown
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents numYSpace As System.Windows.Forms.NumericUpDown
    Friend WithEvents numXSpace As System.Windows.Forms.NumericUpDown
    Friend WithEvents numBottomWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents numGateWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents numGateHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents numEventHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents btnPenColor As System.Windows.Forms.Button
    Friend WithEvents btnBrushColor As System.Windows.Forms.Button
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents numPenWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents dlgColor As System.Windows.Forms.ColorDialog
    Friend WithEvents chkAlignGrid As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowGrid As System.Windows.Forms.CheckBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents numGridy As System.Windows.Forms.NumericUpDown
    Friend WithEvents numGridx As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents dlgFont As System.Windows.Forms.FontDialog
    Friend WithEvents btnTextColor As System.Windows.Forms.Button
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents chkUnderline As System.Windows.Forms.CheckBox
    Friend WithEvents chkItalic As System.Windows.Forms.CheckBox
    Friend WithEvents chkbold As System.Windows.Forms.CheckBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblFontSize As System.Windows.Forms.Label
    Friend WithEvents lblFontName As System.Windows.Forms.Label
    Friend WithEvents btnFont As System.Windows.Forms.Button
    Friend WithEvents btnDefault As System.Windows.Forms.Button
    Friend WithEvents chkEmboss As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents comLineAlign As System.Windows.Forms.ComboBox
    Friend WithEvents comAlign As System.Windows.Forms.ComboBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
End Class
