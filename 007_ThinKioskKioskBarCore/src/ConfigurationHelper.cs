/*
 * Holds the kiosk bar's settings as static properties, filled from a profile that a host process
 * sends over an inter-process channel. The static constructor runs LoadSettings on first use.
 * LoadSettings opens a ProcessComms channel with the identifier from the first command-line
 * argument and requests the profile as JSON. It then copies the profile's values in, deriving
 * dependent flags, mapping the clock and date enums and expanding a product-name macro in the
 * exclusion lists. The open channel is kept in CommsInstance, with OnServerclosed and
 * OnHostRequest as its callbacks. Without an argument or a usable reply, the settings keep their
 * current values.
 */
using ThinKiosk.Configuration.Profile;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using ThinKiosk.Configuration;
using PrileRex.Core.Products;
using Macros = PrileRex.Core.Products.Macros;
using ThinKiosk.KioskBar.Core.Controls;
using Shared.Comms;
using Newtonsoft.Json;

namespace ThinKiosk.KioskBar.Core
{
    internal static class ConfigurationHelper
    {
        #region Static properties

        // public
        public static ProductType ProductType { get; private set; } = ProductType.Unrestricted;
        public static Theme Theme { get; private set; } = Theme.Office2016Colourful;
        public static WallPaperType WallPaperType { get; private set; } = WallPaperType.None;
        public static WallPaperColour WallPaperColour { get; private set; } = WallPaperColour.Steel;
        public static Color SolidColour { get; private set; } = SystemColors.Desktop;
        public static string CustomWallPaper { get; private set; } = string.Empty;
        public static bool ShowKioskBar { get; private set; } = false;
        public static bool UseAllDisplays { get; private set; } = false;
        public static bool AlwaysOnTop { get; private set; } = true;
        public static bool UseBackgroundAppearance { get; private set; } = false;
        public static bool ShowSystemTray { get; private set; } = false;
        public static bool RedirectSystemTray { get; private set; } = false;
        public static bool BlockTrayInteraction { get; private set; } = false;
        public static bool BlockBalloonTips { get; private set; } = false;
        public static bool BlockCalendar { get; private set; } = false;
        public static ClockTimeFormat TimeFormat { get; private set; } = ClockTimeFormat.None;
        public static ClockDateFormat DateFormat { get; private set; } = ClockDateFormat.None;
        public static bool AllowWindowControl { get; private set; } = false;
        public static string[] WindowControlExclusions { get; private set; } = new string[] { };

        // public
        public static string[] TaskButtonExclusions { get; private set; } = new string[] { };
        public static bool UseGrouping { get; private set; } = false;
        public static bool UseStacking { get; private set; } = false;
        /// <summary>
        /// LoadSettings overwrites this from the profile whether or not stacking is enabled, so a
        /// non-default value does not mean stacking is on; check UseStacking.
        /// </summary>
        public static int StackSize { get; private set; } = 5;
        public static bool PrioritiseWhenHidden { get; private set; } = false;
        public static bool ExpandOnClick { get; private set; } = false;
        public static bool ExpandOnHover { get; private set; } = false;
        public static bool AutoExpand { get; private set; } = false;
        public static bool PreviewOnHover { get; private set; } = false;
        public static KioskBarHoverTime HoverDelay { get; private set; } = KioskBarHoverTime.Normal;
        public static bool ShowKeyboardLayout { get; private set; } = false;
        /// <summary>
        /// Set only after a successful profile request, and closed and cleared by OnServerclosed,
        /// so callers must expect null whenever no request has succeeded or the host has closed the
        /// channel.
        /// </summary>
        public static ProcessComms CommsInstance { get; private set; } = null;

        // product macro string
        private static readonly string ProductMacroText = "%PRODUCT%";

        #endregion

        #region Initilisation

        /// <summary>
        /// Runs before the first access to any member of the class, so reading any property
        /// triggers the first load; later reloads need an explicit LoadSettings call.
        /// </summary>
        static ConfigurationHelper()
        {
            LoadSettings();
        }

