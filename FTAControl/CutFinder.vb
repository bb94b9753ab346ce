''' <summary>
''' Computes a BoolSet for each event in mFTA.Sequence and stores it in that event's Cutset, working
''' through the list in order. Each gate kind derives its set from its children's Cutset values, so
''' the order must put every child before its parent. The 底事件 and 未探明事件 cases get one term holding
''' their own ID. For the 表决门 case, getKN and the recursive Cnk collect K-sized groups of child IDs
''' in the paths field.
''' </summary>
Public Class CutFinder
    Dim mFTA As FTAControl
    Dim paths As List(Of List(Of Integer))
    ''' <summary>
    ''' 构造函数,需要将ftacontrol作为参数传递入构造函数中
    ''' </summary>
    ''' <param name="vFTAControl"></param>
    ''' <remarks></remarks>
    Public Sub New(vFTAControl As FTAControl)
        mFTA = vFTAControl
    End Sub

    ''' <summary>
    ''' 执行割集求解,在该方法中调用不同类型门的求解过程
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Execute()
        mFTA.getSequence()
        Dim ev As FTEvent
        For i As Integer = 0 To mFTA.Sequence.Count - 1
            ev = mFTA.FTObject.getEvent(mFTA.Sequence(i))
            getBool(ev)
        Next
    End Sub

    Private Sub getBool(ByRef vEvent As FTEvent)
        ' Reset first, so the leaf cases add their single term to an empty set.
        vEvent.Cutset = New BoolSet
        Dim vChildEvents As List(Of FTEvent) = mFTA.getChildEvents(vEvent.ID)
        Select Case vEvent.Gate
            Case GateType.与门
                ' With one child the event shares that child's BoolSet object, so the Absorb call
                ' below also prunes the child's set; with more children, * returns a new set.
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
                ' * binds tighter than &, so this is (not A and B) or (A and not B). For example,
                ' A={[1]} and B={[2]} give {[-1,2],[1,-2]}.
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
                ' Children 10, 20, 30 with K=2 give [10,20], [10,30], [20,30]. If K exceeds the
                ' child count, no group is produced and the set stays empty.
                Dim groups As List(Of List(Of Integer)) = getKN(childIds, 0, result, vEvent.K, vEvent.K)
                vEvent.Cutset = New BoolSet
                For Each vItem As List(Of Integer) In groups
                    ' Copy of the first member's set, so a one-member group does not share the
                    ' child's object.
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
                vEvent.Cutset *= pCut
                vEvent.Cutset.Absorb()
            Case GateType.禁门
                ' Only the first child is used, and each of its terms is extended with this gate's
                ' own ID.
                vEvent.Cutset = vChildEvents(0).Cutset
                Dim pCut As New BoolSet()
                pCut.Add(New List(Of Integer)(New Integer() {vEvent.ID}))
                vEvent.Cutset *= pCut
                vEvent.Cutset.Absorb()
            Case GateType.底事件
                vEvent.Cutset.Add(New List(Of Integer)(New Integer() {vEvent.ID}))
            Case GateType.转移门
                ' The event named by TranferText must have its Cutset computed earlier in the
                ' sequence.
                Dim ev As FTEvent = mFTA.FTObject.getEvent(vEvent.TranferText)
                For Each mpath As List(Of Integer) In ev.Cutset
                    Dim path As New List(Of Integer)(mpath)
                    vEvent.Cutset.Add(path)
                Next

            Case GateType.未探明事件
                vEvent.Cutset.Add(New List(Of Integer)(New Integer() {vEvent.ID}))
        End Select

    End Sub
    ''' <summary>
    ''' 用c(n,k)的算法获取k个子事件,返回值为list的list结构
    ''' </summary>
    ''' <param name="n"></param>
    ''' <param name="start"></param>
    ''' <param name="result"></param>
    ''' <param name="c"></param>
    ''' <param name="k"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getKN(ByVal n() As Integer, ByVal start As Integer, ByRef result() As Integer, ByVal c As Integer, ByVal k As Integer) As List(Of List(Of Integer))
        ' The paths field is replaced on each call and filled by Cnk.
        paths = New List(Of List(Of Integer))
        Cnk(n, start, result, c, k)
        Return paths
    End Function

    ''' <summary>
    ''' result(c-1) holds this level's pick, and the bound total-c leaves room for the c-1 picks
    ''' still to come. At the last level, reading result(k-1) down to result(0) gives ascending
    ''' indices, which are mapped to IDs in n.
    ''' </summary>
    Private Sub Cnk(ByVal n() As Integer, ByVal start As Integer, ByRef result() As Integer, ByVal c As Integer, ByVal k As Integer)
        Dim i As Integer
        Dim j As Integer
        Dim total As Integer = n.Length
        Dim path As List(Of Integer) = Nothing
        For i = start To total - c
            result(c - 1) = i
            If c - 1 = 0 Then
                path = New List(Of Integer)
                For j = k - 1 To 0 Step -1
                    path.Add(n(result(j)))
                Next
                If path.Count > 0 Then
                    paths.Add(path)
                End If
            Else
                Cnk(n, i + 1, result, c - 1, k)
            End If
        Next
    End Sub
End Class
