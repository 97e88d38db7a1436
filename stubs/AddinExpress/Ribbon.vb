' Stand-in for Add-in Express (AddinExpress.MSO): ribbon tab, groups and controls; not the real library.

<Flags>
Public Enum ADXRibbons
    msrOutlookMailRead = 1
    msrOutlookMailCompose = 2
    msrOutlookExplorer = &H1000000
End Enum

Public Enum ADXRibbonXControlSize
    Regular = 0
    Large = 1
End Enum

''' <summary>What a ribbon callback is told of the control that raised it.</summary>
Public Interface IRibbonControl
    ''' <summary>
    ''' Only Id is given here; the ribbon's IRibbonControl in Office also exposes Context and Tag,
    ''' which this stub leaves out.
    ''' </summary>
    ReadOnly Property Id As String
End Interface

''' <summary>One ribbon element; tabs, groups and menus hold others in Controls.</summary>
Public Class ADXRibbonControl
    Inherits Component
    Implements IRibbonControl

    Public Sub New(container As IContainer)
        container.Add(Me)
    End Sub

    Public Property Id As String Implements IRibbonControl.Id
    Public Property Caption As String
    Public Property Enabled As Boolean = True
    Public Property Ribbons As ADXRibbons
    Public Property Image As Integer
    Public Property ImageList As ImageList
    Public Property ImageTransparentColor As Color
    Public Property ScreenTip As String
    Public Property Size As ADXRibbonXControlSize
    Public ReadOnly Property Controls As New Collection(Of ADXRibbonControl)
End Class

Public Class ADXRibbonTab
    Inherits ADXRibbonControl
    Public Sub New(container As IContainer)
        MyBase.New(container)
    End Sub
End Class

Public Class ADXRibbonGroup
    Inherits ADXRibbonControl
    Public Sub New(container As IContainer)
        MyBase.New(container)
    End Sub
End Class

Public Class ADXRibbonMenu
    Inherits ADXRibbonControl
    Public Sub New(container As IContainer)
        MyBase.New(container)
    End Sub
End Class

Public Class ADXRibbonSeparator
    Inherits ADXRibbonControl
    Public Sub New(container As IContainer)
        MyBase.New(container)
    End Sub
End Class

Public Class ADXRibbonItem
    Inherits ADXRibbonControl
    Public Sub New(container As IContainer)
        MyBase.New(container)
    End Sub
End Class

Public Class ADXRibbonButton
    Inherits ADXRibbonControl

    Public Sub New(container As IContainer)
        MyBase.New(container)
    End Sub

    Public Event OnClick(sender As Object, control As IRibbonControl, pressed As Boolean)

    Public Sub PerformClick()
        RaiseEvent OnClick(Me, Me, False)
    End Sub
End Class

Public Class ADXRibbonCustomComboBox
    Inherits ADXRibbonControl

    Public Sub New(container As IContainer)
        MyBase.New(container)
    End Sub

    Public ReadOnly Property Items As New Collection(Of ADXRibbonItem)
    Public Property Text As String

    Public Event OnChange(sender As Object, control As IRibbonControl, text As String)

    ''' <summary>The user typed or picked a text: it becomes Text, then OnChange is raised.</summary>
    Public Sub PerformChange(value As String)
        Text = value
        RaiseEvent OnChange(Me, Me, value)
    End Sub
End Class

Public Class ADXRibbonComboBox
    Inherits ADXRibbonCustomComboBox
    Public Sub New(container As IContainer)
        MyBase.New(container)
    End Sub
End Class

''' <summary>Ribbon controls added to the context menus that ContextMenuNames names.</summary>
Public Class ADXRibbonContextMenu
    Inherits ADXRibbonControl

    Public Sub New(container As IContainer)
        MyBase.New(container)
    End Sub

    Public ReadOnly Property ContextMenuNames As New List(Of String)
End Class
