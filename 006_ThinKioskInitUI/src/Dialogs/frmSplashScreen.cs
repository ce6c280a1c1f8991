/*
 * Shows a start-up splash form with a product logo, which can be replaced by a custom image from
 * the profile, and a progress caption. While open, the form exposes itself through a static
 * property, which is cleared when it closes. ProcessCommand calls change the caption and show or
 * hide the Cancel and WiFi buttons. Cancel clears a shared static flag, WaitForNetwork, and WiFi
 * opens a WiFi dialog next to the button.
 */
using ThinKiosk.Common;
using PrileRex.Core.Logging;
using System;
using System.IO;
using System.Windows.Forms;
using DevExpress.XtraSplashScreen;
using DevExpress.XtraEditors;
using DevExpress.XtraWaitForm;
using PrileRex.Core.Products;
using System.Drawing;
using static ThinKiosk.Networking.WiFi.Utils;
using ThinKiosk.WiFi;

namespace ThinKiosk.Init.UI.Dialogs
{
    public class frmSplashScreen : SplashScreen
    {
        public enum SplashScreenCommand
        {
            DisplayMessage,
            CancelVisibility,
            WifiVisibility
        }

        /// <summary>
        /// Static, so shared by every instance; in this code only the Cancel handler writes it,
        /// always setting it to false.
        /// </summary>
        public static bool WaitForNetwork = false;

        /// <summary>
        /// Set as the constructor's last step and cleared in OnFormClosing, so it is null after the
        /// form closes.
        /// </summary>
        public static Form ActiveSplashScreen { get; set; }
        
        public frmSplashScreen()
        {
            InitializeComponent();
            // Default logo chosen by the SRW capability; the custom-image checks below can only
            // override it.
            pbLogo.BackgroundImage = ProductManager.IsEnabled(ProductCapabilities.SRW) ? Properties.Resources.SRWSplash : Properties.Resources.TKSplash;
            // A custom image is used only if it is enabled, its Data is non-empty, the install is
            // enterprise licensed, the expanded path is non-empty and the file exists. Each failed
            // check logs and keeps the default logo.
            if (!Globals.TKProfile.Appearance.SplashScreen.CustomImage.Enabled || String.IsNullOrEmpty(Globals.TKProfile.Appearance.SplashScreen.CustomImage.Data))
                Logger.CLogger.Log("custom splash image not configured");
            else
            {
                if (Globals.IsEnterpriseLicensed)
                {
                    // Variables in Data are expanded first, so an expansion that yields an empty
                    // string reaches the empty-path warning.
                    string path = Utils.ExpandVariables(Globals.TKProfile.Appearance.SplashScreen.CustomImage.Data);
                    if (path.Length > 0)
                    {
                        if (File.Exists(path))
                        {
                            pbLogo.BackgroundImage = Image.FromFile(path);
                            pbLogo.BackgroundImageLayout = ImageLayout.Stretch;
                        }
                        else
                            Logger.CLogger.Log("custom splash image file does not exist : " + path, LoggingSeverity.Warning);
                    }
                    else
                        Logger.CLogger.Log("custom splash image file is empty", LoggingSeverity.Warning);
                }
                else
                    Logger.CLogger.Log("not enterprise licensed, not processing splash", LoggingSeverity.Warning);
            }
            ActiveSplashScreen = this;
        }

        public override void ProcessCommand(Enum cmd, object arg)
        {
            base.ProcessCommand(cmd, arg);

            // The visibility commands need a bool in arg, and DisplayMessage needs a string; any
            // other type makes the cast throw.
            switch ((SplashScreenCommand)cmd)
            {
                case SplashScreenCommand.CancelVisibility:
                    {
                        // Assigns only when the value actually changes.
                        if(sbCancel.Visible != (bool)arg)
                            sbCancel.Visible = (bool)arg;
                    }
                    break;
                case SplashScreenCommand.WifiVisibility:
                    {
                        if (sbWiFi.Visible != (bool)arg)
                            sbWiFi.Visible = (bool)arg;
                    }
                    break;
                case SplashScreenCommand.DisplayMessage:
                    {
                        progressPanel1.Caption = (string)arg;
                    }
                    break;
                default: break;
            }
        }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            base.OnFormClosing(e);

            ActiveSplashScreen = null;
        }

        private void sbCancel_Click(object sender, EventArgs e)
        {
            WaitForNetwork = false;
            // Disabled after one press and never re-enabled in this form, so Cancel works once per
            // form.
            sbCancel.Enabled = false;
        }

