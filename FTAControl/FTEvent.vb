' Holds one fault-tree event's properties and turns them into and back from an XML element named
' FTE, with one child element per property. Load looks up the same child names that Save writes,
' so the two must be changed together.
Imports System.Xml.Linq

Public Class FTEvent
    Property ID As Integer
    Property Text As String
    Property Com As String
    Property Gate As GateType = GateType.与门
    Property Prob As Double = -1
    Property conditionText As String
    Property ConditionCom As String
    Property ConditionProb As Double = -1
    Property K As Integer = 0
    Property TranferText As String = ""


    '割集号
    Public Cutset As BoolSet
    ''' <summary>
    ''' Neither this nor Cutset is written by Save or read by Load.
    ''' </summary>
    Public CutSetBak As BoolSet

    Public Function Save() As XElement
        ' The empty namespace keeps every element name unqualified, so the names match the plain
        ' names Load looks up.
        Dim ns As XNamespace = ""

        Dim ftEventName = ns.GetName("FTE")
        Dim idName = ns.GetName("ID")
        Dim textName = ns.GetName("Text")
        Dim comName = ns.GetName("Com")
        Dim gateName = ns.GetName("Gate")
        Dim probName = ns.GetName("Prob")
        Dim ctextName = ns.GetName("CText")
        Dim ccomName = ns.GetName("CCom")
        Dim cprobName = ns.GetName("CProb")
        Dim kName = ns.GetName("K")
        Dim tranfername = ns.GetName("Tranfer")

        Dim element = New XElement(ftEventName)
        element.Add(New XElement(idName, ID))
        element.Add(New XElement(textName, Text))
        element.Add(New XElement(comName, Com))
        ' The enum is written as its member name, for example 与门, and Load parses that name back.
        element.Add(New XElement(gateName, Gate))
        element.Add(New XElement(probName, Prob))
        element.Add(New XElement(ctextName, conditionText))
        element.Add(New XElement(ccomName, ConditionCom))
        element.Add(New XElement(cprobName, ConditionProb))
        element.Add(New XElement(kName, K))
        element.Add(New XElement(tranfername, TranferText))
        Return element
    End Function

    Public Sub Load(ByVal element As XElement)
        With element
            ' Each child element must be present, or Element returns Nothing and reading Value
            ' fails. Its text is converted to Integer or Double on assignment.
            ID = .Element("ID").Value
            Text = .Element("Text").Value
            Com = .Element("Com").Value
            ' A name that is not a GateType member gives 未指定 rather than an error. TryParse also
            ' accepts a number and maps it to the member with that value.
            If Not [Enum].TryParse(Of GateType)(.Element("Gate").Value, Gate) Then Gate = GateType.未指定
            Prob = .Element("Prob").Value
            conditionText = .Element("CText").Value
            ConditionCom = .Element("CCom").Value
            ConditionProb = .Element("CProb").Value
            K = .Element("K").Value
            TranferText = .Element("Tranfer").Value
        End With
    End Sub
End Class
