' Wraps an FTAControl fault-tree editor in a form that forwards the control's content, selection
' and right-click events with itself as sender. Save writes the caption plus the control's XML,
' and Load reads back Name and FTAControl elements and attaches the form to frmMain. ShowInfo
' lists the tree's events in a modal grid.
Imports FTAControl
Imports System.Xml.Linq
Imports AutoFTA.PublicMain

Public Class frmFTA

    Public Event ContentChanged(ByVal sender As frmFTA)
    Public Event SelectionChange(ByVal sender As frmFTA)
    Public Event MouseRightClicked(ByVal sender As frmFTA)

    Private Sub frmFTA_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A user close only hides the form, so its diagram survives and can be shown again; closes
        ' for other reasons go ahead.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Visible = False  '关闭退出
        End If
    End Sub

    Public Function Save() As XElement
        Dim myXElement As Xml.Linq.XElement

        myXElement = New XElement(XNamespace.None.GetName("frmFTA"))

        myXElement.Add(New XElement(XNamespace.None.GetName("Name"), Me.Text))
        myXElement.Add(FtaControl1.Save)

        Return myXElement
    End Function

    Public Sub Load(ByVal vElement As XElement)
        ' Element returns Nothing for a missing child, so input lacking Name throws here.
        Me.Text = vElement.Element("Name").Value
        Me.FtaControl1.Load(vElement.Element("FTAControl"))
        Me.MdiParent = frmMain
    End Sub

    Private Sub FtaControl1_ContentChanged() Handles FtaControl1.ContentChanged
        RaiseEvent ContentChanged(Me)
    End Sub

    Private Sub FtaControl1_MouseRightClicked() Handles FtaControl1.MouseRightClicked
        RaiseEvent MouseRightClicked(Me)
    End Sub

    Private Sub FtaControl1_SelectionChanged() Handles FtaControl1.SelectionChanged
        RaiseEvent SelectionChange(Me)
    End Sub

    Public Sub ShowInfo()
        Dim mfrmFTAGrid As New frmFTAGrid
        Dim i As Integer = 0
        Dim mEvent As FTAControl.FTEvent
        Dim mShapeNode As MindFusion.Diagramming.ShapeNode
        For i = 0 To Me.FtaControl1.FTObject.Events.Count - 1
            mEvent = FtaControl1.FTObject.Events(i)
            mfrmFTAGrid.grid.Rows.Add()
            ' Rows go into a fresh grid, so row i matches event i; the header is 1-based, e.g. the
            ' third event shows 3.
            With mfrmFTAGrid.grid.Rows(i)
                .HeaderCell.Value = (i + 1).ToString
                .Cells(0).Value = mEvent.Text
                .Cells(1).Value = mEvent.Gate.ToString
                ' A negative Prob leaves the probability cell empty.
                If mEvent.Prob >= 0 Then
                    .Cells(2).Value = mEvent.Prob
                End If
                .Cells(3).Value = mEvent.Com
                mShapeNode = Me.FtaControl1.getShapeNode(mEvent.ID)
                ' For these gate types the independence column stays blank; other events get 是 or
                ' 否 from IsIndependentTree.
                If mEvent.Gate = GateType.底事件 Or mEvent.Gate = GateType.转移门 Or mEvent.Gate = GateType.未探明事件 Then
                    'label 标记事件输入到标记事件，不能位于同一层，不能计互斥
                Else
                    If FtaControl1.IsIndependentTree(mShapeNode) = True Then
                        .Cells(4).Value = "是"
                    Else
                        .Cells(4).Value = "否"
                    End If
                End If
            End With
        Next
        ' ShowDialog blocks until the grid closes, and only then is it disposed.
        mfrmFTAGrid.ShowDialog()
        mfrmFTAGrid.Dispose()
    End Sub

End Class
