' Stand-in for the MindFusion diagram library, which no registry serves, written from the calls
' FTAControl makes. This file saves a diagram to a string (XML) and loads it back.
Option Strict On

Imports System.Drawing.Drawing2D
Imports System.Globalization
Imports System.Xml.Linq

Namespace MindFusion.Diagramming

    Partial Public Class Diagram

        ' Nodes in z-order, then links in z-order and groups; these name nodes and links by their
        ' index. Each node keeps the order of its outgoing and incoming links.
        Public Function SaveToString() As String
            ' The XML written and read here follows this stub's own layout, not MindFusion's file
            ' format. Text saved by the real library cannot be loaded by this stub, and text saved
            ' by this stub cannot be loaded by the real library.
            Dim index As New Dictionary(Of DiagramNode, Integer)
            Dim linkIndex As New Dictionary(Of DiagramLink, Integer)
            For Each node In NodeList
                index(node) = index.Count
            Next
            For Each link In LinkList
                linkIndex(link) = linkIndex.Count
            Next
            Dim root As New XElement("Diagram", New XAttribute("Bounds", Numbers(Bounds.X, Bounds.Y, Bounds.Width, Bounds.Height)))
            For Each node In NodeList
                Dim element = SaveNode(DirectCast(node, ShapeNode))
                If node.OutgoingList.Count > 0 Then element.Add(New XAttribute("Outgoing", String.Join(" ", node.OutgoingList.Select(Function(l) linkIndex(l)))))
                If node.IncomingList.Count > 0 Then element.Add(New XAttribute("Incoming", String.Join(" ", node.IncomingList.Select(Function(l) linkIndex(l)))))
                root.Add(element)
            Next
            For Each link In LinkList
                root.Add(New XElement("Link",
                    New XAttribute("Origin", index(link.Origin)),
                    New XAttribute("Destination", index(link.Destination)),
                    New XAttribute("Locked", link.Locked),
                    New XAttribute("IgnoreLayout", link.IgnoreLayout),
                    SavePen(link.Pen)))
            Next
            For Each node In NodeList
                If node.SubordinateGroup Is Nothing Then Continue For
                root.Add(New XElement("Group",
                    New XAttribute("Master", index(node)),
                    New XAttribute("AutoDeleteItems", node.SubordinateGroup.AutoDeleteItems),
                    From attached In node.SubordinateGroup.Attached Select New XElement("Attached", New XAttribute("Node", index(attached)))))
            Next
            Return root.ToString(SaveOptions.DisableFormatting)
        End Function

        ' Replaces the content of the diagram with the saved one.
        Public Sub LoadFromString(text As String)
            Dim root = XElement.Parse(text)
            NodeList.Clear()
            LinkList.Clear()
            Selection.List.Clear()
            Dim area = ParseNumbers(root.@Bounds)
            Bounds = New RectangleF(area(0), area(1), area(2), area(3))
            For Each element In root.Elements("Node")
                NodeList.Add(LoadNode(element))
            Next
            For Each element In root.Elements("Link")
                Dim link As New DiagramLink(Me, NodeList(ParseInteger(element.@Origin)), NodeList(ParseInteger(element.@Destination)))
                link.Locked = CBool(element.Attribute("Locked"))
                link.IgnoreLayout = CBool(element.Attribute("IgnoreLayout"))
                link.Pen = LoadPen(element.Element("Pen"))
                LinkList.Add(link)
            Next
            Dim i = 0
            For Each element In root.Elements("Node")
                NodeList(i).OutgoingList.AddRange(ParseIndexes(element.@Outgoing).Select(Function(k) LinkList(k)))
                NodeList(i).IncomingList.AddRange(ParseIndexes(element.@Incoming).Select(Function(k) LinkList(k)))
                i += 1
            Next
            For Each element In root.Elements("Group")
                Dim master = NodeList(ParseInteger(element.@Master))
                For Each attached In element.Elements("Attached")
                    NodeList(ParseInteger(attached.@Node)).AttachTo(master, AttachToNode.TopLeft)
                Next
                If master.SubordinateGroup IsNot Nothing Then master.SubordinateGroup.AutoDeleteItems = CBool(element.Attribute("AutoDeleteItems"))
            Next
            RaiseChanged()
        End Sub

        ' Ids are Integers (all FTAControl gives).
        Private Function SaveNode(node As ShapeNode) As XElement
            Dim b = node.Bounds
            Return New XElement("Node",
                If(node.Id Is Nothing, Nothing, New XAttribute("Id", Convert.ToInt32(node.Id, CultureInfo.InvariantCulture))),
                If(node.Text Is Nothing, Nothing, New XAttribute("Text", node.Text)),
                If(node.ToolTip Is Nothing, Nothing, New XAttribute("ToolTip", node.ToolTip)),
                New XAttribute("Bounds", Numbers(b.X, b.Y, b.Width, b.Height)),
                New XAttribute("Transparent", node.Transparent),
                New XAttribute("Locked", node.Locked),
                New XAttribute("IgnoreLayout", node.IgnoreLayout),
                New XAttribute("HandlesStyle", CInt(node.HandlesStyle)),
                New XAttribute("RotationAngle", Numbers(node.RotationAngle)),
                SavePen(node.Pen),
                SaveBrush("Brush", node.Brush),
                If(node.Font Is Nothing, Nothing, New XElement("Font",
                    New XAttribute("Family", node.Font.FontFamily.Name),
                    New XAttribute("Size", Numbers(node.Font.Size)),
                    New XAttribute("Style", CInt(node.Font.Style)),
                    New XAttribute("Unit", CInt(node.Font.Unit)))),
                SaveShape(node.Shape))
        End Function

        Private Function LoadNode(element As XElement) As ShapeNode
            Dim b = ParseNumbers(element.@Bounds)
            Dim node As New ShapeNode(Me, New RectangleF(b(0), b(1), b(2), b(3)))
            If element.@Id IsNot Nothing Then node.Id = ParseInteger(element.@Id)
            node.Text = element.@Text
            node.ToolTip = element.@ToolTip
            node.Transparent = CBool(element.Attribute("Transparent"))
            node.Locked = CBool(element.Attribute("Locked"))
            node.IgnoreLayout = CBool(element.Attribute("IgnoreLayout"))
            node.HandlesStyle = CType(ParseInteger(element.@HandlesStyle), HandlesStyle)
            node.RotationAngle = ParseNumbers(element.@RotationAngle)(0)
            node.Pen = LoadPen(element.Element("Pen"))
            node.Brush = LoadBrush(element.Element("Brush"))
            Dim saved = element.Element("Font")
            If saved IsNot Nothing Then
                node.Font = New Font(saved.@Family, ParseNumbers(saved.@Size)(0), CType(ParseInteger(saved.@Style), FontStyle), CType(ParseInteger(saved.@Unit), GraphicsUnit))
            End If
            node.Shape = LoadShape(element.Element("Shape"))
            Return node
        End Function

        ' A predefined shape is saved by its Id; any other shape with its templates.
        Private Shared Function SaveShape(shape As Shape) As XElement
            If shape Is Nothing Then Return Nothing
            If Shapes.All.Contains(shape) Then Return New XElement("Shape", New XAttribute("Predefined", shape.Id))
            Return New XElement("Shape",
                If(shape.Id Is Nothing, Nothing, New XAttribute("Id", shape.Id)),
                New XAttribute("FillMode", CInt(shape.FillMode)),
                New XElement("Outline", SaveTemplates(shape.Outline)),
                New XElement("Decorations", SaveTemplates(shape.Decorations)),
                From decoration In shape.ShapeDecorations Select New XElement("ShapeDecoration",
                    New XAttribute("FillMode", CInt(decoration.FillMode)),
                    SaveBrush("Brush", decoration.Brush),
                    SavePen(decoration.Pen),
                    New XElement("Elements", SaveTemplates(decoration.Elements))))
        End Function

        Private Shared Function LoadShape(element As XElement) As Shape
            If element Is Nothing Then Return Nothing
            If element.@Predefined IsNot Nothing Then Return Shapes.All.First(Function(s) s.Id = element.@Predefined)
            Dim decorations = From d In element.Elements("ShapeDecoration") Select New ShapeDecoration(
                LoadTemplates(d.Element("Elements")), LoadBrush(d.Element("Brush")), CType(ParseInteger(d.@FillMode), FillMode), LoadPen(d.Element("Pen")))
            Return New Shape(LoadTemplates(element.Element("Outline")), LoadTemplates(element.Element("Decorations")), Nothing,
                             CType(ParseInteger(element.@FillMode), FillMode), element.@Id, decorations.ToArray())
        End Function

        Private Shared Function SaveTemplates(templates As ElementTemplate()) As IEnumerable(Of XElement)
            Return From t In templates Select New XElement(t.GetType().Name, Numbers(t.Values))
        End Function

        Private Shared Function LoadTemplates(parent As XElement) As ElementTemplate()
            Dim templates As New List(Of ElementTemplate)
            For Each element In parent.Elements()
                Dim v = ParseNumbers(element.Value)
                Select Case element.Name.LocalName
                    Case "LineTemplate"
                        templates.Add(New LineTemplate(v(0), v(1), v(2), v(3)))
                    Case "BezierTemplate"
                        templates.Add(New BezierTemplate(v(0), v(1), v(2), v(3), v(4), v(5), v(6), v(7)))
                    Case "ArcTemplate"
                        templates.Add(New ArcTemplate(v(0), v(1), v(2), v(3), v(4), v(5)))
                End Select
            Next
            Return templates.ToArray()
        End Function

        Private Shared Function SavePen(pen As MindFusion.Drawing.Pen) As XElement
            If pen Is Nothing Then Return Nothing
            Return New XElement("Pen", New XAttribute("Color", pen.Color.ToArgb()), New XAttribute("Width", Numbers(pen.Width)))
        End Function

        Private Shared Function LoadPen(element As XElement) As MindFusion.Drawing.Pen
            If element Is Nothing Then Return Nothing
            Return New MindFusion.Drawing.Pen(Color.FromArgb(ParseInteger(element.@Color)), ParseNumbers(element.@Width)(0))
        End Function

        Private Shared Function SaveBrush(name As String, brush As MindFusion.Drawing.Brush) As XElement
            If brush Is Nothing Then Return Nothing
            Return New XElement(name, New XAttribute("Color", brush.Color.ToArgb()))
        End Function

        Private Shared Function LoadBrush(element As XElement) As MindFusion.Drawing.Brush
            If element Is Nothing Then Return Nothing
            Return New MindFusion.Drawing.SolidBrush(Color.FromArgb(ParseInteger(element.@Color)))
        End Function

        ' Singles as text that reads back exactly, whatever the culture.
        Private Shared Function Numbers(ParamArray values As Single()) As String
            Return String.Join(" ", values.Select(Function(v) v.ToString("R", CultureInfo.InvariantCulture)))
        End Function

        Private Shared Function ParseInteger(text As String) As Integer
            Return Integer.Parse(text, CultureInfo.InvariantCulture)
        End Function

        Private Shared Function ParseIndexes(text As String) As Integer()
            If text Is Nothing Then Return {}
            Return text.Split(" "c).Select(AddressOf ParseInteger).ToArray()
        End Function

        Private Shared Function ParseNumbers(text As String) As Single()
            Return text.Split(" "c).Select(Function(s) Single.Parse(s, CultureInfo.InvariantCulture)).ToArray()
        End Function
    End Class

End Namespace
