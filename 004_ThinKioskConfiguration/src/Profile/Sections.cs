using System;
using System.Collections.Generic;
using System.Drawing;

// The sections of TKProfile. Their class names appear nowhere else: the property names are
// what the parts and the JSON of a profile use, odd spellings included.
namespace ThinKiosk.Configuration.Profile
{
    public class ThinKioskConfig
    {
        public KioskMode KioskMode { get; set; }
        public bool CanClose { get; set; }
        public bool EnableShellMonitoring { get; set; }
        public bool DontRestartOnHardError { get; set; }
        public bool ExcludeSystemAccountFromPolicy { get; set; }
        public bool EnableSRWTray { get; set; }
        public ValueBool<string> EnablePulldownMenu { get; set; } = new ValueBool<string>();
        public bool FlipProcessNames { get; set; }
        public bool ApplyPolicyWhenUIActive { get; set; }
        public bool ShowTaskbar { get; set; }
        public int DelayStartupSeconds { get; set; }
        public SecureRemoteWorkerConfig SecureRemoteWorker { get; set; } = new SecureRemoteWorkerConfig();
        public WatermarkingConfig Watermarking { get; set; } = new WatermarkingConfig();
        public KioskBarConfig KioskBar { get; set; } = new KioskBarConfig();
        public DeviceAutoLoginConfig DeviceAutoLogin { get; set; } = new DeviceAutoLoginConfig();
    }

    public class SecureRemoteWorkerConfig
    {
        public bool StopService { get; set; }
        public string LaunchTitle { get; set; }
        public List<string> LaunchMessage { get; set; } = new List<string>();
        public bool PreventComms { get; set; }
        public bool EnableSessionPassword { get; set; }
        public bool SessionPasswordUseLDAPAuthProvider { get; set; }
        public bool RequireComplexSessionPassword { get; set; }
        public int SessionPasswordMinimumLength { get; set; }
    }

    public class WatermarkingConfig
    {
        public bool WatermarkEnabled { get; set; }
        public string ImagePath { get; set; }
        public List<string> AltText { get; set; } = new List<string>();
        public Color FontColor { get; set; }
        public FontSize FontSize { get; set; }
        public int TransparencyPercent { get; set; }
        public ValueBool<Color> Backcolor { get; set; } = new ValueBool<Color>();
        public ImageAlignment ImageAlignment { get; set; }
        public bool UseAllDisplays { get; set; }
    }

    public class KioskBarConfig
    {
        public bool UseAllDisplays { get; set; }
        public bool AlwaysOnTop { get; set; }
        public bool UseBackgroundAppearance { get; set; }
        public bool EnableLogging { get; set; }
        public bool ShowTray { get; set; }
        public bool BlockTrayInteraction { get; set; }
        public bool BlockBalloonTips { get; set; }
        public bool BlockCalendar { get; set; }
        public Clock TimeFormat { get; set; }
        public DateDisplay DateFormat { get; set; }
        public bool AllowWindowControl { get; set; }
        public bool AllowWindowControlExclusions { get; set; }
        public bool AllowTaskButtonExclusions { get; set; }
        public List<string> WindowControlExclusions { get; set; } = new List<string>();
        public List<string> TaskButtonExclusions { get; set; } = new List<string>();
        public ValueBool<List<string>> LimitTrayApps { get; set; } = new ValueBool<List<string>>(false, new List<string>());
        public bool LimitTrayAppsPrevent { get; set; }
        public bool UseGrouping { get; set; }
        public ValueBool<int> Stacking { get; set; } = new ValueBool<int>();
        public bool UseExpandClick { get; set; }
        public bool UseExpandOver { get; set; }
        public bool UseAutoExpand { get; set; }
        public bool PrioritiseWhenHidden { get; set; }
        public bool UseTaskPreview { get; set; }
        public KioskBarHoverTime HoverTime { get; set; }
        public bool ShowKeyboardLayout { get; set; }
    }

    public class DeviceAutoLoginConfig
    {
        public AutoLoginType AutoLoginType { get; set; }
        public bool IgnoreShiftOverride { get; set; }
        public Credential Credentials { get; set; } = new Credential();
    }

