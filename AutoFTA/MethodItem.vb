''' <summary>
''' Abstract base for an analysis method: subclasses run the analysis, edit settings in a dialog,
''' save and load themselves as XML, and report or discard results, while Cancel and isSolving track
''' a run.
''' </summary>
Public MustInherit Class MethodItem

    Public MustOverride Sub Execute()
    Public MustOverride Function Edit() As DialogResult
    Public MustOverride Function Save() As XElement
    Public MustOverride Sub Load(ByVal vElement As XElement)
    Public MustOverride Function ContainResult() As Boolean
    Public MustOverride Sub DeleteResult()
    Public Property Name As String
    Public Property Com As String
    Public Property Project As Project
    Public Property FTAName As String
    Public Property Cancel As Boolean
    Public Property isSolving As Boolean = False
End Class
