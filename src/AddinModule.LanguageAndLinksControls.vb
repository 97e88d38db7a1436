Imports Microsoft.VisualBasic
Imports AddinExpress.MSO
Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    ''' <summary>
    ''' WithEvents lets this partial class attach handlers with Handles clauses; Private keeps it
    ''' inside AddinModule, while the Friend fields below can be reached from anywhere in the
    ''' assembly.
    ''' </summary>
    Private WithEvents AdxOlInspectorMainMenu1 As AddinExpress.MSO.ADXOlInspectorMainMenu
    Friend WithEvents AdxCB_Language As AddinExpress.MSO.ADXRibbonComboBox
    Friend WithEvents AdxEng As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxCh As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxFr As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxDe As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxIt As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxPo As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxSp As AddinExpress.MSO.ADXRibbonItem
    ''' <summary>
    ''' A command bar button paired with a ribbon button, one for each kind of Office UI.
    ''' </summary>
    Friend WithEvents AdxShowHideLinks As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents AdxRShowHideLinks As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonSeparator1 As ADXRibbonSeparator
End Class
