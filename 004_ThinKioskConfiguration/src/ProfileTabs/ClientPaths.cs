/*
 * A settings tab for editing a profile's six client path strings: an icon path and an application
 * search path for each of Citrix, Microsoft RDP and VMware. LoadProfile copies the profile's
 * ClientPaths values into the text boxes, and SaveProfile copies the box contents back. Edits
 * therefore reach the profile only when SaveProfile runs.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using ThinKiosk.Configuration.Profile;
using PrileRex.Core.Products;
using ThinKiosk.Configuration.Controls;


namespace ThinKiosk.Configuration.ProfileTabs
{
	internal class ClientPaths : ProfileTabControl
	{
		private ProductType currentProduct;

		private IContainer components;
		internal TextEdit teViewPath;
		internal TextEdit teRDPPath;
		internal LabelControl LabelControl14;
		internal LabelControl LabelControl15;
		internal TextEdit teICAPath;
		internal LabelControl LabelControl16;
		internal TextEdit teViewIconPath;
		internal TextEdit teRDPIconPath;
		internal LabelControl LabelControl11;
		internal LabelControl labelControl7;
		internal TextEdit teICAIconPath;
		internal LabelControl labelControl8;
		private GroupControl groupControl34;
		private LabelControl LabelControl13;
		private LabelControl LabelControl17;
		private GroupControl groupControl31;
		private LabelControl LabelControl12;

		public ClientPaths(ProductType product)
		{
			currentProduct = product;
			// This creates the text boxes, so it must run before LoadProfile or SaveProfile touch
			// them.
			InitializeComponent();
		}

		/// <summary>
		/// Overwrites every box, replacing the designer's default paths with whatever the profile
		/// holds.
		/// </summary>
		public override void LoadProfile(TKProfile tkProfile)
		{
			teICAIconPath.Text = tkProfile.ClientPaths.CitrixIcons;
			teRDPIconPath.Text = tkProfile.ClientPaths.MicrosoftIcons;
			teViewIconPath.Text = tkProfile.ClientPaths.VMWareIcons;

			teICAPath.Text = tkProfile.ClientPaths.CitrixApplication;
			teRDPPath.Text = tkProfile.ClientPaths.MicrosoftApplication;
			teViewPath.Text = tkProfile.ClientPaths.VMWareApplication;
		}

		/// <summary>
		/// Stores the text as typed, with no trimming or checking, so semicolon-separated path
		/// lists are kept unchanged.
		/// </summary>
		public override void SaveProfile(TKProfile tkProfile)
		{
			tkProfile.ClientPaths.CitrixIcons = teICAIconPath.Text;
			tkProfile.ClientPaths.MicrosoftIcons = teRDPIconPath.Text;
			tkProfile.ClientPaths.VMWareIcons = teViewIconPath.Text;

			tkProfile.ClientPaths.CitrixApplication = teICAPath.Text;
			tkProfile.ClientPaths.MicrosoftApplication = teRDPPath.Text;
			tkProfile.ClientPaths.VMWareApplication = teViewPath.Text;
		}

		protected override void Dispose(bool disposing)
		{
			// The container is disposed only on an explicit Dispose, not during finalization; the
			// base call handles the child controls.
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			ComponentResourceManager resources = new ComponentResourceManager(typeof(ClientPaths));
			groupControl34 = new GroupControl();
			LabelControl13 = new LabelControl();
			teViewPath = new TextEdit();
			teRDPPath = new TextEdit();
			LabelControl14 = new LabelControl();
			LabelControl15 = new LabelControl();
			teICAPath = new TextEdit();
			LabelControl16 = new LabelControl();
			LabelControl17 = new LabelControl();
			groupControl31 = new GroupControl();
			LabelControl12 = new LabelControl();
			teViewIconPath = new TextEdit();
			teRDPIconPath = new TextEdit();
			LabelControl11 = new LabelControl();
			labelControl7 = new LabelControl();
			teICAIconPath = new TextEdit();
			labelControl8 = new LabelControl();
			((ISupportInitialize)groupControl34).BeginInit();
			groupControl34.SuspendLayout();
			((ISupportInitialize)teViewPath.Properties).BeginInit();
			((ISupportInitialize)teRDPPath.Properties).BeginInit();
			((ISupportInitialize)teICAPath.Properties).BeginInit();
			((ISupportInitialize)groupControl31).BeginInit();
			groupControl31.SuspendLayout();
			((ISupportInitialize)teViewIconPath.Properties).BeginInit();
			((ISupportInitialize)teRDPIconPath.Properties).BeginInit();
			((ISupportInitialize)teICAIconPath.Properties).BeginInit();
			SuspendLayout();
			// 
			// groupControl34
			// 
			groupControl34.Controls.Add(LabelControl13);
			groupControl34.Controls.Add(teViewPath);
			groupControl34.Controls.Add(teRDPPath);
			groupControl34.Controls.Add(LabelControl14);
			groupControl34.Controls.Add(LabelControl15);
			groupControl34.Controls.Add(teICAPath);
			groupControl34.Controls.Add(LabelControl16);
			groupControl34.Dock = DockStyle.Top;
			groupControl34.Location = new Point(0, 207);
			groupControl34.Name = "groupControl34";
			groupControl34.Size = new Size(598, 201);
			groupControl34.TabIndex = 1;
			groupControl34.Text = "Default Application Paths:";
			// 
			// LabelControl13
			// 
			LabelControl13.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			LabelControl13.Appearance.Options.UseTextOptions = true;
			LabelControl13.Appearance.TextOptions.WordWrap = WordWrap.Wrap;
			LabelControl13.AutoSizeMode = LabelAutoSizeMode.None;
			LabelControl13.Location = new Point(5, 113);
			LabelControl13.Name = "LabelControl13";
			LabelControl13.Size = new Size(549, 70);
			LabelControl13.TabIndex = 6;
			LabelControl13.Text = "Note:\r\n\r\nThese are the paths to look for the respective applications (mstsc.exe, cdviewer.exe, etc). \r\n\r\nYou can specify a number of locations by seperating the value with a semicolon (;) symbol.\r\n";
			// 
			// teViewPath
			// 
			teViewPath.EditValue = "C:\\Program Files\\VMware\\VMware View\\Client\\bin\\;%programfiles(32)%\\VMware\\VMware Horizon View Client";
			teViewPath.Location = new Point(143, 87);
			teViewPath.Name = "teViewPath";
			teViewPath.Size = new Size(449, 20);
			teViewPath.TabIndex = 5;
			// 
			// teRDPPath
			// 
			teRDPPath.EditValue = "c:\\windows\\system32\\";
			teRDPPath.Location = new Point(143, 61);
			teRDPPath.Name = "teRDPPath";
			teRDPPath.Size = new Size(449, 20);
			teRDPPath.TabIndex = 3;
			// 
			// LabelControl14
			// 
			LabelControl14.Location = new Point(5, 90);
			LabelControl14.Name = "LabelControl14";
			LabelControl14.Size = new Size(122, 13);
			LabelControl14.TabIndex = 4;
			LabelControl14.Text = "VMware View Client Path:";
			// 
			// LabelControl15
			// 
			LabelControl15.Location = new Point(5, 64);
			LabelControl15.Name = "LabelControl15";
			LabelControl15.Size = new Size(126, 13);
			LabelControl15.TabIndex = 2;
			LabelControl15.Text = "Microsoft RDP Client Path:";
			// 
			// teICAPath
			// 
			teICAPath.EditValue = "%programfiles(32)%\\Citrix\\ICA Client\\";
			teICAPath.Location = new Point(143, 35);
			teICAPath.Name = "teICAPath";
			teICAPath.Size = new Size(449, 20);
			teICAPath.TabIndex = 1;
			// 
			// LabelControl16
			// 
			LabelControl16.Location = new Point(5, 38);
			LabelControl16.Name = "LabelControl16";
			LabelControl16.Size = new Size(102, 13);
			LabelControl16.TabIndex = 0;
			LabelControl16.Text = "Citrix Ica Client Path:";
			// 
			// LabelControl17
			// 
			LabelControl17.Appearance.BackColor = Color.FromArgb(235, 236, 239);
			LabelControl17.Appearance.Options.UseBackColor = true;
			LabelControl17.Appearance.Options.UseTextOptions = true;
			LabelControl17.Appearance.TextOptions.WordWrap = WordWrap.Wrap;
			LabelControl17.AutoSizeMode = LabelAutoSizeMode.None;
			LabelControl17.Location = new Point(7, 426);
			LabelControl17.Name = "LabelControl17";
			LabelControl17.Size = new Size(386, 106);
			LabelControl17.TabIndex = 2;
			LabelControl17.Text = resources.GetString("LabelControl17.Text");
			// 
			// groupControl31
			// 
			groupControl31.Controls.Add(LabelControl12);
			groupControl31.Controls.Add(teViewIconPath);
			groupControl31.Controls.Add(teRDPIconPath);
			groupControl31.Controls.Add(LabelControl11);
			groupControl31.Controls.Add(labelControl7);
			groupControl31.Controls.Add(teICAIconPath);
			groupControl31.Controls.Add(labelControl8);
			groupControl31.Dock = DockStyle.Top;
			groupControl31.Location = new Point(0, 0);
			groupControl31.Name = "groupControl31";
			groupControl31.Size = new Size(598, 207);
			groupControl31.TabIndex = 0;
			groupControl31.Text = "Default Icon Paths:";
			// 
			// LabelControl12
			// 
			LabelControl12.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			LabelControl12.Appearance.Options.UseTextOptions = true;
			LabelControl12.Appearance.TextOptions.WordWrap = WordWrap.Wrap;
			LabelControl12.AutoSizeMode = LabelAutoSizeMode.None;
			LabelControl12.Location = new Point(5, 113);
			LabelControl12.Name = "LabelControl12";
			LabelControl12.Size = new Size(549, 70);
			LabelControl12.TabIndex = 6;
			LabelControl12.Text = resources.GetString("LabelControl12.Text");
			// 
			// teViewIconPath
			// 
			teViewIconPath.EditValue = "C:\\Program Files\\VMware\\VMware View\\Client\\bin\\wswc.exe;%programfiles(32)%\\VMware\\VMware Horizon View Client\\VMware-view.exe";
			teViewIconPath.Location = new Point(143, 87);
			teViewIconPath.Name = "teViewIconPath";
			teViewIconPath.Size = new Size(449, 20);
			teViewIconPath.TabIndex = 5;
			teViewIconPath.ToolTip = "The path the exe with the icon you wish to display for any VMware related connections.";
			// 
			// teRDPIconPath
			// 
			teRDPIconPath.EditValue = "c:\\windows\\system32\\mstsc.exe";
			teRDPIconPath.Location = new Point(143, 61);
			teRDPIconPath.Name = "teRDPIconPath";
			teRDPIconPath.Size = new Size(449, 20);
			teRDPIconPath.TabIndex = 3;
			teRDPIconPath.ToolTip = "The path the exe with the icon you wish to display for any Microsoft Remote desktop related connections.";
			// 
			// LabelControl11
			// 
			LabelControl11.Location = new Point(5, 90);
			LabelControl11.Name = "LabelControl11";
			LabelControl11.Size = new Size(122, 13);
			LabelControl11.TabIndex = 4;
			LabelControl11.Text = "VMware View Client Path:";
			// 
			// labelControl7
			// 
			labelControl7.Location = new Point(5, 64);
			labelControl7.Name = "labelControl7";
			labelControl7.Size = new Size(126, 13);
			labelControl7.TabIndex = 2;
			labelControl7.Text = "Microsoft RDP Client Path:";
			// 
			// teICAIconPath
			// 
			teICAIconPath.EditValue = "%programfiles(32)%\\Citrix\\ICA Client\\cdviewer.exe";
			teICAIconPath.Location = new Point(143, 35);
			teICAIconPath.Name = "teICAIconPath";
			teICAIconPath.Size = new Size(449, 20);
			teICAIconPath.TabIndex = 1;
			teICAIconPath.ToolTip = "The path the exe with the icon you wish to display for any CItrix related connections.";
			// 
			// labelControl8
			// 
			labelControl8.Location = new Point(5, 38);
			labelControl8.Name = "labelControl8";
			labelControl8.Size = new Size(102, 13);
			labelControl8.TabIndex = 0;
			labelControl8.Text = "Citrix Ica Client Path:";
			// 
			// ClientPaths
			// 
			AutoScaleDimensions = new SizeF(6f, 13f);
			AutoScaleMode = AutoScaleMode.Font;
			Category = "Client Paths";
			Controls.Add(groupControl34);
			Controls.Add(LabelControl17);
			Controls.Add(groupControl31);
			Name = "ClientPaths";
			Size = new Size(598, 677);
			((ISupportInitialize)groupControl34).EndInit();
			groupControl34.ResumeLayout(false);
			groupControl34.PerformLayout();
			((ISupportInitialize)teViewPath.Properties).EndInit();
			((ISupportInitialize)teRDPPath.Properties).EndInit();
			((ISupportInitialize)teICAPath.Properties).EndInit();
			((ISupportInitialize)groupControl31).EndInit();
			groupControl31.ResumeLayout(false);
			groupControl31.PerformLayout();
			((ISupportInitialize)teViewIconPath.Properties).EndInit();
			((ISupportInitialize)teRDPIconPath.Properties).EndInit();
			((ISupportInitialize)teICAIconPath.Properties).EndInit();
			ResumeLayout(false);
		}
	}
}
