' Holds one fault-tree analysis project: a set of tree forms plus the analysis methods attached to
' those trees by tree name. Trees and methods are looked up case-insensitively by name, and those
' lookups also pick unused default names. Save writes the project name, then every tree, then only
' the methods whose tree still exists. Load reads the name, rebuilds the tree list, and appends
' methods, giving each one a back-reference to this project.
Imports FTAControl
''' <summary>
''' 工程类，包含树和方法；
''' </summary>
Public Class Project
    ''' <summary>
    ''' 默认工程名，也是保存的项目文件名
    ''' </summary>
    Public Property Name As String = ""

    ''' <summary>
    ''' Name is expected to be a path whose file name contains ".fta"; the text from the last ".fta"
    ''' on is cut off, so "work\项目1.fta" gives "项目1".
    ''' </summary>
    Public ReadOnly Property Shortname As String
        Get
            Dim vFileName As String
            vFileName = My.Computer.FileSystem.GetName(Name)
            ' The search ignores case, so ".FTA" is stripped too.
            Dim n As Integer = vFileName.LastIndexOf(".fta", StringComparison.CurrentCultureIgnoreCase)
            Return vFileName.Remove(n)
        End Get
    End Property
    ''' <summary>
    ''' 是否已保存
    ''' </summary>
    Public Property HasSaved As Boolean = False

    ''' <summary>
    ''' 是否正在求解，防止有多个方法同时求解，造成混乱
    ''' </summary>
    Public Property IsSolving As Boolean = False

    ''' <summary>
    ''' 故障树列表
    ''' </summary>
    Public frmFTAs As New List(Of frmFTA)
    ''' <summary>
    ''' 方法列表（定性，定量，模拟)
    ''' </summary>
    Public Methods As New List(Of MethodItem)

#Region "外部接口"
    ''' <summary>
    ''' 获取新故障树名
    ''' </summary>
    Function getNewFTAName() As String
        Dim i As Integer
        Dim vFTAName As String


        vFTAName = ""

        i = 1
        ' Ends once a free number is found, since the tree list is finite.
        Do While True
            vFTAName = "故障树" & i.ToString
            If ContainFTAName(vFTAName) Then
                i = i + 1
            Else
                Exit Do
            End If
        Loop

        getNewFTAName = vFTAName

    End Function

    ''' <summary>
    ''' 获取新方法名称
    ''' </summary>
    ''' <param name="vFTAName">故障树</param>
    ''' <param name="vMethodType">方法类型</param>
    Function getNewMethodName(ByVal vFTAName As String, ByVal vMethodType As Integer) As String
        Dim i As Integer
        Dim vDefaultName As String
        Dim vFullName As String

        i = 1
        vDefaultName = ""

        ' Type 0 is qualitative, 1 quantitative and 2 simulation; any other value leaves the
        ' prefix empty, so the result is a bare number such as "1".
        Select Case vMethodType
            Case 0
                '定性分析
                vDefaultName = "定性分析"
            Case 1
                '定量分析
                vDefaultName = "定量分析"
            Case 2
                '仿真分析
                vDefaultName = "仿真分析"
        End Select

        Do While True
            vFullName = vDefaultName & i.ToString
            If ContainMethodname(vFTAName, vFullName) Then
                i = i + 1
            Else
                Exit Do
            End If
        Loop

        getNewMethodName = vFullName

    End Function

    ''' <summary>
    ''' 是否已存在该故障树名
    ''' </summary>
    ''' <param name="vTreeName">故障树名称</param>
    Function ContainFTAName(ByVal vTreeName As String) As Boolean
        For Each ffrm In frmFTAs
            ' Both sides are lower-cased, so "故障树A" and "故障树a" count as the same name.
            If ffrm.Text.ToLower = vTreeName.ToLower Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' 是否存在方法名
    ''' </summary>
    ''' <param name="vFTAName">故障树名</param>
    ''' <param name="vMethodName">方法名</param>
    Function ContainMethodname(ByVal vFTAName As String, ByVal vMethodName As String) As Boolean
        Dim vMethods As List(Of MethodItem)

        ' Builds the filtered list for this tree first, so a method with the same name under
        ' another tree is not a clash.
        vMethods = getFTAMethods(vFTAName)
        For Each vMethod In vMethods
            If vMethod.Name.ToLower = vMethodName.ToLower Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' 获取某个故障树
    ''' </summary>
    ''' <param name="vFTAName">故障树名称</param>
    Function getfrmFTA(ByVal vFTAName As String) As frmFTA
        For Each ffrm In frmFTAs
            If ffrm.Text.ToLower = vFTAName.ToLower Then
                Return ffrm
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' 获取故障树的全部方法
    ''' </summary>
    ''' <param name="vFTAName">故障树名称</param>
    Function getFTAMethods(ByVal vFTAName As String) As List(Of MethodItem)
        ' Returns a new list, so adding to or removing from it leaves Methods unchanged.
        Dim vMethods As New List(Of MethodItem)
        For Each vMethod As MethodItem In Methods
            If vMethod.FTAName.ToLower = vFTAName.ToLower Then
                vMethods.Add(vMethod)
            End If
        Next
        Return vMethods
    End Function
    ''' <summary>
    ''' 获取某个方法
    ''' </summary>
    ''' <param name="vFTAName">故障树名</param>
    ''' <param name="vMethodName">方法名</param>
    Function getMethod(ByVal vFTAName As String, ByVal vMethodName As String) As MethodItem
        For Each vMethod In Methods
            ' Both the method name and the tree name must match, ignoring case.
            If vMethod.Name.ToLower = vMethodName.ToLower And vMethod.FTAName.ToLower = vFTAName.ToLower Then
                Return vMethod
            End If
        Next
        Return Nothing
    End Function

