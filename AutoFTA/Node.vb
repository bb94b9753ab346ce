Imports FTAControl

''' <summary>
''' 定量分析用的决策图节点。Shannon 按一个事件一次展开割集：High 为该事件发生，Low 为该事件不发生，
''' 直到常量 0（空 BoolSet）和 1（含一个空割集的 BoolSet）。相同的子割集共用一个节点，
''' getProb 用访问标记记住已算出的概率。
''' </summary>
Public Class Node
    Private mSet As BoolSet         '本节点的割集
    Private mID As Integer          '展开所用的事件 ID
    Private mHigh As Node           '事件发生
    Private mLow As Node            '事件不发生
    Private mVisited As Boolean
    Private mProb As Double

    ''' <summary>
    ''' Takes a copy, so the event's own cut sets are never changed.
    ''' </summary>
    Public Sub New(ByVal vBoolSet As BoolSet)
        mSet = New BoolSet(vBoolSet)
    End Sub

    ''' <summary>
    ''' Expands the cut sets down to the constants. Events in more cut sets are expanded first;
    ''' every sub-diagram with the same cut sets is built once and shared.
    ''' </summary>
    Public Sub Shannon()
        Dim lCounts As New Dictionary(Of Integer, Integer)
        For Each lCut As List(Of Integer) In mSet
            For Each lID As Integer In lCut
                If lCounts.ContainsKey(Math.Abs(lID)) Then
                    lCounts(Math.Abs(lID)) += 1
                Else
                    lCounts.Add(Math.Abs(lID), 1)
                End If
            Next
        Next
        Dim lRanks As New Dictionary(Of Integer, Integer)
        ' OrderByDescending is stable, so ties keep their first-seen order.
        For Each lPair In lCounts.OrderByDescending(Function(p) p.Value)
            lRanks.Add(lPair.Key, lRanks.Count)
        Next
        Dim lNodes As New Dictionary(Of String, Node)
        lNodes.Add(getKey(mSet), Me)
        Expand(lNodes, lRanks)
    End Sub

    ''' <summary>
    ''' p·High + (1−p)·Low, with p the probability of this node's event; 0 and 1 for the constants.
    ''' Once computed the value is kept until ResetVisited clears it.
    ''' </summary>
    Public Function getProb(ByVal probabilities As Dictionary(Of Integer, Double)) As Double
        If mVisited Then Return mProb
        If mHigh Is Nothing AndAlso Not isConstant(mSet) Then Shannon()
        If mHigh Is Nothing Then
            If mSet.Count = 0 Then mProb = 0 Else mProb = 1
        Else
            Dim p As Double = probabilities(mID)
            mProb = p * mHigh.getProb(probabilities) + (1 - p) * mLow.getProb(probabilities)
        End If
        mVisited = True
        Return mProb
    End Function

    ''' <summary>
    ''' Clears the visited flag of vNode and of every node below it, so that getProb computes again
    ''' with new probabilities. A node left unvisited has no visited node below it.
    ''' </summary>
    Public Sub ResetVisited(ByVal vNode As Node)
        If vNode Is Nothing OrElse Not vNode.mVisited Then Exit Sub
        vNode.mVisited = False
        ResetVisited(vNode.mHigh)
        ResetVisited(vNode.mLow)
    End Sub

    ''' <summary>
    ''' Drops the children, so the diagram below this node can be freed.
    ''' </summary>
    Public Sub Clear()
        mHigh = Nothing
        mLow = Nothing
        mVisited = False
    End Sub

    Private Sub Expand(ByVal vNodes As Dictionary(Of String, Node), ByVal vRanks As Dictionary(Of Integer, Integer))
        If isConstant(mSet) Then Exit Sub
        '   取排序最前的事件展开
        Dim lBest As Integer = Integer.MaxValue
        For Each lCut As List(Of Integer) In mSet
            For Each lID As Integer In lCut
                If vRanks(Math.Abs(lID)) < lBest Then
                    lBest = vRanks(Math.Abs(lID))
                    mID = Math.Abs(lID)
                End If
            Next
        Next
        mHigh = getNode(Cofactor(mSet, mID), vNodes, vRanks)
        mLow = getNode(Cofactor(mSet, -mID), vNodes, vRanks)
    End Sub

    ''' <summary>
    ''' The shared node for these cut sets, built and expanded when it is new.
    ''' </summary>
    Private Shared Function getNode(ByVal vSet As BoolSet, ByVal vNodes As Dictionary(Of String, Node), ByVal vRanks As Dictionary(Of Integer, Integer)) As Node
        Dim lKey As String = getKey(vSet)
        Dim lNode As Node = Nothing
        If vNodes.TryGetValue(lKey, lNode) Then Return lNode
        lNode = New Node(vSet)
        vNodes.Add(lKey, lNode)
        lNode.Expand(vNodes, vRanks)
        Return lNode
    End Function

    ''' <summary>
    ''' The cut sets with vLiteral true: sets holding its complement drop out, vLiteral leaves the
    ''' others. A set left empty makes the result the constant 1.
    ''' </summary>
    Private Shared Function Cofactor(ByVal vSet As BoolSet, ByVal vLiteral As Integer) As BoolSet
        Dim lResult As New BoolSet
        For Each lCut As List(Of Integer) In vSet
            If lCut.Contains(-vLiteral) Then Continue For
            Dim lRest As New List(Of Integer)(lCut)
            lRest.Remove(vLiteral)
            If lRest.Count = 0 Then
                lResult.Clear()
                lResult.Add(lRest)
                Return lResult
            End If
            lResult.Add(lRest)
        Next
        If lResult.Count > 1 Then lResult.AbsorbAll()
        Return lResult
    End Function

    ''' <summary>
    ''' The same text for the same cut sets in any order: {{2,1},{3}} and {{3},{1,2}} give "1,2;3;".
    ''' </summary>
    Private Shared Function getKey(ByVal vSet As BoolSet) As String
        Dim lCuts As New List(Of String)
        For Each lCut As List(Of Integer) In vSet
            Dim lSorted As New List(Of Integer)(lCut)
            lSorted.Sort()
            lCuts.Add(String.Join(",", lSorted) & ";")
        Next
        lCuts.Sort(StringComparer.Ordinal)
        Return String.Concat(lCuts)
    End Function

    Private Shared Function isConstant(ByVal vSet As BoolSet) As Boolean
        Return vSet.Count = 0 OrElse vSet.Exists(Function(c) c.Count = 0)
    End Function
End Class
