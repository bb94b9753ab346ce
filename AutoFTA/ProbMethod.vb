' Computes a fault tree's top-event probability, the probabilities of user-selected events and,
' optionally, structural, probability and relative probability importance for each basic input,
' found by finite differences. Execute takes the tree control named by FTAName, runs CutFinder,
' and adds independent middle-event probabilities to a copy of the inputs. It then evaluates each
' event with either a Shannon-decomposed Node (Algorithm 0) or the disjoint-product sum in
' getProb2 (Algorithm 1). The sensitivity routines reuse Prob and, for Algorithm 0, the TopNode
' that Execute built, so they only make sense after that step. A shared Cancel flag is polled
' between steps, and Load and Save round-trip settings and results as K/V XML elements.
Imports FTAControl
Imports System.Linq
Imports System.Threading.Tasks
Imports System.Xml.Linq
Partial Public Class ProbMethod
    Inherits MethodItem
    ''' <summary>
    ''' Basic-event probabilities keyed by event ID. Execute and the sensitivity routines work on
    ''' copies, so middle-event entries and perturbed values never land here.
    ''' </summary>
    Public InputProbs As New Dictionary(Of Integer, Double)
    ''' <summary>
    ''' Keyed by event ID as text. A True value asks for that event's probability in EventProbs.
    ''' </summary>
    Public SelectEvents As New Dictionary(Of String, Boolean)
    Public Property Algorithm As Integer = 0 '算法设置，0-割集，1-位点
    Public Property IsSens As Boolean = True
    ''' <summary>
    ''' Finite-difference step. It is used as an absolute step when an input is 0 or 1, and as a
    ''' relative step otherwise: with 0.01, an input of 0.2 is lowered to 0.198.
    ''' </summary>
    Public Property Delta As Double = 0.01

    ''' <summary>
    ''' Reports 0 to 100. With IsSens the event loop covers 0 to 50, and the sensitivity stages
    ''' report 75 and 100.
    ''' </summary>
    Public Event PercentDone(ByVal vPercent As Integer)
    Public Event ExecuteOver()

    Public Property Prob As Double
    Public Property EventProbs As New Dictionary(Of Integer, Double) '输出的顶事所有事件概率
    Public Property StruSens As New Dictionary(Of Integer, Double) '输出的所有结构重要性
    Public Property ProbSens As New Dictionary(Of Integer, Double) '输出的所有概率重要性
    Public Property ProbSensRel As New Dictionary(Of Integer, Double) '输出的所有相对概率重要性
    Dim mFTA As FTAControl.FTAControl

    Dim TopNode As Node
    Dim mContainResult As Boolean
    ''' <summary>
    ''' IDs of middle events whose probabilities are computed from their own cut sets and then
    ''' stored like inputs, so enclosing cut sets can refer to them by ID.
    ''' </summary>
    Dim mIndependentMiddles As List(Of Integer)
    Public Overrides Sub Execute()
        Cancel = False
        isSolving = True
        mFTA = Project.getfrmFTA(FTAName).FtaControl1
        ' Working copy, because getIndependentMiddleProbs writes middle-event entries into it.
        Dim vInputProbs As New Dictionary(Of Integer, Double)(InputProbs)
        mIndependentMiddles = mFTA.getIndependentMiddles
        ' CutFinder runs on the tree before any Cutset or CutSetBak is read below.
        Dim mCutFinder As New CutFinder(mFTA)
        mCutFinder.Execute(mIndependentMiddles)
        getIndependentMiddleProbs(vInputProbs)
        Dim count = SelectEvents.Count
        EventProbs = New Dictionary(Of Integer, Double)
        ' Event 1 is handled first and stored as Prob and under key 1. The selected-event loop
        ' skips ID 1 so the same key is never added twice.
        Dim vEvent = mFTA.FTObject.getEvent(1)
        If Algorithm = 0 Then
            ' Kept in a field because getProbSens and getStrucSens re-evaluate this same node with
            ' perturbed probabilities. It is only built on the Algorithm 0 path.
            TopNode = New Node(vEvent.Cutset)
            TopNode.Shannon()
            Prob = TopNode.getProb(vInputProbs)
            EventProbs.Add(1, Prob)
        Else
            Prob = getProb2(vEvent.Cutset, vInputProbs)
            EventProbs.Add(1, Prob)

        End If
        ' Index i pairs Keys(i) with Values(i) in the dictionary's enumeration order. Progress is
        ' reported for every entry, selected or not.
        For i = 0 To count - 1
            If SelectEvents.Values(i) = True Then
                vEvent = mFTA.FTObject.getEvent(SelectEvents.Keys(i))

                If vEvent.ID <> 1 Then
                    ' An event that already has a probability, either as an input or as an
                    ' independent middle written above, is reported from that value instead of
                    ' being recomputed.
                    If vInputProbs.ContainsKey(vEvent.ID) Then
                        EventProbs.Add(vEvent.ID, vInputProbs(vEvent.ID))
                    ElseIf Algorithm = 0 Then
                        Dim TmpNode = New Node(vEvent.Cutset)
                        TmpNode.Shannon()
                        EventProbs.Add(vEvent.ID, TmpNode.getProb(vInputProbs))
                    Else
                        EventProbs.Add(vEvent.ID, getProb2(vEvent.Cutset, vInputProbs))
                    End If
                End If
            End If
            If IsSens Then
                ' For example, with 4 entries and IsSens, i = 1 gives 2 / 4 * 50 = 25.
                RaiseEvent PercentDone((i + 1) / count * 50)
            Else
                RaiseEvent PercentDone((i + 1) / count * 100)
            End If
            If Cancel Then Exit For
        Next

        ' On cancellation the result is marked absent, even though EventProbs may already hold
        ' part of the results.
        If Cancel Then
            mContainResult = False
            isSolving = False
            RaiseEvent ExecuteOver()
            Exit Sub
        End If

        If IsSens Then
            If Algorithm = 0 Then
                getProbSens()
                RaiseEvent PercentDone(75)
                getStrucSens()
                RaiseEvent PercentDone(100)
                ' Only the Algorithm 0 branch with IsSens clears TopNode; without IsSens it is
                ' left as built.
                TopNode.Clear()
            Else
                getProbSens1()
                RaiseEvent PercentDone(75)
                getStrucSens1()
                RaiseEvent PercentDone(100)
            End If

        End If
        If Cancel Then
            mContainResult = False
        Else
            mContainResult = True
        End If
        isSolving = False
        RaiseEvent ExecuteOver()
    End Sub

    ''' <summary>
    ''' Walks mFTA.Sequence in order. For each independent middle event it computes the probability
    ''' from CutSetBak using the current dictionary. A value written earlier in the sequence is
    ''' therefore visible to later middles. The sensitivity routines call this again after every
    ''' perturbation, so middle probabilities follow the perturbed inputs.
    ''' </summary>
    Private Sub getIndependentMiddleProbs(ByRef vInputProbs As Dictionary(Of Integer, Double))
        For i = 0 To mFTA.Sequence.Count - 1
            Dim vevent = mFTA.FTObject.getEvent(mFTA.Sequence(i))
            If mIndependentMiddles.Contains(mFTA.Sequence(i)) Then
                Dim middleProb As Double
                If Algorithm = 0 Then
                    Dim TmpNode = New Node(vevent.CutSetBak)
                    TmpNode.Shannon()
                    middleProb = TmpNode.getProb(vInputProbs)
                Else
                    middleProb = getProb2(vevent.CutSetBak, vInputProbs)
                End If


                ' The entry is overwritten rather than added, so repeated calls refresh middle
                ' values instead of failing on a duplicate key.
                If vInputProbs.ContainsKey(vevent.ID) Then
                    vInputProbs(vevent.ID) = middleProb
                Else
                    vInputProbs.Add(vevent.ID, middleProb)
                End If
            End If
        Next
    End Sub
    Public Overrides Function ContainResult() As Boolean
        Return mContainResult
    End Function
    Public Overrides Sub DeleteResult()
        mContainResult = False
        If ProbSens IsNot Nothing Then ProbSens.Clear()
        If ProbSensRel IsNot Nothing Then ProbSensRel.Clear()
        If StruSens IsNot Nothing Then StruSens.Clear()
        If EventProbs IsNot Nothing Then EventProbs.Clear()
    End Sub
    Public Overrides Function Edit() As System.Windows.Forms.DialogResult
        Dim frm As New frmProbMethod
        frm.mMethod = Me
        Edit = frm.ShowDialog()
        frm.Dispose()

    End Function
    ''' <summary>
    ''' Text values are converted implicitly to the target types. Every element except Algorithm is
    ''' read unconditionally, and a duplicate K in any section makes Add throw.
    ''' </summary>
    Public Overrides Sub Load(vElement As System.Xml.Linq.XElement)
        With vElement
            Name = .Element("Name").Value
            Com = .Element("Com").Value
            FTAName = .Element("FTAName").Value
            InputProbs.Clear()

            For Each element As XElement In .Element("Inputs").Elements
                InputProbs.Add(element.Element("K").Value, element.Element("V").Value)
            Next
            SelectEvents.Clear()
            For Each element As XElement In .Element("Outputs").Elements
                SelectEvents.Add(element.Element("K").Value, element.Element("V").Value)
            Next


            ' When Algorithm is absent, the current setting is kept.
            If .Element("Algorithm") IsNot Nothing Then
                Algorithm = .Element("Algorithm").Value
            End If


            IsSens = .Element("IsSens").Value
            Delta = .Element("Delta").Value

            ' Result sections are read only when the saved flag is true, and the importance
            ' sections only when IsSens is also true, which mirrors what Save writes.
            mContainResult = .Element("ContainResult").Value
            If mContainResult Then
                Prob = .Element("TopProb").Value
                EventProbs.Clear()
                For Each element As XElement In .Element("EventProbs").Elements
                    EventProbs.Add(element.Element("K").Value, element.Element("V").Value)
                Next
                If IsSens Then
                    StruSens.Clear()
                    For Each element As XElement In .Element("StruSens").Elements
                        StruSens.Add(element.Element("K").Value, element.Element("V").Value)
                    Next
                    ProbSens.Clear()
                    For Each element As XElement In .Element("ProbSens").Elements
                        ProbSens.Add(element.Element("K").Value, element.Element("V").Value)
                    Next
                    ProbSensRel.Clear()
                    For Each element As XElement In .Element("ProbSensRel").Elements
                        ProbSensRel.Add(element.Element("K").Value, element.Element("V").Value)
                    Next

                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' The container elements are created empty and filled afterwards by looking them up by name.
    ''' Each result entry is written as an Output element, and Load reads every child regardless of
    ''' its name.
    ''' </summary>
    Public Overrides Function Save() As System.Xml.Linq.XElement

        Dim ns As XNamespace = ""
        Dim Val_root As XName = ns.GetName("Prob")
        Dim Val_name = ns.GetName("Name")
        Dim Val_com = ns.GetName("Com")
        Dim Val_FTAName = ns.GetName("FTAName")
        Dim Val_Inputs = ns.GetName("Inputs")
        Dim Val_Outputs = ns.GetName("Outputs")


        Dim Val_Algorithm = ns.GetName("Algorithm") '计算方法设置，0-割集，1-位点
        Dim Val_IsSens = ns.GetName("IsSens")
        Dim Val_Delta = ns.GetName("Delta")
        Dim Val_ContainResult = ns.GetName("ContainResult")
        Dim Val_TopProb = ns.GetName("TopProb")
        Dim Val_EventProbs = ns.GetName("EventProbs") '输出的所有事件概率
        Dim Val_StruSens = ns.GetName("StruSens") '输出的所有结构重要性
        Dim Val_ProbSens = ns.GetName("ProbSens") '输出的所有概率重要性
        Dim Val_ProbSensRel = ns.GetName("ProbSensRel") '输出的所有相对概率重要性

        Dim Val_Input = ns.GetName("Input")
        Dim Val_K = ns.GetName("K")
        Dim Val_V = ns.GetName("V")
        Dim Val_Output = ns.GetName("Output")

        Dim root = New XElement(Val_root, _
                                New XElement(Val_name, Name), _
                                New XElement(Val_com, Com), _
                                New XElement(Val_FTAName, FTAName), _
                                New XElement(Val_Inputs, ""), _
                                New XElement(Val_Outputs, ""), _
                                New XElement(Val_Algorithm, Algorithm), _
                                New XElement(Val_IsSens, IsSens), _
                                New XElement(Val_Delta, Delta), _
                                New XElement(Val_ContainResult, mContainResult), _
                                New XElement(Val_TopProb, Prob), _
                                New XElement(Val_EventProbs, ""), _
                                New XElement(Val_StruSens, ""), _
                                New XElement(Val_ProbSens, ""), _
                                New XElement(Val_ProbSensRel, ""))
        Dim element As XElement
        For Each kvp As KeyValuePair(Of Integer, Double) In InputProbs
            element = New XElement(Val_Input, New XElement(Val_K, kvp.Key), New XElement(Val_V, kvp.Value))
            root.Element("Inputs").Add(element)
        Next
        Dim xel As XElement
        For Each kvp As KeyValuePair(Of String, Boolean) In SelectEvents
            xel = New XElement(Val_Output, New XElement(Val_K, kvp.Key), New XElement(Val_V, kvp.Value))
            root.Element("Outputs").Add(xel)
        Next
        ' Results are written only when present, and the importance sections only with IsSens, so
        ' Load's conditions find what they expect.
        If mContainResult Then

            For Each kvp As KeyValuePair(Of Integer, Double) In EventProbs
                xel = New XElement(Val_Output, New XElement(Val_K, kvp.Key), New XElement(Val_V, kvp.Value))
                root.Element("EventProbs").Add(xel)
            Next
            If IsSens Then
                Dim xxel As XElement
                For Each kvp As KeyValuePair(Of Integer, Double) In StruSens
                    xxel = New XElement(Val_Output, New XElement(Val_K, kvp.Key), New XElement(Val_V, kvp.Value))
                    root.Element("StruSens").Add(xxel)
                Next
                For Each kvp As KeyValuePair(Of Integer, Double) In ProbSens
                    xel = New XElement(Val_Output, New XElement(Val_K, kvp.Key), New XElement(Val_V, kvp.Value))
                    root.Element("ProbSens").Add(xel)
                Next
                For Each kvp As KeyValuePair(Of Integer, Double) In ProbSensRel
                    xel = New XElement(Val_Output, New XElement(Val_K, kvp.Key), New XElement(Val_V, kvp.Value))
                    root.Element("ProbSensRel").Add(xel)
                Next


            End If

        End If
        Return root
    End Function

    ''' <summary>
    ''' Sets every basic input to 0.5, takes that top probability as the base, then raises one input
    ''' at a time to 0.5 * (1 + Delta) and divides the change by the step 0.5 * Delta. With Delta =
    ''' 0.01 the input becomes 0.505 and the divisor is 0.005.
    ''' </summary>
    Private Sub getStrucSens()
        StruSens = New Dictionary(Of Integer, Double)
        Dim eventID As Integer
        Dim count = InputProbs.Count
        Dim deltaS As Double
        Dim topProb As Double
        Dim vInputProbs = New Dictionary(Of Integer, Double)()
        For j = 0 To count - 1
            eventID = InputProbs.Keys(j)
            vInputProbs.Add(eventID, 0.5)
        Next
        ' Visited marks on the tree are reset before each re-evaluation with a new set of
        ' probabilities.
        TopNode.ResetVisited(TopNode)
        getIndependentMiddleProbs(vInputProbs)
        Dim prob1 = TopNode.getProb(vInputProbs)
        ' Only the first count keys are visited. These are the basic inputs, which were added
        ' before getIndependentMiddleProbs appended the middle entries.
        For j = 0 To count - 1
            eventID = vInputProbs.Keys(j)
            vInputProbs(eventID) = 0.5 * (1 + (Delta))
            TopNode.ResetVisited(TopNode)
            getIndependentMiddleProbs(vInputProbs)
            topProb = TopNode.getProb(vInputProbs)
            deltaS = (topProb - prob1) / (Delta * 0.5)
            StruSens.Add(eventID, deltaS)
            ' Restored to 0.5 so that each input is perturbed alone.
            vInputProbs(eventID) = 0.5
            If Cancel Then
                StruSens.Clear()
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same scheme as getStrucSens, but it evaluates with getProb2 over the cut sets of Events(0)
    ''' instead of TopNode.
    ''' </summary>
    Private Sub getStrucSens1()
        StruSens = New Dictionary(Of Integer, Double)
        Dim eventID As Integer
        Dim deltaS As Double
        Dim topProb As Double


        Dim vInputProbs As New Dictionary(Of Integer, Double)
        Dim vInputListCount = InputProbs.Count

        For i = 0 To vInputListCount - 1
            Dim j = InputProbs.Keys(i)
            vInputProbs.Add(j, 0.5)
        Next
        Dim vCutsets = mFTA.FTObject.Events(0).Cutset
        getIndependentMiddleProbs(vInputProbs)
        Dim prob1 = getProb2(vCutsets, vInputProbs)

        For i = 0 To vInputListCount - 1
            eventID = vInputProbs.Keys(i)
            vInputProbs(eventID) = 0.5 * (1 + (Delta))
            getIndependentMiddleProbs(vInputProbs)
            topProb = getProb2(vCutsets, vInputProbs)
            deltaS = (topProb - prob1) / (Delta * 0.5)
            StruSens.Add(eventID, deltaS)
            vInputProbs(eventID) = 0.5
            If Cancel Then
                StruSens.Clear()
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Probability importance from Prob. An input of 0 can only step up, to Delta (forward
    ''' difference). An input of 1 steps down to 1 - Delta. Any other input p steps down to p * (1 -
    ''' Delta) and the change is divided by Delta * p. For p = 0.2 and Delta = 0.01 that is 0.198
    ''' with divisor 0.002.
    ''' </summary>
    Private Sub getProbSens()
        ProbSens = New Dictionary(Of Integer, Double)
        ProbSensRel = New Dictionary(Of Integer, Double)
        Dim eventID As Integer
        Dim topProb As Double
        Dim vdeltaP As Double
        Dim rdeltaP As Double
        ' Starts from the user inputs. Middle probabilities are recomputed inside each branch
        ' after the perturbation.
        Dim vInputProbs As New Dictionary(Of Integer, Double)(InputProbs)
        Dim count = vInputProbs.Count
        For j = 0 To count - 1
            eventID = vInputProbs.Keys(j)
            Dim inputP As Double = vInputProbs(eventID)

            If inputP = 0 Then
                vInputProbs(eventID) = Delta
                getIndependentMiddleProbs(vInputProbs)
                TopNode.ResetVisited(TopNode)
                topProb = TopNode.getProb(vInputProbs)
                vdeltaP = (topProb - Prob) / (Delta)
                ProbSens.Add(eventID, vdeltaP)
            ElseIf inputP = 1 Then
                vInputProbs(eventID) = 1 - Delta
                getIndependentMiddleProbs(vInputProbs)
                TopNode.ResetVisited(TopNode)
                topProb = TopNode.getProb(vInputProbs)
                vdeltaP = (Prob - topProb) / Delta
                rdeltaP = inputP / Prob * vdeltaP
                ProbSens.Add(eventID, vdeltaP)
            Else
                vInputProbs(eventID) = inputP * (1 - Delta)
                getIndependentMiddleProbs(vInputProbs)
                TopNode.ResetVisited(TopNode)
                topProb = TopNode.getProb(vInputProbs)
                vdeltaP = (Prob - topProb) / (Delta * inputP)
                ProbSens.Add(eventID, vdeltaP)
            End If
            vInputProbs(eventID) = inputP
            ' Relative importance scales the slope by p / Prob. As Double arithmetic, a Prob of 0
            ' gives Infinity or NaN rather than an exception.
            rdeltaP = inputP / Prob * vdeltaP
            ProbSensRel.Add(eventID, rdeltaP)
            ' Partial importance results are discarded on cancellation.
            If Cancel Then
                ProbSens.Clear()
                ProbSensRel.Clear()
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same three-case scheme as getProbSens, using getProb2 over the cut sets of Events(0) instead
    ''' of TopNode.
    ''' </summary>
    Private Sub getProbSens1()
        ProbSens = New Dictionary(Of Integer, Double)
        ProbSensRel = New Dictionary(Of Integer, Double)
        Dim eventID As Integer
        Dim topProb As Double
        Dim vdeltaP As Double
        Dim rdeltaP As Double
        Dim vInputProbs As New Dictionary(Of Integer, Double)(InputProbs)
        Dim vInputListCount As Integer = InputProbs.Count
        Dim vCutsets As BoolSet = mFTA.FTObject.Events(0).Cutset

        For i = 0 To vInputListCount - 1
            eventID = vInputProbs.Keys(i)
            Dim inputP As Double = vInputProbs(eventID)
            If inputP = 0 Then
                vInputProbs(eventID) = Delta
                getIndependentMiddleProbs(vInputProbs)
                topProb = getProb2(vCutsets, vInputProbs)
                vdeltaP = (topProb - Prob) / (Delta)
                ProbSens.Add(eventID, vdeltaP)
            ElseIf inputP = 1 Then
                vInputProbs(eventID) = 1 - Delta
                getIndependentMiddleProbs(vInputProbs)
                topProb = getProb2(vCutsets, vInputProbs)
                vdeltaP = (Prob - topProb) / (Delta)
                rdeltaP = inputP / Prob * vdeltaP
                ProbSens.Add(eventID, vdeltaP)
            Else
                vInputProbs(eventID) = inputP * (1 - Delta)
                getIndependentMiddleProbs(vInputProbs)
                topProb = getProb2(vCutsets, vInputProbs)
                vdeltaP = (Prob - topProb) / (Delta * inputP)
                ProbSens.Add(eventID, vdeltaP)
            End If
            vInputProbs(eventID) = inputP
            rdeltaP = inputP / Prob * vdeltaP
            ProbSensRel.Add(eventID, rdeltaP)
            If Cancel Then
                ProbSens.Clear()
                ProbSensRel.Clear()
                Exit Sub
            End If
        Next
    End Sub


    ''' <summary>
    ''' For cut set i, the cut set is combined with the getBu expansion of each earlier cut set m,
    ''' taken from that set's single term. The probabilities of the resulting terms are then summed
    ''' by getP. Because each i is independent of the others, the loop runs in parallel and only the
    ''' shared sum is locked. An empty set of cut sets gives 0, and cancellation stops the loop and
    ''' also returns 0.
    ''' </summary>
    Private Function getProb2(vCutsets As BoolSet, vObjProbs As Dictionary(Of Integer, Double)) As Double
        Dim lockobject = New Object()
        Dim vCutsetCount = vCutsets.Count
        Dim vProb As Double = 0
        If vCutsetCount = 0 Then Return 0

        Parallel.For(0, vCutsetCount, Sub(i, ps)
                                          Dim vBoolSet = New BoolSet(vCutsets(i))
                                          For m = 0 To i - 1
                                              Dim newBoolSet = New BoolSet(vCutsets(m))
                                              Dim tBoolSet As BoolSet = getBu(newBoolSet(0))
                                              vBoolSet = vBoolSet * tBoolSet
                                              If Cancel Then Exit For
                                          Next
                                          If Cancel Then ps.Stop()
                                          SyncLock lockobject
                                              vProb += getP(vBoolSet, vObjProbs)
                                          End SyncLock
                                      End Sub)

        If Cancel Then Return 0
        Return vProb
    End Function

    ''' <summary>
    ''' Adds up the product for each term. A positive item uses that event's probability and a
    ''' negative item uses one minus the probability of its negation. For example, term {3, -1} with
    ''' p3 = 0.1 and p1 = 0.2 gives 0.1 * 0.8 = 0.08. An ID missing from the dictionary makes Item
    ''' throw.
    ''' </summary>
    Private Function getP(ByRef vBoolSet As BoolSet, vObjProbs As Dictionary(Of Integer, Double)) As Double
        Dim total As Double = 0
        Dim termProb As Double
        For Each term As List(Of Integer) In vBoolSet
            termProb = 1
            For Each item As Integer In term
                If item > 0 Then
                    termProb = termProb * vObjProbs.Item(item)
                Else
                    termProb = termProb * (1 - vObjProbs.Item(-item))
                End If
            Next
            total = total + termProb
        Next
        Return total
    End Function
    ''' <summary>
    ''' 将一个“乘积项”按布尔方程求其正交项
    ''' </summary>
    ''' <param name="C"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getBu(ByVal C As List(Of Integer)) As BoolSet
        ' Term i keeps the first i items and negates item i. For C = {1, 2, 3} this yields {-1},
        ' {1, -2} and {1, 2, -3}, which are mutually exclusive and together cover every case where
        ' not all of 1, 2 and 3 hold. An empty C returns an empty set.
        Dim bu As BoolSet = New BoolSet
        For i As Integer = 0 To C.Count - 1
            Dim M As List(Of Integer) = New List(Of Integer)
            For j As Integer = 0 To i - 1
                M.Add(C(j))
            Next
            M.Add(-C(i))
            bu.Add(M)
        Next
        Return bu
    End Function
End Class