    public class AppearanceConfig
    {
        public ValueBool<string> CustomTitle { get; set; } = new ValueBool<string>();
        public Theme Theme { get; set; }
        public int WindowPercent { get; set; }
        public bool ShowMaximised { get; set; }
        public bool NoWindowResizing { get; set; }
        public LanguageConfig Language { get; set; } = new LanguageConfig();
        public SplashScreenConfig SplashScreen { get; set; } = new SplashScreenConfig();
        public RibbonStatusBarConfig RibbonStatusBar { get; set; } = new RibbonStatusBarConfig();
    }

    public class LanguageConfig
    {
        public bool UseUSAFlag { get; set; }
        public bool UseSwissFlag { get; set; }
        public bool RetainLastLanguage { get; set; }
        public ValueBool<LanguageCode> UseLanguage { get; set; } = new ValueBool<LanguageCode>();
    }

    public class SplashScreenConfig
    {
        public bool Hide { get; set; }
        public ValueBool<string> CustomImage { get; set; } = new ValueBool<string>();
    }

    public class RibbonStatusBarConfig
    {
        public Clock Clock { get; set; }
        public bool HideRibbon { get; set; }
        public bool SmallRibbon { get; set; }
        public bool MinimiseRibbon { get; set; }
        public bool HideDisplay { get; set; }
        public bool HidePrinter { get; set; }
        public bool HideLogoff { get; set; }
        public bool HideKeyboard { get; set; }
        public bool HideVolume { get; set; }
        public bool ShowAudioSelection { get; set; }
        public bool ShowAudioGroupName { get; set; }
        public bool HideShutdown { get; set; }
        public bool HideMouse { get; set; }
        public bool HideRestart { get; set; }
        public bool HideLockScreen { get; set; }
        public bool HideScreenShot { get; set; }
        public bool HideConnectionIcon { get; set; }
        public bool HideBattery { get; set; }
        public bool HideAbout { get; set; }
        public bool HideLanguage { get; set; }
        public bool HideUnlock { get; set; }
        public bool HideWiFiLan { get; set; }
        public bool HideBluetooth { get; set; }
        public bool HideDateTime { get; set; }
        public bool ShowTouchKeyboard { get; set; }
        public bool HideAudio { get; set; }
        public bool ShowTabsInRibbon { get; set; }
        public bool ShowOppositeTab { get; set; }
        public bool UseThinKioskDisplaySettings { get; set; }
    }

    public class ApplicationsConfig
    {
        public bool Enabled { get; set; }
        public LoginOptionsConfig LoginOptions { get; set; } = new LoginOptionsConfig();
        public LDAPIntegrationConfig LDAPIntegration { get; set; } = new LDAPIntegrationConfig();
        public List<LocalApplication> LocalApplications { get; set; } = new List<LocalApplication>();
        public VDIConnectorsConfig VDIConnectors { get; set; } = new VDIConnectorsConfig();
        public WorkspaceControlConfig WorkspaceControl { get; set; } = new WorkspaceControlConfig();
        public WallPaperType WallPaperType { get; set; }
        public WallPaperColour WallPaperColour { get; set; }
        public Color SolidColour { get; set; }
        public string CustomWallPaper { get; set; }
        public Color TileTextColour { get; set; }
        public bool HideConnectorIconText { get; set; }
        public bool HideGroupTitleText { get; set; }
        public ValueBool<string> DesktopGroupText { get; set; } = new ValueBool<string>();
        public ValueBool<string> LocalApplicationGroupText { get; set; } = new ValueBool<string>();
        public ValueBool<string> ApplicationGroupText { get; set; } = new ValueBool<string>();
        public ValueBool<string> WebsitesGroupText { get; set; } = new ValueBool<string>();
        public ValueBool<string> IconCaption { get; set; } = new ValueBool<string>();
        public bool MergeLocalAndRemoteIcons { get; set; }
        public bool MergeAppsAndWebsites { get; set; }
        public bool MergeRemoteAppAndDesktopIcons { get; set; }
        public bool ShowQuickFind { get; set; }
        public bool DontHideThinKioskWithResource { get; set; }
        public bool DisplayConnectorNameOnResource { get; set; }
    }

