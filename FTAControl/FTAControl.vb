' Wraps a MindFusion diagram (Diagram1) as a fault-tree control, exposing drawing style, grid and
' font settings and saving them to XML. Grid properties read and write Diagram1 directly, while
' colors, sizes and spacing are plain fields that only Save and Rearrange consume. Save writes the
' diagram's own serialized text plus every setting and the font into one element, and LoadFont
' rebuilds a font from the font part. Rearrange lays the tree out from topnode, so topnode must be
' assigned before it is called.
Imports MindFusion.Units
Imports MindFusion.Diagramming
Imports MindFusion.Drawing
Imports MindFusion.Common
Imports MindFusion.Geometry
Imports MindFusion.Mathematics
Imports MindFusion.Diagramming.WinForms
Imports FTAControl.Utilities
Imports MindFusion.Diagramming.Layout 
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Window
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar

Partial Public Class FTAControl

    ''' <summary>
    ''' These sizes and colors are auto-properties: setting them changes nothing on screen by
    ''' itself, and they matter only when Save writes them or other code reads them.
    ''' </summary>
    Property unitlength As Single
    Property EventHeight As Int32
    Property GateHeight As Int32
    Property GateWidth As Int32
    Property BottomWidth As Int32
    Property pencolor As Color
    Property penWidth As Single
    Property brushcolor As Color

    ''' <summary>
    ''' The getter returns the stored field, so a text brush changed directly on Diagram1 is not
    ''' reflected here; the setter keeps both in step by rebuilding the diagram's default text
    ''' brush.
    ''' </summary>
    Public Property textcolor As Color
        Get
            Return mTextColor
        End Get
        Set(value As Color)
            mTextColor = value
            Diagram1.DiagramStyle.TextBrush = New MindFusion.Drawing.SolidBrush(value)
        End Set
    End Property

    Property xspace As Int32
    Property yspace As Int32

    ''' <summary>
    ''' Turning emboss on installs a fresh effects provider and adds an EmbossEffect to the node
    ''' effects; turning it off clears every node effect, not only the emboss one.
    ''' </summary>
    Property EmBoss() As Boolean
        Get
            Return mEmboss
        End Get
        Set(ByVal value As Boolean)
            mEmboss = value
            If value Then
                Diagram1.EffectsProvider = New MindFusion.Diagramming.EffectsProvider()
                Diagram1.NodeEffects.Add(New MindFusion.Diagramming.EmbossEffect())
                Diagram1.EnableEmbossEffects = True
            Else
                Diagram1.EffectsProvider = Nothing
                Diagram1.NodeEffects.Clear()
                Diagram1.EnableEmbossEffects = False
            End If

        End Set
    End Property

    '是否锁定显示
    Property Locked As Boolean

    ''' <summary>
    ''' No backing field: the value lives in Diagram1, and CInt rounds a fractional grid size to the
    ''' nearest integer with halves going to even, so 7.5 reads as 8 and 6.5 as 6.
    ''' </summary>
    Public Property GridX As Integer
        Get
            Return CInt(Diagram1.GridSizeX)
        End Get
        Set(value As Integer)
            Diagram1.GridSizeX = value
        End Set
    End Property

    Public Property GridY As Integer
        Get
            Return CInt(Diagram1.GridSizeY)
        End Get
        Set(value As Integer)
            Diagram1.GridSizeY = value
        End Set
    End Property

    Public Property IsShowGrid As Boolean
        Get
            Return Diagram1.ShowGrid
        End Get
        Set(value As Boolean)
            Diagram1.ShowGrid = value
        End Set
    End Property

    Public Property IsAlignGrid As Boolean
        Get
            Return Diagram1.AlignToGrid
        End Get
        Set(value As Boolean)
            Diagram1.AlignToGrid = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows the control's Font so that assigning it also sets the diagram's default font family,
    ''' size, style and unit.
    ''' </summary>
    Public Shadows Property Font As System.Drawing.Font
        Get
            Return mfont
        End Get
        Set(value As System.Drawing.Font)
            mfont = value
            Dim node As MindFusion.Diagramming.ShapeNode
            With Diagram1.DiagramStyle
                .FontFamily = value.FontFamily.Name
                .FontSize = value.Size
                .FontStyle = value.Style
                .FontUnit = value.Unit
            End With
            ' Only nodes whose Id is Nothing get the new font; nodes carrying an Id keep whatever
            ' font they already had.
            For Each node In Diagram1.Nodes
                If node.Id Is Nothing Then
                    node.Font = value
                End If
            Next
        End Set
    End Property

    '正在操作的Node
    Friend currentNode As MindFusion.Diagramming.ShapeNode

    '复制的Node
    Dim copyNode As MindFusion.Diagramming.ShapeNode

#Region "辅助属性"
    '不需要序列化

    '字体，用作菜单中【字体】按钮的回显

    ' 指示根节点
    Dim topnode As MindFusion.Diagramming.ShapeNode
    ''' <summary>
    ''' Rebuilt on every Rearrange call, so no layout settings carry over between calls.
    ''' </summary>
    Dim treelayout As MindFusion.Diagramming.Layout.TreeLayout '用于调整树结构

