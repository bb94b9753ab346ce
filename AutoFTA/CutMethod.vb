' Derives the cut sets of a fault tree shown in the project's FTA form, and keeps the top event's
' result as a method item that can be saved and reloaded. Execute asks the control for an
' evaluation sequence and walks it. For each event, getBool builds the Cutset from cut sets its
' child events already hold, combining them by gate type with BoolSet operators and Absorb. When
' the walk ends without Cancel, the Cutset of Events(0) is copied list by list into CutSet. Save
' writes that as one comma-separated line per cut, and Load parses it back. Voting gates enumerate
' child combinations through getKN and Cnk, which share the paths field.
Imports DevComponents.DotNetBar
Imports DevComponents.Editors.DateTimeAdv
Imports FTAControl
Imports System.IO
Public Class CutMethod
    Inherits MethodItem
    ''' <summary>
    ''' Holds the result of the last finished parameterless Execute or of Load; a cancelled run
    ''' leaves it Nothing, which ContainResult reports as no result.
    ''' </summary>
    Public Property CutSet As BoolSet
    ''' <summary>
    ''' Raised after each event in the sequence with the share done so far, rounded by CInt.
    ''' </summary>
    Public Event PercentDone(ByVal vPercent As Integer)
    ''' <summary>
    ''' Raised at the end of the parameterless Execute, whether it finished or was cancelled.
    ''' </summary>
    Public Event ExecuteOver()
    ''' <summary>
    ''' Set at the start of each Execute; getBool and the voting case read events through it.
    ''' </summary>
    Private mFTA As FTAControl.FTAControl
    ''' <summary>
    ''' getKN replaces this with a fresh list on each call, so a list returned earlier keeps its
    ''' contents.
    ''' </summary>
    Private paths As List(Of List(Of Integer))

    Public Overrides Sub Execute()
        Cancel = False
        isSolving = True
        mFTA = Me.Project.getfrmFTA(FTAName).FtaControl1
        ' getBool reads the children's Cutset, so each child must come before its parent in
        ' Sequence for the parent to see current results.
        mFTA.getSequence()
        Dim lEventCount As Integer = mFTA.Sequence.Count
        Dim lEvent As FTEvent
        For i As Integer = 0 To lEventCount - 1
            lEvent = mFTA.FTObject.getEvent(mFTA.Sequence(i))
            getBool(lEvent)
            ' With 3 events this reports 33, 67 and 100.
            RaiseEvent PercentDone(CInt((i + 1) / lEventCount * 100))
            ' Cancel is checked only after an event is done; cut sets already built stay on the
            ' tree events while CutSet becomes Nothing.
            If Cancel = True Then
                isSolving = False
                CutSet = Nothing
                RaiseEvent ExecuteOver()
                Exit Sub
            End If
        Next
        CutSet = New BoolSet
        ' Each cut is copied into a new list, so CutSet shares no inner lists with the tree event.
        For Each cs In mFTA.FTObject.Events(0).Cutset
            CutSet.Add(New List(Of Integer)(cs))
        Next
        isSolving = False
        RaiseEvent ExecuteOver()
    End Sub
    ''' <summary>
    ''' Runs the same walk, also passing the independent middle events on; it updates only the
    ''' events' Cutset, leaves CutSet as it is, and raises no events, even on cancel.
    ''' </summary>
    Public Overloads Sub Execute(ByRef vEventProbs As Dictionary(Of Integer, Double))
        Dim lIndependentMiddles As List(Of Integer)
        Cancel = False
        isSolving = True
        mFTA = Me.Project.getfrmFTA(FTAName).FtaControl1

        mFTA.getSequence()
        Dim lEventCount As Integer = mFTA.Sequence.Count
        '整理最小割集
        Dim lEvent As FTEvent
        lIndependentMiddles = mFTA.getIndependentMiddles
        For i As Integer = 0 To lEventCount - 1
            lEvent = mFTA.FTObject.getEvent(mFTA.Sequence(i))
            getBool(lEvent, vEventProbs, lIndependentMiddles)
            If Cancel = True Then
                isSolving = False
                Exit Sub
            End If
        Next
        isSolving = False
    End Sub
    Public Overrides Function ContainResult() As Boolean
        If CutSet Is Nothing OrElse CutSet.Count = 0 Then Return False
        Return True
    End Function
    Public Overrides Sub DeleteResult()
        CutSet.Clear()
    End Sub
    ''' <summary>
    ''' Shows frmCutMethod bound to this item and returns its dialog result; the form is disposed
    ''' after the modal dialog closes.
    ''' </summary>
    Public Overrides Function Edit() As DialogResult
        Dim lForm As New frmCutMethod
        lForm.mMethod = Me
        Edit = lForm.ShowDialog
        lForm.Dispose()
    End Function
    Public Overrides Sub Load(ByVal vElement As XElement)
        With vElement
            Name = .Element("Name").Value
            Com = .Element("Com").Value
            FTAName = .Element("FTAName").Value
            CutSet = New BoolSet
            ' Without a CutSet element the result stays an empty BoolSet, which ContainResult
            ' treats as no result.
            If .Element("CutSet") Is Nothing Then Exit Sub
            Dim lReader As StringReader
            Dim lCutSetStr As String = .Element("CutSet").Value
            lReader = New StringReader(lCutSetStr)
            Dim lLineStr As String
            Dim lItem() As String
            Dim lValue As List(Of Integer)
            ' Each line is one cut, so "3,5" becomes {3,5}; empty entries from doubled commas are
            ' dropped, a blank line adds an empty list, and CInt throws on a non-numeric item.
            Do
                lLineStr = lReader.ReadLine
                If lLineStr Is Nothing Then Exit Do
                lItem = lLineStr.Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)
                lValue = New List(Of Integer)
                For i As Integer = 0 To lItem.Count - 1
                    lValue.Add(CInt(lItem(i)))
                Next
                CutSet.Add(lValue)
            Loop
            lReader.Close()
        End With
    End Sub
    Public Overrides Function Save() As XElement
        ' The CutSet element is always written, even when empty, so Load always finds it.
        Dim lElement As XElement = <Cut>
                                       <Name><%= Me.Name %></Name>
                                       <Com><%= Me.Com %></Com>
                                       <FTAName><%= Me.FTAName %></FTAName>
                                       <CutSet><%= "" %></CutSet>
                                   </Cut>
        If Me.CutSet Is Nothing Then Return lElement
        Dim lstr As New Text.StringBuilder
        ' This is the inverse of Load: cuts {3,5} and {7} give the lines "3,5" and "7"; a cut with
        ' no items writes no line, so it is not read back.
        For i As Integer = 0 To Me.CutSet.Count - 1
            For j As Integer = 0 To Me.CutSet(i).Count - 1
                If j < Me.CutSet(i).Count - 1 Then
                    lstr.Append(Me.CutSet(i)(j) & ",")
                Else
                    lstr.AppendLine(Me.CutSet(i)(j))
                End If
            Next
        Next
        lElement.Element("CutSet").SetValue(lstr.ToString)
        Return lElement
    End Function
    ''' <summary>
    ''' Builds vEvent.Cutset from its children's stored cut sets, or from its own ID for leaf
    ''' events, and writes the result back onto the event.
    ''' </summary>
    Private Sub getBool(ByRef vEvent As FTEvent)
        Dim lIndex As Integer
        vEvent.Cutset = New BoolSet
        Dim lChildEvents As List(Of FTEvent) = mFTA.getChildEvents(vEvent.ID)
        Select Case vEvent.Gate
            Case GateType.与门
                vEvent.Cutset = lChildEvents(0).Cutset
                For lIndex = 1 To lChildEvents.Count - 1
                    vEvent.Cutset = vEvent.Cutset * lChildEvents(lIndex).Cutset
                Next
                vEvent.Cutset.Absorb()
            Case GateType.或门
                vEvent.Cutset = lChildEvents(0).Cutset
                For lIndex = 1 To lChildEvents.Count - 1
                    vEvent.Cutset = vEvent.Cutset & lChildEvents(lIndex).Cutset
                Next
                vEvent.Cutset.Absorb()
            Case GateType.非门
                ' NOT uses getBU of the first child only and skips Absorb.
                vEvent.Cutset = lChildEvents(0).Cutset.getBU
            Case GateType.异或门
                Dim vCutSet1 As BoolSet = lChildEvents(0).Cutset
                Dim vCutSet2 As BoolSet = lChildEvents(1).Cutset
                ' XOR reads exactly the first two children as (getBU of first * second) & (first *
                ' getBU of second); any further children are ignored.
                vEvent.Cutset = (vCutSet1.getBU * vCutSet2) & (vCutSet1 * vCutSet2.getBU)
                vEvent.Cutset.Absorb()
            Case GateType.表决门
                Dim lChildCount As Integer = lChildEvents.Count
                ' lResults is scratch space for Cnk, with one slot for each position in a
                ' combination.
                Dim lIDs(lChildCount - 1) As Integer
                Dim lResults(lChildCount - 1) As Integer
                For i As Integer = 0 To lChildEvents.Count - 1
                    lIDs(i) = lChildEvents(i).ID
                Next
                Dim lResLst As List(Of List(Of Integer))
                ' c and k both start at K; c counts down as positions are fixed, while k stays the
                ' size of every combination.
                lResLst = getKN(lIDs, 0, lResults, vEvent.K, vEvent.K)
                Dim lTempBool As BoolSet
                vEvent.Cutset = New BoolSet
                ' Each combination's cut sets are multiplied together and the products joined with
                ' &; with children a, b, c and K = 2 this gives a*b & a*c & b*c.
                For Each lValue As List(Of Integer) In lResLst
                    lTempBool = New BoolSet(mFTA.FTObject.getEvent(lValue(0)).Cutset)
                    For i As Integer = 1 To lValue.Count - 1
                        lTempBool *= mFTA.FTObject.getEvent(lValue(i)).Cutset
                    Next
                    vEvent.Cutset = vEvent.Cutset & lTempBool
                Next
                vEvent.Cutset.Absorb()
            Case GateType.顺序与门
                vEvent.Cutset = lChildEvents(0).Cutset
                For lIndex = 1 To lChildEvents.Count - 1
                    vEvent.Cutset = vEvent.Cutset * lChildEvents(lIndex).Cutset
                Next
                ' The gate's own ID is multiplied into the children's product, so it joins every
                ' cut alongside the children's events.
                Dim lCutsetTemp As New BoolSet
                lCutsetTemp.Add(New List(Of Integer)(New Integer() {vEvent.ID}))
                vEvent.Cutset = vEvent.Cutset * lCutsetTemp
                vEvent.Cutset.Absorb()
            Case GateType.禁门    '禁门条件事件结果为原事件
                ' Only the first child is read here; any other children are ignored.
                vEvent.Cutset = lChildEvents(0).Cutset
                Dim lCutsetTemp As New BoolSet
                lCutsetTemp.Add(New List(Of Integer)(New Integer() {vEvent.ID}))
                vEvent.Cutset = vEvent.Cutset * lCutsetTemp
                vEvent.Cutset.Absorb()
            ' Undeveloped and basic events are leaves, each given a single cut holding only its
            ' own ID.
            Case GateType.未探明事件
                vEvent.Cutset = New BoolSet
                vEvent.Cutset.Add(New List(Of Integer)(New Integer() {vEvent.ID}))
            Case GateType.转移门
                ' Looks up the target by TranferText and copies its cuts list by list, so the
                ' target must already be solved earlier in Sequence.
                Dim lTranferEvent As FTEvent = mFTA.FTObject.getEvent(vEvent.TranferText)
                vEvent.Cutset = New BoolSet
                For Each vCutSet As List(Of Integer) In lTranferEvent.Cutset
                    Dim vValue As New List(Of Integer)(vCutSet)
                    vEvent.Cutset.Add(vValue)
                Next
            Case GateType.底事件
                vEvent.Cutset = New BoolSet
                vEvent.Cutset.Add(New List(Of Integer)(New Integer() {vEvent.ID}))
        End Select
    End Sub
    ''' <summary>
    ''' Applies the same per-gate rules as the getBool above, for the overload of Execute.
    ''' </summary>
    Private Sub getBool(ByRef vEvent As FTEvent, ByRef vEventProbs As Dictionary(Of Integer, Double), _
                        vIndependentMiddles As List(Of Integer))
        Dim lIndex As Integer
        vEvent.Cutset = New BoolSet
        Dim lChildEvents As List(Of FTEvent) = mFTA.getChildEvents(vEvent.ID)

        Select Case vEvent.Gate
            Case GateType.与门
                vEvent.Cutset = lChildEvents(0).Cutset
                For lIndex = 1 To lChildEvents.Count - 1
                    vEvent.Cutset = vEvent.Cutset * lChildEvents(lIndex).Cutset
                Next
                vEvent.Cutset.Absorb()
            Case GateType.或门
                vEvent.Cutset = lChildEvents(0).Cutset
                For lIndex = 1 To lChildEvents.Count - 1
                    vEvent.Cutset = vEvent.Cutset & lChildEvents(lIndex).Cutset
                Next
                vEvent.Cutset.Absorb()
            Case GateType.非门
                vEvent.Cutset = lChildEvents(0).Cutset.getBU
            Case GateType.异或门
                Dim vCutSet1 As BoolSet = lChildEvents(0).Cutset
                Dim vCutSet2 As BoolSet = lChildEvents(1).Cutset
                vEvent.Cutset = (vCutSet1.getBU * vCutSet2) & (vCutSet1 * vCutSet2.getBU)
                vEvent.Cutset.Absorb()
            Case GateType.表决门
                Dim lChildCount As Integer = lChildEvents.Count
                Dim lIDs(lChildCount - 1) As Integer
                Dim lResults(lChildCount - 1) As Integer
                For i As Integer = 0 To lChildEvents.Count - 1
                    lIDs(i) = lChildEvents(i).ID
                Next
                Dim lResLst As List(Of List(Of Integer))
                lResLst = getKN(lIDs, 0, lResults, vEvent.K, vEvent.K)
                Dim lTempBool As BoolSet
                vEvent.Cutset = New BoolSet
                For Each lValue As List(Of Integer) In lResLst
                    lTempBool = New BoolSet(mFTA.FTObject.getEvent(lValue(0)).Cutset)
                    For i As Integer = 1 To lValue.Count - 1
                        lTempBool *= mFTA.FTObject.getEvent(lValue(i)).Cutset
                    Next
                    vEvent.Cutset = vEvent.Cutset & lTempBool
                Next
                vEvent.Cutset.Absorb()
            Case GateType.顺序与门
                vEvent.Cutset = lChildEvents(0).Cutset
                For lIndex = 1 To lChildEvents.Count - 1
                    vEvent.Cutset = vEvent.Cutset * lChildEvents(lIndex).Cutset
                Next
                Dim lCutsetTemp As New BoolSet
                lCutsetTemp.Add(New List(Of Integer)(New Integer() {vEvent.ID}))
                vEvent.Cutset = vEvent.Cutset * lCutsetTemp
                vEvent.Cutset.Absorb()
            Case GateType.禁门    '禁门条件事件结果为原事件
                vEvent.Cutset = lChildEvents(0).Cutset
                Dim lCutsetTemp As New BoolSet
                lCutsetTemp.Add(New List(Of Integer)(New Integer() {vEvent.ID}))
                vEvent.Cutset = vEvent.Cutset * lCutsetTemp
                vEvent.Cutset.Absorb()
            Case GateType.未探明事件
                vEvent.Cutset = New BoolSet
                vEvent.Cutset.Add(New List(Of Integer)(New Integer() {vEvent.ID}))
            Case GateType.转移门
                Dim lTranferEvent As FTEvent = mFTA.FTObject.getEvent(vEvent.TranferText)
                vEvent.Cutset = New BoolSet
                For Each vCutSet As List(Of Integer) In lTranferEvent.Cutset
                    Dim vValue As New List(Of Integer)(vCutSet)
                    vEvent.Cutset.Add(vValue)
                Next
            Case GateType.底事件
                vEvent.Cutset = New BoolSet
                vEvent.Cutset.Add(New List(Of Integer)(New Integer() {vEvent.ID}))
        End Select
        If vIndependentMiddles.Contains(vEvent.ID) Then
        Else
        End If
    End Sub
    ''' <summary>
    ''' Returns every choice of k entries from n, each listed in ascending index order; for n =
    ''' [a,b,c] and k = 2 the result is [a,b], [a,c], [b,c].
    ''' </summary>
    Public Function getKN(ByVal n() As Integer, start As Integer, ByRef result() As Integer, c As Integer, k As Integer) As List(Of List(Of Integer))
        paths = New List(Of List(Of Integer))
        Cnk(n, start, result, c, k)
        Return paths
    End Function
    ''' <summary>
    ''' Fills position c-1 of result with each index from start up to total-c, leaving enough later
    ''' items for the remaining positions, then recurses for the next position.
    ''' </summary>
    Private Sub Cnk(ByVal n() As Integer, ByVal start As Integer, ByRef result() As Integer, ByVal c As Integer, ByVal k As Integer)
        Dim total = n.Length
        Dim lpath As List(Of Integer) = Nothing
        For i = start To total - c
            result(c - 1) = i
            If (c - 1) = 0 Then
                lpath = New List(Of Integer)
                ' Position k-1 holds the smallest index, so reading from k-1 down to 0 lists each
                ' path in ascending order, giving [a,b] rather than [b,a].
                For j = k - 1 To 0 Step -1
                    lpath.Add(n(result(j)))
                Next
                If lpath.Count > 0 Then paths.Add(lpath)
            Else
                Cnk(n, i + 1, result, c - 1, k)
            End If
        Next
    End Sub
End Class