    public class LoginOptionsConfig
    {
        public List<string> Domains { get; set; } = new List<string>();
        public bool RetainLastUsername { get; set; }
        public bool RetainLastDomainname { get; set; }
        public bool RetainLastUserPassword { get; set; }
        public bool DontScrubCredentials { get; set; }
        public bool OnlyAllowConfiguredDomains { get; set; }
        public ValueBool<Point> LoginDialogOffset { get; set; } = new ValueBool<Point>();
        public ValueBool<bool> SetMgmtDeviceNameOnConnectorLogon { get; set; } = new ValueBool<bool>();
        public ValueBool<bool> SetMgmtDeviceNameOnHorizonClientLogon { get; set; } = new ValueBool<bool>();
        public bool DontAutoLoginAtStartup { get; set; }
        public bool ShowOnAppsTabSwitch { get; set; }
        public bool NonModal { get; set; }
        public bool ShowAfterFailedLogin { get; set; }
        public ValueBool<int> LogoffInterval { get; set; } = new ValueBool<int>();
        public bool LogoffIntervalWithActiveSession { get; set; }
        public bool LogoffOnSessionLaunch { get; set; }
        public bool CloseSessionsOnLogoff { get; set; }
        public bool CloseSessionsOnSessionLock { get; set; }
        public bool CloseSessionsOnConsoleDisconnect { get; set; }
        public bool RefreshResourcesOnSessionUnlock { get; set; }
        public bool RefreshResourcesOnConsoleConnect { get; set; }
        public bool ShowLoginAfterAutomaticLogoff { get; set; }
        public bool DisableLoginCancelButton { get; set; }
        public bool CheckLocationBeaconsAtLogin { get; set; }
        public ValueBool<PowerAction> ManualLogoffAction { get; set; } = new ValueBool<PowerAction>();
        public ValueBool<Credential> AutoConnectorLogin { get; set; } = new ValueBool<Credential>(false, new Credential());
        public ValueBool<string> LegalWarning { get; set; } = new ValueBool<string>();
    }

    public class LDAPIntegrationConfig
    {
        public bool Enabled { get; set; }
        public string Username { get; set; }
        public string Password { get; set; }
        public bool OnlyShowLDAPWhenPasswordExpired { get; set; }
        public bool Secure { get; set; }
        public bool ValidateConnectorLogins { get; set; }
        public bool PrependDomainToUsername { get; set; }
        public bool RetryLoginAfterPasswordChange { get; set; }
        public bool HideDomainList { get; set; }
        public List<string> PasswordPolicy { get; set; } = new List<string>();
        public List<string> Domains { get; set; } = new List<string>();
    }

    public class VDIConnectorsConfig
    {
        public List<Connector> Connectors { get; set; } = new List<Connector>();
        public bool EnableTLS11 { get; set; }
        public bool EnableTLS12 { get; set; }
        public bool DisableSSL30 { get; set; }
        public bool DisableTLS10 { get; set; }
        public bool DisplayConnectorNameOnErrors { get; set; }
        public bool AllowOtherConnectorsWithWVD { get; set; }
        public bool PreLaunchCitrixReceiver { get; set; }
        public bool EnableReceiverPassthroughAuth { get; set; }
        public bool DontAutoAcceptCitrixPrompts { get; set; }
        public bool DisableCitrixDesktopViewer { get; set; }
        public bool EnableCitrixDesktopViewer { get; set; }
        public bool CitrixDesktopViewerFullScreenStartup { get; set; }
        public bool PromptWhenPasswordExpiring { get; set; }
        public bool AllowDesktopRestart { get; set; }
        public bool DontShowRestartErrors { get; set; }
        public bool DontDisableRDSCertPrompt { get; set; }
        public bool DisableRDSIdentitiyChecking { get; set; }
        public bool EnableRDGatewaySSO { get; set; }
        public bool UnpinRDPConnectionBar { get; set; }
        public bool DisableRDPConnectionBar { get; set; }
        public bool DisableHorizonCertChecking { get; set; }
        public bool DisableHorizonCurrentUserLogin { get; set; }
        public bool LetHorizonHandleAuth { get; set; }
        public bool DisableHorizonShadeMenuBar { get; set; }
        public bool AlwaysOnTop { get; set; }
        public HorizonUSBOptions USBStartOptions { get; set; } = HorizonUSBOptions.NotSet;
        public HorizonUSBOptions USBInsertOptions { get; set; } = HorizonUSBOptions.NotSet;
        public bool LaunchAppDetection { get; set; }
    }

