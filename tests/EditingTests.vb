Imports System.Drawing.Imaging
Imports System.IO
Imports FTAControl
Imports MindFusion.Diagramming

''' <summary>
''' Editing a tree with the mouse: an FTAControl in a shown form, clicked through its
''' diagram view's own mouse handling, with its dialogs and message boxes answered by Dialogs.
''' </summary>
Public Class EditingTests
    Implements IDisposable

    ''' <summary>
    ''' The form must really be shown: ZoomToFit returns early while the view's client size is zero,
    ''' and Dialogs only answers windows that are visible.
    ''' </summary>
    Private ReadOnly window As New Form With {.Width = 900, .Height = 700}
    Private ReadOnly fta As New FTAControl.FTAControl With {.Dock = DockStyle.Fill}

    Public Sub New()
        window.Controls.Add(fta)
        ' DoEvents handles the messages that Show queued, so the docked control is laid out and
        ' has its size before a test's first click.
        window.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' xUnit makes a new instance for each test and disposes it afterwards, so every test starts
    ''' from an empty tree in a new form.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        window.Dispose()
    End Sub

    ' A click (or double click) on the view at a document point (mm), with the pointer there.
    Private Sub ClickAt(doc As PointF, Optional button As MouseButtons = MouseButtons.Left, Optional clicks As Integer = 1)
        Dim view = fta.DiagramView1
        ' ClientToDoc gives the document point under a client pixel, after scrolling; two such
        ' points give the scale. For example, if client (0,0) maps to (10,5) mm and client (100,0)
        ' to (35,5) mm, pixelsPerMm is 100 / 25 = 4, and document (30,20) becomes client (80,60).
        Dim origin = view.ClientToDoc(Point.Empty)
        Dim pixelsPerMm = 100 / (view.ClientToDoc(New Point(100, 0)).X - origin.X)
        Dim p As New Point(CInt((doc.X - origin.X) * pixelsPerMm), CInt((doc.Y - origin.Y) * pixelsPerMm))
        ' The real pointer is moved to the same spot as the event's location, so the two agree.
        Cursor.Position = view.PointToScreen(p)
        ' This goes straight to OnMouseClick or OnMouseDoubleClick, skipping OnMouseDown and its
        ' Focus call; the view selects the top-most node under the point and raises its events.
        view.PerformMouseClick(New MouseEventArgs(button, clicks, p.X, p.Y, 0))
    End Sub

    ' On the event's name, where the event's own (transparent, top-most) node lies over its parts.
    Private Sub ClickOn(node As DiagramNode, Optional button As MouseButtons = MouseButtons.Left, Optional clicks As Integer = 1)
        Dim b = node.Bounds
        ' The x is the centre and the y a quarter of the height down: a node at (20,50) that is 40
        ' by 40 is clicked at (40,60).
        ClickAt(New PointF(b.X + b.Width / 2, b.Y + b.Height / 4), button, clicks)
    End Sub

    Private Function PlaceTop() As ShapeNode
        ' The first click arms the top-event tool and the second one places it; the top event is
        ' the first event, with ID 1, as the delete test's expected IDs also show.
        fta.ClickTop()
        ClickAt(New PointF(30, 20))
        Return fta.getShapeNode(1)
    End Function

    ' The tool (fta.ClickAnd …) and a click on the parent; returns the new (selected) node.
    Private Function Add(tool As Action, parent As DiagramNode) As ShapeNode
        tool()
        ClickOn(parent)
        ' This relies on the view leaving the new node as the only selected node.
        Return fta.Diagram1.Selection.Nodes(0)
    End Function

    ' A right click on the node and an item of its context menu.
    Private Sub Choose(node As DiagramNode, item As ToolStripMenuItem)
        ' The right click selects the node and opens mnuNode, and PerformClick runs the item's
        ' handler; the menu is closed afterwards so it doesn't stay open for the next click.
        ClickOn(node, MouseButtons.Right)
        item.PerformClick()
        fta.mnuNode.Close()
    End Sub

    Private Function GateOf(node As DiagramNode) As GateType
        ' A node's Id holds its event's ID, and CInt turns it back into the number that getEvent
        ' looks up.
        Return fta.FTObject.getEvent(CInt(node.Id)).Gate
    End Function

    <Fact>
    Public Sub TopEvent_LandsAtTheClickedPoint_AndASecondOneIsRefused()
        ' With grid alignment off the node is not snapped, so its location must equal the clicked
        ' point exactly.
        fta.IsAlignGrid = False
        fta.ClickTop()
        ClickAt(New PointF(31, 23))
        Assert.Equal(New PointF(31, 23), fta.getShapeNode(1).Bounds.Location)

        ' The top-event tool is still armed, so this second click tries to add another top event;
        ' its message box is answered with Ok and no event is added.
        Dim said = Dialogs.Answer(Sub() ClickAt(New PointF(120, 90)), Dialogs.Ok)
        Assert.Equal({"只能添加1个顶事件"}, said)
        Assert.Single(fta.FTObject.Events)
    End Sub

    <Fact>
    Public Sub EachTool_AddsItsKindOfChild_LinkedAttachedAndLaidOutBelowTheParent()
        Dim top = PlaceTop()
        Dim tools As New Dictionary(Of GateType, Action) From {
            {GateType.与门, AddressOf fta.ClickAnd}, {GateType.或门, AddressOf fta.ClickOr}, {GateType.非门, AddressOf fta.ClickNot},
            {GateType.异或门, AddressOf fta.ClickXor}, {GateType.表决门, AddressOf fta.ClickKN}, {GateType.顺序与门, AddressOf fta.ClickSAnd},
            {GateType.禁门, AddressOf fta.ClickForbiddon}, {GateType.底事件, AddressOf fta.ClickBottom}, {GateType.未指定, AddressOf fta.ClickMiddle},
            {GateType.转移门, AddressOf fta.ClickTransfer}, {GateType.未探明事件, AddressOf fta.ClickUnknown}}
        ' Every child is added under the same top event, so the row ends with 11 children, one for
        ' each tool.
        For Each tool In tools
            Dim child = Add(tool.Value, top)
            Assert.Equal(tool.Key, GateOf(child))
            Assert.Same(top, child.IncomingLinks.Single().Origin)
            Assert.Same(top, child.MasterGroup.MainItem)
        Next
        Dim row = top.OutgoingLinks.Select(Function(l) l.Destination).ToList()
        Assert.Equal(11, row.Count)
        ' Each child's top is the parent's bottom plus yspace, and a positive gap between
        ' neighbours in link order means they are laid out left to right without overlapping.
        Assert.All(row, Sub(c) Assert.Equal(top.Bounds.Bottom + fta.yspace, c.Bounds.Top))
        Assert.All(row.Zip(row.Skip(1), Function(a, b) b.Bounds.Left - a.Bounds.Right), Sub(gap) Assert.True(gap > 0))
    End Sub

    <Fact>
    Public Sub Tools_AreRefusedWithAMessage_UnderANotGateThatHasItsChild_AndUnderABasicEvent()
        Dim top = PlaceTop()
        Dim notGate = Add(AddressOf fta.ClickNot, top)
        Dim basic = Add(AddressOf fta.ClickBottom, notGate)

        ' The basic-event tool stays armed after the last Add, so both clicks try to add a child:
        ' the NOT gate already has its one child and the basic event can't take any. Each click
        ' opens one message box.
        Dim said = Dialogs.Answer(Sub()
                                      ClickOn(notGate)
                                      ClickOn(basic)
                                  End Sub, Dialogs.Ok, Dialogs.Ok)
        Assert.Equal({"无法添加给定类型的事件", "无法添加给定类型的事件"}, said)
        Assert.Equal(3, fta.FTObject.Events.Count)
        Assert.Single(notGate.OutgoingLinks)
        Assert.Empty(basic.OutgoingLinks)
    End Sub

    <Fact>
    Public Sub DoubleClick_OpensTheEventDialog_AndOkRedrawsTheNodeWithItsNewNameAndGate()
        Dim middle = Add(AddressOf fta.ClickMiddle, PlaceTop())
        ' The select tool stops clicks from adding events, so the double click only opens the
        ' dialog.
        fta.ClickSelect()

        Dim said = Dialogs.Answer(Sub() ClickOn(middle, clicks:=2),
                                  Sub(f)
                                      Dim dialog = DirectCast(f, frmEvent)
                                      dialog.txtName.Text = "M1"
                                      ' This sets the combo box's index to the enum value, so the
                                      ' test expects the combo's items to be in the enum's order.
                                      dialog.comGate.SelectedIndex = GateType.与门
                                      dialog.btnOK.PerformClick()
                                  End Sub)
        Assert.Equal({"事件"}, said)
        Assert.Equal("M1", fta.FTObject.getEvent(CInt(middle.Id)).Text)
        Assert.Equal(GateType.与门, GateOf(middle))
        ' Nodes attached to the event whose Id is Nothing are its drawn parts; one carries the new
        ' name and one no longer has the rectangle shape.
        Dim parts = middle.SubordinateGroup.AttachedNodes.Where(Function(n) n.Id Is Nothing).Cast(Of ShapeNode)()
        Assert.Contains(parts, Function(p) p.Text = "M1")
        Assert.Contains(parts, Function(p) p.Shape IsNot Shapes.Rectangle)
    End Sub

    <Fact>
    Public Sub TransferPicker_RefusesTheEventItselfAndItsParent_AndTakesAnotherEvent()
        Dim top = PlaceTop()
        Dim parent = Add(AddressOf fta.ClickMiddle, top)
        Dim leaf = Add(AddressOf fta.ClickMiddle, parent)
        Dim target = Add(AddressOf fta.ClickMiddle, top)
        fta.ClickSelect()

        ' btnTransfer opens the picker modally from inside the event dialog; this works because
        ' Dialogs posts each answer, so the timer keeps ticking and answers the picker next. The
        ' two refusal message boxes are answered with Ok, and the third pick closes the picker.
        Dim said = Dialogs.Answer(
            Sub() ClickOn(leaf, clicks:=2),
            Sub(f)
                Dim dialog = DirectCast(f, frmEvent)
                dialog.comGate.SelectedIndex = GateType.转移门
                dialog.TabControl1.SelectedTab = dialog.TabPage2
                dialog.btnTransfer.PerformClick()
                dialog.btnOK.PerformClick()
            End Sub,
            Sub(f)
                Dim picker = DirectCast(f, frmTransfer)
                Dim tree = picker.trvMain.Nodes(0)
                ' Under the top event are the parent and the target, so the picks are the leaf
                ' itself, then its parent, then the target.
                For Each item In {tree.Nodes(0).Nodes(0), tree.Nodes(0), tree.Nodes(1)}
                    picker.trvMain.SelectedNode = item
                    picker.btnOK.PerformClick()
                Next
            End Sub,
            Dialogs.Ok, Dialogs.Ok)
        Assert.Equal({"事件", "选择转移事件", "转移事件不能选择为自身", "转移事件不能选择自身的父事件"}, said)
        Dim ev = fta.FTObject.getEvent(CInt(leaf.Id))
        Assert.Equal(GateType.转移门, ev.Gate)
        Assert.Equal(fta.FTObject.getEvent(CInt(target.Id)).Text, ev.TranferText)
    End Sub

    <Fact>
    Public Sub RightClick_ShowsTheMenu_WhoseEditOpensTheEventDialog_AndAddAddsAMiddleEvent()
        Dim gate = Add(AddressOf fta.ClickOr, PlaceTop())
        fta.ClickSelect()

        ClickOn(gate, MouseButtons.Right)
        Assert.True(fta.mnuNode.Visible)
        Assert.True(fta.mnuEdit.Enabled AndAlso fta.mnuAdd.Enabled AndAlso fta.mnuDelete.Enabled AndAlso fta.mnuCopy.Enabled)
        fta.mnuNode.Close()

        ' No answer is given, so Dialogs closes the event dialog with Cancel and only its caption
        ' is recorded.
        Assert.Equal({"事件"}, Dialogs.Answer(Sub() Choose(gate, fta.mnuEdit)))
        Choose(gate, fta.mnuAdd)
        Dim child = gate.OutgoingLinks.Single().Destination
        Assert.Equal(GateType.未指定, GateOf(child))
        Assert.Same(gate, child.MasterGroup.MainItem)
    End Sub

    <Fact>
    Public Sub Delete_AsksFirst_ThenRemovesTheEventWithItsSubtree()
        Dim top = PlaceTop()
        Dim gate = Add(AddressOf fta.ClickAnd, top)
        Add(AddressOf fta.ClickBottom, gate)
        Dim kept = Add(AddressOf fta.ClickBottom, top)
        fta.ClickSelect()

        ' Yes confirms the deletion; the gate and the basic event under it are both removed.
        Dim said = Dialogs.Answer(Sub() Choose(gate, fta.mnuDelete), Dialogs.Yes)
        Assert.Equal({"是否删除选中的事件？"}, said)
        Assert.Equal({1, CInt(kept.Id)}, fta.FTObject.Events.Select(Function(e) e.ID))
        ' The top event's box and two parts, and the kept basic event.
        Assert.Equal(4, fta.Diagram1.Nodes.Count)
        Assert.Same(kept, top.OutgoingLinks.Single().Destination)
    End Sub

    <Fact>
    Public Sub CopiedSubtree_IsPastedUnderAnotherGate_AndRefusedOnALeafOnItselfAndBelowItself()
        Dim top = PlaceTop()
        Dim gate = Add(AddressOf fta.ClickOr, top)
        Dim leaf = Add(AddressOf fta.ClickBottom, gate)
        Dim inner = Add(AddressOf fta.ClickAnd, gate)
        Dim other = Add(AddressOf fta.ClickAnd, top)
        fta.ClickSelect()
        ' The gate is copied together with its subtree, the leaf and the inner AND gate.
        Choose(gate, fta.mnuCopy)

        ' The paste is refused on a basic event, on the copied gate itself and on a gate below it,
        ' with one message box each; the event count stays at five.
        Dim said = Dialogs.Answer(Sub()
                                      Choose(leaf, fta.mnuPaste)
                                      Choose(gate, fta.mnuPaste)
                                      Choose(inner, fta.mnuPaste)
                                  End Sub, Dialogs.Ok, Dialogs.Ok, Dialogs.Ok)
        Assert.Equal({"无法粘贴复制的对象！", "待粘贴的节点是当前节点，无法粘贴！", "待粘贴的节点是当前节点的父节点，无法粘贴！"}, said)
        Assert.Equal(5, fta.FTObject.Events.Count)

        Choose(other, fta.mnuPaste)
        Dim copy = other.OutgoingLinks.Single().Destination
        Assert.Equal(GateType.或门, GateOf(copy))
        ' The pasted copy keeps the subtree's gates and the order of its children.
        Assert.Equal(New GateType() {GateType.底事件, GateType.与门}, copy.OutgoingLinks.Select(Function(l) GateOf(l.Destination)).ToArray())
    End Sub

    <Fact>
    Public Sub Settings_OkRedrawsWithTheNewSizes_AndDefaultRestoresTheDefaults()
        Dim gate = Add(AddressOf fta.ClickAnd, PlaceTop())

        Dialogs.Answer(AddressOf fta.ClickSetting,
                       Sub(f)
                           Dim dialog = DirectCast(f, frmSetting)
                           dialog.numUnitLength.Value = 3
                           dialog.chkShowGrid.Checked = True
                           dialog.btnOK.PerformClick()
                       End Sub)
        ' The test expects the gate to be ten times the unit length wide: 3 gives 30, and the
        ' default gives 40.
        Assert.Equal(30, gate.Bounds.Width)
        Assert.True(fta.Diagram1.ShowGrid)
        ' The font size is changed so that the test can see Default restore size 9.
        fta.Font = New Font(fta.Font.FontFamily, 12)

        Dialogs.Answer(AddressOf fta.ClickSetting,
                       Sub(f)
                           Dim dialog = DirectCast(f, frmSetting)
                           dialog.btnDefault.PerformClick()
                           dialog.btnOK.PerformClick()
                       End Sub)
        Assert.Equal(40, gate.Bounds.Width)
        Assert.False(fta.Diagram1.ShowGrid)
        Assert.Equal(9.0F, fta.Font.Size)
    End Sub

    <Fact>
    Public Sub Zoom_InOutAndToFit_ChangeTheZoomFactor()
        PlaceTop()
        fta.ClickZoomIn()
        ' Each zoom step is 10 percent: 100 becomes 110, and two steps out give 90.
        Assert.Equal(110, fta.ZoomFactor)
        fta.ClickZoomOut()
        fta.ClickZoomOut()
        Assert.Equal(90, fta.ZoomFactor)

        fta.ClickZoom()
        Dim view = fta.DiagramView1
        Assert.NotEqual(90, fta.ZoomFactor)
        ' At the fitted zoom the scroll range, rounded down from the drawn area, fits inside the
        ' client area.
        Assert.True(view.AutoScrollMinSize.Width <= view.ClientSize.Width AndAlso view.AutoScrollMinSize.Height <= view.ClientSize.Height)
    End Sub

    <Fact>
    Public Sub SavePicture_WritesAPngShowingTheTree()
        Add(AddressOf fta.ClickAnd, PlaceTop())
        ' A new GUID for a name keeps each run from using another run's file.
        Dim file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".png")
        Try
            fta.SavePicture(file, ImageFormat.Png)
            Using picture As New Bitmap(file)
                Assert.Equal(ImageFormat.Png.Guid, picture.RawFormat.Guid)
                ' At least one pixel darker than half brightness shows that something was drawn on
                ' the picture.
                Assert.True(Enumerable.Range(0, picture.Height).Any(Function(y) Enumerable.Range(0, picture.Width).Any(Function(x) picture.GetPixel(x, y).GetBrightness() < 0.5)))
            End Using
        Finally
            ' The Using block has already disposed the Bitmap, which holds its file open while it
            ' is in use, so the file can be deleted here even when an assertion failed.
            IO.File.Delete(file)
        End Try
    End Sub
End Class
