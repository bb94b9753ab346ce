' Stand-in for the DevComponents DotNetBar library, which no registry serves: only the types and
' members that the designers of AutoFTA and FTAControl use, on plain Windows Forms controls.
Namespace DevComponents.DotNetBar

    Public Class OfficeForm
        Inherits Form
    End Class

    Public Enum eDotNetBarStyle
        OfficeXP
        Office2003
        VS2005
        Office2007
    End Enum

    Public Enum eCornerType
        Square
        Rounded
        Diagonal
    End Enum

    Public Enum eMenuVisibility
        VisibleAlways
        VisibleIfRecentlyUsed
    End Enum

    Public Class ElementStyle
        Public Property CornerType As eCornerType
    End Class

    Public Class BaseItem
        Inherits System.ComponentModel.Component
        Public Property Name As String
        Public Property Text As String
    End Class

    Public Class ListBoxItem
        Inherits BaseItem
        Public Property IsSelected As Boolean
    End Class

    Public Class ControlContainerItem
        Inherits BaseItem
        Public Property AllowItemResize As Boolean
        Public Property Control As Control
        Public Property MenuVisibility As eMenuVisibility
    End Class

    Namespace Controls
        Public Class GroupPanel
            Inherits Panel
            Public Property CanvasColor As Color
            Public Property ColorSchemeStyle As eDotNetBarStyle
            Public Property DisabledBackColor As Color
            ''' <summary>
            ''' These style objects are only stored. This GroupPanel is a plain Panel and, unlike
            ''' the DotNetBar one, draws no styled border or colour scheme.
            ''' </summary>
            Public ReadOnly Property Style As New ElementStyle
            Public ReadOnly Property StyleMouseDown As New ElementStyle
            Public ReadOnly Property StyleMouseOver As New ElementStyle
        End Class
    End Namespace

End Namespace