    public class WorkspaceControlConfig
    {
        public bool DontOnResourceRefresh { get; set; }
        public bool DontDisplayActiveSessionReconnect { get; set; }
        public bool DontAutoReconnectSingleActiveSession { get; set; }
        public bool DontAutoLaunchSingleResource { get; set; }
        public ValueBool<List<string>> AutoLaunchResourceName { get; set; } = new ValueBool<List<string>>(false, new List<string>());
        public ValueBool<int> AutoLaunchDelay { get; set; } = new ValueBool<int>();
        public ValueBool<Point> RetryOnLaunchFailure { get; set; } = new ValueBool<Point>();
        public ValueBool<PowerAction> EndOfSessionAction { get; set; } = new ValueBool<PowerAction>();
        public ValueBool<List<string>> EndOfSessionEndProcesses { get; set; } = new ValueBool<List<string>>(false, new List<string>());
    }

    public class SecureBrowser
    {
        public bool Enabled { get; set; }
        public bool DisplayFirst { get; set; }
        public bool EnableTabbedBrowsing { get; set; }
        public bool AlwayOpenLinksInNewTab { get; set; }
        public BrowserEngineTypes DefaultBrowserEngine { get; set; }
        public ValueBool<string> IconCaption { get; set; } = new ValueBool<string>();
        public bool HideRefresh { get; set; }
        public bool HideHome { get; set; }
        public bool HideGo { get; set; }
        public bool EnableContextMenu { get; set; }
        public bool DisableAddressBarEditing { get; set; }
        public bool HideAddressBar { get; set; }
        public bool EnableShortcutKeys { get; set; }
        public bool DisableSciptingErrors { get; set; }
        public bool HideProgressBar { get; set; }
        public bool SupressSSLErrors { get; set; }
        public bool HidePrint { get; set; }
        public bool HideForwardBackButtons { get; set; }
        public bool HideResetBrowserSession { get; set; }
        public bool EnableClearCache { get; set; }
        public bool DisableCertificateRevocationChecking { get; set; }
        public ValueBool<BrowserStandards> EnableBrowserStandards { get; set; } = new ValueBool<BrowserStandards>();
        public bool LogoffVDIResourcesAfterSessionLaunch { get; set; }
        public bool ClearSessionAfterLogoff { get; set; }
        public bool DontRedirectLogoffToLogonPage { get; set; }
        public bool ManualLogoffRedirect { get; set; }
        public bool AlwaysRedirectHomePage { get; set; }
        public bool DontBlockPopups { get; set; }
        public bool BlockFileDownloads { get; set; }
        public bool PrintDirectly { get; set; }
        public bool HandleBrowserCalls { get; set; }
        public bool RequireHttpsInTrustedZone { get; set; }
        public bool ClearBrowserCacheOnAppExit { get; set; }
        public bool HideDownloadButton { get; set; }
        public ValueBool<string> UserAgent { get; set; } = new ValueBool<string>();
        public ValueBool<string> ExtensionsPath { get; set; } = new ValueBool<string>();
        public bool HideExtensionsButton { get; set; }
        public bool DisableUsbAutoDetect { get; set; }
        public bool ShowDevToolsMenu { get; set; }
        public bool EnableTabDragging { get; set; }
        public CEFProxyServerFlags CEFProxyType { get; set; }
        public List<SecureBrowserSite> Sites { get; set; } = new List<SecureBrowserSite>();
        public UrlFiltersConfig UrlFilters { get; set; } = new UrlFiltersConfig();
    }

    public class UrlFiltersConfig
    {
        public bool Enabled { get; set; }
        public UrlFilterAction DefaultAction { get; set; }
        public bool PassiveMode { get; set; }
        public bool EnableRuleLogging { get; set; }
        public string BlockedUrlTitle { get; set; }
        public string BlockedUrlMessage { get; set; }
        public List<UrlFilterRule> Rules { get; set; } = new List<UrlFilterRule>();
    }

    public class ComputerSettingsConfig
    {
        public AuthenticationSettingsConfig AuthenticationSettings { get; set; } = new AuthenticationSettingsConfig();
        public RestrictionsConfig Restrictions { get; set; } = new RestrictionsConfig();
        public LockScreenConfig LockScreen { get; set; } = new LockScreenConfig();
        public ScriptConfig StartupScript { get; set; } = new ScriptConfig();
        public ScriptConfig LoginScript { get; set; } = new ScriptConfig();
        public ScriptConfig LogoffScript { get; set; } = new ScriptConfig();
        public PowerOptionsConfig PowerOptions { get; set; } = new PowerOptionsConfig();
        public PrivacySettings PrivacySettings { get; set; } = new PrivacySettings();
        public ProxyServerSettingsConfig ProxyServerSettings { get; set; } = new ProxyServerSettingsConfig();
        public List<RegistryValue> RegistrySettings { get; set; } = new List<RegistryValue>();
        public SessionSecurityConfig SessionSecurity { get; set; } = new SessionSecurityConfig();
        public SessionSettingsConfig SessionSettings { get; set; } = new SessionSettingsConfig();
    }

