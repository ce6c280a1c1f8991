// The shell's localisable strings (Strings.resx beside this file).
namespace ThinKiosk.Resources.Language
{
    public class Strings
    {
        static global::System.Resources.ResourceManager resourceMan;

        public static global::System.Resources.ResourceManager ResourceManager =>
            resourceMan ?? (resourceMan = new global::System.Resources.ResourceManager("ThinKiosk.Resources.Language.Strings", typeof(Strings).Assembly));

        public static global::System.Globalization.CultureInfo Culture { get; set; }

        public static string AEPErrorMessage => ResourceManager.GetString("AEPErrorMessage", Culture);
        public static string AEPErrorTitle => ResourceManager.GetString("AEPErrorTitle", Culture);
        public static string AccountDisabled => ResourceManager.GetString("AccountDisabled", Culture);
        public static string AccountLocked => ResourceManager.GetString("AccountLocked", Culture);
        public static string AccountNotAuthorised => ResourceManager.GetString("AccountNotAuthorised", Culture);
        public static string AccountPasswordChange => ResourceManager.GetString("AccountPasswordChange", Culture);
        public static string AccountPasswordExpired => ResourceManager.GetString("AccountPasswordExpired", Culture);
        public static string AccountPasswordExpiring => ResourceManager.GetString("AccountPasswordExpiring", Culture);
        public static string AccountPasswordMustChange => ResourceManager.GetString("AccountPasswordMustChange", Culture);
        public static string AdminToolErrBuild => ResourceManager.GetString("AdminToolErrBuild", Culture);
        public static string BatteryCritical => ResourceManager.GetString("BatteryCritical", Culture);
        public static string BatteryExtnd => ResourceManager.GetString("BatteryExtnd", Culture);
        public static string BatteryLow => ResourceManager.GetString("BatteryLow", Culture);
        public static string BrowserLicensingError => ResourceManager.GetString("BrowserLicensingError", Culture);
        public static string CloseMsg => ResourceManager.GetString("CloseMsg", Culture);
        public static string ConnectorErrExt => ResourceManager.GetString("ConnectorErrExt", Culture);
        public static string ConnectorErrorTitle => ResourceManager.GetString("ConnectorErrorTitle", Culture);
        public static string ConnectorLicensingError => ResourceManager.GetString("ConnectorLicensingError", Culture);
        public static string Couldnotsaveprofile => ResourceManager.GetString("Couldnotsaveprofile", Culture);
        public static string DebugSaveError => ResourceManager.GetString("DebugSaveError", Culture);
        public static string DownloadBlockedMessage => ResourceManager.GetString("DownloadBlockedMessage", Culture);
        public static string DownloadBlockedTitle => ResourceManager.GetString("DownloadBlockedTitle", Culture);
        public static string EmailBodyError => ResourceManager.GetString("EmailBodyError", Culture);
        public static string EmailErrTitle => ResourceManager.GetString("EmailErrTitle", Culture);
        public static string EmailErrorEx => ResourceManager.GetString("EmailErrorEx", Culture);
        public static string ErrorCommitActivesetup => ResourceManager.GetString("ErrorCommitActivesetup", Culture);
        public static string ErrorCommitSaveTrace => ResourceManager.GetString("ErrorCommitSaveTrace", Culture);
        public static string ErrorCopyProfile => ResourceManager.GetString("ErrorCopyProfile", Culture);
        public static string ErrorEnumResources => ResourceManager.GetString("ErrorEnumResources", Culture);
        public static string ErrorGatherFilesDIR => ResourceManager.GetString("ErrorGatherFilesDIR", Culture);
        public static string ErrorMagicFilterLog => ResourceManager.GetString("ErrorMagicFilterLog", Culture);
        public static string ErrorNoResources => ResourceManager.GetString("ErrorNoResources", Culture);
        public static string ErrorSaveSysDetails => ResourceManager.GetString("ErrorSaveSysDetails", Culture);
        public static string GeneralErrorTitle => ResourceManager.GetString("GeneralErrorTitle", Culture);
        public static string ICAFileError => ResourceManager.GetString("ICAFileError", Culture);
        public static string IcaFileErrEx => ResourceManager.GetString("IcaFileErrEx", Culture);
        public static string LDAPCredentialError => ResourceManager.GetString("LDAPCredentialError", Culture);
        public static string LDAPStoreConnecting => ResourceManager.GetString("LDAPStoreConnecting", Culture);
        public static string LaunchResourceError => ResourceManager.GetString("LaunchResourceError", Culture);
        public static string LaunchResourceErrorTitle => ResourceManager.GetString("LaunchResourceErrorTitle", Culture);
        public static string LaunchRetry => ResourceManager.GetString("LaunchRetry", Culture);
        public static string LaunchStartApplication => ResourceManager.GetString("LaunchStartApplication", Culture);
        public static string LaunchStartDesktop => ResourceManager.GetString("LaunchStartDesktop", Culture);
        public static string LaunchWaitApplication => ResourceManager.GetString("LaunchWaitApplication", Culture);
        public static string LaunchWaitDesktop => ResourceManager.GetString("LaunchWaitDesktop", Culture);
        public static string Launching => ResourceManager.GetString("Launching", Culture);
        public static string LicenseErrTitle => ResourceManager.GetString("LicenseErrTitle", Culture);
        public static string LogOffMsg => ResourceManager.GetString("LogOffMsg", Culture);
        public static string LogViewerErrReading => ResourceManager.GetString("LogViewerErrReading", Culture);
        public static string LogViewerTitle => ResourceManager.GetString("LogViewerTitle", Culture);
        public static string MenuRestart => ResourceManager.GetString("MenuRestart", Culture);
        public static string PasswordChangeFail => ResourceManager.GetString("PasswordChangeFail", Culture);
        public static string PasswordChangeResult => ResourceManager.GetString("PasswordChangeResult", Culture);
        public static string PasswordChangeSuccess => ResourceManager.GetString("PasswordChangeSuccess", Culture);
        public static string PasswordChangeViolation => ResourceManager.GetString("PasswordChangeViolation", Culture);
        public static string PleaseWait => ResourceManager.GetString("PleaseWait", Culture);
        public static string PowerOffResourceError => ResourceManager.GetString("PowerOffResourceError", Culture);
        public static string PowerOffResourceErrorTitle => ResourceManager.GetString("PowerOffResourceErrorTitle", Culture);
        public static string PoweringOff => ResourceManager.GetString("PoweringOff", Culture);
        public static string ProfileViewerTitleText => ResourceManager.GetString("ProfileViewerTitleText", Culture);
        public static string RefreshMsg => ResourceManager.GetString("RefreshMsg", Culture);
        public static string ResourceEnum => ResourceManager.GetString("ResourceEnum", Culture);
        public static string RestartMsg => ResourceManager.GetString("RestartMsg", Culture);
        public static string Seconds => ResourceManager.GetString("Seconds", Culture);
        public static string SendingEmail => ResourceManager.GetString("SendingEmail", Culture);
        public static string ShutdownMsg => ResourceManager.GetString("ShutdownMsg", Culture);
        public static string UrlBlockedMessage => ResourceManager.GetString("UrlBlockedMessage", Culture);
        public static string UrlBlockedTitle => ResourceManager.GetString("UrlBlockedTitle", Culture);
        public static string UrlFilteringLoadError => ResourceManager.GetString("UrlFilteringLoadError", Culture);
        public static string VMwareViewExeError => ResourceManager.GetString("VMwareViewExeError", Culture);
        public static string url_blocked_template => ResourceManager.GetString("url_blocked_template", Culture);
        public static string UnlockErrTitle => ResourceManager.GetString("UnlockErrTitle", Culture);
        public static string UnlockErrExt => ResourceManager.GetString("UnlockErrExt", Culture);
    }
}
