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

    ' Shows the diagram's Bounds from their top left corner; document units (millimetres) are shown
    ' at ZoomFactor percent of 96 dpi.
    Public Class DiagramView
        Inherits Control

        Private mDiagram As Diagram
        Private mZoomFactor As Single = 100

        Public Sub New()
            DoubleBuffered = True
            ResizeRedraw = True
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
                mDiagram = value
                Invalidate()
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
                Invalidate()
            End Set
        End Property

        ' Pixels per document unit at the current zoom.
        Friend ReadOnly Property PixelsPerUnit As Single
            Get
                Return Diagram.PixelsPerUnit * mZoomFactor / 100
            End Get
        End Property

        Public Function ClientToDoc(point As Point) As PointF
            Dim origin = If(mDiagram Is Nothing, PointF.Empty, mDiagram.Bounds.Location)
            Return New PointF(origin.X + point.X / PixelsPerUnit, origin.Y + point.Y / PixelsPerUnit)
        End Function

        ' The zoom at which the diagram's Bounds fill the view.
        Public Sub ZoomToFit()
            If mDiagram Is Nothing OrElse mDiagram.Bounds.Width <= 0 OrElse mDiagram.Bounds.Height <= 0 OrElse ClientSize.Width <= 0 OrElse ClientSize.Height <= 0 Then Return
            Dim fit = Math.Min(ClientSize.Width / mDiagram.Bounds.Width, ClientSize.Height / mDiagram.Bounds.Height)
            ZoomFactor = CSng(fit / Diagram.PixelsPerUnit * 100)
        End Sub

        Public Sub ZoomIn()
            ZoomFactor += 10
        End Sub

        Public Sub ZoomOut()
            ZoomFactor = Math.Max(10, ZoomFactor - 10)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If mDiagram Is Nothing Then Return
            e.Graphics.SmoothingMode = SmoothingMode
            e.Graphics.ScaleTransform(PixelsPerUnit, PixelsPerUnit)
            mDiagram.Draw(e.Graphics, True)
        End Sub
    End Class

End Namespace
