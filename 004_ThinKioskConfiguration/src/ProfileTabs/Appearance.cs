/*
 * Implements the Appearance tab of a profile editor. LoadProfile copies a TKProfile's title,
 * theme, window size, language and splash screen settings into DevExpress editors, replacing
 * out-of-range values with defaults and recording load warnings through Helper. SaveProfile writes
 * the editors back into the same profile object and throws an Exception whose message is meant for
 * the user when a selection is invalid. Theme and forced language are stored by combo index, so
 * the item order in InitializeComponent must match both switch statements. The CheckedChanged
 * handlers keep each optional editor enabled only while its check box is ticked.
 */
using System;
using ThinKiosk.Configuration.Controls;

namespace ThinKiosk.Configuration.ProfileTabs
{
	internal class Appearance : ProfileTabControl
	{
		public Appearance()
		{
			InitializeComponent();
			// InitializeComponent must run first, because teCustomSplashPath is null until it is
			// created there; DefaultTextEditHint is already set because field initializers run
			// before the constructor body.
			this.hintImagePath = new TextEditHint(teCustomSplashPath, DefaultTextEditHint);
		}

		public override void LoadProfile(Profile.TKProfile tkProfile)
		{
			ceCustomTitle.Checked = tkProfile.Appearance.CustomTitle.Enabled;
			teCustomTitle.Text = tkProfile.Appearance.CustomTitle.Data;
			// Each theme maps to its position in cbeTheme's item list, for example Office2010_Blue
			// to index 4, "Office 2010 Blue"; any unknown value selects index 0 with a warning.
			switch (tkProfile.Appearance.Theme)
			{
			case Profile.Theme.Grey:
				cbeTheme.SelectedIndex = 0;
				break;
			case Profile.Theme.Black:
				cbeTheme.SelectedIndex = 1;
				break;
			case Profile.Theme.Foggy:
				cbeTheme.SelectedIndex = 2;
				break;
			case Profile.Theme.Office2010_Black:
				cbeTheme.SelectedIndex = 3;
				break;
			case Profile.Theme.Office2010_Blue:
				cbeTheme.SelectedIndex = 4;
				break;
			case Profile.Theme.Office2010_Silver:
				cbeTheme.SelectedIndex = 5;
				break;
			case Profile.Theme.Office2007_Black:
				cbeTheme.SelectedIndex = 6;
				break;
			case Profile.Theme.Office2007_Blue:
				cbeTheme.SelectedIndex = 7;
				break;
			case Profile.Theme.Office2007_Green:
				cbeTheme.SelectedIndex = 8;
				break;
			case Profile.Theme.Office2007_Pink:
				cbeTheme.SelectedIndex = 9;
				break;
			case Profile.Theme.Office2007_Silver:
				cbeTheme.SelectedIndex = 10;
				break;
			default:
				Helper.AddLoadWarning("The configured theme is invalid so we have defaulted to Grey");
				cbeTheme.SelectedIndex = 0;
				break;
			}
			// Only 30 to 100 in steps of 5 is accepted, which is exactly the combo's list: 85
			// passes, 87 fails because 87 % 5 is 2, and 25 fails the range; both failures load
			// "85".
			if (tkProfile.Appearance.WindowPercent >= 30 && tkProfile.Appearance.WindowPercent <= 100 && tkProfile.Appearance.WindowPercent % 5 == 0)
			{
				cbeWindowPercent.Text = tkProfile.Appearance.WindowPercent.ToString();
			}
			else
			{
				Helper.AddLoadWarning("The configured Window Percent is invalid so we have defaulted to 85");
				cbeWindowPercent.Text = "85";
			}
			ceShowMaximised.Checked = tkProfile.Appearance.ShowMaximised;
			ceDisableResizing.Checked = tkProfile.Appearance.NoWindowResizing;
			ceShowUSAFlag.Checked = tkProfile.Appearance.Language.UseUSAFlag;
			ceSwissforGerman.Checked = tkProfile.Appearance.Language.UseSwissFlag;
			ceRetainLastLang.Checked = tkProfile.Appearance.Language.RetainLastLanguage;
			ceForceLanguage.Checked = tkProfile.Appearance.Language.UseLanguage.Enabled;
			// The warning is raised only when forcing is enabled, so an unrecognised code on a
			// disabled option loads silently as EN.
			switch (tkProfile.Appearance.Language.UseLanguage.Data)
			{
			case Profile.LanguageCode.EN:
				cbeForcedLanguage.Text = "EN";
				break;
			case Profile.LanguageCode.FR:
				cbeForcedLanguage.Text = "FR";
				break;
			case Profile.LanguageCode.NL:
				cbeForcedLanguage.Text = "NL";
				break;
			case Profile.LanguageCode.DE:
				cbeForcedLanguage.Text = "DE";
				break;
			case Profile.LanguageCode.IT:
				cbeForcedLanguage.Text = "IT";
				break;
			case Profile.LanguageCode.ES:
				cbeForcedLanguage.Text = "ES";
				break;
			default:
				if (tkProfile.Appearance.Language.UseLanguage.Enabled)
				{
					Helper.AddLoadWarning("The configured forced language is invalid so we have defaulted to EN");
				}
				cbeForcedLanguage.Text = "EN";
				break;
			}
			ceHideSplashScreen.Checked = tkProfile.Appearance.SplashScreen.Hide;
			// The helper gets the check box, its text box, the stored value, an empty default and
			// the message for an empty path.
			Helper.LoadCheckEditValuePair(ceCustomSplashPath, teCustomSplashPath, tkProfile.Appearance.SplashScreen.CustomImage, "", "The custom splash screen path is empty and has been disabled");
		}

