''' <summary>
''' Lists the project's fault-tree forms, lets the user pick one tree and a sensitivity-capable
''' probability method, then ranks the tree's bottom events by the absolute value of one chosen
''' sensitivity measure. Loading fills the tree combo, and picking a tree fills the method combo and
''' shows its top event. OK then repeatedly asks getMaxEventID for the strongest event not yet
''' listed and appends it to the text box. prj must be assigned before the form loads.
''' </summary>
Public Class frmTest

    Friend prj As Project

    Private Sub frmTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        comFTA.Items.Clear()
        Dim frm As frmFTA
        For Each frm In prj.frmFTAs
            ' Trees with no events are left out, so the Events.Item(0) read on selection finds a
            ' top event.
            If frm.FtaControl1.FTObject.Events.Count <> 0 Then
                comFTA.Items.Add(frm.Text)
            End If
        Next
    End Sub

    Private Sub comFTA_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comFTA.SelectedIndexChanged
        Dim vfrm As frmFTA = prj.getfrmFTA(comFTA.Text)
        Dim vMethods As List(Of MethodItem) = prj.getFTAMethods(vfrm.Text)

        comMethod.Items.Clear()
        Dim mi As MethodItem
        For Each mi In vMethods
            ' Only sensitivity-enabled probability methods that already hold results are offered,
            ' since OK reads their sensitivity dictionaries.
            If TypeOf mi Is ProbMethod AndAlso mi.ContainResult AndAlso CType(mi, ProbMethod).IsSens Then comMethod.Items.Add(mi.Name)
        Next
        lblTopEvent.Text = vfrm.FtaControl1.FTObject.Events.Item(0).Text
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If comFTA.Text = "" Then Exit Sub
        If comMethod.Text = "" Then Exit Sub
        Dim vMethod As ProbMethod
        Dim vOccured As List(Of Integer) = New List(Of Integer)
        Dim vUnoccured As List(Of Integer) = New List(Of Integer)
        vMethod = prj.getMethod(comFTA.Text, comMethod.Text)
        ' Maps the radio buttons to 0 structural, 1 probability, 2 relative probability; with none
        ' checked sens is -1, getMaxEventID matches no case and returns 0, so nothing is listed.
        Dim sens As Integer = If(RadioButton1.Checked, 0, If(RadioButton2.Checked, 1, If(RadioButton3.Checked, 2, -1)))
        Dim sensValues As Dictionary(Of Integer, Double) = If(sens = 0, vMethod.StruSens, If(sens = 1, vMethod.ProbSens, vMethod.ProbSensRel))
        Dim fta As FTAControl.FTAControl = prj.getfrmFTA(comFTA.Text).FtaControl1
        Dim n As Integer = 0
        TextBox1.Clear()
        ' Each pass adds the found id to vUnoccured so the next call skips it, while vOccured
        ' stays empty; values 0.3, -0.5, 0.1 are listed as -0.5, 0.3, 0.1, printed signed.
        Do
            Dim id As Integer = getMaxEventID(vMethod, vOccured, vUnoccured, sens)
            If id = 0 Then Exit Do
            n += 1
            TextBox1.AppendText(n & "  " & fta.FTObject.getEvent(id).Text & "  " & sensValues(id) & vbCrLf)
            vUnoccured.Add(id)
        Loop
    End Sub

    ''' <summary>
    ''' Keeps the candidate bottom event with the largest absolute sensitivity, skipping ids in
    ''' either list; strict &gt; keeps the earlier event on ties, and each bottom id must be a key
    ''' of the chosen dictionary.
    ''' </summary>
    Private Function getMaxEventID(ByVal vMethod As ProbMethod, ByVal vOccured As List(Of Integer), ByVal vUnoccured As List(Of Integer), ByVal sens As Integer) As Integer
        Dim bottoms As List(Of Integer)
        Dim vfrm As frmFTA = prj.getfrmFTA(comFTA.Text)
        bottoms = vfrm.FtaControl1.getBottoms
        Dim iret As Integer
        Dim max As Double = Double.MinValue
        Dim i As Integer
        For Each i In bottoms
            If Not vOccured.Contains(i) AndAlso Not vUnoccured.Contains(i) Then
                Select Case sens
                    Case 0
                        If Math.Abs(vMethod.StruSens.Item(i)) > max Then
                            max = Math.Abs(vMethod.StruSens.Item(i))
                            iret = i
                        End If
                    Case 1
                        If Math.Abs(vMethod.ProbSens.Item(i)) > max Then
                            max = Math.Abs(vMethod.ProbSens.Item(i))
                            iret = i
                        End If
                    Case 2
                        If Math.Abs(vMethod.ProbSensRel.Item(i)) > max Then
                            max = Math.Abs(vMethod.ProbSensRel.Item(i))
                            iret = i
                        End If
                End Select
            End If
        Next
        ' max rises above MinValue only if a candidate was compared, so 0 signals that none
        ' remain.
        If max > Double.MinValue Then Return iret
        Return 0
    End Function

    ''' <summary>
    ''' Returns copies of the cut sets containing every id in vOccured; an empty vOccured keeps all.
    ''' </summary>
    Private Function getCuts(ByVal vCutSet As FTAControl.BoolSet, ByVal vOccured As List(Of Integer))
        Dim resSet As FTAControl.BoolSet = New FTAControl.BoolSet
        Dim ls As List(Of Integer)
        For Each ls In vCutSet
            If IsChild(ls, vOccured) Then resSet.Add(New List(Of Integer)(ls))
        Next
        Return resSet
    End Function


    ''' <summary>
    ''' True when every element of C2 appears in C1; the count check rejects early.
    ''' </summary>
    Private Shared Function IsChild(ByVal C1 As List(Of Integer), ByVal C2 As List(Of Integer)) As Boolean
        If C2.Count > C1.Count Then Return False
        For Each i As Integer In C2
            If C1.IndexOf(i) = -1 Then Return False
        Next
        Return True
    End Function
End Class
