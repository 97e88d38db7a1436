' Declares the Add-in Express toolbar, ribbon, menu and context-menu components held by the add-in
' module, including Outlook explorer and inspector bars. Each field is WithEvents, so methods of
' this partial class can bind to it with Handles clauses.
Imports AddinExpress.MSO
Imports AddinExpress


Partial Public Class AddinModule
    Inherits ADXAddinModule

    ''' <summary>
    ''' A WithEvents field raises no handlers while it is Nothing; handlers attach only once a
    ''' component is assigned.
    ''' </summary>
    Private WithEvents AdxCommandBar1 As AddinExpress.MSO.ADXCommandBar
    Private WithEvents AdxRibbonTab1 As AddinExpress.MSO.ADXRibbonTab
    Private WithEvents AdxCommandBar2 As AddinExpress.MSO.ADXCommandBar
    Private WithEvents AdxMainMenu1 As AddinExpress.MSO.ADXMainMenu
    Private WithEvents AdxContextMenu1 As AddinExpress.MSO.ADXContextMenu
    ''' <summary>
    ''' These Outlook explorer-window bars and menus are distinct types from the generic command
    ''' bars above.
    ''' </summary>
    Private WithEvents AdxOlExplorerCommandBar1 As AddinExpress.MSO.ADXOlExplorerCommandBar
    Private WithEvents AdxOlExplorerMainMenu1 As AddinExpress.MSO.ADXOlExplorerMainMenu
    Private WithEvents AdxRibbonContextMenu2 As AddinExpress.MSO.ADXRibbonContextMenu
    Private WithEvents AdxCommandBar3 As AddinExpress.MSO.ADXCommandBar
    Private WithEvents AdxMainMenu2 As AddinExpress.MSO.ADXMainMenu
    Private WithEvents AdxContextMenu2 As AddinExpress.MSO.ADXContextMenu
    Private WithEvents AdxOlExplorerCommandBar2 As AddinExpress.MSO.ADXOlExplorerCommandBar
    Private WithEvents AdxOlExplorerMainMenu2 As AddinExpress.MSO.ADXOlExplorerMainMenu
    Private WithEvents AdxOlInspectorCommandBar1 As AddinExpress.MSO.ADXOlInspectorCommandBar
End Class