		/// <summary>
		/// Values are written into tkProfile one at a time, so a later throw leaves the earlier
		/// fields changed; for example an invalid language leaves the new title and theme already
		/// assigned.
		/// </summary>
		public override void SaveProfile(Profile.TKProfile tkProfile)
		{
			tkProfile.Appearance.CustomTitle = new Profile.ValueBool<string>(ceCustomTitle.Checked, teCustomTitle.Text);
			switch (cbeTheme.SelectedIndex)
			{
			case 0:
				tkProfile.Appearance.Theme = Profile.Theme.Grey;
				break;
			case 1:
				tkProfile.Appearance.Theme = Profile.Theme.Black;
				break;
			case 2:
				tkProfile.Appearance.Theme = Profile.Theme.Foggy;
				break;
			case 3:
				tkProfile.Appearance.Theme = Profile.Theme.Office2010_Black;
				break;
			case 4:
				tkProfile.Appearance.Theme = Profile.Theme.Office2010_Blue;
				break;
			case 5:
				tkProfile.Appearance.Theme = Profile.Theme.Office2010_Silver;
				break;
			case 6:
				tkProfile.Appearance.Theme = Profile.Theme.Office2007_Black;
				break;
			case 7:
				tkProfile.Appearance.Theme = Profile.Theme.Office2007_Blue;
				break;
			case 8:
				tkProfile.Appearance.Theme = Profile.Theme.Office2007_Green;
				break;
			case 9:
				tkProfile.Appearance.Theme = Profile.Theme.Office2007_Pink;
				break;
			case 10:
				tkProfile.Appearance.Theme = Profile.Theme.Office2007_Silver;
				break;
			default:
				throw new Exception("You must select a valid theme");
			}
			// The combo does not allow typing, so the text is either a listed value or the one
			// LoadProfile set, and both pass the range check above.
			tkProfile.Appearance.WindowPercent = Convert.ToInt32(cbeWindowPercent.Text);
			tkProfile.Appearance.ShowMaximised = ceShowMaximised.Checked;
			tkProfile.Appearance.NoWindowResizing = ceDisableResizing.Checked;
			tkProfile.Appearance.Language.UseUSAFlag = ceShowUSAFlag.Checked;
			tkProfile.Appearance.Language.UseSwissFlag = ceSwissforGerman.Checked;
			tkProfile.Appearance.Language.RetainLastLanguage = ceRetainLastLang.Checked;
			// When unchecked, UseLanguage is left as it already is on tkProfile.
			if (ceForceLanguage.Checked)
			{
				Profile.LanguageCode data;
				// The index follows the item order EN, FR, NL, DE, IT, ES, so choosing "DE" gives
				// index 3 and LanguageCode.DE.
				switch (cbeForcedLanguage.SelectedIndex)
				{
				case 0:
					data = Profile.LanguageCode.EN;
					break;
				case 1:
					data = Profile.LanguageCode.FR;
					break;
				case 2:
					data = Profile.LanguageCode.NL;
					break;
				case 3:
					data = Profile.LanguageCode.DE;
					break;
				case 4:
					data = Profile.LanguageCode.IT;
					break;
				case 5:
					data = Profile.LanguageCode.ES;
					break;
				default:
					throw new Exception("You must select a valid Language to enforce");
				}
				tkProfile.Appearance.Language.UseLanguage = new Profile.ValueBool<Profile.LanguageCode>(true, data);
			}
			tkProfile.Appearance.SplashScreen.Hide = ceHideSplashScreen.Checked;
			// When unchecked, CustomImage is left as it already is on tkProfile.
			if (ceCustomSplashPath.Checked)
			{
				// An empty path turns the box gold and calls SelectPage before throwing; a valid
				// path clears the colour below.
				if (string.IsNullOrEmpty(teCustomSplashPath.Text))
				{
					teCustomSplashPath.BackColor = System.Drawing.Color.Gold;
					SelectPage();
					throw new Exception("You must specify a custom splash screen path");
				}
				teCustomSplashPath.BackColor = System.Drawing.Color.Empty;
				tkProfile.Appearance.SplashScreen.CustomImage = new Profile.ValueBool<string>(true, teCustomSplashPath.Text);
			}
		}

