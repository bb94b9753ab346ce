' Stand-in for the MindFusion diagram library, which no registry serves, written from the calls
' FTAControl makes. This file holds the model: the diagram, its nodes, links, groups and selection.
Option Strict On

Imports System.Collections.ObjectModel

Namespace MindFusion.Diagramming

    Public Enum AutoResize
        AllDirections
    End Enum

    Public Enum LinkShape
        Cascading
    End Enum

    Public Enum ShadowsStyle
        None
    End Enum

    Public Enum CustomDraw
        Additional
    End Enum

    Public Enum ShowAnchors
        Auto
    End Enum

    Public Enum HandlesStyle
        SquareHandles
        HatchHandles2
        HatchHandles3
        OutlineHandles
        Invisible
    End Enum

    ' Where an attached node is anchored; attached nodes simply keep their offset to the master.
    Public Enum AttachToNode
        TopLeft
        BottomLeft
        BottomCenter
    End Enum

    Public Class EffectsProvider
    End Class

    Public Class EmbossEffect
    End Class

    ' The default look of shape nodes: font, fill and text colour.
    Public Class Style
        Public Property FontFamily As String = "Arial"
        Public Property FontSize As Single = 9
        Public Property FontStyle As FontStyle = FontStyle.Regular
        Public Property FontUnit As GraphicsUnit = GraphicsUnit.Point
        Public Property Brush As MindFusion.Drawing.Brush = New MindFusion.Drawing.SolidBrush(Color.White)
        Public Property TextBrush As MindFusion.Drawing.Brush = New MindFusion.Drawing.SolidBrush(Color.Black)
    End Class

    Public Class LinkStyle
        Public Property Brush As MindFusion.Drawing.Brush = New MindFusion.Drawing.SolidBrush(Color.Black)
    End Class

    Public Class DiagramEventArgs
        Inherits EventArgs

        Friend Sub New(button As MouseButtons)
            MouseButton = button
        End Sub

        Public ReadOnly Property MouseButton As MouseButtons
    End Class

    Public Class NodeEventArgs
        Inherits EventArgs

        Friend Sub New(node As DiagramNode, button As MouseButtons)
            Me.Node = node
            MouseButton = button
        End Sub

        Public ReadOnly Property Node As DiagramNode
        Public ReadOnly Property MouseButton As MouseButtons
    End Class

    ''' <summary>
    ''' In this stub the arguments carry only the Graphics. MindFusion's DrawNodeEventArgs also
    ''' names the node being drawn, through its Node property.
    ''' </summary>
    Public Class DrawNodeEventArgs
        Inherits EventArgs

        Friend Sub New(graphics As Graphics)
            Me.Graphics = graphics
        End Sub

        Public ReadOnly Property Graphics As Graphics
    End Class

    ''' <summary>
    ''' This class is empty in this stub. MindFusion's LinkEventArgs gives the link concerned
    ''' through a Link property.
    ''' </summary>
    Public Class LinkEventArgs
        Inherits EventArgs
    End Class

    Partial Public Class Diagram
        ' Both lists are in z-order, bottom first.
        Friend ReadOnly NodeList As New List(Of DiagramNode)
        Friend ReadOnly LinkList As New List(Of DiagramLink)

        Public Sub New()
            Nodes = New DiagramNodeCollection(Me)
            Links = LinkList.AsReadOnly()
            Selection = New Selection(Me)
            Factory = New Factory(Me)
        End Sub

        Public Event Clicked As EventHandler(Of DiagramEventArgs)
        Public Event NodeClicked As EventHandler(Of NodeEventArgs)
        Public Event NodeDoubleClicked As EventHandler(Of NodeEventArgs)
        Public Event SelectionChanged As EventHandler
        Public Event DrawNode As EventHandler(Of DrawNodeEventArgs)
        ''' <summary>
        ''' Nothing in this stub raises this event, because it has no interactive link drawing.
        ''' MindFusion raises it when the user draws a link.
        ''' </summary>
        Public Event LinkCreated As EventHandler(Of LinkEventArgs)
        ' Raised whenever something drawn changes, for the views to repaint.
        Friend Event Changed As EventHandler

        ' Held only, for the designer.
        Public Property AllowLinksRepeat As Boolean
        Public Property AllowSelfLoops As Boolean
        Public Property AllowUnanchoredLinks As Boolean
        Public Property AutoResize As AutoResize
        Public Property LinkHandlesStyle As HandlesStyle
        Public Property LinkHeadShape As Shape
        Public Property LinkSegments As Short
        Public Property LinkShape As LinkShape
        Public Property ShadowsStyle As ShadowsStyle
        Public Property ShapeCustomDraw As CustomDraw
        Public Property ShapeHandlesStyle As HandlesStyle
        Public Property ShowAnchors As ShowAnchors
        Public Property ValidityChecks As Boolean
        Public Property EffectsProvider As EffectsProvider
        Public Property EnableEmbossEffects As Boolean
        Public ReadOnly Property NodeEffects As New List(Of EmbossEffect)

        ' The document area, in millimetres.
        Public Property Bounds As RectangleF
            Get
                Return mBounds
            End Get
            Set(value As RectangleF)
                mBounds = value
                RaiseChanged()
            End Set
        End Property
        Private mBounds As New RectangleF(0, 0, 210, 297)
        Public Property BackBrush As MindFusion.Drawing.Brush = New MindFusion.Drawing.SolidBrush(Color.White)
        Public ReadOnly Property DiagramStyle As New Style()
        Public ReadOnly Property DiagramLinkStyle As New LinkStyle()
        Public ReadOnly Property TextFormat As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
        Public Property GridSizeX As Single = 10
        Public Property GridSizeY As Single = 10
        Public Property ShowGrid As Boolean
            Get
                Return mShowGrid
            End Get
            Set(value As Boolean)
                mShowGrid = value
                RaiseChanged()
            End Set
        End Property
        Private mShowGrid As Boolean
        Public Property AlignToGrid As Boolean = True

        Public ReadOnly Property Nodes As DiagramNodeCollection
        Public ReadOnly Property Links As ReadOnlyCollection(Of DiagramLink)
        Public ReadOnly Property Selection As Selection
        Public ReadOnly Property Factory As Factory

        ' The first node, in z-order, whose Id equals id; Nothing if there is none.
        Public Function FindNodeById(id As Object) As DiagramNode
            For Each node In NodeList
                If node.Id IsNot Nothing AndAlso node.Id.Equals(id) Then Return node
            Next
            Return Nothing
        End Function

        Public Function AlignPointToGrid(point As PointF) As PointF
            If GridSizeX <= 0 OrElse GridSizeY <= 0 Then Return point
            Return New PointF(CSng(Math.Round(point.X / GridSizeX)) * GridSizeX, CSng(Math.Round(point.Y / GridSizeY)) * GridSizeY)
        End Function

        ' Sets Bounds to the nodes' extent plus margin on every side; an empty diagram keeps its bounds.
        Public Sub ResizeToFitItems(margin As Single)
            If NodeList.Count = 0 Then Return
            Dim area = NodeList(0).Bounds
            For Each node In NodeList
                area = RectangleF.Union(area, node.Bounds)
            Next
            area.Inflate(margin, margin)
            Bounds = area
        End Sub

        ' Grows Bounds so that they hold the item.
        Public Sub ResizeToFitItem(item As DiagramNode)
            Bounds = RectangleF.Union(Bounds, item.Bounds)
        End Sub

        ' For the view (and tests) to report mouse actions.
        Public Sub RaiseClicked(button As MouseButtons)
            RaiseEvent Clicked(Me, New DiagramEventArgs(button))
        End Sub

        Public Sub RaiseNodeClicked(node As DiagramNode, button As MouseButtons)
            RaiseEvent NodeClicked(Me, New NodeEventArgs(node, button))
        End Sub

        Public Sub RaiseNodeDoubleClicked(node As DiagramNode, button As MouseButtons)
            RaiseEvent NodeDoubleClicked(Me, New NodeEventArgs(node, button))
        End Sub

        Friend Sub RaiseSelectionChanged()
            RaiseChanged()
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Sub

        Friend Sub RaiseChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Friend Sub RaiseDrawNode(graphics As Graphics)
            RaiseEvent DrawNode(Me, New DrawNodeEventArgs(graphics))
        End Sub

        ' Removes the node with its links, its selection and its place in its master's group;
        ' the nodes attached to it are removed too when its group has AutoDeleteItems, else detached.
        Friend Sub RemoveNode(node As DiagramNode)
            If Not NodeList.Remove(node) Then Return
            Dim wasSelected = Selection.List.Remove(node)
            Dim group = node.SubordinateGroup
            If group IsNot Nothing Then
                For Each attached In group.Attached.ToArray()
                    If group.AutoDeleteItems Then
                        RemoveNode(attached)
                    Else
                        attached.Detach()
                    End If
                Next
            End If
            For Each link In node.OutgoingList.Concat(node.IncomingList).ToArray()
                LinkList.Remove(link)
                link.Origin.OutgoingList.Remove(link)
                link.Destination.IncomingList.Remove(link)
            Next
            node.Detach()
            RaiseChanged()
            If wasSelected Then RaiseSelectionChanged()
        End Sub
    End Class

    Public Class Factory
        Private ReadOnly owner As Diagram

        Friend Sub New(owner As Diagram)
            Me.owner = owner
        End Sub

        ' The new node goes on top of the z-order.
        Public Function CreateShapeNode(x As Single, y As Single, width As Single, height As Single) As ShapeNode
            Dim node As New ShapeNode(owner, New RectangleF(x, y, width, height))
            owner.NodeList.Add(node)
            owner.RaiseChanged()
            Return node
        End Function

        Public Function CreateDiagramLink(origin As DiagramNode, destination As DiagramNode) As DiagramLink
            Dim link As New DiagramLink(owner, origin, destination)
            owner.LinkList.Add(link)
            origin.OutgoingList.Add(link)
            destination.IncomingList.Add(link)
            owner.RaiseChanged()
            Return link
        End Function
    End Class

    ' Diagram.Nodes: the nodes in z-order, bottom first.
    Public Class DiagramNodeCollection
        Implements IEnumerable(Of DiagramNode)

        Private ReadOnly owner As Diagram

        Friend Sub New(owner As Diagram)
            Me.owner = owner
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return owner.NodeList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As DiagramNode
            Get
                Return owner.NodeList(index)
            End Get
        End Property

        Public Function Contains(node As DiagramNode) As Boolean
            Return owner.NodeList.Contains(node)
        End Function

        Public Sub Remove(node As DiagramNode)
            owner.RemoveNode(node)
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of DiagramNode) Implements IEnumerable(Of DiagramNode).GetEnumerator
            Return owner.NodeList.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class Selection
        Private ReadOnly owner As Diagram
        Friend ReadOnly List As New List(Of DiagramNode)

        Friend Sub New(owner As Diagram)
            Me.owner = owner
            Nodes = List.AsReadOnly()
        End Sub

        Public ReadOnly Property Nodes As ReadOnlyCollection(Of DiagramNode)

        ' Makes the item the only selected node.
        Public Sub Change(item As DiagramNode)
            List.Clear()
            If item IsNot Nothing Then List.Add(item)
            owner.RaiseSelectionChanged()
        End Sub
    End Class

    ' The nodes attached to a master node (its SubordinateGroup).
    Public Class Group
        Friend ReadOnly Attached As New List(Of DiagramNode)

        Friend Sub New(mainItem As DiagramNode)
            Me.MainItem = mainItem
            AttachedNodes = Attached.AsReadOnly()
        End Sub

        Public ReadOnly Property MainItem As DiagramNode
        Public ReadOnly Property AttachedNodes As ReadOnlyCollection(Of DiagramNode)
        Public Property AutoDeleteItems As Boolean
    End Class

    Public MustInherit Class DiagramNode
        Friend ReadOnly Owner As Diagram
        Friend ReadOnly OutgoingList As New List(Of DiagramLink)
        Friend ReadOnly IncomingList As New List(Of DiagramLink)
        Private mBounds As RectangleF
        Private mMasterGroup As Group
        Private mSubordinateGroup As Group

        Friend Sub New(owner As Diagram, bounds As RectangleF)
            Me.Owner = owner
            mBounds = bounds
            OutgoingLinks = OutgoingList.AsReadOnly()
            IncomingLinks = IncomingList.AsReadOnly()
        End Sub

        Public Property Id As Object
        Public Property Locked As Boolean
        Public Property IgnoreLayout As Boolean
        Public ReadOnly Property OutgoingLinks As ReadOnlyCollection(Of DiagramLink)
        Public ReadOnly Property IncomingLinks As ReadOnlyCollection(Of DiagramLink)

        ' The group this node is attached to, and the group of the nodes attached to this one.
        Public ReadOnly Property MasterGroup As Group
            Get
                Return mMasterGroup
            End Get
        End Property

        Public ReadOnly Property SubordinateGroup As Group
            Get
                Return mSubordinateGroup
            End Get
        End Property

        ' Moving the node moves every node attached to it, recursively, by the same offset.
        Public Property Bounds As RectangleF
            Get
                Return mBounds
            End Get
            Set(value As RectangleF)
                Dim dx = value.X - mBounds.X
                Dim dy = value.Y - mBounds.Y
                mBounds = value
                Owner.RaiseChanged()
                If mSubordinateGroup Is Nothing OrElse (dx = 0 AndAlso dy = 0) Then Return
                For Each attached In mSubordinateGroup.Attached
                    Dim b = attached.Bounds
                    attached.Bounds = New RectangleF(b.X + dx, b.Y + dy, b.Width, b.Height)
                Next
            End Set
        End Property

        Public Sub AttachTo(master As DiagramNode, anchor As AttachToNode)
            Detach()
            If master.mSubordinateGroup Is Nothing Then master.mSubordinateGroup = New Group(master)
            master.mSubordinateGroup.Attached.Add(Me)
            mMasterGroup = master.mSubordinateGroup
        End Sub

        Friend Sub Detach()
            If mMasterGroup Is Nothing Then Return
            mMasterGroup.Attached.Remove(Me)
            mMasterGroup = Nothing
        End Sub

        ' Brings the node to the top of the z-order; with True, the nodes attached to it (recursively)
        ' come up too, keeping their order, just below it.
        Public Sub ZTop(withAttached As Boolean)
            If Not Owner.NodeList.Contains(Me) Then Return
            Dim moved As New List(Of DiagramNode)
            If withAttached Then CollectAttached(Me, moved)
            moved.Sort(Function(a, b) Owner.NodeList.IndexOf(a).CompareTo(Owner.NodeList.IndexOf(b)))
            moved.Add(Me)
            Owner.NodeList.RemoveAll(Function(n) moved.Contains(n))
            Owner.NodeList.AddRange(moved)
            Owner.RaiseChanged()
        End Sub

        ' Sets a field that changes the drawing, and has the views repaint.
        Protected Sub SetDrawn(Of T)(ByRef field As T, value As T)
            field = value
            Owner.RaiseChanged()
        End Sub

        Private Shared Sub CollectAttached(node As DiagramNode, into As List(Of DiagramNode))
            If node.mSubordinateGroup Is Nothing Then Return
            For Each attached In node.mSubordinateGroup.Attached
                If into.Contains(attached) Then Continue For
                into.Add(attached)
                CollectAttached(attached, into)
            Next
        End Sub
    End Class

    Public Class ShapeNode
        Inherits DiagramNode

        Friend Sub New(owner As Diagram, bounds As RectangleF)
            MyBase.New(owner, bounds)
        End Sub

        Public Property Shape As Shape
            Get
                Return mShape
            End Get
            Set(value As Shape)
                SetDrawn(mShape, value)
            End Set
        End Property
        Private mShape As Shape = Shapes.Rectangle
        Public Property Text As String
            Get
                Return mText
            End Get
            Set(value As String)
                SetDrawn(mText, value)
            End Set
        End Property
        Private mText As String = ""
        Public Property ToolTip As String = ""
        Public Property Transparent As Boolean
            Get
                Return mTransparent
            End Get
            Set(value As Boolean)
                SetDrawn(mTransparent, value)
            End Set
        End Property
        Private mTransparent As Boolean
        ' Nothing means: the diagram's style (Brush, font) or a thin black pen.
        Public Property Pen As MindFusion.Drawing.Pen
            Get
                Return mPen
            End Get
            Set(value As MindFusion.Drawing.Pen)
                SetDrawn(mPen, value)
            End Set
        End Property
        Private mPen As MindFusion.Drawing.Pen
        Public Property Brush As MindFusion.Drawing.Brush
            Get
                Return mBrush
            End Get
            Set(value As MindFusion.Drawing.Brush)
                SetDrawn(mBrush, value)
            End Set
        End Property
        Private mBrush As MindFusion.Drawing.Brush
        Public Property Font As Font
            Get
                Return mFont
            End Get
            Set(value As Font)
                SetDrawn(mFont, value)
            End Set
        End Property
        Private mFont As Font
        Public Property HandlesStyle As HandlesStyle
        ' Degrees, clockwise about the centre of Bounds.
        Public Property RotationAngle As Single
            Get
                Return mRotationAngle
            End Get
            Set(value As Single)
                SetDrawn(mRotationAngle, value)
            End Set
        End Property
        Private mRotationAngle As Single
    End Class

    Public Class DiagramLink
        Private ReadOnly owner As Diagram

        Friend Sub New(owner As Diagram, origin As DiagramNode, destination As DiagramNode)
            Me.owner = owner
            Me.Origin = origin
            Me.Destination = destination
        End Sub

        Public ReadOnly Property Origin As DiagramNode
        Public ReadOnly Property Destination As DiagramNode
        Public Property Pen As MindFusion.Drawing.Pen
            Get
                Return mPen
            End Get
            Set(value As MindFusion.Drawing.Pen)
                mPen = value
                owner.RaiseChanged()
            End Set
        End Property
        Private mPen As MindFusion.Drawing.Pen
        Public Property Locked As Boolean
        Public Property IgnoreLayout As Boolean

        ' Sends the link to the bottom of the links' z-order (nothing is attached to a link).
        Public Sub ZBottom(withAttached As Boolean)
            owner.LinkList.Remove(Me)
            owner.LinkList.Insert(0, Me)
            owner.RaiseChanged()
        End Sub
    End Class

End Namespace