#End Region

#Region "内部函数"
    ''' <summary>
    ''' 保存项目至文件
    ''' </summary>
    Public Function Save() As XElement
        Dim vXele As XElement
        Dim vXname, vName As XName
        Dim ns As XNamespace = XNamespace.Get("")

        vXname = ns.GetName("Project")
        vName = ns.GetName("Name")
        vXele = New XElement(vXname)
        vXele.Add(New XElement(vName, Name))

        ' Trees are written before methods, matching the order Load reads them in.
        For i = 0 To frmFTAs.Count - 1
            vXele.Add(frmFTAs(i).Save)
        Next

        For i = 0 To Methods.Count - 1
            ' Methods whose tree name matches no open tree are skipped, so they are absent from
            ' the saved XML.
            If ContainFTAName(Methods(i).FTAName) Then
                vXele.Add(Methods(i).Save)
            End If
        Next


        Return vXele

    End Function

    ''' <summary>
    ''' 加载项目
    ''' </summary>
    Public Sub Load(ByVal vElement As XElement)
        Dim vFrmFTA As frmFTA
        Dim vCut As CutMethod
        Dim vProb As ProbMethod
        Dim vMC As MCMethod

        ' Throws if there is no Name child element.
        Name = vElement.Element("Name").Value

        ' Only the tree list is cleared; methods read below are added to whatever Methods already
        ' holds.
        frmFTAs.Clear()
        For Each xele In vElement.Elements
            ' Dispatches on the element's local name; the Name element and any other unknown
            ' element fall through and are ignored.
            Select Case xele.Name
                Case "frmFTA"
                    vFrmFTA = New frmFTA
                    vFrmFTA.Load(xele)
                    frmFTAs.Add(vFrmFTA)
                Case "Cut"
                    vCut = New CutMethod
                    vCut.Load(xele)
                    ' The project back-reference is set after Load, so each method points to this
                    ' instance rather than to anything read from XML.
                    vCut.Project = Me
                    Methods.Add(vCut)
                Case "Prob"
                    vProb = New ProbMethod
                    vProb.Load(xele)
                    vProb.Project = Me
                    Methods.Add(vProb)
                Case "MC"
                    vMC = New MCMethod
                    vMC.Load(xele)
                    vMC.Project = Me
                    Methods.Add(vMC)
            End Select
        Next
    End Sub
#End Region
End Class
