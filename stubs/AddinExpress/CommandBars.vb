' Stand-in for Add-in Express (AddinExpress.MSO): command bars, menus and their controls; not the real library.

Public Enum ADXMsoBarProtection
    msoBarNoProtection = 0
    msoBarNoCustomize = 1
End Enum

Public Enum ADXMsoButtonStyle
    msoButtonAutomatic = 0
    msoButtonIcon = 1
    msoButtonCaption = 2
    msoButtonIconAndCaption = 3
End Enum

''' <summary>A command bar; the host shows the ones marked UseForRibbon.</summary>
Public Class ADXCommandBar
    Inherits Component

    Public Sub New(container As IContainer)
        container.Add(Me)
    End Sub

    Public Property CommandBarName As String
    Public Property CommandBarTag As String
    Public ReadOnly Property Controls As New Collection(Of ADXCommandBarControl)
    Public Property Protection As ADXMsoBarProtection
    Public Property SupportedApp As ADXOfficeHostApp
    Public Property SupportedApps As ADXOfficeHostApp
    Public Property Temporary As Boolean
    Public Property UpdateCounter As Integer
    Public Property UseForRibbon As Boolean
End Class

Public Class ADXMainMenu
    Inherits ADXCommandBar
    Public Sub New(container As IContainer)
        MyBase.New(container)
    End Sub
End Class

Public Class ADXContextMenu
    Inherits ADXCommandBar
    Public Sub New(container As IContainer)
        MyBase.New(container)
    End Sub
End Class

Public Class ADXOlExplorerCommandBar
    Inherits ADXCommandBar
    Public Sub New(container As IContainer)
        MyBase.New(container)
    End Sub
End Class

Public Class ADXOlExplorerMainMenu
    Inherits ADXCommandBar
    Public Sub New(container As IContainer)
        MyBase.New(container)
    End Sub
End Class

Public Class ADXOlInspectorCommandBar
    Inherits ADXCommandBar
    Public Sub New(container As IContainer)
        MyBase.New(container)
    End Sub
End Class

Public Class ADXOlInspectorMainMenu
    Inherits ADXCommandBar
    Public Sub New(container As IContainer)
        MyBase.New(container)
    End Sub
End Class

Public Class ADXCommandBarControl
    Inherits Component

    Public Sub New(container As IContainer)
        container.Add(Me)
    End Sub

    ''' <summary>
    ''' In this stub, Caption only stores the string and nothing reaches an Office menu. In Add-in
    ''' Express, setting it also changes the text shown on the host's control, which is what
    ''' ChangeLanguage relies on.
    ''' </summary>
    Public Property Caption As String
    Public Property ControlTag As String
    Public Property Enabled As Boolean = True
    Public Property BeginGroup As Boolean
    Public Property Temporary As Boolean
    Public Property UpdateCounter As Integer
    Public Property ImageTransparentColor As Color
End Class

Public Class ADXCommandBarButton
    Inherits ADXCommandBarControl

    Public Sub New(container As IContainer)
        MyBase.New(container)
    End Sub

    Public Property Image As Integer
    Public Property ImageList As ImageList
    Public Property Style As ADXMsoButtonStyle
    Public Property TooltipText As String

    Public Event Click(sender As Object)

    Public Sub PerformClick()
        RaiseEvent Click(Me)
    End Sub
End Class

Public Class ADXCommandBarPopup
    Inherits ADXCommandBarControl

    Public Sub New(container As IContainer)
        MyBase.New(container)
    End Sub

    Public ReadOnly Property Controls As New Collection(Of ADXCommandBarControl)
End Class