    public class AuthenticationSettingsConfig
    {
        public bool HelperWindowEnabled { get; set; }
        public bool AllowLogoff { get; set; }
        public bool AllowShutdown { get; set; }
        public bool AllowRestart { get; set; }
        public List<Guid> DisplayOrder { get; set; } = new List<Guid>();
        public List<LocalApplication> Applications { get; set; } = new List<LocalApplication>();
        public List<SecureBrowserSite> Sites { get; set; } = new List<SecureBrowserSite>();
    }

    public class RestrictionsConfig
    {
        public bool DontRestrictCommandPrompt { get; set; }
        public bool DontRestrictRegistryTools { get; set; }
        public bool DontRestrictControlPanel { get; set; }
        public List<ControlPanelSettingsPageVisibility> CPLSettings { get; set; } = new List<ControlPanelSettingsPageVisibility>();
        public bool DontBreakHTTPAssociation { get; set; }
        public bool DontRestrictTaskManager { get; set; }
        public bool DontRestrictRun { get; set; }
        public bool DontRestrictHelp { get; set; }
        public bool DontRestrictPrintScreen { get; set; }
        /// <summary>
        /// One bit a drive letter, A the lowest.
        /// </summary>
        public ValueBool<long> DontRestrictDriveAccess { get; set; } = new ValueBool<long>();
        public CADScreenConfig CADScreen { get; set; } = new CADScreenConfig();
    }

    public class CADScreenConfig
    {
        public bool DontRestrictCAD { get; set; }
        public bool DontRestrictLogoff { get; set; }
        public bool DontRestrictFastUserSwitching { get; set; }
        public bool DontRestrictRestart { get; set; }
        public bool DontRestrictLock { get; set; }
        public bool DontRestrictShutdown { get; set; }
        public bool DontRestrictUtilMan { get; set; }
        public bool DontRestrictChangePwd { get; set; }
    }

    public class LockScreenConfig
    {
        public bool Enabled { get; set; }
        public bool AllowLogoff { get; set; }
        public bool AllowShutdown { get; set; }
        public bool AllowRestart { get; set; }
    }

    public class ScriptConfig
    {
        public bool Enabled { get; set; }
        public bool Visible { get; set; }
        public ScriptType Type { get; set; }
        public List<string> Data { get; set; } = new List<string>();
        public int Timeout { get; set; }
    }

    public class PowerOptionsConfig
    {
        /// <summary>
        /// Ticks since midnight.
        /// </summary>
        public ValueBool<long> ShutdownAt { get; set; } = new ValueBool<long>();
        public ValueBool<long> RestartAt { get; set; } = new ValueBool<long>();
        public int WarningDuration { get; set; }
        public bool DontForce { get; set; }
        public bool SurpressWarnings { get; set; }
        public ValueBool<long> TurnMonitorOffAfter { get; set; } = new ValueBool<long>();
        public ValueBool<long> TurnHarddiskOffAfter { get; set; } = new ValueBool<long>();
        public ValueBool<long> GotoSleepAfter { get; set; } = new ValueBool<long>();
        public bool RequirePasswordAfterSleep { get; set; }
        public bool EnableHybridSleep { get; set; }
    }

