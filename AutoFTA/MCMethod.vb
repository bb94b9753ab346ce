''' <summary>
''' Monte Carlo分析方法
''' </summary>
''' <remarks></remarks>
Public Class MCMethod
    Inherits MethodItem

    ''' <summary>
    ''' Maps each input event ID to its failure probability; its keys decide which inputs are
    ''' sampled and which sensitivities are produced.
    ''' </summary>
    Public InputProbs As New Dictionary(Of Integer, Double)
    ''' <summary>
    ''' Per input, the number of samples in which that input was drawn as failed.
    ''' </summary>
    Private InputFailureCount As New Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' Per input, the number of samples in which both event 1 and that input failed.
    ''' </summary>
    Private TopFailureCount As New Dictionary(Of Integer, Integer)

    ''' <summary>
    ''' Key is passed to getEvent to find an event; the value says whether that event is estimated
    ''' in a run.
    ''' </summary>
    Public SelectEvents As New Dictionary(Of String, Boolean)

    ''' <summary>
    ''' Total number of samples, split across the parallel tasks in Execute.
    ''' </summary>
    Public Property Times As Integer = 10000

    Public Event PercentDone(ByVal vPercent As Integer)
    Public Event ExecuteOver()

    ''' <summary>
    ''' After a run, maps each selected event's ID to its estimated probability, the hit count
    ''' divided by Times.
    ''' </summary>
    Public Property EventProbs As New Dictionary(Of Integer, Double)
    Public Property StruSens As New Dictionary(Of Integer, Double)
    Public Property ProbSens As New Dictionary(Of Integer, Double)

    Private mFTA As FTAControl.FTAControl
    Private mContainResult As Boolean

    Public Overrides Function ContainResult() As Boolean
        Return mContainResult
    End Function

    ''' <summary>
    ''' Only EventProbs is emptied; StruSens and ProbSens keep their values, but Save writes none of
    ''' the three once the flag is false.
    ''' </summary>
    Public Overrides Sub DeleteResult()
        EventProbs.Clear()
        mContainResult = False
    End Sub

    Public Overrides Function Edit() As DialogResult
        ' The dialog gets this instance so it can edit the settings directly; its result is
        ' returned and the form is disposed afterwards.
        Dim mEdit As frmMCMethod = New frmMCMethod()

        mEdit.mMethod = Me

        Edit = mEdit.ShowDialog()
        mEdit.Dispose()
    End Function

    ''' <summary>
    ''' 蒙地卡罗求解
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Execute()
        ' A Cancel left set by an earlier run would stop this one at once, so it is cleared first.
        Me.Cancel = False
        Me.isSolving = True

        mFTA = Me.Project.getfrmFTA(Me.FTAName).FtaControl1

        Dim processors As Integer

        Dim cutFinder As New FTAControl.CutFinder(mFTA)

        Dim count As Integer = 0
        processors = Environment.ProcessorCount
        Dim AverageTimes As New List(Of Integer)
        Dim vEvent As FTAControl.FTEvent

        ' Splits Times into per-task sample counts; for example 10000 on 8 processors gives 8
        ' tasks of 1250, while 10000 on 3 gives 3 tasks of 3333 plus a fourth task of 1 for the
        ' remainder.
        If Times Mod processors = 0 Then
            Dim AverageTime As Integer = Times / processors
            For i As Integer = 1 To processors

                AverageTimes.Add(AverageTime)

            Next
        Else
            Dim AverageTime As Integer = Times \ processors
            For i As Integer = 1 To processors

                AverageTimes.Add(AverageTime)

            Next
            AverageTimes.Add(Times - processors * AverageTime)
        End If
        ' Both counters start at zero for every input key, so the locked increments below never
        ' hit a missing key.
        InputFailureCount.Clear()
        TopFailureCount.Clear()
        For Each j In InputProbs.Keys
            InputFailureCount.Add(j, 0)
            TopFailureCount.Add(j, 0)
        Next
        ' Runs once, before any task reads cutEvent.Cutset.
        cutFinder.Execute()
        Dim n As Integer = SelectEvents.Count
        ' A fresh dictionary holds a zero hit counter per selected event; the loops rely on
        ' Keys(i) and Values(i) of SelectEvents pairing up by index.
        EventProbs = New Dictionary(Of Integer, Double)
        For i As Integer = 0 To n - 1
            If SelectEvents.Values(i) Then
                vEvent = mFTA.FTObject.getEvent(SelectEvents.Keys(i))
                EventProbs.Add(vEvent.ID, 0)
            End If
        Next

        '遍历
        Parallel.For(0, AverageTimes.Count, Sub(t, state)
                                                ' Each task owns its random generator and its sample
                                                ' of input states, so these need no locking.
                                                Dim mRand As MTRandom = New MTRandom(True)
                                                Dim cutSetRand As Integer
                                                Dim eventRand As New Dictionary(Of Integer, Integer)
                                                Dim cutEvent As FTAControl.FTEvent

                                                For Each obj In InputProbs.Keys
                                                    eventRand.Add(obj, 0)
                                                Next
                                                ' Each iteration is one sample: draw all inputs,
                                                ' then test every selected event against that draw.
                                                For k As Integer = 0 To AverageTimes(t) - 1

                                                    getRnd(mRand, eventRand)
                                                    For i As Integer = 0 To n - 1
                                                        If SelectEvents.Values(i) Then
                                                            cutEvent = mFTA.FTObject.getEvent(SelectEvents.Keys(i))
                                                            ' All tasks add into EventProbs and TopFailureCount,
                                                            ' so every update to either one happens under this
                                                            ' lock.
                                                            SyncLock EventProbs
                                                                ' Gives 1 when any cut of the event is fully met by
                                                                ' this sample, otherwise 0, so the sum below counts
                                                                ' hit samples.
                                                                cutSetRand = getCutSet(cutEvent.Cutset, eventRand)
                                                                EventProbs(cutEvent.ID) = EventProbs(cutEvent.ID) + cutSetRand
                                                                ' Only event ID 1 feeds TopFailureCount. It counts
                                                                ' samples where this event and the input both
                                                                ' failed.
                                                                If cutEvent.ID = 1 Then
                                                                    For Each obj In InputProbs.Keys
                                                                        If cutSetRand = 1 Then
                                                                            If eventRand(obj) = 1 Then
                                                                                TopFailureCount(obj) = TopFailureCount(obj) + 1
                                                                            End If
                                                                        End If

                                                                    Next
                                                                End If
                                                            End SyncLock
                                                        End If
                                                        ' Checked after each event; state.Stop keeps new
                                                        ' iterations from starting and Exit Sub ends this
                                                        ' task's own loop.
                                                        If Cancel Then
                                                            state.Stop()
                                                            Exit Sub
                                                        End If
                                                    Next
                                                    ' Counted once per sample, after all events,
                                                    ' whatever the events gave.
                                                    SyncLock InputFailureCount
                                                        For Each obj In InputProbs.Keys
                                                            If eventRand(obj) = 1 Then
                                                                InputFailureCount(obj) = InputFailureCount(obj) + 1
                                                            End If

                                                        Next
                                                    End SyncLock

                                                    Threading.Interlocked.Add(count, 1)
                                                    ' Reports every Times/100 samples; with Times 10000
                                                    ' a count of 2500 raises 25.
                                                    If count Mod (Times / 100) = 0 Then RaiseEvent PercentDone(count / Times * 100)

                                                Next
                                            End Sub)
        ' A cancelled run marks no result and skips the normalising, so EventProbs is left holding
        ' raw partial counts.
        If Cancel Then
            mContainResult = False
            Me.isSolving = False
            RaiseEvent ExecuteOver()
            Exit Sub
        End If
        StruSens.Clear()
        ProbSens.Clear()
        ' Both importances are taken against event 1, so they stay empty when it was not sampled.
        If EventProbs.ContainsKey(1) Then
            For Each obj In InputProbs.Keys
                ' Estimates how often event 1 fails given the input failed; / is floating
                ' division, so an input never drawn as failed gives 0/0, which is NaN.
                StruSens.Add(obj, TopFailureCount(obj) / InputFailureCount(obj))

                ' This must run before the normalising loop below, while EventProbs(1) is still a raw
                ' hit count.
                ProbSens.Add(obj, TopFailureCount(obj) / EventProbs(1))
            Next
        End If
        ' Turns hit counts into probabilities; 250 hits over 10000 samples gives 0.025.
        For i As Integer = 0 To n - 1
            If SelectEvents.Values(i) Then
                vEvent = mFTA.FTObject.getEvent(SelectEvents.Keys(i))
                EventProbs(vEvent.ID) = EventProbs(vEvent.ID) / Times
            End If
        Next
        mContainResult = True
        Me.isSolving = False
        RaiseEvent ExecuteOver()

    End Sub

    ''' <summary>
    ''' Marks an input failed (1) when the draw falls below its probability, so a larger probability
    ''' marks it failed more often; the dictionary is overwritten in place on every sample.
    ''' </summary>
    Private Sub getRnd(ByRef rand As MTRandom, ByRef vRnds As Dictionary(Of Integer, Integer))
        Dim prob As Double
        For Each objID In InputProbs.Keys
            prob = InputProbs(objID)
            If rand.genrand_real3 < prob Then
                vRnds(objID) = 1
            Else
                vRnds(objID) = 0
            End If
        Next
    End Sub

    ''' <summary>
    ''' A cut set holds when any one of its cuts holds; it returns as soon as one cut is met, and an
    ''' empty set gives 0.
    ''' </summary>
    Private Function getCutSet(ByVal vCutset As FTAControl.BoolSet, ByVal vObjRnds As Dictionary(Of Integer, Integer)) As Integer
        For Each c In vCutset
            If getCut(c, vObjRnds) = 1 Then
                Return 1
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' A cut holds only when every literal matches: a positive ID needs that input failed and a
    ''' negative ID needs input -ID working, so {3, -5} holds when input 3 is 1 and input 5 is 0; an
    ''' empty cut gives 1, and an ID absent from InputProbs throws.
    ''' </summary>
    Private Function getCut(ByVal vCut As List(Of Integer), ByVal vObjRnds As Dictionary(Of Integer, Integer)) As Integer
        For Each objID In vCut
            If objID > 0 Then
                If vObjRnds(objID) = 0 Then
                    Return 0
                End If
            Else
                If vObjRnds(-objID) = 1 Then
                    Return 0
                End If
            End If

        Next
        Return 1
    End Function

    ''' <summary>
    ''' K and V text is converted implicitly to the dictionary types, and a repeated K makes Add
    ''' throw.
    ''' </summary>
    Public Overrides Sub Load(ByVal vElement As System.Xml.Linq.XElement)
        With vElement
            Me.Name = .Element("Name").Value
            Me.Com = .Element("Com").Value
            Me.FTAName = .Element("FTAName").Value

            InputProbs.Clear()
            For Each c As XElement In .Element("Inputs").Elements
                InputProbs.Add(c.Element("K").Value, c.Element("V").Value)
            Next

            SelectEvents.Clear()
            For Each c As XElement In .Element("Outputs").Elements
                SelectEvents.Add(c.Element("K").Value, c.Element("V").Value)
            Next
            Me.Times = .Element("Times").Value

            ' The ContainResult element may be absent; then the flag keeps its current value and
            ' decides whether the result sections are read.
            If (.Element("ContainResult") IsNot Nothing) Then mContainResult = .Element("ContainResult").Value
            If mContainResult Then
                EventProbs.Clear()
                For Each c As XElement In .Element("EventProbs").Elements
                    EventProbs.Add(c.Element("K").Value, c.Element("V").Value)
                Next

                StruSens.Clear()
                For Each c As XElement In .Element("StruSens").Elements
                    StruSens.Add(c.Element("K").Value, c.Element("V").Value)
                Next
                ProbSens.Clear()
                For Each c As XElement In .Element("ProbSens").Elements
                    ProbSens.Add(c.Element("K").Value, c.Element("V").Value)
                Next
            End If

        End With
    End Sub

    ''' <summary>
    ''' Builds empty container elements first, then fills them by name; the result sections are
    ''' filled only when a result exists, matching what Load reads.
    ''' </summary>
    Public Overrides Function Save() As System.Xml.Linq.XElement
        Dim ns As XNamespace = XNamespace.Get("")

        Dim child As XName
        Dim item As XElement

        child = ns.GetName("MC")
        Dim XMLtree As XElement = New XElement(child)
        XMLtree.Add(
        New XElement(ns.GetName("Name"), Me.Name),
        New XElement(ns.GetName("Com"), Me.Com),
        New XElement(ns.GetName("FTAName"), Me.FTAName),
        New XElement(ns.GetName("Inputs"), ""),
        New XElement(ns.GetName("Outputs"), ""),
        New XElement(ns.GetName("Times"), Me.Times),
        New XElement(ns.GetName("ContainResult"), Me.mContainResult),
        New XElement(ns.GetName("EventProbs"), ""),
        New XElement(ns.GetName("StruSens"), ""),
        New XElement(ns.GetName("ProbSens"), ""),
        New XElement(ns.GetName("ProbSensRel"), ""))

        With XMLtree
            For Each c As KeyValuePair(Of Integer, Double) In InputProbs
                item = New XElement(ns.GetName("Input"),
                                       New XElement(ns.GetName("K"), c.Key),
                                       New XElement(ns.GetName("V"), c.Value))

                .Element("Inputs").Add(item)
            Next

            For Each c As KeyValuePair(Of String, Boolean) In SelectEvents
                item = New XElement(ns.GetName("Output"),
                                       New XElement(ns.GetName("K"), c.Key),
                                       New XElement(ns.GetName("V"), c.Value))

                .Element("Outputs").Add(item)
            Next
            If ContainResult() Then
                For Each c As KeyValuePair(Of Integer, Double) In EventProbs
                    item = New XElement(ns.GetName("Output"),
                                           New XElement(ns.GetName("K"), c.Key),
                                           New XElement(ns.GetName("V"), c.Value))

                    .Element("EventProbs").Add(item)
                Next
                For Each c As KeyValuePair(Of Integer, Double) In StruSens
                    item = New XElement(ns.GetName("Output"),
                                           New XElement(ns.GetName("K"), c.Key),
                                           New XElement(ns.GetName("V"), c.Value))

                    .Element("StruSens").Add(item)
                Next
                For Each c As KeyValuePair(Of Integer, Double) In ProbSens
                    item = New XElement(ns.GetName("Output"),
                                           New XElement(ns.GetName("K"), c.Key),
                                           New XElement(ns.GetName("V"), c.Value))

                    .Element("ProbSens").Add(item)
                Next
            End If
        End With

        Return XMLtree
    End Function
End Class