        #endregion

        #region Public methods

        public static void LoadSettings()
        {
            try
            {
                DebugHelper.WriteLog("Starting global settings update", "LoadSettings");

                // load the profile
                TKProfile profile = null;
                // None marks that nothing was received; together with connectionActive and a
                // non-null profile, it decides whether any setting is replaced below.
                ProductType productType = ProductType.None;
                bool connectionActive = false;

                // process the connection
                if (Environment.GetCommandLineArgs().Length > 1)
                {
                    // connect
                    DebugHelper.WriteLog("Using comms process", "LoadSettings");
                    // Closes and clears any channel from an earlier call before opening a new one.
                    // As a result, if a repeated load then fails, CommsInstance stays null while
                    // the other properties keep the values from the previous load.
                    OnServerclosed();
                    // Element 0 of GetCommandLineArgs is the program itself, so the length check
                    // above means at least one real argument, and that first argument is the
                    // channel identifier.
                    string identifier = Environment.GetCommandLineArgs()[1];
                    DebugHelper.WriteLog("Connecting comms: " + identifier, "LoadSettings");
                    // The two callbacks let the channel report that the host has gone, which
                    // clears CommsInstance, and pass host requests to OnHostRequest for a JSON
                    // reply.
                    ProcessComms commInstance = new ProcessComms(identifier, OnServerclosed, OnHostRequest);

                    // load profile
                    IPCData data = new IPCData { Command = IPCCommand.NotifyProfileRequest };
                    DebugHelper.WriteLog("Requesting profile", "LoadSettings");
                    // data is passed by ref, so on success it carries the host's reply: s1 holds
                    // the profile serialised as JSON and i2 holds the product type as an integer.
                    if (commInstance.ClientSend2WithResult(ref data))
                    {
                        profile = JsonConvert.DeserializeObject<TKProfile>(data.s1);
                        CommsInstance = commInstance;

                        // load type
                        productType = (ProductType)data.i2;
                        connectionActive = true;
                        DebugHelper.WriteLog(string.Format("Profile recieved for product: {0}", productType), "LoadSettings");
                    }
                    else
                    {
                        DebugHelper.WriteLog("Profile request failed", "LoadSettings");
                        // The new channel is kept only if the request succeeds; otherwise it is
                        // closed here and CommsInstance stays null.
                        commInstance.Close();
                    }
                }

                // Any missing piece leaves every setting untouched, so the declared defaults, or
                // the previous load's values, stay in force. The first step inside turns debug
                // logging on or off from the profile, so the value dump further down follows that
                // setting.
                if(connectionActive && profile != null && productType != ProductType.None)
                {
                    // detect if the SanRitsu should be used
                    bool useSanRitsu = profile.ComputerSettings.SessionSettings.EnableUWPSupport || profile.ThinKiosk.KioskMode == KioskMode.Multiuser;

                    // handle debug logging
                    DebugHelper.Enabled = profile.ThinKiosk.KioskBar.EnableLogging;

                    // update settings
                    ProductType = productType;
                    // ProductType has just been set from the reply. This order matters because
                    // ToExclusionsArray, called further down, reads ProductType to expand the
                    // product-name macro.
                    Theme = profile.Appearance.Theme;
                    WallPaperType = profile.Applications.WallPaperType;
                    WallPaperColour = profile.Applications.WallPaperColour;
                    SolidColour = profile.Applications.SolidColour;
                    CustomWallPaper = profile.Applications.CustomWallPaper;
                    // Comes from the profile's ShowTaskbar option; SharedInstanceHandler also
                    // reads it to decide whether to start the window monitor.
                    ShowKioskBar = profile.ThinKiosk.ShowTaskbar;
                    UseAllDisplays = profile.ThinKiosk.KioskBar.UseAllDisplays;
                    AlwaysOnTop = profile.ThinKiosk.KioskBar.AlwaysOnTop;
                    UseBackgroundAppearance = profile.ThinKiosk.KioskBar.UseBackgroundAppearance;
                    ShowSystemTray = profile.ThinKiosk.KioskBar.ShowTray;
                    // This is not a tray option from the profile: redirection is on when UWP
                    // support is enabled or the kiosk runs in multi-user mode, whatever ShowTray
                    // says.
                    RedirectSystemTray = useSanRitsu;
                    BlockTrayInteraction = profile.ThinKiosk.KioskBar.BlockTrayInteraction;
                    BlockBalloonTips = profile.ThinKiosk.KioskBar.BlockBalloonTips;
                    BlockCalendar = profile.ThinKiosk.KioskBar.BlockCalendar;
                    UseGrouping = profile.ThinKiosk.KioskBar.UseGrouping;
                    // The flags form a chain: stacking needs grouping, and the three expand
                    // options need stacking. Example: UseGrouping false, with Stacking.Enabled and
                    // UseExpandClick both true, gives UseStacking false and ExpandOnClick false.
                    UseStacking = UseGrouping && profile.ThinKiosk.KioskBar.Stacking.Enabled;
                    StackSize = profile.ThinKiosk.KioskBar.Stacking.Data;
                    PrioritiseWhenHidden = profile.ThinKiosk.KioskBar.PrioritiseWhenHidden;
                    ExpandOnClick = UseStacking && profile.ThinKiosk.KioskBar.UseExpandClick;
                    ExpandOnHover = UseStacking && profile.ThinKiosk.KioskBar.UseExpandOver;
                    AutoExpand = UseStacking && profile.ThinKiosk.KioskBar.UseAutoExpand;
                    PreviewOnHover = profile.ThinKiosk.KioskBar.UseTaskPreview;
                    HoverDelay = profile.ThinKiosk.KioskBar.HoverTime;
                    ShowKeyboardLayout = profile.ThinKiosk.KioskBar.ShowKeyboardLayout;

                    // The default label shares the Show24 branch, so any unlisted Clock value
                    // gives a 24-hour clock; only Hide yields None, even though None is the
                    // property's declared default.
                    switch (profile.ThinKiosk.KioskBar.TimeFormat)
                    {
                        default:
                        case Clock.Show24:
                            TimeFormat = ClockTimeFormat.Show24;
                            break;

                        case Clock.Show12:
                            TimeFormat = ClockTimeFormat.Show12;
                            break;

                        case Clock.Hide:
                            TimeFormat = ClockTimeFormat.None;
                            break;
                    }

                    // Likewise, any unlisted DateDisplay value falls through to ShortDate; only
                    // Hide yields None.
                    switch (profile.ThinKiosk.KioskBar.DateFormat)
                    {
                        default:
                        case DateDisplay.ShortDate:
                            DateFormat = ClockDateFormat.ShortDate;
                            break;

                        case DateDisplay.LongDate:
                            DateFormat = ClockDateFormat.LongDate;
                            break;

                        case DateDisplay.Hide:
                            DateFormat = ClockDateFormat.None;
                            break;
                    }

                    AllowWindowControl = profile.ThinKiosk.KioskBar.AllowWindowControl;
                    // Each list is expanded only when its allow flag is on; otherwise the property
                    // becomes an empty array, never null.
                    WindowControlExclusions = ToExclusionsArray(profile.ThinKiosk.KioskBar.AllowWindowControlExclusions, profile.ThinKiosk.KioskBar.WindowControlExclusions, profile);
                    TaskButtonExclusions = ToExclusionsArray(profile.ThinKiosk.KioskBar.AllowTaskButtonExclusions, profile.ThinKiosk.KioskBar.TaskButtonExclusions, profile);

                    // The dump of resolved values is wrapped separately, so a logging failure
                    // cannot reach the outer catch after all settings have been applied.
                    try
                    {
                        DebugHelper.WriteLog(string.Format("ProductType = {0}", ProductType), "LoadSettings");
                        DebugHelper.WriteLog(string.Format("Theme = {0}", Theme), "LoadSettings");
                        DebugHelper.WriteLog(string.Format("WallPaperType = {0}", WallPaperType), "LoadSettings");
                        DebugHelper.WriteLog(string.Format("WallPaperColour = {0}", WallPaperColour), "LoadSettings");
                        DebugHelper.WriteLog(string.Format("SolidColour = {0}", SolidColour), "LoadSettings");
                        DebugHelper.WriteLog($"CustomWallPaper = \"{CustomWallPaper}\"", "LoadSettings");
                        DebugHelper.WriteLog(string.Format("ShowKioskBar = {0}", ShowKioskBar), "LoadSettings");
                        DebugHelper.WriteLog(string.Format("UseAllDisplays = {0}", UseAllDisplays), "LoadSettings");
                        DebugHelper.WriteLog(string.Format("AlwaysOnTop = {0}", AlwaysOnTop), "LoadSettings");
                        DebugHelper.WriteLog(string.Format("UseBackgroundAppearance = {0}", UseBackgroundAppearance), "LoadSettings");
                        DebugHelper.WriteLog(string.Format("ShowSystemTray = {0}", ShowSystemTray), "LoadSettings");
                        DebugHelper.WriteLog(string.Format("BlockTrayInteraction = {0}", BlockTrayInteraction), "LoadSettings");
                        DebugHelper.WriteLog(string.Format("BlockBalloonTips = {0}", BlockBalloonTips), "LoadSettings");
                        DebugHelper.WriteLog(string.Format("TimeFormat = {0}", TimeFormat), "LoadSettings");
                        DebugHelper.WriteLog(string.Format("DateFormat = {0}", DateFormat), "LoadSettings");
                        DebugHelper.WriteLog(string.Format("AllowWindowControl = {0}", AllowWindowControl), "LoadSettings");
                        DebugHelper.WriteLog($"WindowControlExclusions = {string.Join(",", WindowControlExclusions)}", "LoadSettings");
                        DebugHelper.WriteLog($"TaskButtonExclusions = {string.Join(",", TaskButtonExclusions)}", "LoadSettings");
                        DebugHelper.WriteLog(string.Format("UseGrouping = {0}", UseGrouping), "LoadSettings");
                        DebugHelper.WriteLog(string.Format("UseStacking = {0}", UseStacking), "LoadSettings");
                        DebugHelper.WriteLog(string.Format("StackSize = {0}", StackSize), "LoadSettings");
                        DebugHelper.WriteLog(string.Format("PrioritiseWhenHidden = {0}", PrioritiseWhenHidden), "LoadSettings");
                        DebugHelper.WriteLog(string.Format("ExpandOnClick = {0}", ExpandOnClick), "LoadSettings");
                        DebugHelper.WriteLog(string.Format("ExpandOnHover = {0}", ExpandOnHover), "LoadSettings");
                        DebugHelper.WriteLog(string.Format("AutoExpand = {0}", AutoExpand), "LoadSettings");
                        DebugHelper.WriteLog(string.Format("PreviewOnHover = {0}", PreviewOnHover), "LoadSettings");
                        DebugHelper.WriteLog(string.Format("HoverDelay = {0}", HoverDelay), "LoadSettings");
                        DebugHelper.WriteLog(string.Format("ShowKeyboardLayout = {0}", ShowKeyboardLayout), "LoadSettings");
                    }
                    catch { }
                }
            }
            catch (Exception ex)
            {
                // Reached on any failure above, including a malformed profile; properties assigned
                // before the exception keep their new values, and the rest keep the old ones.
                DebugHelper.WriteLog("Exception loading settings", ex, "LoadSettings");
            }
        }

