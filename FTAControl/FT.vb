''' <summary>
''' Keeps a fault tree as a flat list of events and reads or writes that list as an XML "FT"
''' element, where each child element holds one event. addEvent gives each new event the smallest
''' free positive ID and a generated name: "X"-series names for bottom and undeveloped events,
''' "事件"-series names for the other gate types. The name search treats the condition texts of
''' sequential-AND and inhibit events as taken, and all name and text comparisons ignore case.
''' </summary>
Public Class FT
    Public Events As New List(Of FTEvent) '事件集

    Public Function Save() As XElement 'FT树节点
        Dim ns As XNamespace = ""
        Dim ftElement As New XElement(ns.GetName("FT"))
        ftElement.Add("")
        Dim element As XElement
        ' Children are written in list order, so Load rebuilds Events in that same order.
        For i As Integer = 0 To Events.Count - 1
            element = Events(i).Save
            ftElement.Add(element)
        Next
        Return ftElement
    End Function
    Public Sub Load(ByVal element As XElement)
        ' Any existing events are dropped first, and every child element is read as an event,
        ' whatever its tag name.
        Events.Clear()
        Dim vEvent As FTEvent
        For Each x As XElement In element.Elements()
            vEvent = New FTEvent
            vEvent.Load(x)
            Events.Add(vEvent)
        Next
    End Sub

    ''' <summary>
    ''' Linear search that returns the first event with this ID, or Nothing if there is none.
    ''' </summary>
    Public Function getEvent(ByVal ID As Integer) As FTEvent
        For Each vValue As FTEvent In Events
            If vValue.ID = ID Then
                Return vValue
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Compares lower-cased text, so "x1" finds "X1". Only Text is matched here, not conditionText.
    ''' </summary>
    Public Function getEvent(ByVal vText As String) As FTEvent
        For Each vValue As FTEvent In Events
            If vValue.Text.ToLower = vText.ToLower Then
                Return vValue
            End If
        Next
        Return Nothing
    End Function

    Public Function addEvent(ByVal vgateType As GateType) As FTEvent
        Dim vEvent As New FTEvent
        Dim vID As Integer = 1
        ' Finds the smallest unused ID, so gaps are reused. For example, with IDs 1, 2 and 4
        ' present, the new ID is 3.
        Do While True
            If ContainEvent(vID) = False Then
                Exit Do
            Else
                vID = vID + 1
            End If
        Loop
        vEvent.ID = vID
        Select Case vgateType
            Case GateType.与门
                vEvent.Text = getMiddleEventText()
                vEvent.Gate = GateType.与门
            Case GateType.或门
                vEvent.Text = getMiddleEventText()
                vEvent.Gate = GateType.或门
            Case GateType.非门
                vEvent.Text = getMiddleEventText()
                vEvent.Gate = GateType.非门
            Case GateType.异或门
                vEvent.Text = getMiddleEventText()
                vEvent.Gate = GateType.异或门
            Case GateType.表决门
                vEvent.Text = getMiddleEventText()
                vEvent.Gate = GateType.表决门
            Case GateType.顺序与门
                vEvent.Text = getMiddleEventText()
                vEvent.Gate = GateType.顺序与门
                ' The condition gets its own "X" name. The new event is not yet in Events, so only
                ' the names of existing events affect the choice.
                vEvent.conditionText = getBottomEventText()
            Case GateType.禁门
                vEvent.Text = getMiddleEventText()
                vEvent.Gate = GateType.禁门
                vEvent.conditionText = getBottomEventText()
            Case GateType.底事件
                vEvent.Text = getBottomEventText()
                vEvent.Gate = GateType.底事件
            Case GateType.未指定
                vEvent.Text = getMiddleEventText()
                vEvent.Gate = GateType.未指定
            Case GateType.转移门
                vEvent.Text = getMiddleEventText()
                vEvent.Gate = GateType.转移门
            Case GateType.未探明事件
                vEvent.Text = getBottomEventText()
                vEvent.Gate = GateType.未探明事件
        End Select
        ' The event is appended only after its ID and names are chosen, so it cannot collide with
        ' itself.
        Events.Add(vEvent)
        Return vEvent
    End Function


    Private Function ContainEvent(ByVal vText As String) As Boolean
        For Each vValue As FTEvent In Events
            If vValue.Text.ToLower = vText.ToLower Then
                Return True
            End If
            '顺序与门与禁门的条件事件也判断
            If vValue.Gate = GateType.顺序与门 Or vValue.Gate = GateType.禁门 Then
                If vValue.conditionText.ToLower = vText.ToLower Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function


    Private Function ContainEvent(ByVal vID As Integer) As Boolean
        For Each vValue As FTEvent In Events
            If vValue.ID = vID Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Returns the first free "事件" name. With 事件1 and 事件2 taken, the loop checks 1 and 2, then
    ''' returns 事件3.
    ''' </summary>
    Private Function getMiddleEventText() As String
        Dim i As Integer = 1
        Dim TitleTag As String = "事件"
        Do While True
            If ContainEvent(TitleTag & i.ToString) Then
                i = i + 1
            Else
                Return TitleTag & i.ToString
            End If
        Loop
    End Function
    ''' <summary>
    ''' Works like getMiddleEventText with the "X" prefix. It only picks a name, and callers must
    ''' store it themselves.
    ''' </summary>
    Public Function getBottomEventText() As String
        Dim i As Integer = 1
        Dim TitleTag As String = "X"
        Do While True
            If ContainEvent(TitleTag & i.ToString) Then
                i = i + 1
            Else
                Return TitleTag & i.ToString
            End If
        Loop
    End Function
End Class
