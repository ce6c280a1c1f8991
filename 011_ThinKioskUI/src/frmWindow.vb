' Declares the state held by a ribbon-style window: a web layout control, a splash-screen form, a
' list of secondary connectors, a closing power action and flags, volume-key codes, counters, and
' a connector object bound to the form. It also imports the user32 EnableMenuItem function and its
' menu flag constants.
Imports ThinKiosk.Configuration.Profile
Imports System.Runtime.InteropServices
Imports ThinKiosk.Common
Imports ThinKiosk.Configuration
Imports System.Threading
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.Skins
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraEditors.Repository
Imports ThinKiosk.Connector
Imports PrileRex.Connector.Clients
Imports ThinKiosk.Common.UI
Imports ThinKiosk.Web.Controls
Imports PrileRex.Core.Extensions
Imports ThinKiosk.Display
Imports DevExpress.XtraEditors.TileControlActions
Imports PrileRex.Connector.Controls
Imports DevExpress.XtraBars.Ribbon.BackstageView
Imports PrileRex.Core.Windows.Extensions
Imports ThinKiosk.Resources
Imports System.ServiceProcess
Imports DevExpress.XtraBars
Imports ThinKiosk.Resources.Localization
Imports ThinKiosk.ConnectorClient
Imports PrileRex.Core.Instrumentation

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class frmWindow
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    'Required by the Windows Form Designer

    Friend WithEvents webBrowserControl As Web.Controls.WebLayout

    Private _frmSplashScreen As frmSplashScreen
    ''' <summary>
    ''' Starts as an empty list rather than Nothing, so code can add to it or loop over it without a
    ''' null check.
    ''' </summary>
    Private _UseSecondaryBrokers As New List(Of ThinKiosk.Configuration.Profile.Connector)


    'Closing power actions
    Public ClosePowerAction As PowerAction
    Public ClosePowerActionEnabled As Boolean

    Public HideOnFirstLoad As Boolean

    ''' <summary>
    ''' These are the standard Windows virtual-key codes for the media volume keys: 173 is mute, 174
    ''' is down and 175 is up.
    ''' </summary>
    Private Const VK_VOLUME_DOWN As Integer = 174
    Private Const VK_VOLUME_UP As Integer = 175
    Private Const VK_VOLUME_MUTE As Integer = 173

    Private _processingLogonAPICount As Integer
    Private _securityCentreDialogActive As Boolean
    Private _wifiAdapterDialogActive As Boolean

    ''' <summary>
    ''' Passes straight through to user32 EnableMenuItem, which returns the item's previous state,
    ''' or -1 if the menu has no such item.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="EnableMenuItem")>
    Private Shared Function EnableMenuItem(
    ByVal hMenu As IntPtr,
    ByVal uIDEnableItem As Integer,
    ByVal uEnable As Integer) As Integer
    End Function

    ''' <summary>
    ''' HTCAPTION is the Windows hit-test value for the title bar. The MF flags below are combined
    ''' with Or, and MF_BYCOMMAND means uIDEnableItem is a command ID rather than a position.
    ''' </summary>
    Private Const HTCAPTION = 2
    Private Const MF_BYCOMMAND = &H0
    Private Const MF_ENABLED = &H0
    Private Const MF_GRAYED = &H1
    Private Const MF_DISABLED = &H2
    Private _frmWindowsUpdate As frmWindowsUpdate
    Private _licenseCheckCounter As Integer
    Private _windowsUpdateCounter As Integer

    Private _connectorLoggedOn As Boolean
    Private _connectorCredentials As Variables.LogonAPIObject
    ''' <summary>
    ''' It is created together with the form and receives a reference to it, and ReadOnly keeps it
    ''' from being replaced later.
    ''' </summary>
    Private ReadOnly _thinkioskConector As New TSConnector(Me)
    Private _motdShown As Boolean


End Class
