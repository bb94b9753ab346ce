Imports FTAControl
Imports MindFusion.Diagramming

' Windows Forms controls are made and shown one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Builds trees through the control's own handlers: the 顶事件 tool and a click on the canvas, then
''' a tool and a click on the parent, as Diagram1_Clicked and Diagram1_NodeClicked take them.
''' </summary>
Friend Module Trees

    Function NewControl() As FTAControl.FTAControl
        Dim frm As New Form With {.Width = 900, .Height = 700}
        Dim fta As New FTAControl.FTAControl With {.Dock = DockStyle.Fill}
        frm.Controls.Add(fta)
        frm.Show()
        Return fta
    End Function

    ''' <summary>Places the top event and gives it a gate, as the event dialog's OK does.</summary>
    Function AddTop(fta As FTAControl.FTAControl, gate As GateType) As ShapeNode
        fta.ClickTop()
        fta.Diagram1.RaiseClicked(MouseButtons.Left)
        Dim top As ShapeNode = fta.getShapeNode(1)
        fta.FTObject.getEvent(1).Gate = gate
        If gate = GateType.与门 Then fta.ToAnd(top) Else fta.ToOR(top)
        Return top
    End Function

    Function AddChild(fta As FTAControl.FTAControl, parent As ShapeNode, tool As enuStatus) As ShapeNode
        fta.status = tool
        fta.Diagram1.RaiseNodeClicked(parent, MouseButtons.Left)
        Return fta.Diagram1.Selection.Nodes(0)
    End Function

    Function TextOf(fta As FTAControl.FTAControl, node As ShapeNode) As String
        Return fta.FTObject.getEvent(CInt(node.Id)).Text
    End Function

    ''' <summary>top = 或门 over (G1 = 与门 over X1, X2) and X3; returns G1.</summary>
    Function BuildSample(fta As FTAControl.FTAControl) As ShapeNode
        Dim top = AddTop(fta, GateType.或门)
        Dim g1 = AddChild(fta, top, enuStatus.与门)
        AddChild(fta, g1, enuStatus.底事件)
        AddChild(fta, g1, enuStatus.底事件)
        AddChild(fta, top, enuStatus.底事件)
        Return g1
    End Function

    ''' <summary>BuildSample with p(X1) = 0.1, p(X2) = 0.2, p(X3) = 0.05, as the event dialog sets them; returns G1.</summary>
    Function BuildSampleWithProbs(fta As FTAControl.FTAControl) As ShapeNode
        Dim g1 = BuildSample(fta)
        fta.FTObject.getEvent("X1").Prob = 0.1
        fta.FTObject.getEvent("X2").Prob = 0.2
        fta.FTObject.getEvent("X3").Prob = 0.05
        Return g1
    End Function

    ''' <summary>Each cut set as its sorted event texts joined by commas, the sets sorted.</summary>
    Function Describe(fta As FTAControl.FTAControl, sets As List(Of List(Of Integer))) As String
        Return String.Join(" ", sets.Select(Function(c) String.Join(",", c.Select(Function(id) If(id < 0, "-", "") & fta.FTObject.getEvent(Math.Abs(id)).Text).OrderBy(Function(t) t))).OrderBy(Function(t) t))
    End Function
End Module
