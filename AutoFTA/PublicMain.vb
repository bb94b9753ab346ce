' Keeps the application-wide state: the working folder and the list of open projects. It creates
' unused default project names and finds the project that owns a given name, tree form or method.
' Name lookups ignore case; form and method lookups match by reference.
Imports FTAControl
Imports System.Math

Module PublicMain

    Public Property VersionType As String = "试用版"
    ''' <summary>
    ''' 默认工程项目路径
    ''' </summary>
    Public Workdir As String = ""
    Public Projects As New List(Of Project)


#Region "外部接口"
    
#Region "工程"
    ''' <summary>
    ''' 获取新工程名称
    ''' </summary>
    Public Function getNewPrjName() As String
        Dim i As Integer
        Dim vDefaultName As String = ""
        Dim vFullName As String

        i = 1
        Do While True
            vDefaultName = "项目" & i.ToString
            vFullName = My.Computer.FileSystem.CombinePath(Workdir, vDefaultName & ".fta")
            ' Checking the disk as well avoids proposing a path that would overwrite a file saved
            ' earlier.
            If ContainPrjName(vFullName) Or My.Computer.FileSystem.FileExists(vFullName) Then
                i = i + 1
            Else
                Exit Do
            End If
        Loop

        getNewPrjName = vFullName

    End Function

    ''' <summary>
    ''' 是否已存在该项目名称
    ''' </summary>
    ''' <param name="vPrjName">其文件路径</param>
    Public Function ContainPrjName(ByVal vPrjName As String) As Boolean
        Dim vFullName As String
        For Each vPrj In Projects
            If vPrj.Name.ToLower = vPrjName.ToLower Then
                Return True
            End If
        Next
        vFullName = My.Computer.FileSystem.CombinePath(Workdir, vPrjName & ".fta")
        If My.Computer.FileSystem.FileExists(vFullName) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' 获取项目
    ''' </summary>
    ''' <param name="vPrjName">工程名称</param>
    Public Function getProject(ByVal vPrjName As String) As Project
        For Each prj In Projects
            If prj.Name.ToLower = vPrjName.ToLower Then
                Return prj
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' 获取包含该界面类的项目
    ''' </summary>
    Public Function getProject(ByVal vfrmFTA As frmFTA) As Project
        For Each prj In Projects
            For Each v In prj.frmFTAs
                If v Is vfrmFTA Then
                    Return prj
                End If
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' 获取包含该方法类的项目
    ''' </summary>
    Public Function getProject(ByVal vMethod As MethodItem) As Project
        For Each prj In Projects
            For Each v In prj.Methods
                If v Is vMethod Then
                    Return prj
                End If
            Next
        Next
        Return Nothing
    End Function
#End Region

#End Region

#Region "内部函数"

#End Region
End Module