		/// <summary>
		/// LoadProfile's Checked assignments raise these handlers whenever the value changes, so
		/// the enabled state of each editor follows the loaded profile.
		/// </summary>
		private void ceCustomSplashPath_CheckedChanged(object sender, EventArgs e)
		{
			teCustomSplashPath.Enabled = ceCustomSplashPath.Checked;
		}

		private void ceForceLanguage_CheckedChanged(object sender, EventArgs e)
		{
			cbeForcedLanguage.Enabled = ceForceLanguage.Checked;
		}

		private void ceCustomTitle_CheckedChanged(object sender, EventArgs e)
		{
			teCustomTitle.Enabled = ceCustomTitle.Checked;
		}

		/// <summary>
		/// Disposes the designer container when there is one, then lets the base class release the
		/// controls.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// The three groups are docked Top and added in reverse order, so General sits at the top,
		/// Language below it and Splash Screen last, matching their Location values.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager componentResourceManager = new System.ComponentModel.ComponentResourceManager(typeof(Appearance));
			this.GroupControl51 = new DevExpress.XtraEditors.GroupControl();
			this.LabelControl62 = new DevExpress.XtraEditors.LabelControl();
			this.teCustomSplashPath = new DevExpress.XtraEditors.TextEdit();
			this.ceHideSplashScreen = new DevExpress.XtraEditors.CheckEdit();
			this.ceCustomSplashPath = new DevExpress.XtraEditors.CheckEdit();
			this.GroupControl36 = new DevExpress.XtraEditors.GroupControl();
			this.ceSwissforGerman = new DevExpress.XtraEditors.CheckEdit();
			this.ceRetainLastLang = new DevExpress.XtraEditors.CheckEdit();
			this.cbeForcedLanguage = new DevExpress.XtraEditors.ComboBoxEdit();
			this.ceForceLanguage = new DevExpress.XtraEditors.CheckEdit();
			this.ceShowUSAFlag = new DevExpress.XtraEditors.CheckEdit();
			this.GroupControl1 = new DevExpress.XtraEditors.GroupControl();
			this.ceCustomTitle = new DevExpress.XtraEditors.CheckEdit();
			this.cbeWindowPercent = new DevExpress.XtraEditors.ComboBoxEdit();
			this.LabelControl36 = new DevExpress.XtraEditors.LabelControl();
			this.LabelControl18 = new DevExpress.XtraEditors.LabelControl();
			this.cbeTheme = new DevExpress.XtraEditors.ComboBoxEdit();
			this.ceShowMaximised = new DevExpress.XtraEditors.CheckEdit();
			this.ceDisableResizing = new DevExpress.XtraEditors.CheckEdit();
			this.teCustomTitle = new DevExpress.XtraEditors.TextEdit();
			((System.ComponentModel.ISupportInitialize)this.GroupControl51).BeginInit();
			this.GroupControl51.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)this.teCustomSplashPath.Properties).BeginInit();
			((System.ComponentModel.ISupportInitialize)this.ceHideSplashScreen.Properties).BeginInit();
			((System.ComponentModel.ISupportInitialize)this.ceCustomSplashPath.Properties).BeginInit();
			((System.ComponentModel.ISupportInitialize)this.GroupControl36).BeginInit();
			this.GroupControl36.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)this.ceSwissforGerman.Properties).BeginInit();
			((System.ComponentModel.ISupportInitialize)this.ceRetainLastLang.Properties).BeginInit();
			((System.ComponentModel.ISupportInitialize)this.cbeForcedLanguage.Properties).BeginInit();
			((System.ComponentModel.ISupportInitialize)this.ceForceLanguage.Properties).BeginInit();
			((System.ComponentModel.ISupportInitialize)this.ceShowUSAFlag.Properties).BeginInit();
			((System.ComponentModel.ISupportInitialize)this.GroupControl1).BeginInit();
			this.GroupControl1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)this.ceCustomTitle.Properties).BeginInit();
			((System.ComponentModel.ISupportInitialize)this.cbeWindowPercent.Properties).BeginInit();
			((System.ComponentModel.ISupportInitialize)this.cbeTheme.Properties).BeginInit();
			((System.ComponentModel.ISupportInitialize)this.ceShowMaximised.Properties).BeginInit();
			((System.ComponentModel.ISupportInitialize)this.ceDisableResizing.Properties).BeginInit();
			((System.ComponentModel.ISupportInitialize)this.teCustomTitle.Properties).BeginInit();
			base.SuspendLayout();
			this.GroupControl51.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			this.GroupControl51.Controls.Add(this.LabelControl62);
			this.GroupControl51.Controls.Add(this.teCustomSplashPath);
			this.GroupControl51.Controls.Add(this.ceHideSplashScreen);
			this.GroupControl51.Controls.Add(this.ceCustomSplashPath);
			this.GroupControl51.Dock = System.Windows.Forms.DockStyle.Top;
			this.GroupControl51.Location = new System.Drawing.Point(0, 232);
			this.GroupControl51.Name = "GroupControl51";
			this.GroupControl51.Size = new System.Drawing.Size(660, 178);
			this.GroupControl51.TabIndex = 2;
			this.GroupControl51.Text = "Splash Screen:";
			this.LabelControl62.Anchor = (System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right);
			this.LabelControl62.Appearance.Options.UseTextOptions = true;
			this.LabelControl62.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap;
			this.LabelControl62.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.LabelControl62.Location = new System.Drawing.Point(24, 96);
			this.LabelControl62.Name = "LabelControl62";
			this.LabelControl62.Size = new System.Drawing.Size(603, 70);
			this.LabelControl62.TabIndex = 3;
			this.LabelControl62.Text = componentResourceManager.GetString("LabelControl62.Text");
			this.teCustomSplashPath.Enabled = false;
			this.teCustomSplashPath.Location = new System.Drawing.Point(174, 56);
			this.teCustomSplashPath.Name = "teCustomSplashPath";
			this.teCustomSplashPath.Size = new System.Drawing.Size(416, 20);
			this.teCustomSplashPath.TabIndex = 2;
			this.teCustomSplashPath.ToolTip = "Supported file types include PNG, BMP, JPEG, GIF, TIFF\r\nThis image must exist on the target machine";
			this.ceHideSplashScreen.Location = new System.Drawing.Point(5, 32);
			this.ceHideSplashScreen.Name = "ceHideSplashScreen";
			this.ceHideSplashScreen.Properties.AutoWidth = true;
			this.ceHideSplashScreen.Properties.Caption = "Hide Splash Screen";
			this.ceHideSplashScreen.Size = new System.Drawing.Size(114, 20);
			this.ceHideSplashScreen.TabIndex = 0;
			this.ceCustomSplashPath.Location = new System.Drawing.Point(5, 57);
			this.ceCustomSplashPath.Name = "ceCustomSplashPath";
			this.ceCustomSplashPath.Properties.AutoWidth = true;
			this.ceCustomSplashPath.Properties.Caption = "Custom Splash Screen Image:";
			this.ceCustomSplashPath.Size = new System.Drawing.Size(166, 20);
			this.ceCustomSplashPath.TabIndex = 1;
			this.ceCustomSplashPath.CheckedChanged += new System.EventHandler(this.ceCustomSplashPath_CheckedChanged);
			this.GroupControl36.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			this.GroupControl36.Controls.Add(this.ceSwissforGerman);
			this.GroupControl36.Controls.Add(this.ceRetainLastLang);
			this.GroupControl36.Controls.Add(this.cbeForcedLanguage);
			this.GroupControl36.Controls.Add(this.ceForceLanguage);
			this.GroupControl36.Controls.Add(this.ceShowUSAFlag);
			this.GroupControl36.Dock = System.Windows.Forms.DockStyle.Top;
			this.GroupControl36.Location = new System.Drawing.Point(0, 146);
			this.GroupControl36.Name = "GroupControl36";
			this.GroupControl36.Size = new System.Drawing.Size(660, 86);
			this.GroupControl36.TabIndex = 1;
			this.GroupControl36.Text = "Language:";
			this.ceSwissforGerman.Location = new System.Drawing.Point(270, 24);
			this.ceSwissforGerman.Name = "ceSwissforGerman";
			this.ceSwissforGerman.Properties.AutoWidth = true;
			this.ceSwissforGerman.Properties.Caption = "Use Swiss flag for German";
			this.ceSwissforGerman.Size = new System.Drawing.Size(148, 20);
			this.ceSwissforGerman.TabIndex = 1;
			this.ceSwissforGerman.Tag = "";
			this.ceSwissforGerman.ToolTip = "If you would prefer the Swiss flag for German on the language bar, enable this.";
			this.ceRetainLastLang.Location = new System.Drawing.Point(5, 49);
			this.ceRetainLastLang.Name = "ceRetainLastLang";
			this.ceRetainLastLang.Properties.AutoWidth = true;
			this.ceRetainLastLang.Properties.Caption = "Retain Users Last Language Preference";
			this.ceRetainLastLang.Size = new System.Drawing.Size(213, 20);
			this.ceRetainLastLang.TabIndex = 2;
			this.ceRetainLastLang.Tag = "";
			this.ceRetainLastLang.ToolTip = "If enabled, the last users language selection will be retained.";
			this.cbeForcedLanguage.EditValue = "EN";
			this.cbeForcedLanguage.Enabled = false;
			this.cbeForcedLanguage.Location = new System.Drawing.Point(388, 48);
			this.cbeForcedLanguage.Name = "cbeForcedLanguage";
			this.cbeForcedLanguage.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[]
			{
				new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)
			});
			this.cbeForcedLanguage.Properties.Items.AddRange(new object[]
			{
				"EN",
				"FR",
				"NL",
				"DE",
				"IT",
				"ES"
			});
			this.cbeForcedLanguage.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
			this.cbeForcedLanguage.Size = new System.Drawing.Size(51, 20);
			this.cbeForcedLanguage.TabIndex = 4;
			this.cbeForcedLanguage.Tag = "";
			this.cbeForcedLanguage.ToolTip = "Select the enforced language.";
			this.ceForceLanguage.Location = new System.Drawing.Point(270, 49);
			this.ceForceLanguage.Name = "ceForceLanguage";
			this.ceForceLanguage.Properties.AutoWidth = true;
			this.ceForceLanguage.Properties.Caption = "Enforce Language:";
			this.ceForceLanguage.Size = new System.Drawing.Size(114, 20);
			this.ceForceLanguage.TabIndex = 3;
			this.ceForceLanguage.Tag = "";
			this.ceForceLanguage.ToolTip = "If enabled, this will enforce a language, instead of relying on the operating sys" +
			"tem to dictate it.";
			this.ceForceLanguage.CheckedChanged += new System.EventHandler(this.ceForceLanguage_CheckedChanged);
			this.ceShowUSAFlag.Location = new System.Drawing.Point(5, 24);
			this.ceShowUSAFlag.Name = "ceShowUSAFlag";
			this.ceShowUSAFlag.Properties.AutoWidth = true;
			this.ceShowUSAFlag.Properties.Caption = "Use USA flag for English";
			this.ceShowUSAFlag.Size = new System.Drawing.Size(138, 20);
			this.ceShowUSAFlag.TabIndex = 0;
			this.ceShowUSAFlag.Tag = "";
			this.ceShowUSAFlag.ToolTip = "If you would prefer the USA flag for english on the language bar, enable this.";
			this.GroupControl1.Controls.Add(this.ceCustomTitle);
			this.GroupControl1.Controls.Add(this.cbeWindowPercent);
			this.GroupControl1.Controls.Add(this.LabelControl36);
			this.GroupControl1.Controls.Add(this.LabelControl18);
			this.GroupControl1.Controls.Add(this.cbeTheme);
			this.GroupControl1.Controls.Add(this.ceShowMaximised);
			this.GroupControl1.Controls.Add(this.ceDisableResizing);
			this.GroupControl1.Controls.Add(this.teCustomTitle);
			this.GroupControl1.Dock = System.Windows.Forms.DockStyle.Top;
			this.GroupControl1.Location = new System.Drawing.Point(0, 0);
			this.GroupControl1.Name = "GroupControl1";
			this.GroupControl1.Size = new System.Drawing.Size(660, 146);
			this.GroupControl1.TabIndex = 0;
			this.GroupControl1.Text = "General Appearance:";
			this.ceCustomTitle.Location = new System.Drawing.Point(5, 26);
			this.ceCustomTitle.Name = "ceCustomTitle";
			this.ceCustomTitle.Properties.AutoWidth = true;
			this.ceCustomTitle.Properties.Caption = "Custom Title";
			this.ceCustomTitle.Size = new System.Drawing.Size(82, 20);
			this.ceCustomTitle.TabIndex = 0;
			this.ceCustomTitle.CheckedChanged += new System.EventHandler(this.ceCustomTitle_CheckedChanged);
			this.cbeWindowPercent.EditValue = "85";
			this.cbeWindowPercent.Location = new System.Drawing.Point(97, 112);
			this.cbeWindowPercent.Name = "cbeWindowPercent";
			this.cbeWindowPercent.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[]
			{
				new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)
			});
			this.cbeWindowPercent.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric;
			this.cbeWindowPercent.Properties.Items.AddRange(new object[]
			{
				"30",
				"35",
				"40",
				"45",
				"50",
				"55",
				"60",
				"65",
				"70",
				"75",
				"80",
				"85",
				"90",
				"95",
				"100"
			});
			this.cbeWindowPercent.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
			this.cbeWindowPercent.Size = new System.Drawing.Size(51, 20);
			this.cbeWindowPercent.TabIndex = 6;
			this.LabelControl36.Location = new System.Drawing.Point(9, 115);
			this.LabelControl36.Name = "LabelControl36";
			this.LabelControl36.Size = new System.Drawing.Size(82, 13);
			this.LabelControl36.TabIndex = 5;
			this.LabelControl36.Text = "Window Percent:";
			this.LabelControl18.Appearance.ForeColor = System.Drawing.Color.FromArgb(32, 31, 53);
			this.LabelControl18.Appearance.Options.UseForeColor = true;
			this.LabelControl18.Location = new System.Drawing.Point(55, 90);
			this.LabelControl18.Name = "LabelControl18";
			this.LabelControl18.Size = new System.Drawing.Size(36, 13);
			this.LabelControl18.TabIndex = 2;
			this.LabelControl18.Text = "Theme:";
			this.cbeTheme.EditValue = "Grey";
			this.cbeTheme.Location = new System.Drawing.Point(97, 87);
			this.cbeTheme.Name = "cbeTheme";
			this.cbeTheme.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[]
			{
				new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)
			});
			this.cbeTheme.Properties.Items.AddRange(new object[]
			{
				"Grey",
				"Black",
				"Foggy",
				"Office 2010 Black",
				"Office 2010 Blue",
				"Office 2010 Silver",
				"Office 2007 Black",
				"Office 2007 Blue",
				"Office 2007 Green",
				"Office 2007 Pink",
				"Office 2007 Silver"
			});
			this.cbeTheme.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
			this.cbeTheme.Size = new System.Drawing.Size(130, 20);
			this.cbeTheme.TabIndex = 3;
			this.ceShowMaximised.Location = new System.Drawing.Point(270, 87);
			this.ceShowMaximised.Name = "ceShowMaximised";
			this.ceShowMaximised.Properties.AutoWidth = true;
			this.ceShowMaximised.Properties.Caption = "Show %PROD_NAME% Maximised on launch";
			this.ceShowMaximised.Size = new System.Drawing.Size(237, 20);
			this.ceShowMaximised.TabIndex = 4;
			this.ceShowMaximised.ToolTip = "When enabled, %PROD_NAME% will maximise on startup.";
			this.ceDisableResizing.Location = new System.Drawing.Point(270, 112);
			this.ceDisableResizing.Name = "ceDisableResizing";
			this.ceDisableResizing.Properties.AutoWidth = true;
			this.ceDisableResizing.Properties.Caption = "Do not allow window resizing";
			this.ceDisableResizing.Size = new System.Drawing.Size(160, 20);
			this.ceDisableResizing.TabIndex = 7;
			this.ceDisableResizing.ToolTip = "When enabled, users will be unable to resize %PROD_NAME%.";
			this.teCustomTitle.Enabled = false;
			this.teCustomTitle.Location = new System.Drawing.Point(6, 51);
			this.teCustomTitle.Name = "teCustomTitle";
			this.teCustomTitle.Size = new System.Drawing.Size(553, 20);
			this.teCustomTitle.TabIndex = 1;
			this.teCustomTitle.ToolTip = "A title you wish to display at the top of the %PROD_NAME% window (This value supp" +
			"orts variables).";
			base.AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
			base.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Category = "Appearance";
			base.Controls.Add(this.GroupControl51);
			base.Controls.Add(this.GroupControl36);
			base.Controls.Add(this.GroupControl1);
			base.Name = "Appearance";
			base.Size = new System.Drawing.Size(660, 616);
			((System.ComponentModel.ISupportInitialize)this.GroupControl51).EndInit();
			this.GroupControl51.ResumeLayout(false);
			this.GroupControl51.PerformLayout();
			((System.ComponentModel.ISupportInitialize)this.teCustomSplashPath.Properties).EndInit();
			((System.ComponentModel.ISupportInitialize)this.ceHideSplashScreen.Properties).EndInit();
			((System.ComponentModel.ISupportInitialize)this.ceCustomSplashPath.Properties).EndInit();
			((System.ComponentModel.ISupportInitialize)this.GroupControl36).EndInit();
			this.GroupControl36.ResumeLayout(false);
			this.GroupControl36.PerformLayout();
			((System.ComponentModel.ISupportInitialize)this.ceSwissforGerman.Properties).EndInit();
			((System.ComponentModel.ISupportInitialize)this.ceRetainLastLang.Properties).EndInit();
			((System.ComponentModel.ISupportInitialize)this.cbeForcedLanguage.Properties).EndInit();
			((System.ComponentModel.ISupportInitialize)this.ceForceLanguage.Properties).EndInit();
			((System.ComponentModel.ISupportInitialize)this.ceShowUSAFlag.Properties).EndInit();
			((System.ComponentModel.ISupportInitialize)this.GroupControl1).EndInit();
			this.GroupControl1.ResumeLayout(false);
			this.GroupControl1.PerformLayout();
			((System.ComponentModel.ISupportInitialize)this.ceCustomTitle.Properties).EndInit();
			((System.ComponentModel.ISupportInitialize)this.cbeWindowPercent.Properties).EndInit();
			((System.ComponentModel.ISupportInitialize)this.cbeTheme.Properties).EndInit();
			((System.ComponentModel.ISupportInitialize)this.ceShowMaximised.Properties).EndInit();
			((System.ComponentModel.ISupportInitialize)this.ceDisableResizing.Properties).EndInit();
			((System.ComponentModel.ISupportInitialize)this.teCustomTitle.Properties).EndInit();
			base.ResumeLayout(false);
		}

		/// <summary>
		/// Attaches DefaultTextEditHint's text to teCustomSplashPath for the lifetime of the tab.
		/// </summary>
		private readonly Controls.TextEditHint hintImagePath;

		private System.ComponentModel.IContainer components = null;

		internal DevExpress.XtraEditors.GroupControl GroupControl51;

		internal DevExpress.XtraEditors.LabelControl LabelControl62;

		internal DevExpress.XtraEditors.TextEdit teCustomSplashPath;

		internal DevExpress.XtraEditors.CheckEdit ceHideSplashScreen;

		internal DevExpress.XtraEditors.CheckEdit ceCustomSplashPath;

		internal DevExpress.XtraEditors.GroupControl GroupControl36;

		internal DevExpress.XtraEditors.CheckEdit ceSwissforGerman;

		internal DevExpress.XtraEditors.CheckEdit ceRetainLastLang;

		internal DevExpress.XtraEditors.ComboBoxEdit cbeForcedLanguage;

		internal DevExpress.XtraEditors.CheckEdit ceForceLanguage;

		internal DevExpress.XtraEditors.CheckEdit ceShowUSAFlag;

		internal DevExpress.XtraEditors.GroupControl GroupControl1;

		internal DevExpress.XtraEditors.CheckEdit ceCustomTitle;

		internal DevExpress.XtraEditors.ComboBoxEdit cbeWindowPercent;

		internal DevExpress.XtraEditors.LabelControl LabelControl36;

		internal DevExpress.XtraEditors.LabelControl LabelControl18;

		internal DevExpress.XtraEditors.ComboBoxEdit cbeTheme;

		internal DevExpress.XtraEditors.CheckEdit ceShowMaximised;

		internal DevExpress.XtraEditors.CheckEdit ceDisableResizing;

		internal DevExpress.XtraEditors.TextEdit teCustomTitle;

		/// <summary>
		/// Hint text for the splash path box, passed to TextEditHint in the constructor.
		/// </summary>
		private readonly string DefaultTextEditHint = "Please type the location of the wallpaper image. i.e C:\\Pictures\\wallpaper.png";
	}
}
