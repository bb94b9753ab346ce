Imports System.IO
Imports System.Runtime.ExceptionServices
Imports FTAControl

''' <summary>
''' The program through its main window, the default instance frmMain: projects
''' and trees made by its 文件 and 故障树 menus, methods by its 分析 menu with their edit dialogs
''' answered by Dialogs, Execute called on the test thread (its ExecuteOver then shows the result
''' window, as after a run from 执行).
''' </summary>
Public Class ProgramTests
    Implements IDisposable

    ''' <summary>
    ''' Every test shares the My.Forms default instance, and each new instance of this class shows
    ''' it again in its constructor.
    ''' </summary>
    Private ReadOnly main As frmMain = Global.AutoFTA.My.MyProject.Forms.frmMain

    Public Sub New()
        main.Show()
        ' DoEvents lets the shown window handle its pending messages before any menu item is
        ' clicked.
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The window and its children go (the next test gets a new default instance), and what is
        ' left undisposed is finalized while the display is still there.
        PublicMain.Projects.Clear()
        main.Dispose()
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    ' 新建工程 and 新建故障树; the new tree window holds the sample tree with its probabilities.
    Private Function SampleProject(ByRef tree As frmFTA) As Project
        ' A new project comes first so that the tree made next belongs to it.
        main.mnuNewProject.PerformClick()
        tree = NewTree()
        BuildSampleWithProbs(tree.FtaControl1)
        Return PublicMain.getProject(tree)
    End Function

    Private Function NewTree() As frmFTA
        main.mnuNewTree.PerformClick()
        ' The new tree window is expected to be the active MDI child right after the menu click.
        Return CType(main.ActiveMdiChild, frmFTA)
    End Function

    ' Runs show and answers its first dialog (a T) with reply; an exception there closes the
    ' dialog and is thrown here. Further windows get the answers in more.
    Private Shared Function Answer(Of T As Form)(show As Action, reply As Action(Of T), ParamArray more As Action(Of Form)()) As List(Of String)
        ' An exception raised inside the modal dialog is captured here instead of escaping the
        ' dialog's message loop. failure.Throw then rethrows it with its original stack once the
        ' dialog has returned.
        Dim failure As ExceptionDispatchInfo = Nothing
        Dim first As Action(Of Form) =
            Sub(f)
                Try
                    reply(CType(f, T))
                Catch ex As Exception
                    failure = ExceptionDispatchInfo.Capture(ex)
                End Try
                ' If reply left the dialog open, setting DialogResult closes the modal form, so
                ' show returns instead of blocking.
                If f.DialogResult = DialogResult.None Then f.DialogResult = DialogResult.Cancel
            End Sub
        ' first answers the first window and the windows after it get more in order. The strings
        ' seen come back to the caller, and the probability-dialog test reads the message texts
        ' from its entries after the first.
        Dim seen = Dialogs.Answer(show, {first}.Concat(more).ToArray())
        If failure IsNot Nothing Then failure.Throw()
        Return seen
    End Function

    ' The 分析 menu item for the tree, its dialog set up and confirmed with 确定; returns the new method.
    Private Function NewMethod(tree As frmFTA, menu As ToolStripMenuItem, Optional setup As Action(Of Form) = Nothing) As MethodItem
        Dim prj = PublicMain.getProject(tree)
        ' The count is taken first so the assertion below proves that 确定 added exactly one method.
        Dim count = prj.Methods.Count
        ' Activating the tree makes it the active MDI child that the 分析 menu command works on.
        tree.Activate()
        Answer(Of Form)(Sub() menu.PerformClick(),
                        Sub(f)
                            If setup IsNot Nothing Then setup(f)
                            CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                        End Sub)
        Assert.Equal(count + 1, prj.Methods.Count)
        Return prj.Methods.Last()
    End Function

    ' The rows of the result window that ExecuteOver showed: each set's names sorted | probability.
    Private Function CutRows(cut As CutMethod) As String()
        ' Single throws unless exactly one result window belongs to this method.
        Dim window = main.MdiChildren.OfType(Of frmCutResult)().Single(Function(w) w.mMethod Is cut)
        ' Cell 0 joins the event names with " , ", and they are split and sorted here so their
        ' order inside a set doesn't matter. Cell 1 is formatted with the invariant culture. For
        ' example, "X2 , X1" with 0.02 becomes "X1,X2|0.02".
        Return window.grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(
            Function(r) String.Join(",", CStr(r.Cells(0).Value).Split({" , "}, StringSplitOptions.None).OrderBy(Function(t) t)) &
                        "|" & Convert.ToString(r.Cells(1).Value, Globalization.CultureInfo.InvariantCulture)).OrderBy(Function(t) t).ToArray()
    End Function

    Private Shared Function EventsOf(tree As frmFTA) As IEnumerable(Of String)
        Dim fta = tree.FtaControl1
        ' Each event becomes "ID Text Gate Prob > child IDs". This is a fingerprint that can be
        ' compared between a tree and its reloaded copy.
        Return fta.FTObject.Events.Select(Function(e) $"{e.ID} {e.Text} {e.Gate} {e.Prob} > " & String.Join(",", fta.getChildEvents(e.ID).Select(Function(c) c.ID))).ToList()
    End Function

    ' ---- projects, trees, names, event list, Node, MTRandom ----

    <Fact>
    Public Sub SavedProject_LoadsBackWithTheSameTreesEventsAndMethod()
        Dim tree1 As frmFTA = Nothing
        Dim prj = SampleProject(tree1)
        Dim tree2 = NewTree()
        Dim top = AddTop(tree2.FtaControl1, GateType.与门)
        AddChild(tree2.FtaControl1, top, enuStatus.底事件)
        AddChild(tree2.FtaControl1, top, enuStatus.未探明事件)
        ' Event texts are numbered per tree, so the second tree's basic and undeveloped events are
        ' also X1 and X2.
        tree2.FtaControl1.FTObject.getEvent("X1").Prob = 0.3
        tree2.FtaControl1.FTObject.getEvent("X2").Prob = 0.4
        Dim prob = CType(NewMethod(tree2, main.mnuProb), ProbMethod)

        Dim copy As New Project
        ' Going through the XML text means the copy is built only from what Save wrote.
        copy.Load(XElement.Parse(prj.Save().ToString()))

        Assert.Equal({"故障树1", "故障树2"}, copy.frmFTAs.Select(Function(f) f.Text))
        Assert.Equal(EventsOf(tree1), EventsOf(copy.frmFTAs(0)))
        Assert.Equal(EventsOf(tree2), EventsOf(copy.frmFTAs(1)))
        Dim loaded = Assert.IsType(Of ProbMethod)(Assert.Single(copy.Methods))
        ' The method's name is numbered per tree, and FTAName ties it to the second tree.
        Assert.Equal({"定量分析1", "故障树2"}, {loaded.Name, loaded.FTAName})
        Assert.Same(copy, loaded.Project)
        Assert.Equal(prob.InputProbs, loaded.InputProbs)
        Assert.Equal(prob.SelectEvents, loaded.SelectEvents)
    End Sub

    <Fact>
    Public Sub NewNames_TakeTheLowestFreeNumber_ProjectsPastFiles_MethodsPerTree()
        ' A fresh temporary folder keeps other .fta files from changing the numbering checked
        ' below.
        Dim dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Dim saved = PublicMain.Workdir
        Directory.CreateDirectory(dir)
        Try
            PublicMain.Workdir = dir
            ' An existing 项目1.fta makes the first new project 项目2, so numbering skips names
            ' already used by files in Workdir.
            File.WriteAllText(Path.Combine(dir, "项目1.fta"), "")
            main.mnuNewProject.PerformClick()
            main.mnuNewProject.PerformClick()
            Assert.Equal({"项目2", "项目3"}, PublicMain.Projects.Select(Function(p) p.Shortname))
            ' With 项目2 and 项目3 open, the next free name is 项目4.
            Assert.Equal("项目4.fta", Path.GetFileName(PublicMain.getNewPrjName()))

            Dim tree1 = NewTree()
            Dim tree2 = NewTree()
            Dim prj = PublicMain.getProject(tree1)
            Assert.Equal({"故障树1", "故障树2"}, prj.frmFTAs.Select(Function(f) f.Text))
            Assert.Equal("故障树3", prj.getNewFTAName())

            ' Method numbers count per tree: tree1 gets 1 and 2, and tree2 starts again at 1.
            Dim names = {NewMethod(tree1, main.mnuCut), NewMethod(tree1, main.mnuCut), NewMethod(tree2, main.mnuCut)}.Select(Function(m) m.Name)
            Assert.Equal({"定性分析1", "定性分析2", "定性分析1"}, names)
            ' With kind 2 the prefix is 仿真分析, and numbering starts at 1 because tree1 has only
            ' 定性分析 methods.
            Assert.Equal("仿真分析1", prj.getNewMethodName(tree1.Text, 2))
        Finally
            ' Finally restores the saved Workdir and deletes the folder even when an assertion
            ' fails.
            PublicMain.Workdir = saved
            Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub EventList_HasOneRowPerEvent_WithIndependenceForGates()
        Dim tree As frmFTA = Nothing
        SampleProject(tree)
        ' X3 made the same event as X1, as the event dialog's reuse does: G1 is no longer independent.
        Dim fta = tree.FtaControl1
        ' Node 5 is X3, the fifth node placed by BuildSample.
        fta.getShapeNode(5).Id = fta.FTObject.getEvent("X1").ID
        fta.TrimBottoms()
        Dim rows As String() = Nothing
        tree.Activate()
        Answer(Of frmFTAGrid)(Sub() main.mnuEventList.PerformClick(),
                              Sub(grid)
                                  rows = grid.grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(
                                      Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) Convert.ToString(c.Value, Globalization.CultureInfo.InvariantCulture)))).ToArray()
                                  grid.DialogResult = DialogResult.OK
                              End Sub)
        ' There are only four rows because X3's event was trimmed. G1 (事件1) is no longer
        ' independent because X1 now also sits directly under the top. Basic events leave the last
        ' column empty.
        Assert.Equal({"顶事件|或门|||是", "事件1|与门|||否", "X1|底事件|0.1||", "X2|底事件|0.2||"}, rows)
    End Sub

    <Fact>
    Public Sub DecisionDiagram_Gives0069_AndRecomputesOnlyAfterResetVisited()
        ' With cut sets {3} and {1,2}, P = 1 − (1 − 0.05)(1 − 0.1·0.2) = 1 − 0.95·0.98 = 0.069.
        Dim cuts As New BoolSet From {New List(Of Integer) From {3}, New List(Of Integer) From {1, 2}}
        Dim p As New Dictionary(Of Integer, Double) From {{1, 0.1}, {2, 0.2}, {3, 0.05}}
        Dim top As New Node(cuts)
        top.Shannon()
        Assert.Equal(0.069, top.getProb(p), 12)
        p(3) = 0
        ' The nodes are already marked visited, so the earlier result is reused and the change to
        ' p(3) has no effect.
        Assert.Equal(0.069, top.getProb(p), 12)
        top.ResetVisited(top)
        ' After ResetVisited the probability is recomputed, and with p(3) = 0 only {1,2} counts:
        ' 0.1·0.2 = 0.02.
        Assert.Equal(0.02, top.getProb(p), 12)
    End Sub

    <Fact>
    Public Sub MersenneTwister_IsMT19937_StaysInsideZeroOne_AndAveragesOneHalf()
        ' The reference seed 5489 gives 3499211612 as MT19937's first 32-bit draw.
        Assert.Equal((3499211612.0 + 0.5) / 4294967296.0, New MTRandom(False).genrand_real3(), 15)
        Dim rand As New MTRandom(True)
        Dim draws = Enumerable.Range(0, 100000).Select(Function(i) rand.genrand_real3()).ToList()
        ' genrand_real3 draws from the open interval, so neither 0 nor 1 may appear.
        Assert.True(draws.All(Function(d) d > 0 AndAlso d < 1))
        ' The mean of 100000 uniform draws has a standard error of about 0.29/316 ≈ 0.0009, so
        ' ±0.01 is a wide margin.
        Assert.InRange(draws.Average(), 0.49, 0.51)
    End Sub

    ' ---- the analyses ----

    <Fact>
    Public Sub CutAnalysis_ListsX3AndX1X2WithTheirProbabilities_AndAnOrOfTwoEventsGivesTwoSets()
        Dim tree As frmFTA = Nothing
        SampleProject(tree)
        Dim cut = CType(NewMethod(tree, main.mnuCut), CutMethod)
        cut.Execute()
        ' {X1,X2} is priced at 0.1·0.2 = 0.02 and {X3} at 0.05.
        Assert.Equal({"X1,X2|0.02", "X3|0.05"}, CutRows(cut))

        Dim orTree = NewTree()
        Dim top = AddTop(orTree.FtaControl1, GateType.或门)
        AddChild(orTree.FtaControl1, top, enuStatus.底事件)
        AddChild(orTree.FtaControl1, top, enuStatus.底事件)
        Dim orCut = CType(NewMethod(orTree, main.mnuCut), CutMethod)
        orCut.Execute()
        ' An OR of two basic events gives two single-event sets.
        Assert.Equal("X1 X2", Describe(orTree.FtaControl1, orCut.CutSet))
        ' The probability overload ends its run too.
        orCut.Execute(New Dictionary(Of Integer, Double))
        ' Even with an empty probability dictionary, the run must end with isSolving cleared.
        Assert.False(orCut.isSolving)
    End Sub

    <Fact>
    Public Sub ProbAnalysis_GivesTopG1AndTheThreeImportances_WithEitherAlgorithm()
        Dim tree As frmFTA = Nothing
        SampleProject(tree)
        Dim fta = tree.FtaControl1
        ' ID 2 is G1, the second event placed.
        Dim g1 = fta.FTObject.getEvent(2)
        Dim inputs = {"X1", "X2", "X3"}.Select(Function(t) fta.FTObject.getEvent(t).ID).ToArray()
        Dim rounded = Function(values As Dictionary(Of Integer, Double)) inputs.Select(Function(id) Math.Round(values(id), 4)).ToArray()
        ' Both algorithm choices must give the same figures.
        For Each algorithm In {0, 1}
            Dim prob = CType(NewMethod(tree, main.mnuProb,
                Sub(f)
                    Dim dlg = CType(f, frmProbMethod)
                    dlg.cboAlgorithm.SelectedIndex = algorithm
                    ' Column 1 holds the middle event's text and column 0 its check box. Checking
                    ' G1 makes its probability computed as well.
                    dlg.gridMiddles.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells(1).Value) = g1.Text).Cells(0).Value = True
                End Sub), ProbMethod)
            prob.Execute()
            Assert.Equal(algorithm, prob.Algorithm)
            Assert.Equal(0.069, prob.Prob, 10)
            Assert.Equal(0.069, prob.EventProbs(1), 10)
            Assert.Equal(0.02, prob.EventProbs(g1.ID), 10)
            ' Structural importance: X3 decides the top in 3 of the 4 states of X1 and X2
            ' (whenever X1·X2 = 0), giving 0.75. X1 decides it only when X2 = 1 and X3 = 0, giving
            ' 1 of 4 = 0.25.
            Assert.Equal({0.25, 0.25, 0.75}, rounded(prob.StruSens))
            ' ∂P/∂p: for X1 it is 0.2·0.95 = 0.19, for X2 it is 0.1·0.95 = 0.095, and for X3 it is
            ' 1 − 0.02 = 0.98.
            Assert.Equal({0.19, 0.095, 0.98}, rounded(prob.ProbSens))
            ' Relative importance is p·∂P/∂p / P: 0.1·0.19/0.069 = 0.2754 for X1 (X2 gives the
            ' same), and 0.05·0.98/0.069 = 0.7101 for X3.
            Assert.Equal({0.2754, 0.2754, 0.7101}, rounded(prob.ProbSensRel))
        Next
    End Sub

    <Fact>
    Public Sub MonteCarlo_With10000Samples_IsWithin001Of0069()
        Dim tree As frmFTA = Nothing
        SampleProject(tree)
        Dim mc = CType(NewMethod(tree, main.mnuMC), MCMethod)
        ' A new Monte Carlo method defaults to 10000 samples.
        Assert.Equal(10000, mc.Times)
        mc.Execute()
        ' The expected value is 0.069, and the range allows ±0.01.
        Assert.InRange(mc.EventProbs(1), 0.059, 0.079)
        ' A target other than the top event alone (the top renamed after the method was made).
        mc.SelectEvents("顶事件") = False
        mc.SelectEvents("事件1") = True
        mc.Execute()
        ' G1's exact probability is 0.02, and the range allows ±0.01.
        Assert.InRange(mc.EventProbs(2), 0.01, 0.03)
    End Sub

    <Fact>
    Public Sub CutResult_PricesAConditionLiteralByItsConditionProb()
        main.mnuNewProject.PerformClick()
        Dim tree = NewTree()
        Dim fta = tree.FtaControl1
        Dim top = AddTop(fta, GateType.或门)
        Dim inhibit = fta.FTObject.getEvent(CInt(AddChild(fta, top, enuStatus.禁门).Id))
        Dim basic = fta.FTObject.getEvent(CInt(AddChild(fta, fta.getShapeNode(inhibit.ID), enuStatus.底事件).Id))
        inhibit.ConditionProb = 0.5
        basic.Prob = 0.1
        Dim cut = CType(NewMethod(tree, main.mnuCut), CutMethod)
        cut.Execute()
        ' The cut set pairs the basic event with the inhibit gate's condition literal, priced
        ' 0.1·0.5 = 0.05.
        Assert.Equal({String.Join(",", {basic.Text, inhibit.conditionText}.OrderBy(Function(t) t)) & "|0.05"}, CutRows(cut))
    End Sub

    <Fact>
    Public Sub EachMethodWithItsResult_IsSavedAndLoadedWithTheSameResult()
        Dim tree As frmFTA = Nothing
        Dim prj = SampleProject(tree)
        Dim cut = CType(NewMethod(tree, main.mnuCut), CutMethod)
        Dim prob = CType(NewMethod(tree, main.mnuProb), ProbMethod)
        Dim mc = CType(NewMethod(tree, main.mnuMC), MCMethod)
        For Each m In prj.Methods
            m.Execute()
        Next

        Dim copy As New Project
        copy.Load(XElement.Parse(prj.Save().ToString()))

        Assert.True(copy.Methods.All(Function(m) m.ContainResult))
        Dim cut2 = CType(copy.Methods(0), CutMethod)
        Assert.Equal("X1,X2 X3", Describe(copy.frmFTAs(0).FtaControl1, cut2.CutSet))
        Dim prob2 = CType(copy.Methods(1), ProbMethod)
        Assert.Equal(prob.Prob, prob2.Prob)
        Assert.Equal(prob.EventProbs, prob2.EventProbs)
        Assert.Equal(prob.StruSens, prob2.StruSens)
        Assert.Equal(prob.ProbSens, prob2.ProbSens)
        Assert.Equal(prob.ProbSensRel, prob2.ProbSensRel)
        Dim mc2 = CType(copy.Methods(2), MCMethod)
        ' Monte Carlo estimates are random, so exact equality holds only if the loaded values are
        ' the saved ones.
        Assert.Equal(mc.EventProbs, mc2.EventProbs)
        Assert.Equal(mc.StruSens, mc2.StruSens)
        Assert.Equal(mc.ProbSens, mc2.ProbSens)

        ' Without importance the event probabilities are saved and loaded all the same.
        prob.IsSens = False
        prob.Execute()
        copy = New Project
        copy.Load(XElement.Parse(prj.Save().ToString()))
        Assert.Equal(prob.EventProbs, CType(copy.Methods(1), ProbMethod).EventProbs)
    End Sub

    <Fact>
    Public Sub CancelFromTheProgress_LeavesNoResult_AndShowsNoResultWindow()
        Dim tree As frmFTA = Nothing
        Dim prj = SampleProject(tree)
        Dim cut = CType(NewMethod(tree, main.mnuCut), CutMethod)
        Dim prob = CType(NewMethod(tree, main.mnuProb), ProbMethod)
        Dim mc = CType(NewMethod(tree, main.mnuMC), MCMethod)
        ' Each handler asks for cancellation at the method's first progress report.
        AddHandler cut.PercentDone, Sub(p) cut.Cancel = True
        AddHandler prob.PercentDone, Sub(p) prob.Cancel = True
        AddHandler mc.PercentDone, Sub(p) mc.Cancel = True
        For Each m In prj.Methods
            m.Execute()
            ' The method name is the message shown if this assertion fails.
            Assert.False(m.ContainResult, m.Name)
        Next
        ' Cancelled runs must open neither kind of result window.
        Assert.Empty(main.MdiChildren.Where(Function(f) TypeOf f Is frmCutResult OrElse TypeOf f Is frmProbResult))
    End Sub

    <Fact>
    Public Sub ProbDialog_RefusesAnEmptyOrOutOfRangeProbabilityAndNoTarget_WithItsMessage()
        Dim tree As frmFTA = Nothing
        Dim prj = SampleProject(tree)
        tree.Activate()
        Dim seen = Answer(Of frmProbMethod)(Sub() main.mnuProb.PerformClick(),
            Sub(dlg)
                ' Row 0 column 1 is X1's probability cell.
                Dim x1 = dlg.gridBottoms.Rows(0).Cells(1)
                x1.Value = Nothing
                dlg.btnOK.PerformClick()
                x1.Value = 1.5
                dlg.btnOK.PerformClick()
                x1.Value = 0.1
                For Each row As DataGridViewRow In dlg.gridMiddles.Rows
                    row.Cells(0).Value = False
                Next
                dlg.btnOK.PerformClick()
            End Sub, Dialogs.Ok, Dialogs.Ok, Dialogs.Ok)
        ' Skip(1) drops the dialog's own entry and leaves the three message texts in click order.
        Assert.Equal({"请输入 X1的发生概率", "X1的发生概率应位于[0,1]区间", "至少选择1个目标事件"}, seen.Skip(1))
        ' The dialog ends through the Cancel that Answer sets, so no method is added.
        Assert.Empty(prj.Methods)
    End Sub

    ' 向后应用 copies the text typed into the open 发生概率 cell (Mono's editor never marks it dirty).
    <Fact>
    Public Sub CopyValueMenu_CopiesTheTextTypedIntoTheOpenCell_InBothDialogs()
        Dim tree As frmFTA = Nothing
        SampleProject(tree)
        For Each menu In {main.mnuProb, main.mnuMC}
            tree.Activate()
            Dim below As New List(Of String)
            Answer(Of Form)(Sub() menu.PerformClick(),
                Sub(dlg)
                    Dim grid = CType(dlg.Controls.Find("gridBottoms", True)(0), DataGridView)
                    grid.CurrentCell = grid.Rows(0).Cells(1)
                    ' The X1 probability cell is made current and its editor opened, so the text
                    ' is typed but not yet committed.
                    grid.BeginEdit(True)
                    grid.EditingControl.Text = "0.7"
                    ' This is the second item of the editor's context menu.
                    grid.EditingControl.ContextMenuStrip.Items(1).PerformClick()
                    ' The values of all rows below X1 are collected.
                    below.AddRange(grid.Rows.Cast(Of DataGridViewRow)().Skip(1).Select(Function(r) CStr(r.Cells(1).Value)))
                End Sub)
            Assert.NotEmpty(below)
            Assert.All(below, Sub(v) Assert.Equal("0.7", v))
        Next
    End Sub

    ' ---- heuristic diagnosis ----

    <Fact>
    Public Sub Diagnosis_OrdersTheEventsByTheChosenMeasure_AndListsNothingWithoutOne()
        Dim tree As frmFTA = Nothing
        SampleProject(tree)
        ' The probability method must have a result before the diagnosis dialog can order events
        ' by it.
        NewMethod(tree, main.mnuProb).Execute()
        Dim orders As New List(Of String)
        Answer(Of frmTest)(Sub() main.mnuTest.PerformClick(),
            Sub(dlg)
                ' Index 0 selects the only tree and its only method.
                dlg.comFTA.SelectedIndex = 0
                dlg.comMethod.SelectedIndex = 0
                Dim radios = {dlg.RadioButton1, dlg.RadioButton2, dlg.RadioButton3}
                ' Nothing comes first, so no radio button is checked and the listing stays empty.
                For Each chosen In {Nothing, dlg.RadioButton2, dlg.RadioButton1, dlg.RadioButton3}
                    For Each radio In radios
                        radio.Checked = radio Is chosen
                    Next
                    dlg.btnOK.PerformClick()
                    ' Fields are split on double spaces: field 1 is the event name, and field 2 is
                    ' the value rounded to 4 places.
                    orders.Add(String.Join(",", dlg.TextBox1.Lines.Where(Function(l) l <> "").Select(
                        Function(l) l.Split({"  "}, StringSplitOptions.None)).Select(Function(w) w(1) & "=" & Math.Round(CDbl(w(2)), 4))))
                Next
            End Sub)
        Assert.Equal("", orders(0))
        ' RadioButton2 orders by ∂P/∂p: 0.98, 0.19, 0.095.
        Assert.Equal("X3=0.98,X1=0.19,X2=0.095", orders(1))
        ' RadioButton1 uses structural importance. X1 and X2 tie at 0.25, so either order is
        ' accepted.
        Assert.Matches("^X3=0.75,X[12]=0.25,X[12]=0.25$", orders(2))
        ' RadioButton3 uses relative importance, with X1 and X2 tied again.
        Assert.Matches("^X3=0.7101,X[12]=0.2754,X[12]=0.2754$", orders(3))
    End Sub
End Class
