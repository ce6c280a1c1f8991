using System;
using PrileRex.Core.ComponentModel;

// The enums of the configuration profile. Where the parts of the suite name one value in
// several ways, every spelling is a member and the aliases share its number. Profiles store
// the numbers, so the order of the first name of each value must stay as it is.
namespace ThinKiosk.Configuration.Profile
{
    public enum AutoLoginType { DoNothing, LocalThinKiosk, CustomCredentials, DontAutoLogin, Host }

    public enum KioskMode { ThinKiosk, WindowsShell, SessionReinitializer, SRW = SessionReinitializer, Multiuser }

    // Combo indexes: 12 hour, 24 hour; the ribbon radio group adds "none" as the third entry.
    public enum Clock { Show12, Show24, Hidden, standard = Show12, time = Show12, twentyfour = Show24, none = Hidden, Hide = Hidden, No = Hidden, Simple = Hidden }

    public enum DateDisplay { ShortDate, LongDate, Hidden, Hide = Hidden }

    public enum KioskBarHoverTime { NoDelay, Normal, TwoSeconds }

    // Value order follows the skins: the default style, its dark style, Office 2010 black, blue
    // and silver, Foggy, then the five Office 2007 skins.
    public enum Theme
    {
        Grey, Black, Office2010_Black, Office2010_Blue, Office2010_Silver, Foggy,
        Office2007_Black, Office2007_Blue, Office2007_Green, Office2007_Pink, Office2007_Silver,
        Office2016White,
        Default = Grey, Light = Grey, Office2016Colourful = Grey,
        Dark = Black, Office2016Dark = Black,
        Office2010Black = Office2010_Black, Aquamarine = Office2010_Black, Office2016Black = Office2010_Black,
        Office2010Blue = Office2010_Blue, Blue = Office2010_Blue, Office2016Blue = Office2010_Blue,
        Office2010Silver = Office2010_Silver, Mist = Office2010_Silver,
        Office2007Black = Office2007_Black, Vista = Office2007_Black,
        Office2007Blue = Office2007_Blue, VistaBlue = Office2007_Blue,
        Office2007Green = Office2007_Green, VistaGreen = Office2007_Green,
        Office2007Pink = Office2007_Pink, VistaPink = Office2007_Pink,
        Office2007Silver = Office2007_Silver, VistaSilver = Office2007_Silver
    }

    // Colour picks an image by WallPaperColour; SolidColour paints Applications.SolidColour.
    public enum WallPaperType { Colour, Custom, SolidColour, Solid = Colour, Theme = Colour, None = SolidColour }

    public enum WallPaperColour
    {
        Default, Dark, Green, Blue, Pink, StarFish, TileGrey, TileBlack, TileBlue, TileDarkGrey, TileGreen, TileWhite,
        BubblePink, BubbleLaven, BubbleTeal, BubbleTurq,
        Steel = Default, White_Blue = StarFish, SRWGrey = StarFish, Grey = TileGrey, Black = TileBlack,
        DarkBlue = TileBlue, Blue1 = TileBlue, DarkGrey = TileDarkGrey, ISSGreen = TileGreen, Green1 = TileGreen,
        White = TileWhite, Pattern_Pink = BubblePink, Pinkbub = BubblePink, Pattern_Purple = BubbleLaven, purpbub = BubbleLaven,
        Pattern_Teal = BubbleTeal, turqbub = BubbleTeal, Pattern_Turqoise = BubbleTurq, greenbub = BubbleTurq
    }

    public enum LanguageCode { EN, DE, FR, ES, IT, NL }

    public enum FontSize
    {
        [EditorDescription("Small")] Small,
        [EditorDescription("Medium")] Medium,
        [EditorDescription("Large")] Large
    }

    public enum ImageAlignment { Center, TopLeft, Top, TopRight, Left, Right, BottomLeft, Bottom, BottomRight }

    public enum ConnectorType
    {
        StoreFront, RDS, Horizon, WindowsVirtualDesktop, WindowsVirtualDesktop2, MCS,
        XenApp = StoreFront, ConnectorCitrix = StoreFront,
        RemoteDesktop = RDS, ConnectorRds = RDS,
        VMware = Horizon, ConnectorVmWare = Horizon,
        RDmi = WindowsVirtualDesktop, WVD = WindowsVirtualDesktop, ConnectorWvd = WindowsVirtualDesktop, Client = WindowsVirtualDesktop, Receiver = WindowsVirtualDesktop,
        WVDV2 = WindowsVirtualDesktop2, AVD = WindowsVirtualDesktop2, ConnectorWvd2 = WindowsVirtualDesktop2, ClientV2 = WindowsVirtualDesktop2
    }

    // Radio group values: 0 enabled, 1 disabled, 2 left to the user.
    public enum HorizonUSBOptions { Enabled, Disabled, NotSet }