    public class ProxyServerSettingsConfig
    {
        public bool ApplyProxySettings { get; set; }
        public bool ProxyAutoDectect { get; set; }
        public ValueBool<string> UseScript { get; set; } = new ValueBool<string>();
        public bool ProxyEnable { get; set; }
        public bool UseSameProxy { get; set; }
        public List<string> ExcludeAddress { get; set; } = new List<string>();
        public bool OverrideProxy { get; set; }
        public string ProxyAddress { get; set; }
        public int Port { get; set; }
        public string HTTPProxyAddress { get; set; }
        public int HTTPPort { get; set; }
        public string SocksProxyAddress { get; set; }
        public int SocksPort { get; set; }
        public string SecureProxyAddress { get; set; }
        public int SecurePort { get; set; }
        public string FTPProxyAddress { get; set; }
        public int FTPPort { get; set; }
        public bool PrivDiscUiShown { get; set; }
        public bool EnableHttp1_1 { get; set; }
        public bool ProxyHttp1_1 { get; set; }
        public bool WarnOnIntranet { get; set; }
        public bool UrlEncoding { get; set; }
        public bool PrivacyAdvanced { get; set; }
        public bool DisableCachingOfSSLPages { get; set; }
        public bool WarnonZoneCrossing { get; set; }
        public bool CertificateRevocation { get; set; }
        public bool EnableNegotiate { get; set; }
        public bool EnableAutodial { get; set; }
        public bool NoNetAutodial { get; set; }
        public bool GlobalUserOffline { get; set; }
        public bool ShowPunyCode { get; set; }
        public bool EnablePunyCode { get; set; }
        public bool DisableIDNPrompt { get; set; }
        public bool WarnonBadCertRecving { get; set; }
        public bool WarnOnPostRedirect { get; set; }
        public int MaxConnectionsPerServer { get; set; }
        public int MaxConnectionsPer1_0Server { get; set; }
        public string MimeExclusionListForCache { get; set; }
        public string AutoConfigProxy { get; set; }
        public string UseSchannelDirectly { get; set; }
        public string WarnOnPost { get; set; }
        public string ZonesSecurityUpgrade { get; set; }
        public string SecureProtocols { get; set; }
    }

    public class SessionSecurityConfig
    {
        public ValueBool<int> PerformIdleAction { get; set; } = new ValueBool<int>();
        public PowerAction PerformIdleActionAction { get; set; }
        public bool IdleOnlyWithNoRemoteResources { get; set; }
        public ValueBool<PowerAction> ThinKioskShutdownAction { get; set; } = new ValueBool<PowerAction>();
    }

    public class SessionSettingsConfig
    {
        public ValueBool<int> SetLocalVolume { get; set; } = new ValueBool<int>();
        public bool VolumeMuted { get; set; }
        public bool EnableVolumeHotKey { get; set; }
        public ValueBool<Color> SetBackgroundColour { get; set; } = new ValueBool<Color>();
        public ValueBool<int> ControlScreenSaver { get; set; } = new ValueBool<int>();
        public bool PasswordProtectScreenSaver { get; set; }
        public ValueBool<int> DeleteLocalProfiles { get; set; } = new ValueBool<int>();
        public bool PreventAddingPrinters { get; set; }
        public bool PreventRemovingPrinters { get; set; }
        public bool DontAllowWiFiChanges { get; set; }
        public bool UseWindowsNetworkSettings { get; set; }
        public bool HideOpenConnectionsLink { get; set; }
        public bool DisableUserInit { get; set; }
        public bool PersistUserInit { get; set; }
        public bool PerformActiveSetup { get; set; }
        public bool EnableUWPSupport { get; set; }
        public bool EnableProjectHotKey { get; set; }
        public bool EnableWindowsUpdates { get; set; }
        public bool PreventWin7EOSMessages { get; set; }
        public ValueBool<int> MousePrimaryButton { get; set; } = new ValueBool<int>();
        public MagicFilterConfig MagicFilter { get; set; } = new MagicFilterConfig();
    }

    public class MagicFilterConfig
    {
        public bool PassCADtoVDISessions { get; set; }
        public bool PassWINLtoVDISessions { get; set; }
        public bool EnableDebugLogging { get; set; }
        public bool DisableEnhanced { get; set; }
        public ValueBool<int> RDPDelay { get; set; } = new ValueBool<int>();
        public ValueBool<int> ICADelay { get; set; } = new ValueBool<int>();
        public ValueBool<int> HorizonDelay { get; set; } = new ValueBool<int>();
        public ValueBool<List<string>> RehookWindows { get; set; } = new ValueBool<List<string>>(false, new List<string>());
    }

    public class EndPointProtectionConfig
    {
        public SecurityCentreConfig SecurityCentre { get; set; } = new SecurityCentreConfig();
        public FirewallSettingsConfig FirewallSettings { get; set; } = new FirewallSettingsConfig();
        public WindowsUpdateConfig WindowsUpdate { get; set; } = new WindowsUpdateConfig();
    }