        #endregion

        #region Support methods

        /// <summary>
        /// Builds the final exclusion strings for one list. When enabled is false, neither data nor
        /// profile is read and an empty array comes back.
        /// </summary>
        private static string[] ToExclusionsArray(bool enabled, List<string> data,TKProfile profile)
        {
            if (enabled)
            {
                // The replacement text starts as the product name for the current ProductType,
                // which is why LoadSettings sets ProductType before calling here.
                string langProduct = Macros.ExpandMacros("%PRODUCT_NAME%", ProductType);
                List<string> items = new List<string>();

                // check if the product macro needs to be replaced
                if (profile.Appearance.CustomTitle.Enabled)
                {
                    string titleCheck = profile.Appearance.CustomTitle.Data.Trim();
                    if (!string.IsNullOrWhiteSpace(titleCheck))
                    {
                        // A non-blank custom title replaces the product name: environment
                        // variables and macros in it are expanded, and a '*' is appended. Example:
                        // " %USERNAME% Desk " trims to "%USERNAME% Desk" and, with USERNAME set to
                        // kiosk, becomes "kiosk Desk*".
                        langProduct = Macros.ExpandMacros(Environment.ExpandEnvironmentVariables(titleCheck))+"*";
                    }
                }

                // expand the data and macros
                foreach (string item in data)
                {
                    // search for macro and replace
                    string replaceString = item;
                    int pos;
                    // Each pass replaces the first remaining "%PRODUCT%", matched
                    // case-insensitively under the current culture, and then searches again from
                    // the start. Example: with "Kiosk*" as the replacement, "%product% -
                    // %PRODUCT%" becomes "Kiosk* - Kiosk*".
                    while ((pos = replaceString.IndexOf(ProductMacroText, StringComparison.CurrentCultureIgnoreCase)) >= 0)
                    {
                        replaceString = replaceString.Substring(0, pos) + langProduct + replaceString.Substring(pos + ProductMacroText.Length);
                    }

                    // add to output
                    items.Add(replaceString);
                }

                return items.ToArray();
            }
            else
            {
                return new string[] { };
            }
        }