    public enum LocalApplicationType
    {
        Local, Ica, Rds, View, Drive,
        Application = Local, Executable = Local, LocalApp = Local,
        CitrixICA = Ica, ICAFile = Ica, Citrix = Ica,
        MicrosoftRDP = Rds, RDPFile = Rds, Rdp = Rds,
        HorizonFile = View, Vmware = View,
        NetworkDrive = Drive, HostedApp = Drive
    }

    public enum LocalApplicationWindowStyle { Normal, Hidden, Minimized, Maximized }

    public enum PowerAction
    {
        NoAction, Login, Logoff, Lock, Restart, Shutdown,
        ReturnToLogin = Login, LogOff = Logoff, LogOut = Logoff, LockScreen = Lock, Reboot = Restart
    }

    // A higher value outranks a lower one when start-up checks are merged. Aliases carry the
    // description of their value, as an aliased value may print under any of its names.
    [EditorDefault(Close)]
    public enum ContinueAction
    {
        [EditorDescription("Continue")] Continue,
        [EditorDescription("Continue (No Applications)")] ContinueNoApplication,
        [EditorDescription("Close %PROD_NAME%")] Close,
        [EditorDescription("Continue")] AllowThinKiosk = Continue,
        [EditorDescription("Continue")] AllowTKWithException = Continue,
        [EditorDescription("Continue (No Applications)")] ContinueNoApps = ContinueNoApplication,
        [EditorDescription("Continue (No Applications)")] AllowThinKioskRestricted = ContinueNoApplication,
        [EditorDescription("Continue (No Applications)")] AllowTKWithoutException = ContinueNoApplication,
        [EditorDescription("Continue (No Applications)")] Exception = ContinueNoApplication,
        [EditorDescription("Continue (No Applications)")] Logout = ContinueNoApplication,
        [EditorDescription("Close %PROD_NAME%")] CloseTK = Close,
        [EditorDescription("Close %PROD_NAME%")] CloseThinKiosk = Close,
        [EditorDescription("Close %PROD_NAME%")] Exit = Close,
        [EditorDescription("Close %PROD_NAME%")] Shutdown = Close
    }

    public enum MessageType { Information, Warning, Error }

    public enum ScriptType { BAT, VBS, PS1 }

    public enum ControlPanelSettingsPageVisibility
    {
        System, Devices, Phone, Network, Personalisation, Apps, Accounts, TimeAndLanguage, GamingAccessories,
        EaseOfAccess, Privacy, UpdateAndSecurity
    }

    public enum RegistryValueHive { LocalMachine, CurrentUser, HKCU = CurrentUser }

    public enum RegistryValueType
    {
        REG_SZ, REG_EXPAND_SZ, REG_MULTI_SZ, REG_DWORD, REG_QWORD, REG_BINARY,
        String_expanded = REG_EXPAND_SZ, DWORD = REG_DWORD
    }

    public enum BrowserEngineTypes
    {
        [EditorDescription("Internet Explorer")] IE,
        [EditorDescription("Chromium")] Chromium
    }

    public enum BrowserStandards { Default, IE7, IE8, IE9, IE10, IE11 }

    public enum CEFProxyServerFlags
    {
        [EditorDescription("Use System Proxy Settings")] System,
        [EditorDescription("Direct Connection")] Direct,
        [EditorDescription("Auto Detect")] AutoDetect
    }

    [EditorDefault(Allow)]
    public enum UrlFilterAction
    {
        [EditorDescription("Allow")] Allow,
        [EditorDescription("Block")] Block
    }

    public enum UrlFilterType
    {
        [EditorDescription("Domain")] Domain,
        [EditorDescription("URL Starts With")] UrlPrefix,
        [EditorDescription("Regular Expression")] RegularExpression
    }

    public enum Direction { Inbound, Outbound }

    [Flags]
    public enum FirewallProfile { Domain = 1, Private = 2, Public = 4 }

    public enum FirewallConnectionActionInbound { BlockDefault, BlockDefaultAll, AllowDefault }

    public enum FirewallConnectionActionOutbound { Allow, Block }

    public enum WindowsPatchingInstallationAction { Disabled, Prompt, Automatic }

    public enum OSType
    {
        [EditorDescription("Windows 7")] Windows7,
        [EditorDescription("Windows 8.1")] Windows81,
        [EditorDescription("Windows 10")] Windows10,
        [EditorDescription("Windows 11")] Windows11,
        [EditorDescription("Server 2016")] Server2016,
        [EditorDescription("Server 2019")] Server2019
    }
}

namespace PrileRex.Core.DataTypes
{
    [EditorDefault(NotConfigured)]
    public enum PrivacySettingValues
    {
        [EditorDescription("Not Configured")] NotConfigured,
        [EditorDescription("Allow")] Allow,
        [EditorDescription("Deny")] Deny
    }
}