    public class SecurityCentreConfig
    {
        public bool Enabled { get; set; }
        public bool AVEnabled { get; set; }
        public bool ASEnabled { get; set; }
        public bool FWEnabled { get; set; }
        public bool WUEnabled { get; set; }
        public bool DisplayMessage { get; set; }
        public UserMessage Message { get; set; } = new UserMessage();
        public ContinueAction MessageAction { get; set; }
        public bool ContinueChecks { get; set; }
    }

    public class FirewallSettingsConfig
    {
        public bool Enabled { get; set; }
        public bool FirewallState { get; set; }
        public FirewallConnectionActionInbound InboundConnection { get; set; }
        public FirewallConnectionActionOutbound OutboundConnection { get; set; }
        public bool DropEstablishedConnections { get; set; }
        public bool DisableExistingFirewallRules { get; set; }
        public bool HideNotifications { get; set; }
        public bool ApplyCustomRules { get; set; }
        public List<FirewallRule> FirewallRules { get; set; } = new List<FirewallRule>();
        public ValueBool<int> ReapplyFirewallSettings { get; set; } = new ValueBool<int>();
        public UserMessage UserNotificationMessage { get; set; } = new UserMessage();
        public ContinueAction ContinueAfterNotificationMessage { get; set; }
        public bool StopTKStart { get; set; }
    }

    /// <summary>
    /// The update checks shared by the access policies and the start-up checks.
    /// </summary>
    public class UpdateAgeConfig
    {
        public ValueBool<int> UpdatesOlderThan { get; set; } = new ValueBool<int>();
        public ValueBool<int> DefinitionUpdatesOlderThan { get; set; } = new ValueBool<int>();
        public ValueBool<List<string>> IgnoreUpdates { get; set; } = new ValueBool<List<string>>(false, new List<string>());
        public ValueBool<List<string>> IncludeUpdates { get; set; } = new ValueBool<List<string>>(false, new List<string>());
        public bool Ignore3rdPartyDrivers { get; set; }
        public ValueBool<List<WindowsPatch>> SelectedUpdatesInstalled { get; set; } = new ValueBool<List<WindowsPatch>>(false, new List<WindowsPatch>());
        public UserMessage FailedUpdateCheckMessage { get; set; } = new UserMessage();
    }

    public class WindowsUpdateConfig : UpdateAgeConfig
    {
        public bool Enabled { get; set; }
        public ValueBool<string> UseWSUSServer { get; set; } = new ValueBool<string>();
        public int DetectionDays { get; set; }
        public bool DisplayOnNeverPerformedCheck { get; set; }
        public UserMessage NeverPerformedCheckMessage { get; set; } = new UserMessage();
        public ContinueAction ContinueAfterNeverPerformedCheck { get; set; }
        public ValueBool<int> DisplayOnFailedUpdateCheck { get; set; } = new ValueBool<int>();
        public ContinueAction ContinueAfterFailedUpdateCheck { get; set; }
        public WindowsPatchingInstallationAction InstallAction { get; set; }
        public bool DontRestartAfterInstall { get; set; }
        public bool PromptBeforeRestart { get; set; }
        public ValueBool<int> DeferRestartCount { get; set; } = new ValueBool<int>();
        public ValueBool<int> DeferInstallCount { get; set; } = new ValueBool<int>();
        public ValueBool<int> DeferPromptRestartCount { get; set; } = new ValueBool<int>();
        public bool UserNotificationEnabled { get; set; }
        public bool AllUpdatesInstalled { get; set; }
        public UserMessage UserNotificationMessage { get; set; } = new UserMessage();
        public ContinueAction ContinueAfterNotificationMessage { get; set; }
    }

    public class AdministrationConfig
    {
        public string UnlockPassword { get; set; }
        public bool DisableUnlockHotkey { get; set; }
        public bool CloseThinKioskAfterUnlock { get; set; }
        public bool LaunchExplorerAterUnlock { get; set; }
        public bool PromptToCloseWhenAdmin { get; set; }
        public ValueBool<List<string>> PromptToCloseWhenUser { get; set; } = new ValueBool<List<string>>(false, new List<string>());
        public ValueBool<List<string>> ExcludedPolicyGroups { get; set; } = new ValueBool<List<string>>(false, new List<string>());
        public ValueBool<List<string>> IncludedPolicyGroups { get; set; } = new ValueBool<List<string>>(false, new List<string>());
        public ScreenCaptureConfig ScreenCapture { get; set; } = new ScreenCaptureConfig();
    }

