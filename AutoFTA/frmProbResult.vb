' Shows the results of one fault-tree calculation method as a bar chart or as a grid, and exports
' them as text tables or images. The caller sets mMethod and calls List, which finds the project
' and the fault-tree form, fills comOps with the result kinds and selects the first one.
' comOps_SelectedIndexChanged then uses the selected index and the CheckBox1 state to pick a Plot
' routine, which rebuilds Chart1, or a List routine, which refills grid. Each routine reads an
' Integer-keyed Double dictionary from the method object and turns each key into an event label
' through fta, while colour and label settings kept in fields are reapplied on every redraw.
Imports System.Text
Imports System.IO
Imports DevComponents.DotNetBar

Public Class frmProbResult

    ''' <summary>
    ''' Must be assigned before List is called. Each routine tests for ProbMethod and otherwise
    ''' casts to MCMethod, so the object has to be one of those two types.
    ''' </summary>
    Friend mMethod As MethodItem
    Friend prj As Project
    ''' <summary>
    ''' Form holding the tree whose FTObject turns event ids into events; their Text labels every
    ''' bar and grid row. List sets it.
    ''' </summary>
    Friend fta As frmFTA
    ''' <summary>
    ''' Bar colour chosen through mnuColor; each Plot routine reapplies it, so the choice survives a
    ''' change of view.
    ''' </summary>
    Private mColor As Color = Color.Blue
    ''' <summary>
    ''' Mirrors the mnuShowValue check state so that each redraw keeps or hides the value labels.
    ''' </summary>
    Private mShowValue As Boolean = False

    ''' <summary>
    ''' 列出计算结果
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub List()
        ' prj and fta are worked out again on each call, so calling List after changing mMethod
        ' points the form at the new method.
        prj = mMethod.Project
        fta = prj.getfrmFTA(mMethod.FTAName)
        ' Clearing the items resets the selection to -1, so setting SelectedIndex to 0 below
        ' raises SelectedIndexChanged and shows the first view.
        comOps.Items.Clear()
        comOps.Items.Add("发生概率")
        ' The combo index picks the routine in comOps_SelectedIndexChanged. For a ProbMethod
        ' without IsSens only index 0 exists. For other methods indices 1 and 2 show the MCMethod
        ' StruSens and ProbSens data under these labels. Index 3 is only ever added for a
        ' ProbMethod.
        If TypeOf mMethod Is ProbMethod Then
            If CType(mMethod, ProbMethod).IsSens Then
                comOps.Items.Add("结构重要度")
                comOps.Items.Add("概率重要度")
                comOps.Items.Add("相对概率重要度")
            End If
        Else
            comOps.Items.Add("重要度")
            comOps.Items.Add("模式重要度")
        End If
        ' The caption joins project, tree and method names with backslashes, e.g. "P\T\M".
        Me.Text = prj.Name & "\" & mMethod.FTAName & "\" & mMethod.Name
        ' Draws the probability chart at once; the selection change below redraws it, or switches
        ' to the grid when CheckBox1 is checked.
        Plot()
        If comOps.Items.Count <> 0 Then
            comOps.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Single dispatcher for every view change: CheckBox1 chooses grid or chart, and the index
    ''' chooses which data set. At index -1 only the visibility of the two controls changes.
    ''' </summary>
    Private Sub comOps_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comOps.SelectedIndexChanged
        If CheckBox1.Checked = False Then
            grid.Visible = False
            Chart1.Visible = True
            Select Case comOps.SelectedIndex
                Case 0
                    Plot()
                Case 1
                    PlotStrucSens()
                Case 2
                    PlotProbSens()
                Case 3
                    PlotProbSensRel()
            End Select
        Else
            grid.Visible = True
            Chart1.Visible = False
            Select Case comOps.SelectedIndex
                Case 0
                    ListProb()
                Case 1
                    ListStrucSens()
                Case 2
                    ListProbSens()
                Case 3
                    listProbSensRel()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' 绘制发生概率图形
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Plot()
        Dim names As New List(Of String)
        Dim values As New List(Of Double)

        If TypeOf mMethod Is ProbMethod Then
            With CType(mMethod, ProbMethod)
                ' Keys are event ids and values are probabilities. names and values grow in step,
                ' so entry i of both lists forms one bar, in the dictionary's enumeration order.
                For Each kv As KeyValuePair(Of Integer, Double) In .EventProbs
                    names.Add(fta.FtaControl1.FTObject.getEvent(kv.Key).Text)
                    values.Add(kv.Value)
                Next
            End With
        Else
            ' Same extraction for the other method type, which exposes its own EventProbs
            ' dictionary.
            With CType(mMethod, MCMethod)
                For Each kv As KeyValuePair(Of Integer, Double) In .EventProbs
                    names.Add(fta.FtaControl1.FTObject.getEvent(kv.Key).Text)
                    values.Add(kv.Value)
                Next
            End With
        End If
        Chart1.ChartAreas(0).AxisY.Title = "发生概率"
        Chart1.ChartAreas(0).AxisX.Title = "事件名称"

        Dim s As DataVisualization.Charting.Series
        ' Clearing and adding again leaves exactly one series, which mnuShowValue_Click and
        ' mnuColor_Click reach as Series(0). ResetAutoValues lets the axis ranges be worked out
        ' afresh for the new data.
        Chart1.Series.Clear()
        Chart1.ResetAutoValues()
        s = Chart1.Series.Add("")
        ' String X values make each event name a separate category on the X axis, giving one bar
        ' per event.
        s.XValueType = DataVisualization.Charting.ChartValueType.String
        s.YValueType = DataVisualization.Charting.ChartValueType.Double
        s.IsVisibleInLegend = False
        s.Color = mColor
        For i As Integer = 0 To names.Count - 1
            ' The Y values go in as an object array holding one Double per point.
            s.Points.AddXY(names.Item(i), New Object() {values.Item(i)})
        Next
        ' Applied after the points are added so the stored label setting holds for the new series.
        s.IsValueShownAsLabel = mShowValue
    End Sub

    Private Sub ListProb()
        Dim names As New List(Of String)
        Dim values As New List(Of Double)
        If TypeOf mMethod Is ProbMethod Then
            With CType(mMethod, ProbMethod)
                For Each kv As KeyValuePair(Of Integer, Double) In .EventProbs
                    names.Add(fta.FtaControl1.FTObject.getEvent(kv.Key).Text)
                    values.Add(kv.Value)
                Next
            End With
        Else
            With CType(mMethod, MCMethod)
                For Each kv As KeyValuePair(Of Integer, Double) In .EventProbs
                    names.Add(fta.FtaControl1.FTObject.getEvent(kv.Key).Text)
                    values.Add(kv.Value)
                Next
            End With
        End If
        ' Only the first column is used; its header is renamed for each data kind and each row
        ' header holds the event name. For example, three entries set RowCount to 3 and fill rows
        ' 0 to 2.
        grid.Rows.Clear()
        grid.Columns(0).HeaderText = "发生概率"
        grid.RowCount = names.Count
        For i As Integer = 0 To grid.RowCount - 1
            grid.Rows(i).HeaderCell.Value = names.Item(i)
            grid.Rows(i).Cells(0).Value = values.Item(i)
        Next
    End Sub

    ''' <summary>
    ''' 绘制结构重要度图形
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PlotStrucSens()
        Dim names As New List(Of String)
        Dim values As New List(Of Double)
        If TypeOf mMethod Is ProbMethod Then
            With CType(mMethod, ProbMethod)
                For Each kv As KeyValuePair(Of Integer, Double) In .StruSens
                    names.Add(fta.FtaControl1.FTObject.getEvent(kv.Key).Text)
                    values.Add(kv.Value)
                Next
            End With
            ' The Y axis title follows the method type, matching the combo labels added in List.
            Chart1.ChartAreas(0).AxisY.Title = "结构重要度"
        Else
            With CType(mMethod, MCMethod)
                For Each kv As KeyValuePair(Of Integer, Double) In .StruSens
                    names.Add(fta.FtaControl1.FTObject.getEvent(kv.Key).Text)
                    values.Add(kv.Value)
                Next
            End With
            ' For the other method type the same StruSens data is titled with this label instead.
            Chart1.ChartAreas(0).AxisY.Title = "重要度"
        End If
        Chart1.ChartAreas(0).AxisX.Title = "底事件"

        Dim s As DataVisualization.Charting.Series
        Chart1.Series.Clear()
        Chart1.ResetAutoValues()
        s = Chart1.Series.Add("")
        s.XValueType = DataVisualization.Charting.ChartValueType.String
        s.YValueType = DataVisualization.Charting.ChartValueType.Double
        s.IsVisibleInLegend = False
        s.Color = mColor
        For i As Integer = 0 To names.Count - 1
            s.Points.AddXY(names.Item(i), New Object() {values.Item(i)})
        Next
        s.IsValueShownAsLabel = mShowValue
    End Sub

    Private Sub ListStrucSens()
        Dim names As New List(Of String)
        Dim values As New List(Of Double)
        If TypeOf mMethod Is ProbMethod Then
            With CType(mMethod, ProbMethod)
                ' Same id-to-name pattern as ListProb, but over the StruSens dictionary.
                For Each kv As KeyValuePair(Of Integer, Double) In .StruSens
                    names.Add(fta.FtaControl1.FTObject.getEvent(kv.Key).Text)
                    values.Add(kv.Value)
                Next
            End With
            grid.Rows.Clear()
            grid.Columns(0).HeaderText = "结构重要度"
            grid.RowCount = names.Count
        Else
            With CType(mMethod, MCMethod)
                For Each kv As KeyValuePair(Of Integer, Double) In .StruSens
                    names.Add(fta.FtaControl1.FTObject.getEvent(kv.Key).Text)
                    values.Add(kv.Value)
                Next
            End With
            grid.Rows.Clear()
            grid.Columns(0).HeaderText = "重要度"
            grid.RowCount = names.Count
        End If
        ' grid.RowCount was set to names.Count in either branch, so the loop covers every
        ' collected entry.
        For i As Integer = 0 To grid.RowCount - 1
            grid.Rows(i).HeaderCell.Value = names.Item(i)
            grid.Rows(i).Cells(0).Value = values.Item(i)
        Next
    End Sub

    ''' <summary>
    ''' 绘制概率重要度图形
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PlotProbSens()
        Dim names As New List(Of String)
        Dim values As New List(Of Double)
        If TypeOf mMethod Is ProbMethod Then
            With CType(mMethod, ProbMethod)
                ' ProbSens entries are plotted exactly like the other data sets; only the axis
                ' title depends on the method type.
                For Each kv As KeyValuePair(Of Integer, Double) In .ProbSens
                    names.Add(fta.FtaControl1.FTObject.getEvent(kv.Key).Text)
                    values.Add(kv.Value)
                Next
            End With
            Chart1.ChartAreas(0).AxisY.Title = "概率重要度"
        Else
            With CType(mMethod, MCMethod)
                For Each kv As KeyValuePair(Of Integer, Double) In .ProbSens
                    names.Add(fta.FtaControl1.FTObject.getEvent(kv.Key).Text)
                    values.Add(kv.Value)
                Next
            End With
            Chart1.ChartAreas(0).AxisY.Title = "模式重要度"
        End If
        Chart1.ChartAreas(0).AxisX.Title = "底事件"

        Dim s As DataVisualization.Charting.Series
        Chart1.Series.Clear()
        Chart1.ResetAutoValues()
        s = Chart1.Series.Add("")
        s.XValueType = DataVisualization.Charting.ChartValueType.String
        s.YValueType = DataVisualization.Charting.ChartValueType.Double
        s.IsVisibleInLegend = False
        s.Color = mColor
        For i As Integer = 0 To names.Count - 1
            s.Points.AddXY(names.Item(i), New Object() {values.Item(i)})
        Next
        s.IsValueShownAsLabel = mShowValue
    End Sub

    Private Sub ListProbSens()
        Dim names As New List(Of String)
        Dim values As New List(Of Double)
        If TypeOf mMethod Is ProbMethod Then
            With CType(mMethod, ProbMethod)
                ' Mirrors PlotProbSens but fills the grid, with the column header chosen by method
                ' type.
                For Each kv As KeyValuePair(Of Integer, Double) In .ProbSens
                    names.Add(fta.FtaControl1.FTObject.getEvent(kv.Key).Text)
                    values.Add(kv.Value)
                Next
            End With
            grid.Rows.Clear()
            grid.Columns(0).HeaderText = "概率重要度"
            grid.RowCount = names.Count
        Else
            With CType(mMethod, MCMethod)
                For Each kv As KeyValuePair(Of Integer, Double) In .ProbSens
                    names.Add(fta.FtaControl1.FTObject.getEvent(kv.Key).Text)
                    values.Add(kv.Value)
                Next
            End With
            grid.Rows.Clear()
            grid.Columns(0).HeaderText = "模式重要度"
            grid.RowCount = names.Count
        End If
        For i As Integer = 0 To grid.RowCount - 1
            grid.Rows(i).HeaderCell.Value = names.Item(i)
            grid.Rows(i).Cells(0).Value = values.Item(i)
        Next
    End Sub

    ''' <summary>
    ''' 绘制相对概率重要度图形
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PlotProbSensRel()
        ' Implicit narrowing to ProbMethod; this routine is reached only through index 3.
        Dim method As ProbMethod = mMethod

        Dim names As New List(Of String)
        Dim values As New List(Of Double)
        ' ProbSensRel uses the same event-id keys as the other dictionaries, so the labels resolve
        ' the same way.
        For Each kv As KeyValuePair(Of Integer, Double) In method.ProbSensRel
            names.Add(fta.FtaControl1.FTObject.getEvent(kv.Key).Text)
            values.Add(kv.Value)
        Next
        Chart1.ChartAreas(0).AxisY.Title = "相对概率重要度"
        Chart1.ChartAreas(0).AxisX.Title = "底事件"

        Dim s As DataVisualization.Charting.Series
        Chart1.Series.Clear()
        Chart1.ResetAutoValues()
        s = Chart1.Series.Add("")
        s.XValueType = DataVisualization.Charting.ChartValueType.String
        s.YValueType = DataVisualization.Charting.ChartValueType.Double
        s.IsVisibleInLegend = False
        s.Color = mColor
        For i As Integer = 0 To names.Count - 1
            s.Points.AddXY(names.Item(i), New Object() {values.Item(i)})
        Next
        s.IsValueShownAsLabel = mShowValue
    End Sub

    Private Sub listProbSensRel()
        ' Same narrowing as PlotProbSensRel; only index 3 of the dispatcher calls it.
        Dim method As ProbMethod = mMethod

        Dim names As New List(Of String)
        Dim values As New List(Of Double)
        For Each kv As KeyValuePair(Of Integer, Double) In method.ProbSensRel
            names.Add(fta.FtaControl1.FTObject.getEvent(kv.Key).Text)
            values.Add(kv.Value)
        Next
        grid.Rows.Clear()
        grid.Columns(0).HeaderText = "相对概率重要度"
        grid.RowCount = names.Count
        For i As Integer = 0 To grid.RowCount - 1
            grid.Rows(i).HeaderCell.Value = names.Item(i)
            grid.Rows(i).Cells(0).Value = values.Item(i)
        Next
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Runs the dispatcher again so the current selection is redrawn at once.
        comOps_SelectedIndexChanged(sender, e)
    End Sub

    ''' <summary>
    ''' 取随机颜色
    ''' </summary>
    ''' <returns>颜色值</returns>
    ''' <remarks></remarks>
    Private Function getRandColor() As Color
        Dim a As Integer, b As Integer, c As Integer
        ' Rnd returns a value in [0, 1), so each component ranges from 0 to 254; e.g. Rnd 0.5
        ' gives Int(127.5) = 127.
        a = Int(255 * Rnd())
        b = Int(255 * Rnd())
        c = Int(255 * Rnd())
        ' The three-argument FromArgb builds an opaque colour.
        Return Color.FromArgb(a, b, c)
    End Function

    Private Sub Chart1_OptionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Redraws whichever view and data set are currently selected.
        comOps_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub mnuCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopy.Click
        ' Does nothing when no cell is selected, so the clipboard keeps its old contents.
        If grid.GetCellCount(DataGridViewElementStates.Selected) > 0 Then
            Try
                'Add the selection to the clipboard. 
                If grid.AreAllCellsSelected(False) Then
                    grid.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
                Else
                    grid.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
                End If
                Clipboard.SetDataObject(grid.GetClipboardContent)
            Catch ex As System.Runtime.InteropServices.ExternalException
                MessageBox.Show("复制到剪切板时出错。", "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If
    End Sub

    Private Sub mnuAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAll.Click
        grid.SelectAll()
    End Sub

    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        ' dlgSave is shared with image saving, so the filter is set on every call. FilterIndex is
        ' 1-based and follows the order of the filter pairs.
        dlgSave.Filter = "文本文件 (*.txt)|*.txt|CSV文件 (*.csv)|*.csv"
        If dlgSave.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim vFile As String = dlgSave.FileName
            Select Case dlgSave.FilterIndex
                Case 1
                    SaveTXT(vFile)
                Case 2
                    SaveCSV(vFile)
            End Select
        End If
    End Sub

    Private Sub SaveCSV(ByVal vFileName As String)
        Dim vCount As Integer = grid.RowCount
        Dim vColumn As Integer = grid.ColumnCount
        Dim vText As String
        ' False overwrites any existing file. Encoding.Default writes the Chinese headers in the
        ' system ANSI code page.
        Using writer As New StreamWriter(vFileName, False, Encoding.Default)
            vText = ""
            ' The first line joins the column headers with commas and no trailing separator. Row
            ' headers holding event names are not written.
            For i As Integer = 0 To vColumn - 1
                If (i <> vColumn - 1) Then
                    vText += grid.Columns(i).HeaderText & ","
                Else
                    vText += grid.Columns(i).HeaderText
                End If
            Next
            writer.WriteLine(vText)

            For i As Integer = 0 To vCount - 1
                vText = ""
                For j As Integer = 0 To vColumn - 1
                    If (j <> vColumn - 1) Then
                        ' An empty cell gives an empty field. For two columns holding 0.1 and
                        ' Nothing, the line is "0.1,".
                        If grid.Rows(i).Cells(j).Value Is Nothing Then
                            vText += ","
                        Else
                            vText &= grid.Rows(i).Cells(j).Value & ","
                        End If
                    Else
                        If grid.Rows(i).Cells(j).Value Is Nothing Then

                        Else
                            vText &= grid.Rows(i).Cells(j).Value
                        End If
                    End If
                Next
                writer.WriteLine(vText)
            Next
        End Using
    End Sub

    Private Sub SaveTXT(ByVal vFileName As String)
        Dim vCount As Integer = grid.RowCount
        Dim vColumn As Integer = grid.ColumnCount
        Dim vText As String
        ' Same layout as SaveCSV with tab separators, so one export routine can be changed without
        ' the other.
        Using writer As New StreamWriter(vFileName, False, Encoding.Default)
            vText = ""
            For i As Integer = 0 To vColumn - 1
                If (i <> vColumn - 1) Then
                    vText += grid.Columns(i).HeaderText & vbTab
                Else
                    vText += grid.Columns(i).HeaderText
                End If
            Next
            writer.WriteLine(vText)

            For i As Integer = 0 To vCount - 1
                vText = ""
                For j As Integer = 0 To vColumn - 1
                    If (j <> vColumn - 1) Then
                        If grid.Rows(i).Cells(j).Value Is Nothing Then
                            vText += vbTab
                        Else
                            vText &= grid.Rows(i).Cells(j).Value & vbTab
                        End If
                    Else
                        If grid.Rows(i).Cells(j).Value Is Nothing Then

                        Else
                            vText &= grid.Rows(i).Cells(j).Value
                        End If
                    End If
                Next
                writer.WriteLine(vText)
            Next
        End Using
    End Sub

    Private Sub mnuMax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMax.Click
        ' The column comes from the current cell; mnuPop_Opening disables this item when there is
        ' none.
        Dim col, row As Integer
        col = grid.CurrentCell.ColumnIndex
        row = 0
        ' Starting at negative infinity lets the first numeric value win. Strict > keeps the first
        ' of equal maxima, so values 0.2, 0.5, 0.5 select row 1. Empty and non-numeric cells are
        ' skipped, and with no numeric cell row 0 stays chosen.
        Dim t As Double = Double.NegativeInfinity
        For n As Integer = 0 To grid.RowCount - 1
            If grid.Rows(n).Cells(col).Value IsNot Nothing Then
                If IsNumeric(grid.Rows(n).Cells(col).Value) Then
                    If CType(grid.Rows(n).Cells(col).Value, Double) > t Then
                        t = CType(grid.Rows(n).Cells(col).Value, Double)
                        row = n
                    End If
                End If
            End If
        Next
        ' Setting CurrentCell selects the found cell and scrolls it into view.
        grid.CurrentCell = grid.Rows(row).Cells(col)
    End Sub

    Private Sub mnuMin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMin.Click
        Dim col, row As Integer
        col = grid.CurrentCell.ColumnIndex
        row = 0
        ' Starting at Double.MaxValue lets any smaller value win. Strict < keeps the first of
        ' equal minima, so values 0.3, 0.1, 0.1 select row 1.
        Dim t As Double = Double.MaxValue
        For n As Integer = 0 To grid.RowCount - 1
            If grid.Rows(n).Cells(col).Value IsNot Nothing Then
                If IsNumeric(grid.Rows(n).Cells(col).Value) Then
                    If CType(grid.Rows(n).Cells(col).Value, Double) < t Then
                        t = CType(grid.Rows(n).Cells(col).Value, Double)
                        row = n
                    End If
                End If
            End If
        Next
        grid.CurrentCell = grid.Rows(row).Cells(col)
    End Sub

    Private Sub mnuPop_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mnuPop.Opening
        ' mnuMax and mnuMin read grid.CurrentCell.ColumnIndex, so both are enabled only when a
        ' current cell exists.
        If grid.CurrentCell Is Nothing Then
            mnuMax.Enabled = False
            mnuMin.Enabled = False
        Else
            mnuMax.Enabled = True
            mnuMin.Enabled = True
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        comOps_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub mnuShowValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowValue.Click
        ' Stored so that later Plot calls keep the setting; Series(0) is the single series every
        ' Plot routine creates.
        mShowValue = mnuShowValue.Checked
        Chart1.Series(0).IsValueShownAsLabel = mShowValue
    End Sub

    Private Sub mnuColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuColor.Click
        ' The dialog opens on the current bar colour, and the new colour is also stored so redraws
        ' keep it.
        dlgColor.Color = mColor
        If dlgColor.ShowDialog = DialogResult.OK Then
            mColor = dlgColor.Color
            Chart1.Series(0).Color = mColor
        End If
    End Sub

    Private Sub mnuSaveImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveImage.Click
        ' The filter order sets FilterIndex: 1 saves BMP, 2 saves PNG.
        dlgSave.Filter = ("位图文件(*.bmp)|*.bmp|PNG文件(*.png)|*.png")
        If dlgSave.ShowDialog = Windows.Forms.DialogResult.OK Then
            Select Case dlgSave.FilterIndex
                Case 1
                    Chart1.SaveImage(dlgSave.FileName, Imaging.ImageFormat.Bmp)
                Case 2
                    Chart1.SaveImage(dlgSave.FileName, Imaging.ImageFormat.Png)
            End Select
        End If
    End Sub

    Private Sub mnuCopyIamge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopyImage.Click
        ' The chart is rendered as BMP into memory, and a Bitmap built from that stream goes to
        ' the clipboard.
        Dim ms = New IO.MemoryStream
        Chart1.SaveImage(ms, Imaging.ImageFormat.Bmp)
        Clipboard.SetImage(New Bitmap(ms))
    End Sub
End Class