        #endregion

        #region Event handlers

        /// <summary>
        /// Used both as the channel's closed callback and by LoadSettings before reconnecting; the
        /// null-conditional call makes it do nothing but clear the field when no channel is stored.
        /// </summary>
        private static void OnServerclosed()
        {
            CommsInstance?.Close();
            CommsInstance = null;
        }

        /// <summary>
        /// Answers the host's requests: a close-down ends the bar's message loop, after which the
        /// program gives the desktop back; other commands are answered as not supported.
        /// </summary>
        internal static string OnHostRequest(string incoming)
        {
            // Starts as a success with no command, so that every path, including a failed parse,
            // returns well-formed JSON; the request's command is echoed back once it has been
            // read.
            IPCData response = new IPCData { Command = IPCCommand.None, Success = true };
            try
            {
                // A parse failure throws here. Incoming text of "null" leaves request null, which
                // throws on the next line. Either way the catch sends Success false with Command
                // still None.
                IPCData request = JsonConvert.DeserializeObject<IPCData>(incoming);
                response.Command = request.Command;
                DebugHelper.WriteLog($"Host request {request.Command}", "OnHostRequest");

                switch (request.Command)
                {
                    case IPCCommand.PipeRaiseCloseDown:
                    case IPCCommand.PipeRaiseCloseAllFromInit:
                        // Both close-down commands are handled alike: ExitThread is handed to
                        // DesktopManager.SafeInvoke rather than being called directly on this
                        // callback's thread.
                        DesktopManager.SafeInvoke(System.Windows.Forms.Application.ExitThread);
                        break;

                    // Any other command is answered with its own command value but with Success
                    // false.
                    default:
                        response.Success = false;
                        break;
                }
            }
            catch (Exception ex)
            {
                DebugHelper.WriteLog("Exception answering host request", ex, "OnHostRequest");
                response.Success = false;
            }
            return JsonConvert.SerializeObject(response);
        }

        #endregion
    }
}