    public class ScreenCaptureConfig
    {
        public bool Enabled { get; set; }
        public string SMTPServerName { get; set; }
        public bool SMTPServerSSL { get; set; }
        public int SMTPServerPort { get; set; }
        public bool SMTPRequiresCredentials { get; set; }
        public string SMTPUsername { get; set; }
        public string SMTPPassword { get; set; }
        public string FromAddress { get; set; }
        public string ToAddress { get; set; }
        public string Subject { get; set; }
        public bool ReadonlyDetails { get; set; }
        public bool EmailBodyMandatory { get; set; }
    }

    public class SoftwarePackageInstallationConfig
    {
        public SecureAppsConfig SecureApps { get; set; } = new SecureAppsConfig();
        public bool InstallOnUILaunch { get; set; }
        public bool InstallOnUIClose { get; set; }
        public bool DontInstallOnProfileRefresh { get; set; }
        public bool InstallProfileRefreshUIRunning { get; set; }
        public bool DontInstallOnProfileRefreshLoggedOff { get; set; }
        public bool DontShowInstallPackageListCantDefer { get; set; }
        public ValueBool<int> CanDefer { get; set; } = new ValueBool<int>();
    }

    /// <summary>
    /// A virtual volume made for the session.
    /// </summary>
    public class VolumeConfig
    {
        public bool Enabled { get; set; }
        public int VolumeSize { get; set; }
        public bool VolumeSizeIsMB { get; set; }
        public string VolumeLabel { get; set; }
    }

    public class SecureAppsConfig : VolumeConfig
    {
        public string MountPoint { get; set; }
    }

    public class DriveVolumeConfig : VolumeConfig
    {
        public int DriveLetter { get; set; }
        public bool UseAvailableDriveLetter { get; set; }
    }

    public class DualPersonaConfig : DriveVolumeConfig
    {
        public bool EraseVolumeAfterSession { get; set; }
        public List<string> WritableLocations { get; set; } = new List<string>();
    }

    public class TempStorageConfig : DriveVolumeConfig
    {
        public bool EraseVolumeAfterLogoff { get; set; }
        public bool EraseVolumeAfterReboot { get; set; }
    }

    public class WriteFilterConfig
    {
        public ValueBool<uint> Enabled { get; set; } = new ValueBool<uint>();
    }

    public class WiFiAdapterConfig
    {
        public bool DisplayMessage { get; set; }
        public bool IgnoreNotConnected { get; set; }
        public UserMessage Message { get; set; } = new UserMessage();
        public ContinueAction MessageAction { get; set; }
        public bool ContinueChecks { get; set; }
    }

    public class VMDetectionConfig
    {
        public bool DisplayMessage { get; set; }
        public bool AllowHyperVParent { get; set; }
        public UserMessage Message { get; set; } = new UserMessage();
        public ContinueAction MessageAction { get; set; }
    }

    public class USBConfig
    {
        public bool BlockMassStorageDevices { get; set; }
    }

    public class ClientPathsConfig
    {
        public string CitrixIcons { get; set; } = @"%programfiles(32)%\Citrix\ICA Client\cdviewer.exe";
        public string MicrosoftIcons { get; set; } = @"c:\windows\system32\mstsc.exe";
        public string VMWareIcons { get; set; } = @"C:\Program Files\VMware\VMware View\Client\bin\wswc.exe;%programfiles(32)%\VMware\VMware Horizon View Client\VMware-view.exe";
        public string CitrixApplication { get; set; } = @"%programfiles(32)%\Citrix\ICA Client\";
        public string MicrosoftApplication { get; set; } = @"c:\windows\system32\";
        public string VMWareApplication { get; set; } = @"C:\Program Files\VMware\VMware View\Client\bin\;%programfiles(32)%\VMware\VMware Horizon View Client";
    }

    public class PrileRexVDAConfig
    {
        public bool Enabled { get; set; }
        public bool DontSendBatteryInfo { get; set; }
        public bool DontSendWiFiInfo { get; set; }
        public bool DontSendInventoryInfo { get; set; }
        public ValueBool<bool> UpdateDeviceName { get; set; } = new ValueBool<bool>();
    }
}
