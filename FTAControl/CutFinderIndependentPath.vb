' Adds an Execute overload that takes a list of event IDs. Each listed event's set is computed as
' usual, then kept in CutSetBak while its Cutset is replaced by one term of its own ID. Events
' handled later in the sequence therefore see a listed event as a single ID rather than its
' expanded terms.
Partial Public Class CutFinder
    Public Sub Execute(vIndependentMiddles As List(Of Integer))
        mFTA.getSequence()
        Dim count As Integer = mFTA.Sequence.Count
        Dim ev As FTEvent
        For i As Integer = 0 To count - 1
            ev = mFTA.FTObject.getEvent(mFTA.Sequence(i))
            getBool(ev, vIndependentMiddles)
        Next
    End Sub
    ''' <summary>
    ''' Gate handling matches the single-argument getBool case for case, with only the replacement
    ''' step added at the end, so a change to one gate's rule belongs in both.
    ''' </summary>
    Private Sub getBool(ByRef vEvent As FTEvent, vIndependentMiddles As List(Of Integer))
        vEvent.Cutset = New BoolSet
        Dim vChildEvents As List(Of FTEvent) = mFTA.getChildEvents(vEvent.ID)
        Select Case vEvent.Gate
            Case GateType.与门
                ' With one child this is the child's own object, which Absorb then prunes in
                ' place.
                vEvent.Cutset = vChildEvents(0).Cutset
                For i As Integer = 1 To vChildEvents.Count - 1
                    vEvent.Cutset *= vChildEvents(i).Cutset
                Next
                vEvent.Cutset.Absorb()
            Case GateType.或门
                vEvent.Cutset = vChildEvents(0).Cutset
                For i As Integer = 1 To vChildEvents.Count - 1
                    vEvent.Cutset &= vChildEvents(i).Cutset
                Next
                vEvent.Cutset.Absorb()
            Case GateType.非门
                vEvent.Cutset = vChildEvents(0).Cutset.getBU
            Case GateType.异或门
                'T=A B +A  B
                Dim A As BoolSet = vChildEvents(0).Cutset
                Dim B As BoolSet = vChildEvents(1).Cutset
                ' Uses children 0 and 1 only.
                vEvent.Cutset = A.getBU * B & A * B.getBU
                vEvent.Cutset.Absorb()
            Case GateType.表决门
                'C(N,K)方式求解(OK)
                Dim childCount As Integer = vChildEvents.Count
                Dim childIds(childCount - 1) As Integer
                Dim result(childCount - 1) As Integer
                For i As Integer = 0 To vChildEvents.Count - 1
                    childIds(i) = vChildEvents(i).ID
                Next
                ' ORs, over every K-sized group of children, the product of the group's sets.
                Dim groups As List(Of List(Of Integer)) = getKN(childIds, 0, result, vEvent.K, vEvent.K)
                vEvent.Cutset = New BoolSet
                For Each vItem As List(Of Integer) In groups
                    Dim vCutTempSet As New BoolSet(mFTA.FTObject.getEvent(vItem(0)).Cutset)
                    For i As Integer = 1 To vItem.Count - 1
                        vCutTempSet = vCutTempSet * mFTA.FTObject.getEvent(vItem(i)).Cutset
                    Next
                    vEvent.Cutset &= vCutTempSet
                Next
                vEvent.Cutset.Absorb()
            Case GateType.顺序与门
                vEvent.Cutset = vChildEvents(0).Cutset
                For i As Integer = 1 To vChildEvents.Count - 1
                    vEvent.Cutset *= vChildEvents(i).Cutset
                Next
                Dim pCut As New BoolSet()
                pCut.Add(New List(Of Integer)(New Integer() {vEvent.ID}))
                ' Appends this gate's own ID to every term of the children's product.
                vEvent.Cutset *= pCut
                vEvent.Cutset.Absorb()
            Case GateType.禁门
                vEvent.Cutset = vChildEvents(0).Cutset
                Dim pCut As New BoolSet()
                pCut.Add(New List(Of Integer)(New Integer() {vEvent.ID}))
                vEvent.Cutset *= pCut
                vEvent.Cutset.Absorb()
            Case GateType.底事件
                vEvent.Cutset = New BoolSet
                vEvent.Cutset.Add(New List(Of Integer)(New Integer() {vEvent.ID}))
            Case GateType.转移门
                ' Copied term by term, so the two events never share term lists.
                Dim ev As FTEvent = mFTA.FTObject.getEvent(vEvent.TranferText)
                vEvent.Cutset = New BoolSet
                For Each mpath As List(Of Integer) In ev.Cutset
                    Dim path As New List(Of Integer)(mpath)
                    vEvent.Cutset.Add(path)
                Next
            Case GateType.未探明事件
                vEvent.Cutset = New BoolSet
                vEvent.Cutset.Add(New List(Of Integer)(New Integer() {vEvent.ID}))
        End Select
        ' Runs after every case, so any listed event, leaf or gate, ends with a one-term set of
        ' its own ID.
        If vIndependentMiddles.Contains(vEvent.ID) Then
            ' The full result stays on the event itself, while parents computed later read only
            ' the replacement.
            vEvent.CutSetBak = vEvent.Cutset
            vEvent.Cutset = New BoolSet
            vEvent.Cutset.Add(New List(Of Integer)(New Integer() {vEvent.ID}))
        End If

    End Sub

End Class
