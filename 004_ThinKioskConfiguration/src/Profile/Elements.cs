using System;
using System.Collections.Generic;
using System.ComponentModel;
using PrileRex.Core.ComponentModel;
using PrileRex.Core.DataTypes;
using Newtonsoft.Json;

namespace ThinKiosk.Configuration.Profile
{
    /// <summary>
    /// A setting that is switched on or off and carries its value either way.
    /// </summary>
    public class ValueBool<T>
    {
        public ValueBool() { }

        public ValueBool(bool enabled, T data)
        {
            Enabled = enabled;
            Data = data;
        }

        public bool Enabled { get; set; }
        public T Data { get; set; }
    }

    public class Credential
    {
        public string Username { get; set; }
        public string Password { get; set; }
        public string Domain { get; set; }
    }

    public class UserMessageLang
    {
        public string Title { get; set; }
        public List<string> Message { get; set; } = new List<string>();
        public MessageType MessageType { get; set; }
    }

    public class UserMessage
    {
        public UserMessageLang Default { get; set; } = new UserMessageLang();
    }

    public class LocalApplication
    {
        public Guid Id { get; set; }
        public LocalApplicationType Type { get; set; }
        public string Name { get; set; }
        public string ApplicationPath { get; set; }
        public string StartPath { get; set; }
        public string CommandLine { get; set; }
        public LocalApplicationWindowStyle WindowStyle { get; set; }
        public bool AutoLaunch { get; set; }
        public bool AutoRelaunch { get; set; }
        public bool Hide { get; set; }
        public string CustomIcon { get; set; }
        public bool AdminMenu { get; set; }
        public bool ShowOnRibbon { get; set; }
        public bool DisableRedirection { get; set; }
        public bool AppXInstalled { get; set; }
        public List<string> ConnectionFile { get; set; } = new List<string>();
        public string UNCPath { get; set; }
        public string DriveLetter { get; set; }
        public bool UseAvailableDriveLetter { get; set; }
        public bool UseLDAPCredentails { get; set; }
    }

    public class SecureBrowserSite
    {
        public Guid Guid { get; set; }
        public string Name { get; set; }
        public string Uri { get; set; }
        public bool ScrollBars { get; set; }
        public bool Trusted { get; set; }
        public ValueBool<BrowserEngineTypes> BrowserEngine { get; set; } = new ValueBool<BrowserEngineTypes>();
        public bool Shortcut { get; set; }
        public bool AutoLaunch { get; set; }
        public bool Hide { get; set; }
        public bool AdminMenu { get; set; }
        public bool ShowOnRibbon { get; set; }
        public bool OpenInDefaultBrowser { get; set; }
        public bool OpenInSecureBrowser { get; set; }
        public bool OpenasPopup { get; set; }
        public string CustomIcon { get; set; }
        public ValueBool<int> AutoReload { get; set; } = new ValueBool<int>();
    }

    public class ConnectorSettings
    {
        public string Name { get; set; }
        public string ConnectionURI { get; set; }
        public string StoreName { get; set; }
        public bool UseUPNUsername { get; set; }
        public bool SSOEnabled { get; set; }
        public bool DisplayDesktops { get; set; }
        public bool DisplayApplications { get; set; }
        public bool IgnoreSSLErrors { get; set; }
        public ValueBool<string> ResourceFilter { get; set; } = new ValueBool<string>();
    }

    public class Connector
    {
        public ConnectorType Type { get; set; }
        public bool Enabled { get; set; }
        public ConnectorSettings Primary { get; set; } = new ConnectorSettings();
        public bool SecondaryEnabled { get; set; }
        public ConnectorSettings Secondary { get; set; } = new ConnectorSettings();
        public List<string> Beacons { get; set; } = new List<string>();
    }

