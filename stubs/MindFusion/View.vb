' Stand-in for the MindFusion diagram library, which no registry serves, written from the calls
' FTAControl makes. This file holds the control that shows a diagram.
Option Strict On

Imports System.Drawing.Drawing2D

Namespace MindFusion.Diagramming

    Public Enum Behavior
        Modify
    End Enum

    Public Enum DelKeyAction
        None
    End Enum

End Namespace

Namespace MindFusion.Diagramming.WinForms

    ' Shows the diagram's DrawnArea from its top left corner, scrolled; document units (millimetres)
    ' are shown at ZoomFactor percent of 96 dpi. It repaints whenever the diagram changes. A click
    ' on a node selects the top-most node under the pointer, then raises NodeClicked; a click on
    ' empty canvas raises Clicked; a double click on a node raises NodeDoubleClicked.
    Public Class DiagramView
        Inherits ScrollableControl

        Private mDiagram As Diagram
        Private mZoomFactor As Single = 100

        Public Sub New()
            DoubleBuffered = True
            ResizeRedraw = True
            AutoScroll = True
            BackColor = SystemColors.AppWorkspace
        End Sub

        ' Held only.
        Public Property Behavior As Behavior
        Public Property DelKeyAction As DelKeyAction

        Public Property SmoothingMode As SmoothingMode = SmoothingMode.Default

        Public Property Diagram As Diagram
            Get
                Return mDiagram
            End Get
            Set(value As Diagram)
                If mDiagram IsNot Nothing Then RemoveHandler mDiagram.Changed, AddressOf DiagramChanged
                mDiagram = value
                If mDiagram IsNot Nothing Then AddHandler mDiagram.Changed, AddressOf DiagramChanged
                DiagramChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ' The cursor shown over the view.
        Public Property PointerCursor As Cursor
            Get
                Return Cursor
            End Get
            Set(value As Cursor)
                Cursor = value
            End Set
        End Property

        Public Property ZoomFactor As Single
            Get
                Return mZoomFactor
            End Get
            Set(value As Single)
                mZoomFactor = Math.Max(1, value)
                DiagramChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ' Pixels per document unit at the current zoom.
        Friend ReadOnly Property PixelsPerUnit As Single
            Get
                Return Diagram.PixelsPerUnit * mZoomFactor / 100
            End Get
        End Property

        ' The scroll range follows the diagram's DrawnArea at the current zoom.
        Private Sub DiagramChanged(sender As Object, e As EventArgs)
            If mDiagram IsNot Nothing Then
                Dim area = mDiagram.DrawnArea()
                Dim size As New Size(CInt(Math.Floor(area.Width * PixelsPerUnit)), CInt(Math.Floor(area.Height * PixelsPerUnit)))
                If AutoScrollMinSize <> size Then AutoScrollMinSize = size
            End If
            Invalidate()
        End Sub

        Public Function ClientToDoc(point As Point) As PointF
            Dim origin = If(mDiagram Is Nothing, PointF.Empty, mDiagram.DrawnArea().Location)
            Dim scroll = AutoScrollPosition
            Return New PointF(origin.X + (point.X - scroll.X) / PixelsPerUnit, origin.Y + (point.Y - scroll.Y) / PixelsPerUnit)
        End Function

        ' The zoom at which the diagram's DrawnArea fills the view.
        Public Sub ZoomToFit()
            If mDiagram Is Nothing OrElse ClientSize.Width <= 0 OrElse ClientSize.Height <= 0 Then Return
            Dim area = mDiagram.DrawnArea()
            If area.Width <= 0 OrElse area.Height <= 0 Then Return
            Dim fit = Math.Min(ClientSize.Width / area.Width, ClientSize.Height / area.Height)
            ZoomFactor = CSng(fit / Diagram.PixelsPerUnit * 100)
        End Sub

        Public Sub ZoomIn()
            ZoomFactor += 10
        End Sub

        Public Sub ZoomOut()
            ZoomFactor = Math.Max(10, ZoomFactor - 10)
        End Sub

        ' The top-most node (the last in z-order) whose bounds hold the document point.
        Private Function NodeAt(point As PointF) As DiagramNode
            For i = mDiagram.NodeList.Count - 1 To 0 Step -1
                If mDiagram.NodeList(i).Bounds.Contains(point) Then Return mDiagram.NodeList(i)
            Next
            Return Nothing
        End Function

        ' For tests: a click (clicks 1) or double click (clicks 2) at a client point.
        Friend Sub PerformMouseClick(e As MouseEventArgs)
            If e.Clicks = 2 Then OnMouseDoubleClick(e) Else OnMouseClick(e)
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Focus()
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            If mDiagram Is Nothing Then Return
            Dim node = NodeAt(ClientToDoc(e.Location))
            If node Is Nothing Then
                mDiagram.RaiseClicked(e.Button)
            Else
                mDiagram.Selection.Change(node)
                mDiagram.RaiseNodeClicked(node, e.Button)
            End If
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            If mDiagram Is Nothing Then Return
            Dim node = NodeAt(ClientToDoc(e.Location))
            If node IsNot Nothing Then mDiagram.RaiseNodeDoubleClicked(node, e.Button)
        End Sub

        Protected Overrides Sub OnScroll(se As ScrollEventArgs)
            MyBase.OnScroll(se)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If mDiagram Is Nothing Then Return
            e.Graphics.SmoothingMode = SmoothingMode
            e.Graphics.TranslateTransform(AutoScrollPosition.X, AutoScrollPosition.Y)
            e.Graphics.ScaleTransform(PixelsPerUnit, PixelsPerUnit)
            mDiagram.Draw(e.Graphics, True)
        End Sub
    End Class

End Namespace
