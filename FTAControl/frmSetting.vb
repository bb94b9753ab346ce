''' <summary>
''' A modal settings dialog for an FTAControl. On load it copies the control's layout sizes, colors,
''' grid, emboss and font settings into its own controls, and the user edits them there. OK writes
''' the values back to mFTA, while Cancel just closes. mFTA must be assigned before the form is
''' shown, because Load and every button handler read it. Colors wait in the buttons' BackColor and
''' the font waits in mfont until OK.
''' </summary>
Public Class frmSetting
    Friend mFTA As FTAControl
    Dim mfont As Font
    Private Sub btnFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFont.Click
        ' The font dialog is given a new Font built from the control's current font, so editing in
        ' the dialog leaves mFTA.Font untouched.
        With mFTA.Font
            dlgFont.Font = New Font(.FontFamily, .Size, .Style, .Unit)

        End With
        If dlgFont.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The chosen font is only held in mfont, and btnOK applies it. The style checkboxes
            ' below only display it, since btnOK never reads them.
            mfont = dlgFont.Font
            lblFontName.Text = dlgFont.Font.FontFamily.Name
            lblFontSize.Text = dlgFont.Font.Size

            With dlgFont.Font
                chkbold.Checked = .Bold
                chkItalic.Checked = .Italic
                chkUnderline.Checked = .Underline
            End With
        End If
    End Sub

    Private Sub btnTextColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTextColor.Click
        ' The dialog opens on the control's committed color, not on a color picked earlier in this
        ' session. The pick is stored in the button's BackColor.
        dlgColor.Color = mFTA.textcolor
        If dlgColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            btnTextColor.BackColor = dlgColor.Color
        End If
    End Sub

    Private Sub frmSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting a NumericUpDown Value outside its Minimum..Maximum throws, so every control
        ' value must fit the designer ranges.
        numUnitLength.Value = mFTA.unitlength
        numEventHeight.Value = mFTA.EventHeight
        numGateHeight.Value = mFTA.GateHeight
        numGateWidth.Value = mFTA.GateWidth
        numBottomWidth.Value = mFTA.BottomWidth
        numXSpace.Value = mFTA.xspace
        numYSpace.Value = mFTA.yspace
        btnPenColor.BackColor = mFTA.pencolor
        numPenWidth.Value = mFTA.penWidth
        btnBrushColor.BackColor = mFTA.brushcolor
        btnTextColor.BackColor = mFTA.textcolor

        numGridx.Value = mFTA.GridX
        numGridy.Value = mFTA.GridY
        chkShowGrid.Checked = mFTA.IsShowGrid
        chkAlignGrid.Checked = mFTA.IsAlignGrid
        chkEmboss.Checked = mFTA.EmBoss

        ' mfont starts as the control's own font, so pressing OK without using the font dialog
        ' assigns the same font back.
        mfont = mFTA.Font
        lblFontName.Text = mFTA.Font.FontFamily.Name
        lblFontSize.Text = mFTA.Font.Size
        chkbold.Checked = mFTA.Font.Bold
        chkItalic.Checked = mFTA.Font.Italic
        chkUnderline.Checked = mFTA.Font.Underline
    End Sub

    Private Sub btnPenColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPenColor.Click
        dlgColor.Color = mFTA.pencolor
        If dlgColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            btnPenColor.BackColor = dlgColor.Color
        End If
    End Sub

    Private Sub btnBrushColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrushColor.Click
        dlgColor.Color = mFTA.brushcolor
        If dlgColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            btnBrushColor.BackColor = dlgColor.Color
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The numeric Value is a Decimal and is converted implicitly to each property's type here.
        mFTA.unitlength = numUnitLength.Value
        mFTA.EventHeight = numEventHeight.Value
        mFTA.GateHeight = numGateHeight.Value
        mFTA.GateWidth = numGateWidth.Value
        mFTA.BottomWidth = numBottomWidth.Value
        mFTA.xspace = numXSpace.Value
        mFTA.yspace = numYSpace.Value
        mFTA.pencolor = btnPenColor.BackColor
        mFTA.penWidth = numPenWidth.Value
        mFTA.brushcolor = btnBrushColor.BackColor
        mFTA.textcolor = btnTextColor.BackColor

        mFTA.GridX = numGridx.Value
        mFTA.GridY = numGridy.Value

        mFTA.IsShowGrid = chkShowGrid.Checked
        mFTA.IsAlignGrid = chkAlignGrid.Checked
        mFTA.EmBoss = chkEmboss.Checked

        ' The combo indexes 0, 1 and 2 map to Near, Center and Far. Any other index, such as -1
        ' when nothing is selected, leaves the alignment as it was.
        Select Case comAlign.SelectedIndex
            Case 0
                mFTA.Diagram1.TextFormat.Alignment = StringAlignment.Near
            Case 1
                mFTA.Diagram1.TextFormat.Alignment = StringAlignment.Center
            Case 2
                mFTA.Diagram1.TextFormat.Alignment = StringAlignment.Far
        End Select

        Select Case comLineAlign.SelectedIndex
            Case 0
                mFTA.Diagram1.TextFormat.LineAlignment = StringAlignment.Near
            Case 1
                mFTA.Diagram1.TextFormat.LineAlignment = StringAlignment.Center
            Case 2
                mFTA.Diagram1.TextFormat.LineAlignment = StringAlignment.Far
        End Select

        ' The font is applied last, after the alignment changes above.
        mFTA.Font = mfont

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefault.Click
        ' These numeric defaults only change the controls, and they reach mFTA only if OK is then
        ' pressed.
        numUnitLength.Value = 4
        numEventHeight.Value = 40
        numGateHeight.Value = 40
        numGateWidth.Value = 100
        numBottomWidth.Value = 60
        numXSpace.Value = 15
        numYSpace.Value = 10

        ' Unlike the sizes, the colors, pen width, grid, font style and alignment are written to
        ' mFTA right away, so they stay even if the dialog is then cancelled. On OK, the pen,
        ' brush and text colors and the pen width are copied again from the same values.
        mFTA.pencolor = Color.Black
        btnPenColor.BackColor = Color.Black
        mFTA.penWidth = 0
        numPenWidth.Value = 0
        mFTA.brushcolor = Color.White
        btnBrushColor.BackColor = Color.White
        mFTA.textcolor = Color.Black
        btnTextColor.BackColor = Color.Black

        mFTA.Diagram1.GridSizeX = 10
        numGridx.Value = 10
        mFTA.Diagram1.GridSizeY = 10
        numGridy.Value = 10

        mFTA.Diagram1.ShowGrid = False
        chkShowGrid.Checked = False

        mFTA.Diagram1.AlignToGrid = True
        chkAlignGrid.Checked = True


        mFTA.Diagram1.DiagramStyle.FontFamily = "宋体"
        mFTA.Diagram1.DiagramStyle.FontSize = 9
        mFTA.Diagram1.DiagramStyle.FontStyle = FontStyle.Regular
        ' mfont is rebuilt at 9 points in the default family, so a later OK also resets mFTA.Font
        ' to match.
        mfont = New Font("宋体", 9, FontStyle.Regular, GraphicsUnit.Point)

        lblFontName.Text = "宋体"
        lblFontSize.Text = 9
        chkbold.Checked = False
        chkItalic.Checked = False
        chkUnderline.Checked = False

        mFTA.Diagram1.TextFormat.Alignment = StringAlignment.Center
        mFTA.Diagram1.TextFormat.LineAlignment = StringAlignment.Center
    End Sub
End Class
