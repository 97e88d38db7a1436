' Defines the Outlook add-in module on the Add-in Express base class. Shared registration hooks
' pass COM registration to the base class, a lazily built component container holds the module's
' components, and typed properties expose the running module and the host Outlook application. The
' remaining fields hold the ribbon, command bar, tray icon and menu controls, whose events this
' class can handle.
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports AddinExpress.MSO
Imports Outlook = Microsoft.Office.Interop.Outlook
<GuidAttribute("2F135865-600D-4095-9EE6-73FCC706A3D6"), ProgIdAttribute("MyAddin1.AddinModule")> _
Partial Public Class AddinModule
    Inherits ADXAddinModule

    Private contextMenu1 As ContextMenu
    Friend WithEvents menuItem1 As MenuItem
    Friend WithEvents menuItem2 As MenuItem
    Friend WithEvents menuItem3 As MenuItem
    ''' <summary>
    ''' Of the tray fields, only the menu items and the icon are WithEvents, so only they can bind
    ''' event handlers through Handles clauses.
    ''' </summary>
    Friend WithEvents notifyIcon1 As NotifyIcon
#Region " Component Designer generated code "

    ''' <summary>
    ''' Stays Nothing until GetContainer first runs.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Public Overrides Function GetContainer() As System.ComponentModel.IContainer
        ' Creating the container only once means every later call returns the same container, so
        ' all components added to it share one lifetime.
        If components Is Nothing Then
            components = New System.ComponentModel.Container
        End If

        Return components
    End Function

    ''' <summary>
    ''' .NET COM registration calls this with the type being registered, and ADXRegister does the
    ''' add-in registration for it.
    ''' </summary>
    <ComRegisterFunctionAttribute()> _
    Public Shared Sub AddinRegister(ByVal t As Type)
        ADXRegister(t)
    End Sub

    <ComUnregisterFunctionAttribute()> _
    Public Shared Sub AddinUnregister(ByVal t As Type)
        ADXUnregister(t)
    End Sub

    Public Overrides Sub UninstallControls()
        MyBase.UninstallControls()
    End Sub

    ''' <summary>
    ''' Shadows hides the base property so callers get an AddinModule without a cast of their own.
    ''' The result is Nothing if the base has none, and the cast throws InvalidCastException if it
    ''' holds another module type.
    ''' </summary>
    Public Shared Shadows ReadOnly Property CurrentInstance() As AddinModule
        Get
            Return CType(ADXAddinModule.CurrentInstance, AddinModule)
        End Get
    End Property
    ''' <summary>
    ''' This assumes Outlook is the host, because the cast to Outlook's _Application interface fails
    ''' when it is not.
    ''' </summary>
    Public ReadOnly Property OutlookApp() As Outlook._Application
        Get
            Return CType(HostApplication, Outlook._Application)
        End Get
    End Property
#End Region

#Region "Outlook Ribbon controls"
    Friend WithEvents ImageList1 As ImageList
    ''' <summary>
    ''' This component passes Outlook application-level events to handlers in this module.
    ''' </summary>
    Friend WithEvents AdxOutlookAppEvents As ADXOutlookAppEvents
    Friend WithEvents AdxCommandBarButton2 As ADXCommandBarButton
    Friend WithEvents AdxCommandBarButton1 As ADXCommandBarButton
    Friend WithEvents AdxCommandBarButton3 As ADXCommandBarButton
    Friend WithEvents AdxRibbonGroup1 As ADXRibbonGroup
    Friend WithEvents AdxRibbonButton1 As ADXRibbonButton
    Friend WithEvents AdxRibbonButton2 As ADXRibbonButton
    Friend WithEvents AdxRibbonButton3 As ADXRibbonButton
    Friend WithEvents AdxRibbonReCheckSingleItem As ADXRibbonButton
    Friend WithEvents AdxRibbonForwardEmailForInspection As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButton4 As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonShowHowItWorks As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonWhiteList As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxCommandBarButton4 As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents AdxCommandBarButton5 As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents AdxCommandBarButton6 As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents AdxCommandBarButton7 As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents AdxCommandBarButton8 As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents ransomSaverMenu As ADXRibbonMenu
    Friend WithEvents adx_rbtn_AddToWhiteList As ADXRibbonButton
    Friend WithEvents Rbnt_WhitelistSendFolder As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxWhitelistSendFolder As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents AdxRibbonButton5 As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents adx_rbtn_AddToPhishSaverWhiteList As ADXRibbonButton
    Friend WithEvents adxPhishWhitelist As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents AdxCommandBarPopup1 As AddinExpress.MSO.ADXCommandBarPopup
    Friend WithEvents AdxCommandBarButton9 As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents AdxCommandBarButton10 As AddinExpress.MSO.ADXCommandBarButton
#End Region

End Class
