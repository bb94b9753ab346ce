Imports FTAControl
Imports MindFusion.Diagramming

Public Class ModelTests

    <Fact>
    Public Sub CutFinderGivesTheMinimalCutSets()
        Dim fta = NewControl()
        BuildSample(fta)
        Dim finder As New CutFinder(fta)
        finder.Execute()
        ' Sample tree: top = OR(G1 = AND(X1, X2), X3), so the minimal cut sets are {X1, X2} and
        ' {X3}. Describe sorts the texts within each set and then sorts the sets, which gives
        ' "X1,X2 X3".
        Assert.Equal("X1,X2 X3", Describe(fta, fta.FTObject.Events(0).Cutset))
    End Sub

    <Fact>
    Public Sub SequenceListsChildrenFirstAndRefusesALoopingTransfer()
        Dim fta = NewControl()
        Dim g1 = BuildSample(fta)
        Assert.True(fta.getSequence())
        ' The five events are the top, G1, X1, X2 and X3.
        Assert.Equal(5, fta.Sequence.Count)
        For Each link As DiagramLink In fta.Diagram1.Links
            If link.Origin.Id IsNot Nothing AndAlso link.Destination.Id IsNot Nothing Then
                ' A link goes from parent (origin) to child (destination), so every child must
                ' come earlier in the sequence than its parent.
                Assert.True(fta.Sequence.IndexOf(CInt(link.Destination.Id)) < fta.Sequence.IndexOf(CInt(link.Origin.Id)))
            End If
        Next
        Dim transfer = AddChild(fta, g1, enuStatus.转移门)
        ' Giving the transfer gate the top event's text makes it refer back to the top, which is
        ' above it, so getSequence refuses the tree.
        fta.FTObject.getEvent(CInt(transfer.Id)).TranferText = "顶事件"
        Assert.False(fta.getSequence())
    End Sub

    <Fact>
    Public Sub IndependenceFailsForASharedBasicEvent()
        Dim fta = NewControl()
        Dim g1 = BuildSample(fta)
        Assert.True(fta.IsIndependentTree(g1))
        ' The event dialog's reuse of an existing basic event points the node at it and trims the old event.
        Dim x3 As ShapeNode = fta.getShapeNode(5)
        x3.Id = CInt(g1.OutgoingLinks(0).Destination.Id)
        fta.TrimBottoms()
        Assert.False(fta.IsIndependentTree(g1))
        ' After TrimBottoms, X3's own event is no longer referenced by any node and is removed,
        ' leaving 5 − 1 = 4 events.
        Assert.Equal(4, fta.FTObject.Events.Count)
    End Sub

    <Fact>
    Public Sub ValidNumbersItsErrorsAndPassesACompleteTree()
        Dim fta = NewControl()
        Dim top = AddTop(fta, GateType.与门)
        Dim andGate = AddChild(fta, top, enuStatus.与门)
        Dim voting = AddChild(fta, top, enuStatus.表决门)
        AddChild(fta, voting, enuStatus.底事件)
        Dim info As String = ""
        Assert.False(fta.Valid(info))
        ' Errors are numbered from 1 and each ends with vbCrLf. The AND gate has no input yet and
        ' the voting gate has no K.
        Assert.Equal("错误1:事件1[与门]未定义输入事件" & vbCrLf & "错误2:事件2[表决门]未定义表决常数r" & vbCrLf, info)
        AddChild(fta, andGate, enuStatus.底事件)
        fta.FTObject.getEvent(CInt(voting.Id)).K = 1
        ' On success, Valid resets info to an empty string.
        Assert.True(fta.Valid(info))
        Assert.Equal("", info)
    End Sub

    <Fact>
    Public Sub SaveThenLoadKeepsTreeAndSettings()
        Dim fta = NewControl()
        BuildSample(fta)
        fta.xspace = 25
        fta.pencolor = Color.Red
        fta.Font = New Font(fta.Font.FontFamily, 10.5F)
        Dim copy = NewControl()
        copy.Load(fta.Save())
        Assert.Equal(25, copy.xspace)
        ' ToArgb is compared because Color equality also compares the name, and a loaded color may
        ' not be the named Color.Red.
        Assert.Equal(Color.Red.ToArgb, copy.pencolor.ToArgb)
        Assert.Equal(10.5F, copy.Font.Size)
        Assert.Equal(fta.FTObject.Events.Select(Function(e) e.Text & e.Gate.ToString), copy.FTObject.Events.Select(Function(e) e.Text & e.Gate.ToString))
        For Each ev In fta.FTObject.Events
            Assert.Equal(fta.getChildEvents(ev.ID).Select(Function(c) c.ID), copy.getChildEvents(ev.ID).Select(Function(c) c.ID))
        Next
        Dim finder As New CutFinder(copy)
        finder.Execute()
        Assert.Equal("X1,X2 X3", Describe(copy, copy.FTObject.Events(0).Cutset))
    End Sub

    <Fact>
    Public Sub BoolSetAbsorbsDropsContradictionsAndComplements()
        Dim a As New BoolSet From {New List(Of Integer) From {1}}
        Dim b As New BoolSet From {New List(Of Integer) From {1, 2}, New List(Of Integer) From {3}}
        ' & joins the two term lists, {1,2}, {3}, {1}. Absorb removes {1,2} because {1} is a
        ' subset of it, leaving {1} and {3}.
        Dim orSet = b & a
        orSet.Absorb()
        Assert.Equal({"1", "3"}, orSet.Select(Function(c) String.Join(",", c)).OrderBy(Function(t) t))
        Dim notOne As New BoolSet From {New List(Of Integer) From {-1}, New List(Of Integer) From {2}}
        ' With *, {1} combined with {-1} holds a literal and its negation and is dropped, so only
        ' {1} combined with {2} = {1,2} is left.
        Assert.Equal({"1,2"}, (a * notOne).Select(Function(c) String.Join(",", c)))
        ' The complement of ({1,2} or {3}) is (−1 or −2) and −3, which expands to {−1,−3} and
        ' {−2,−3}.
        Assert.Equal({"-1,-3", "-2,-3"}, b.getBU().Select(Function(c) String.Join(",", c)).OrderBy(Function(t) t))
    End Sub
End Class
