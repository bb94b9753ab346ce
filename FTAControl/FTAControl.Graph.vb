' Keeps a diagram view in step with a fault-tree event model held in FTObject, where each diagram
' node's Id is the ID of the event it draws. getChildNodes and IsIndependentTree share the
' childNodes field: the recursive walk fills it, the check reads it, and then the check clears it.
' RefreshGraph redraws each event's node through RefreshShapeNode, recolours links and text, and
' then calls Rearrange. getShape builds gate outlines on MindFusion's 0–100 template grid, and
' ResizeDocument grows the canvas to fit the outermost nodes.
Imports MindFusion.Diagramming
Imports MindFusion.Common
Imports System.Drawing.SystemIcons
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Xml.Linq

Partial Public Class FTAControl
    Inherits System.Windows.Forms.UserControl

    '右键菜单
    Public Delegate Sub MouseRightClickedEventHandler()

    ''' <summary>
    ''' Raised by Diagram1_SelectionChanged, so a host can follow the selection without touching
    ''' Diagram1.
    ''' </summary>
    Public Delegate Sub SelectionChangedEventHandler()

    '内容发生的变化
    Public Delegate Sub ContentChangedEventHandler()

    ''' <summary>
    ''' Collects every node reachable through outgoing links into childNodes, and the Contains guard
    ''' keeps each node from being added or walked twice.
    ''' </summary>
    Private Sub getChildNodes(ByVal vNode As ShapeNode)
        For Each link As DiagramLink In vNode.OutgoingLinks
            If Not (childNodes.Contains(link.Destination)) Then
                childNodes.Add(link.Destination)
                Dim vEvent = FTObject.getEvent(CInt(link.Destination.Id))
                ' A transfer gate with non-empty text jumps to the event named by that text and
                ' walks that event's node. The target node is not added itself, but its
                ' descendants are.
                If vEvent.Gate = GateType.转移门 AndAlso vEvent.TranferText.Length <> 0 Then
                    vEvent = FTObject.getEvent(vEvent.TranferText)
                    Dim vn As ShapeNode = Diagram1.FindNodeById(vEvent.ID)
                    getChildNodes(vn)
                End If
                getChildNodes(link.Destination)
            End If
        Next
    End Sub

    Public Function getShapeNode(ByVal vID As Integer) As ShapeNode
        Return Diagram1.FindNodeById(vID)
    End Function

    ''' <summary>
    ''' Bottom and undeveloped events count as independent and transfer gates do not, so neither
    ''' case needs the walk. For other events, the descendants are compared against a copy of the
    ''' diagram that has the tested node removed.
    ''' </summary>
    Public Function IsIndependentTree(ByVal vNode As ShapeNode) As Boolean
        ' A fresh list is made because getChildNodes appends to childNodes and would otherwise mix
        ' in results from an earlier call.
        childNodes = New List(Of ShapeNode)()
        Dim vEvent = FTObject.getEvent(CInt(vNode.Id))
        If vEvent.Gate = GateType.底事件 Or vEvent.Gate = GateType.未探明事件 Then
            childNodes.Clear()
            Return True
        ElseIf vEvent.Gate = GateType.转移门 Then
            childNodes.Clear()
            Return False
        End If
        getChildNodes(vNode)
        ' The copy is made by serialising and reloading the diagram, so removing the node never
        ' changes the visible Diagram1.
        Dim vDiaBak As New Diagram()
        vDiaBak.LoadFromString(Diagram1.SaveToString)
        For Each vn As ShapeNode In vDiaBak.Nodes
            ' Nodes with no Id are skipped so that CInt is never applied to Nothing.
            If Not IsNothing(vn.Id) AndAlso CInt(vn.Id) = CInt(vNode.Id) Then
                vDiaBak.Nodes.Remove(vn)
                Exit For
            End If
        Next
        Dim res As Boolean = True
        ' Stops at the first collected descendant whose Id still appears in the copy, and the
        ' result is then False.
        For Each cn As ShapeNode In childNodes
            For Each vn As ShapeNode In vDiaBak.Nodes
                If Not IsNothing(vn.Id) AndAlso CInt(vn.Id) = CInt(cn.Id) Then
                    res = False
                    Exit For
                End If
            Next
            If Not res Then Exit For
        Next
        ' Cleared so that the shared field holds no stale nodes between calls.
        childNodes.Clear()
        Return res
    End Function

    Private Sub RefreshGraph()
        ' Node shapes are refreshed first, and then pens and the text brush are applied, so every
        ' node and link ends up with the current pencolor, penWidth and textcolor before the
        ' layout is redone.
        For Each fte As FTEvent In FTObject.Events
            '根据fte修改图，也就是基于图进行修改
            RefreshShapeNode(fte)
        Next

        For Each Link As DiagramLink In Diagram1.Links
            Link.Pen = New MindFusion.Drawing.Pen(pencolor, penWidth)
        Next
        Diagram1.DiagramStyle.TextBrush = New MindFusion.Drawing.SolidBrush(textcolor)

        Me.Rearrange()
    End Sub

    ''' <summary>
    ''' Scans every node rather than stopping at the first match, so each node whose Id equals the
    ''' event ID is restyled by the Refresh routine for its gate type.
    ''' </summary>
    Private Sub RefreshShapeNode(ByVal vFTEvent As FTEvent)
        Dim i As Integer = 0
        Do
            Dim vNode As ShapeNode = Diagram1.Nodes(i)
            If Not IsNothing(vNode.Id) AndAlso CInt(vNode.Id) = vFTEvent.ID Then
                Select Case vFTEvent.Gate
                    Case GateType.与门
                        RefreshAnd(vNode)
                    Case GateType.或门
                        RefreshOR(vNode)
                    Case GateType.非门
                        RefreshNot(vNode)
                    Case GateType.异或门
                        RefreshXOR(vNode)
                    Case GateType.表决门
                        RefreshKN(vNode)
                    Case GateType.顺序与门
                        RefreshSAnd(vNode)
                    Case GateType.禁门
                        RefreshForbiddon(vNode)
                    Case GateType.底事件
                        RefreshBottom(vNode)
                    Case GateType.未指定
                        RefreshMiddle(vNode)
                    Case GateType.转移门
                        RefreshTransfer(vNode)
                    Case GateType.未探明事件
                        RefreshUnknown(vNode)
                End Select
            End If
            i = i + 1
            If i > Diagram1.Nodes.Count - 1 Then Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' Any name without a case, such as a bottom event, falls back to a plain rectangle.
    ''' </summary>
    Private Function getShape(ByVal vName As String) As MindFusion.Diagramming.Shape
        Dim res As MindFusion.Diagramming.Shape = Shapes.Rectangle
        Select Case vName
            Case "与门"
                ' The AND outline is a Bezier dome from (0,40) to (100,40) over a square base. A
                ' 5×5 dot at (47.5,40) is filled with pencolor as it is when the shape is built,
                ' so a later change to pencolor does not recolour shapes already made.
                res = New Shape(New ElementTemplate() {New LineTemplate(0, 40, 0, 40), _
                                                    New BezierTemplate(0, 40, 10, -10, 90, -10, 100, 40), _
                                                    New LineTemplate(100, 40, 100, 100), _
                                                    New LineTemplate(100, 100, 0, 100), _
                                                    New LineTemplate(0, 100, 0, 40)}, _
                                    Nothing, Nothing, FillMode.Winding, "test", New ShapeDecoration() {New ShapeDecoration(New ElementTemplate() {New ArcTemplate(47.5F, 40, 5, 5, 0, 360)}, New MindFusion.Drawing.SolidBrush(pencolor), FillMode.Winding, Nothing)})
            Case "或门"
                ' The OR outline is three Beziers meeting in a point at (50,0). The decoration
                ' lines draw a plus sign centred on (50,40).
                res = New Shape(New ElementTemplate() {New BezierTemplate(50, 0, 90, 0, 100, 50, 100, 100), _
                                                  New BezierTemplate(100, 100, 70, 90, 30, 90, 0, 100), _
                                                  New BezierTemplate(0, 100, 0, 50, 10, 0, 50, 0)}, _
                                                  New ElementTemplate() {New LineTemplate(40, 40, 60, 40), _
                                                                         New LineTemplate(50, 30, 50, 50)}, Nothing, FillMode.Winding, "test")
            Case "非门"
                ' The NOT shape is a full circle with one S-shaped Bezier across its middle, from
                ' (20,50) to (80,50).
                res = New Shape(New ElementTemplate() {New ArcTemplate(0, 0, 100, 100, 0, 360)}, _
                                                  New ElementTemplate() {New BezierTemplate(20, 50, 40, 40, 60, 60, 80, 50)}, _
                                                  Nothing, FillMode.Winding, "test")
            Case "异或门"
                ' The XOR shape uses the same outline as OR but has no plus sign.
                res = New Shape(New ElementTemplate() {New BezierTemplate(50, 0, 90, 0, 100, 50, 100, 100), _
                                                  New BezierTemplate(100, 100, 70, 90, 30, 90, 0, 100), _
                                                  New BezierTemplate(0, 100, 0, 50, 10, 0, 50, 0)}, FillMode.Winding, "test")
            Case "表决门"
                ' The voting gate uses the AND outline without the centre dot.
                res = New Shape(New ElementTemplate() {New LineTemplate(0, 40, 0, 40), _
                                                  New BezierTemplate(0, 40, 10, -10, 90, -10, 100, 40), _
                                                  New LineTemplate(100, 40, 100, 100), _
                                                  New LineTemplate(100, 100, 0, 100), _
                                                  New LineTemplate(0, 100, 0, 40)}, Nothing, Nothing, FillMode.Winding, "test")

        End Select

        Return res
    End Function

    Private Sub Diagram1_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Diagram1.SelectionChanged
        RaiseEvent SelectionChanged()
    End Sub

    ''' <summary>
    ''' MinX, MaxX and MaxY all start at 0, so only a negative left edge counts as a minimum. For
    ''' example, a node at Left −20 with Width 50 gives MinX −20 and MaxX 30. Nodes with no Id are
    ''' ignored.
    ''' </summary>
    Private Sub ResizeDocument()
        '调整画布大小
        '确定边界范围
        Dim MinX As Single = 0

        Dim MinNode As ShapeNode = Nothing
        Dim MaxX As Single = 0
        Dim MaxXNode As ShapeNode = Nothing

        Dim MaxY As Single = 0

        Dim MaxYNode As ShapeNode = Nothing
        For Each vNode As ShapeNode In Diagram1.Nodes
            If Not vNode.Id Is Nothing Then
                If vNode.Bounds.Left < MinX Then
                    MinX = vNode.Bounds.Left
                    MinNode = vNode
                End If
                If vNode.Bounds.Left + vNode.Bounds.Width > MaxX Then
                    MaxX = vNode.Bounds.Left + vNode.Bounds.Width
                    MaxXNode = vNode
                End If
                If vNode.Bounds.Top + vNode.Bounds.Height > MaxY Then
                    MaxY = vNode.Bounds.Top + vNode.Bounds.Height
                    MaxYNode = vNode
                End If

            End If
        Next


        ' Each extreme node that lies outside the current Bounds is passed to ResizeToFitItem, so
        ' the canvas grows toward it.
        If MinX < 0 AndAlso Not MinNode Is Nothing Then
            Diagram1.ResizeToFitItem(MinNode)
        End If
        If MaxX > Diagram1.Bounds.Left + Diagram1.Bounds.Width AndAlso Not MaxXNode Is Nothing Then
            Diagram1.ResizeToFitItem(MaxXNode)
        End If
        If MaxY > Diagram1.Bounds.Top + Diagram1.Bounds.Height AndAlso Not MaxYNode Is Nothing Then
            Diagram1.ResizeToFitItem(MaxYNode)
        End If
    End Sub

    ''' <summary>
    ''' Evaluates a one-dimensional cubic Bezier with control values 0, 10, 10, 0 and scales the
    ''' result by 1/100. At t=0.5 the two middle terms are 3.75 each, which gives 7.5/100 = 0.075,
    ''' the peak value. At t=0 and at t=1 the result is 0.
    ''' </summary>
    Private Function getBezier(ByVal t As Single) As Single
        Dim term1, term2, term3, term4 As Single
        Dim x1 As Single = 0
        Dim x2 As Single = 10
        Dim x3 As Single = 10
        Dim x4 As Single = 0
        term1 = x1 * ((1 - t) ^ 3)
        term2 = 3 * x2 * t * ((1 - t) ^ 2)
        term3 = 3 * x3 * (t ^ 2) * (1 - t)
        term4 = x4 * (t ^ 3)
        Return (term1 + term2 + term3 + term4) / 100
    End Function
End Class