#End Region

    '鼠标右键点击事件，运行主窗体弹出菜单
    Public Event MouseRightClicked As MouseRightClickedEventHandler

    Public Event ContentChanged As ContentChangedEventHandler

    Public Event SelectionChanged As SelectionChangedEventHandler

    Dim parentnodes As List(Of MindFusion.Diagramming.ShapeNode)
    Dim childNodes As List(Of MindFusion.Diagramming.ShapeNode)


#Region "1：序列化与反序列化"


    ''' <summary>
    ''' Builds one FTAControl element whose first child is Graph, then one child per setting, then
    ''' Font, then the element returned by FTObject.Save.
    ''' </summary>
    Function Save() As XElement
        ' Wrapping the diagram's serialized string in CDATA keeps its markup as text instead of
        ' turning it into child elements.
        Dim cdata As New XCData(Diagram1.SaveToString())
        ' The empty namespace makes every element name below unqualified, so readers can look
        ' children up by bare name.
        Dim xns As XNamespace = XNamespace.Get("")
        Dim rootname As XName = xns.GetName("FTAControl")
        Dim graphName As XName = xns.GetName("Graph")
        Dim unitlengthName As XName = xns.GetName("UnitLength")
        Dim eventheightName As XName = xns.GetName("EventHeight")
        Dim gateheightName As XName = xns.GetName("GateHeight")
        Dim gatewidthName As XName = xns.GetName("GateWidth")
        Dim bottomwidthName As XName = xns.GetName("BottomWidth")
        Dim pencolorName As XName = xns.GetName("PenColor")
        Dim penwidthName As XName = xns.GetName("PenWidth")
        Dim brushcolorName As XName = xns.GetName("BrushColor")
        Dim textcolorName As XName = xns.GetName("TextColor")
        Dim xspaceName As XName = xns.GetName("XSpace")
        Dim yspaceName As XName = xns.GetName("YSpace")
        Dim showgridName As XName = xns.GetName("ShowGrid")
        Dim aligngridName As XName = xns.GetName("AlignGrid")
        Dim gridxName As XName = xns.GetName("GridX")
        Dim gridyName As XName = xns.GetName("GridY")
        Dim element As XElement = Nothing

        Dim xelement As XElement

        element = New XElement(rootname)
        xelement = New XElement(graphName)
        xelement.Add(cdata)
        element.Add(xelement)

        xelement = New XElement(unitlengthName)
        xelement.Add(Me.unitlength)
        element.Add(xelement)

        xelement = New XElement(eventheightName)
        xelement.Add(Me.EventHeight)
        element.Add(xelement)

        xelement = New XElement(gateheightName)
        xelement.Add(Me.GateHeight)
        element.Add(xelement)

        xelement = New XElement(gatewidthName)
        xelement.Add(GateWidth)
        element.Add(xelement)


        xelement = New XElement(bottomwidthName)
        xelement.Add(BottomWidth)
        element.Add(xelement)

        xelement = New XElement(pencolorName)
        ' Colors are stored as signed ARGB integers; opaque red (FF FF 00 00) is written as
        ' -65536.
        xelement.Add(pencolor.ToArgb)
        element.Add(xelement)

        xelement = New XElement(penwidthName)
        xelement.Add(penWidth)
        element.Add(xelement)


        xelement = New XElement(brushcolorName)
        xelement.Add(brushcolor.ToArgb)
        element.Add(xelement)

        xelement = New XElement(textcolorName)
        xelement.Add(textcolor.ToArgb)
        element.Add(xelement)

        xelement = New XElement(xspaceName)
        xelement.Add(xspace)
        element.Add(xelement)

        xelement = New XElement(yspaceName)
        xelement.Add(yspace)
        element.Add(xelement)

        xelement = New XElement(showgridName)
        ' Grid values are read live from Diagram1 through their properties, so the saved values
        ' always match what the diagram currently shows.
        xelement.Add(Me.IsShowGrid)
        element.Add(xelement)

        xelement = New XElement(aligngridName)
        xelement.Add(Me.IsAlignGrid)
        element.Add(xelement)

        xelement = New XElement(gridxName)
        xelement.Add(Me.GridX)
        element.Add(xelement)

        xelement = New XElement(gridyName)
        xelement.Add(Me.GridY)
        element.Add(xelement)

        ' SaveFont reads mfont, so the Font property must have been assigned before Save runs.
        element.Add(SaveFont)

        'Rootnode
        element.Add(FTObject.Save)
        Return element
    End Function


    ''' <summary>
    ''' Style and unit are stored as enum names rather than numbers; a combined style is written as
    ''' "Bold, Italic", which LoadFont's Enum.TryParse reads back as both flags.
    ''' </summary>
    Private Function SaveFont() As XElement
        Dim rName As XName = Nothing
        Dim nFamilyname As XName = Nothing
        Dim nsizename As XName = Nothing
        Dim nUnitname As XName = Nothing
        Dim nStylename As XName = Nothing
        Dim xns As XNamespace = XNamespace.Get("")
        rName = xns.GetName("Font")
        nFamilyname = xns.GetName("Name")
        nsizename = xns.GetName("Size")
        nUnitname = xns.GetName("Unit")
        nStylename = xns.GetName("Style")
        Dim element As New XElement(rName)
        Dim xelement As XElement
        xelement = New XElement(nFamilyname)
        xelement.Add(mfont.FontFamily.Name)     '只存储Fontfamily
        element.Add(xelement)
        xelement = New XElement(nsizename)
        xelement.Add(mfont.Size)
        element.Add(xelement)
        xelement = New XElement(nUnitname)
        xelement.Add(mfont.Unit.ToString)
        element.Add(xelement)
        xelement = New XElement(nStylename)
        xelement.Add(mfont.Style.ToString)
        element.Add(xelement)
        Return element
    End Function


    Private Sub LoadFont(ByVal element As XElement)
        ' Element lookups use the names SaveFont writes; if any child is missing, Element returns
        ' Nothing and reading Value throws.
        Dim fontFamily As String = element.Element("Name").Value
        Dim fontSize As Single = element.Element("Size").Value
        Dim fontStyle As System.Drawing.FontStyle
        Dim fontUnit As GraphicsUnit
        ' When a name does not parse, TryParse leaves the variable at its zero value, giving
        ' Regular style and the World unit instead of failing.
        System.Enum.TryParse(element.Element("Style").Value, fontStyle)
        System.Enum.TryParse(element.Element("Unit").Value, fontUnit)
        ' The new font goes through the Font property, so the diagram's default style and every
        ' node without an Id pick it up.
        Dim newfont As New System.Drawing.Font(fontFamily, fontSize, fontStyle, fontUnit)
        '加载字体

        Me.Font = newfont
    End Sub

#End Region

#Region "2：树布局"

    ''' <summary>
    ''' 布局'全图，从根节点开始
    ''' </summary>
    Public Sub Rearrange()
        ' yspace is passed before xspace, giving the vertical gap between levels and the
        ' horizontal gap between siblings in this top-to-bottom tree; a 10 by 10 size is passed as
        ' the final argument.
        treelayout = New MindFusion.Diagramming.Layout.TreeLayout(topnode, TreeLayoutType.Cascading, False, TreeLayoutLinkType.Cascading, TreeLayoutDirections.TopToBottom, Me.yspace, Me.xspace, True, New SizeF(10, 10))
        treelayout.Arrange(Me.Diagram1)
    End Sub

#End Region


End Class