    public class FirewallRule
    {
        public string Name { get; set; }
        public bool Enabled { get; set; }
        public Direction Direction { get; set; }
        public bool Allowed { get; set; }
        public FirewallProfile Profile { get; set; }
        public ValueBool<string> ProgramPath { get; set; } = new ValueBool<string>();
        public int? Protocol { get; set; }
        public ValueBool<string> LocalPorts { get; set; } = new ValueBool<string>();
        public ValueBool<string> RemotePorts { get; set; } = new ValueBool<string>();
        public ValueBool<string> LocalAddresses { get; set; } = new ValueBool<string>();
        public ValueBool<string> RemoteAddresses { get; set; } = new ValueBool<string>();
    }

    public class RegistryValue
    {
        public bool Enabled { get; set; }
        public RegistryValueHive Hive { get; set; }
        public string Key { get; set; }
        public string ValueName { get; set; }
        public RegistryValueType ValueType { get; set; }
        /// <summary>
        /// For REG_DWORD and REG_EXPAND_SZ this holds a JSON array of strings.
        /// </summary>
        public string ValueData { get; set; }
    }

    public class UrlFilterRule
    {
        public string Name { get; set; }
        public bool Enabled { get; set; }
        public UrlFilterAction Action { get; set; }
        public UrlFilterType FilterType { get; set; }
        public string Filter { get; set; }
    }

    public class WindowsPatch
    {
        public string KB { get; set; }
        public string Name { get; set; }
        public string Description { get; set; }
        public List<OSType> OS { get; set; } = new List<OSType>();
    }

    public class PrivacySettings
    {
        [EditorDescription("Location")] public PrivacySettingValues Location { get; set; }
        [EditorDescription("Camera")] public PrivacySettingValues Camera { get; set; }
        [EditorDescription("Microphone")] public PrivacySettingValues Microphone { get; set; }
        [EditorDescription("Contacts")] public PrivacySettingValues Contacts { get; set; }
        [EditorDescription("Calendar")] public PrivacySettingValues Calendar { get; set; }
    }

    public class ValidationToolSettings
    {
        public enum ValidationTest
        {
            BrowserProtocolHandlerTest, ImageFormatsTest, PrintingTest, VideoSupportTest, FlashSupportTest,
            UsbSupportTest, SpeedTestTest, NetworkConnectivityTest
        }

        public class UserDataField
        {
            public string FieldName { get; set; }
            public bool IsRequired { get; set; }
        }

        public class HelpLink
        {
            public ValidationTest Test { get; set; }
            public string Link { get; set; }
        }

        public class ManagementServer
        {
            public bool IsEnabled { get; set; }
            public string Uri { get; set; }
            public string Username { get; set; }
            public string Password { get; set; }
        }

        public string WindowTitle { get; set; }
        public BindingList<UserDataField> UserDataFields { get; set; } = new BindingList<UserDataField>();
        public BindingList<HelpLink> HelpLinks { get; set; } = new BindingList<HelpLink>();
        public ManagementServer ManagementServerDetails { get; set; } = new ManagementServer();
        public bool IsScreenWelcomeShown { get; set; }
        public string WelcomeScreenMessage { get; set; }
        public bool IsScreenUserDataShown { get; set; }
        public bool IsScreenTestShown { get; set; }
        public bool IsScreenTestMinimal { get; set; }
        public bool IsScreenCompletedShown { get; set; }
        public string CompletedScreenMessage { get; set; }
        public bool IsScreenResultShown { get; set; }
        public bool AllowJsonSettingsOverride { get; set; }
        public ValueBool<UserMessage> UploadFailedNotification { get; set; } = new ValueBool<UserMessage>(false, new UserMessage());
        public ValueBool<string> SetDeviceName { get; set; } = new ValueBool<string>();

        /// <summary>
        /// The settings as the JSON text that the validation tool takes in place of the profile's.
        /// </summary>
        public string GetJsonSettingsOverride() => JsonConvert.SerializeObject(this, Formatting.Indented);
    }
}