        private void sbWiFi_Click(object sender, EventArgs e)
        {
            try
            {
                // Turns the button's client position, for example (313,194), into screen
                // coordinates used to place the WiFi dialog.
                var loc = PointToScreen(sbWiFi.Location);

                WiFiStatus wstat = new WiFiStatus();
                frmWiFi wifiform = new frmWiFi(Globals.TKProfile.ComputerSettings.SessionSettings.DontAllowWiFiChanges,
                                                loc.X,
                                                loc.Y,
                                                wstat.Available,
                                                Globals.TKProfile.ComputerSettings.SessionSettings.HideOpenConnectionsLink,
                                                false);
                // Shown non-modally, so the splash keeps running behind the dialog.
                wifiform.Show();
            }
            catch (Exception ex)
            {
                // Errors are logged and not rethrown, so a WiFi failure does not close the splash.
                Logger.CLogger.LogException("exception showing splashscreen WiFi dialog", ex, LoggingSeverity.Error);
            }
        }

        private System.ComponentModel.IContainer components = null;

        internal SimpleButton sbWiFi;
        internal SimpleButton sbCancel;
        private ProgressPanel progressPanel1;
        internal PictureBox pbLogo;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Both buttons start hidden and only become visible through the visibility commands.
        /// </summary>
        private void InitializeComponent()
        {
            this.sbWiFi = new SimpleButton();
            this.sbCancel = new SimpleButton();
            this.progressPanel1 = new ProgressPanel();
            this.pbLogo = new PictureBox();
            ((System.ComponentModel.ISupportInitialize)(this.pbLogo)).BeginInit();
            this.SuspendLayout();
            // 
            // sbWiFi
            // 
            this.sbWiFi.ImageOptions.Image = Properties.Resources.wifi16x16;
            this.sbWiFi.Location = new Point(313, 194);
            this.sbWiFi.Name = "sbWiFi";
            this.sbWiFi.Size = new Size(25, 25);
            this.sbWiFi.TabIndex = 23;
            this.sbWiFi.ToolTip = "Show WiFi Networks";
            this.sbWiFi.Visible = false;
            this.sbWiFi.Click += new EventHandler(this.sbWiFi_Click);
            // 
            // sbCancel
            // 
            this.sbCancel.Location = new Point(344, 194);
            this.sbCancel.Name = "sbCancel";
            this.sbCancel.Size = new Size(62, 25);
            this.sbCancel.TabIndex = 22;
            this.sbCancel.Text = "&Cancel";
            this.sbCancel.Visible = false;
            this.sbCancel.Click += new EventHandler(this.sbCancel_Click);
            // 
            // progressPanel1
            // 
            this.progressPanel1.AnimationToTextDistance = 4;
            this.progressPanel1.Appearance.BackColor = Color.Transparent;
            this.progressPanel1.Appearance.Font = new Font("Tahoma", 10F);
            this.progressPanel1.Appearance.Options.UseBackColor = true;
            this.progressPanel1.Appearance.Options.UseFont = true;
            this.progressPanel1.Appearance.Options.UseTextOptions = true;
            this.progressPanel1.AppearanceCaption.Font = new Font("Microsoft Sans Serif", 9.25F);
            this.progressPanel1.AppearanceCaption.Options.UseFont = true;
            this.progressPanel1.AppearanceDescription.Font = new Font("Microsoft Sans Serif", 8.25F);
            this.progressPanel1.AppearanceDescription.Options.UseFont = true;
            this.progressPanel1.BarAnimationElementThickness = 2;
            this.progressPanel1.Caption = "Starting...";
            this.progressPanel1.Description = "";
            this.progressPanel1.ImageHorzOffset = 20;
            this.progressPanel1.Location = new Point(-11, 193);
            this.progressPanel1.LookAndFeel.SkinName = "Office 2010 Silver";
            this.progressPanel1.LookAndFeel.UseDefaultLookAndFeel = false;
            this.progressPanel1.Margin = new Padding(0, 3, 0, 3);
            this.progressPanel1.Name = "progressPanel1";
            this.progressPanel1.Size = new Size(383, 26);
            this.progressPanel1.TabIndex = 21;
            this.progressPanel1.Text = "progressPanel1";
            // 
            // pbLogo
            // 
            this.pbLogo.BackColor = Color.Transparent;
            this.pbLogo.BackgroundImage = Properties.Resources.TKSplash;
            this.pbLogo.BackgroundImageLayout = ImageLayout.Stretch;
            this.pbLogo.BorderStyle = BorderStyle.FixedSingle;
            this.pbLogo.ErrorImage = null;
            this.pbLogo.ImeMode = ImeMode.NoControl;
            this.pbLogo.InitialImage = null;
            this.pbLogo.Location = new Point(12, 13);
            this.pbLogo.Name = "pbLogo";
            this.pbLogo.Size = new Size(394, 171);
            this.pbLogo.TabIndex = 20;
            this.pbLogo.TabStop = false;
            // 
            // frmSplashScreen
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(418, 232);
            this.Controls.Add(this.sbWiFi);
            this.Controls.Add(this.sbCancel);
            this.Controls.Add(this.progressPanel1);
            this.Controls.Add(this.pbLogo);
            this.Name = "frmSplashScreen";
            this.Text = "Form1";
            ((System.ComponentModel.ISupportInitialize)(this.pbLogo)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
