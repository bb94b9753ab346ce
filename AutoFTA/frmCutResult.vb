' Fills a grid with one row per cut set held by mMethod, showing the joined event texts and, where
' every needed probability is known, the product of those probabilities. List must run first: it
' resolves the project, the tree form and its FTAControl, and listPath then reads events through
' fta. A mouse click that lands on no row clears the grid selection, using GetRowIndexAt to
' hit-test the displayed rows.
Imports FTAControl
Public Class frmCutResult
    ''' <summary>
    ''' Must be set before List is called; it supplies Project, FTAName, Name and CutSet.
    ''' </summary>
    Friend mMethod As CutMethod
    Friend prj As Project
    Friend frmFTA As frmFTA
    Friend fta As FTAControl.FTAControl

    Friend Sub List()
        prj = mMethod.Project
        frmFTA = prj.getfrmFTA(mMethod.FTAName)
        fta = frmFTA.FtaControl1
        ' For project "P", tree "T" and method "M" the caption reads "P\T\M".
        Me.Text = prj.Name & "\" & mMethod.FTAName & "\" & mMethod.Name
        Call listPath()
    End Sub

    Private Sub listPath()
        Dim rowIndex As Integer = 0
        ' Each cut is a list of event ids. A positive id counts the event itself, and a negative
        ' id counts its complement.
        For Each _cut As List(Of Integer) In mMethod.CutSet
            Dim text As String = ""
            ' Starts at 1 so factors multiply in. For ids {3, -5} with probabilities 0.1 and 0.2,
            ' the row gets 0.1 * (1 - 0.2) = 0.08.
            Dim prob As Double = 1
            For i = 0 To _cut.Count - 1
                Dim _id As Integer = _cut.Item(i)
                If _id > 0 Then
                    Dim _evt As FTEvent = fta.FTObject.getEvent(_id)
                    If _evt.Gate = GateType.底事件 Or _evt.Gate = GateType.未探明事件 Then
                        ' The " , " separator is skipped after the last id, so no trailing comma
                        ' appears.
                        If i < _cut.Count - 1 Then
                            text = text & _evt.Text & " , "
                        Else
                            text = text & _evt.Text
                        End If
                    Else
                        ' Gate types other than the first two show their conditionText instead of
                        ' Text.
                        If i < _cut.Count - 1 Then
                            text = text & _evt.conditionText & " , "
                        Else
                            text = text & _evt.conditionText
                        End If
                    End If
                    ' Gate types outside the four named here add no factor to prob.
                    If _evt.Gate = GateType.底事件 Or _evt.Gate = GateType.未探明事件 Then
                        ' Once prob is NaN it stays NaN, so one unknown probability blanks the
                        ' whole row.
                        If _evt.Prob >= 0 Then prob *= _evt.Prob Else prob = Double.NaN
                    ElseIf _evt.Gate = GateType.顺序与门 Or _evt.Gate = GateType.禁门 Then
                        If _evt.ConditionProb >= 0 Then prob *= _evt.ConditionProb Else prob = Double.NaN
                    End If
                Else
                    ' Negative ids are looked up by their absolute value, and only basic or
                    ' undeveloped events get the "-" prefix.
                    Dim _evt As FTEvent = fta.FTObject.getEvent(-_id)
                    If _evt.Gate = GateType.底事件 Or _evt.Gate = GateType.未探明事件 Then
                        If i < _cut.Count - 1 Then
                            text = text & "-" & _evt.Text & " , "
                        Else
                            text = text & "-" & _evt.Text
                        End If
                    Else
                        If i < _cut.Count - 1 Then
                            text = text & _evt.conditionText & " , "
                        Else
                            text = text & _evt.conditionText
                        End If
                    End If
                    If _evt.Gate = GateType.底事件 Or _evt.Gate = GateType.未探明事件 Then
                        ' A negated event contributes the complement of its probability.
                        If _evt.Prob >= 0 Then prob *= 1 - _evt.Prob Else prob = Double.NaN
                    ElseIf _evt.Gate = GateType.顺序与门 Or _evt.Gate = GateType.禁门 Then
                        If _evt.ConditionProb >= 0 Then prob *= 1 - _evt.ConditionProb Else prob = Double.NaN
                    End If
                End If
            Next
            rowIndex = grid.Rows.Add()
            ' Row headers are numbered from 1, matching the row order of CutSet.
            grid.Rows(rowIndex).HeaderCell.Value = (rowIndex + 1).ToString()
            grid.Rows(rowIndex).Cells(0).Value = text
            ' A NaN product leaves the probability cell empty, not zero.
            If Not Double.IsNaN(prob) Then
                grid.Rows(rowIndex).Cells(1).Value = prob
            End If
        Next
        Label1.Text = "最小割集个数：" & mMethod.CutSet.Count
    End Sub

    Private Sub grid_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grid.MouseClick
        ' A click on the column header or below the last row returns -1.
        If GetRowIndexAt(e.Y) = -1 Then
            grid.ClearSelection()
        End If
    End Sub

    '定义一个过程，由鼠标在datagridview中得到行序号。
    Function GetRowIndexAt(ByVal mouseLocation_Y As Integer) As Integer
        ' A negative index means no row is currently displayed.
        If grid.FirstDisplayedScrollingRowIndex < 0 Then
            Return -1
        End If
        If grid.ColumnHeadersVisible = True AndAlso mouseLocation_Y <= grid.ColumnHeadersHeight Then
            Return -1
        End If
        Dim Current_Row_Index As Integer = grid.FirstDisplayedScrollingRowIndex
        ' Passing True counts partly shown rows too, so the loop walks down from the first
        ' displayed row. Hidden rows are skipped, but the index still advances past them.
        Dim CountVisibleRows As Integer = grid.DisplayedRowCount(True)
        For i As Integer = 1 To CountVisibleRows
            If grid.Rows(Current_Row_Index).Visible Then
                Dim RowHeaderRectangle As System.Drawing.Rectangle = grid.GetRowDisplayRectangle(Current_Row_Index, True)
                ' Top is inclusive and Bottom exclusive, so a pixel on a shared edge belongs to
                ' the lower row.
                If RowHeaderRectangle.Top <= mouseLocation_Y AndAlso mouseLocation_Y < RowHeaderRectangle.Bottom Then
                    Return Current_Row_Index
                End If
            End If
            Current_Row_Index = Current_Row_Index + 1
        Next
        Return -1
    End Function

End Class
