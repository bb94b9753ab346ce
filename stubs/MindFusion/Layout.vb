' Stand-in for the MindFusion diagram library, which no registry serves, written from the calls
' FTAControl makes. This file holds the tree layout.
Option Strict On

Namespace MindFusion.Diagramming.Layout

    Public Enum TreeLayoutType
        Cascading
    End Enum

    Public Enum TreeLayoutLinkType
        Cascading
    End Enum

    Public Enum TreeLayoutDirections
        TopToBottom
    End Enum

    ' Lays trees out top to bottom with the root kept in place: children (the destinations of the
    ' links, in link order) levelDistance below their parent's bottom, siblings nodeDistance apart,
    ' each parent centred over its children. Links and nodes with IgnoreLayout are left out. Only
    ' the options FTAControl passes are supported, so type, reversedLinks, linkType, direction,
    ' keepRootPosition and nodeSize change nothing.
    Public Class TreeLayout
        Private ReadOnly root As DiagramNode
        Private ReadOnly levelDistance As Single
        Private ReadOnly nodeDistance As Single

        Public Sub New(root As DiagramNode, type As TreeLayoutType, reversedLinks As Boolean, linkType As TreeLayoutLinkType, direction As TreeLayoutDirections,
                       levelDistance As Single, nodeDistance As Single, keepRootPosition As Boolean, nodeSize As SizeF)
            Me.root = root
            Me.levelDistance = levelDistance
            Me.nodeDistance = nodeDistance
        End Sub

        ' Without a root, every node with an Id and no incoming link is the root of a tree.
        Public Sub Arrange(diagram As Diagram)
            Dim roots As New List(Of DiagramNode)
            If root IsNot Nothing Then
                roots.Add(root)
            Else
                roots.AddRange(diagram.NodeList.Where(Function(n) n.Id IsNot Nothing AndAlso Not n.IgnoreLayout AndAlso Not n.IncomingList.Any(Function(l) Not l.IgnoreLayout)))
            End If
            For Each top In roots
                Dim children As New Dictionary(Of DiagramNode, List(Of DiagramNode))
                Dim widths As New Dictionary(Of DiagramNode, Single)
                Measure(top, children, widths)
                Place(top, top.Bounds.X + top.Bounds.Width / 2, top.Bounds.Y, children, widths)
            Next
            diagram.RaiseChanged()
        End Sub

        ' Finds each node's children (each node once) and the width of its subtree.
        Private Sub Measure(node As DiagramNode, children As Dictionary(Of DiagramNode, List(Of DiagramNode)), widths As Dictionary(Of DiagramNode, Single))
            Dim kids As New List(Of DiagramNode)
            children(node) = kids
            widths(node) = node.Bounds.Width
            For Each link In node.OutgoingList
                Dim child = link.Destination
                If link.IgnoreLayout OrElse child.IgnoreLayout OrElse children.ContainsKey(child) Then Continue For
                kids.Add(child)
                Measure(child, children, widths)
            Next
            widths(node) = Math.Max(node.Bounds.Width, RowWidth(kids, widths))
        End Sub

        Private Function RowWidth(kids As List(Of DiagramNode), widths As Dictionary(Of DiagramNode, Single)) As Single
            If kids.Count = 0 Then Return 0
            Return kids.Sum(Function(k) widths(k)) + nodeDistance * (kids.Count - 1)
        End Function

        ' Top down, so that moving a parent (which moves what is attached to it) comes before its
        ' children are placed.
        Private Sub Place(node As DiagramNode, centerX As Single, top As Single, children As Dictionary(Of DiagramNode, List(Of DiagramNode)), widths As Dictionary(Of DiagramNode, Single))
            Dim b = node.Bounds
            node.Bounds = New RectangleF(centerX - b.Width / 2, top, b.Width, b.Height)
            Dim kids = children(node)
            Dim x = centerX - RowWidth(kids, widths) / 2
            For Each kid In kids
                Place(kid, x + widths(kid) / 2, top + b.Height + levelDistance, children, widths)
                x += widths(kid) + nodeDistance
            Next
        End Sub
    End Class

End Namespace
