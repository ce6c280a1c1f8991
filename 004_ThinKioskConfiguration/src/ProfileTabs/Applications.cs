using System;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using PrileRex.Core.Products;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Profile;

namespace ThinKiosk.Configuration.ProfileTabs
{
    /// <summary>
    /// First page of the Applications container: the settings of TKProfile.Applications that the shell reads and
    /// no other page edits (applications on/off, wallpaper, tile and group texts, merging of icons, quick find).
    /// </summary>
    internal class Applications : ProfileTabControl
    {
        private readonly GroupControl gcApplications = new GroupControl { Text = "Applications", Location = new Point(3, 3), Size = new Size(560, 560), Name = "gcApplications" };
        private readonly CheckEdit ceEnabled, ceHideConnectorIconText, ceHideGroupTitleText, ceMergeLocalAndRemoteIcons, ceMergeAppsAndWebsites,
            ceMergeRemoteAppAndDesktopIcons, ceShowQuickFind, ceDontHideWithResource, ceDisplayConnectorName,
            ceDesktopGroupText, ceLocalApplicationGroupText, ceApplicationGroupText, ceWebsitesGroupText, ceIconCaption;
        private readonly TextEdit teDesktopGroupText, teLocalApplicationGroupText, teApplicationGroupText, teWebsitesGroupText, teIconCaption, teCustomWallPaper;
        private readonly ComboBoxEdit cbeWallPaperType, cbeWallPaperColour;
        private readonly ColorPickEdit cpeSolidColour, cpeTileTextColour;
        private int y = 28;

        public Applications(ProductType product)
        {
            Name = "Applications";
            Category = "Applications";
            Size = new Size(570, 570);
            Controls.Add(gcApplications);
            ceEnabled = AddCheck("Enable applications");
            cbeWallPaperType = AddCombo("Wallpaper:");
            cbeWallPaperColour = AddCombo("Wallpaper colour:");
            cpeSolidColour = AddColour("Solid colour:");
            teCustomWallPaper = AddText("Custom wallpaper:");
            cpeTileTextColour = AddColour("Tile text colour:");
            (ceDesktopGroupText, teDesktopGroupText) = AddCheckText("Desktop group text:");
            (ceLocalApplicationGroupText, teLocalApplicationGroupText) = AddCheckText("Local application group text:");
            (ceApplicationGroupText, teApplicationGroupText) = AddCheckText("Application group text:");
            (ceWebsitesGroupText, teWebsitesGroupText) = AddCheckText("Websites group text:");
            (ceIconCaption, teIconCaption) = AddCheckText("Icon caption:");
            ceHideConnectorIconText = AddCheck("Hide connector icon text");
            ceHideGroupTitleText = AddCheck("Hide group title text");
            ceMergeLocalAndRemoteIcons = AddCheck("Merge local and remote icons");
            ceMergeAppsAndWebsites = AddCheck("Merge applications and websites");
            ceMergeRemoteAppAndDesktopIcons = AddCheck("Merge remote application and desktop icons");
            ceShowQuickFind = AddCheck("Show quick find");
            ceDontHideWithResource = AddCheck("Don't hide %PRODUCT_NAME% while a resource runs");
            ceDisplayConnectorName = AddCheck("Display the connector name on resources");
            cbeWallPaperType.LoadFromEnum<WallPaperType>(product);
            cbeWallPaperColour.LoadFromEnum<WallPaperColour>(product);
            this.ExpandMacros(product);
        }

        public override void LoadProfile(TKProfile tkProfile)
        {
            var a = tkProfile.Applications;
            ceEnabled.Checked = a.Enabled;
            cbeWallPaperType.SetValue(a.WallPaperType);
            cbeWallPaperColour.SetValue(a.WallPaperColour);
            cpeSolidColour.EditValue = a.SolidColour;
            teCustomWallPaper.Text = a.CustomWallPaper;
            cpeTileTextColour.EditValue = a.TileTextColour;
            Load(a.DesktopGroupText, ceDesktopGroupText, teDesktopGroupText);
            Load(a.LocalApplicationGroupText, ceLocalApplicationGroupText, teLocalApplicationGroupText);
            Load(a.ApplicationGroupText, ceApplicationGroupText, teApplicationGroupText);
            Load(a.WebsitesGroupText, ceWebsitesGroupText, teWebsitesGroupText);
            Load(a.IconCaption, ceIconCaption, teIconCaption);
            ceHideConnectorIconText.Checked = a.HideConnectorIconText;
            ceHideGroupTitleText.Checked = a.HideGroupTitleText;
            ceMergeLocalAndRemoteIcons.Checked = a.MergeLocalAndRemoteIcons;
            ceMergeAppsAndWebsites.Checked = a.MergeAppsAndWebsites;
            ceMergeRemoteAppAndDesktopIcons.Checked = a.MergeRemoteAppAndDesktopIcons;
            ceShowQuickFind.Checked = a.ShowQuickFind;
            ceDontHideWithResource.Checked = a.DontHideThinKioskWithResource;
            ceDisplayConnectorName.Checked = a.DisplayConnectorNameOnResource;
        }

        public override void SaveProfile(TKProfile tkProfile)
        {
            var a = tkProfile.Applications;
            a.Enabled = ceEnabled.Checked;
            a.WallPaperType = cbeWallPaperType.ToEnum<WallPaperType>();
            a.WallPaperColour = cbeWallPaperColour.ToEnum<WallPaperColour>();
            a.SolidColour = cpeSolidColour.Color;
            a.CustomWallPaper = teCustomWallPaper.Text;
            a.TileTextColour = cpeTileTextColour.Color;
            a.DesktopGroupText = Save(ceDesktopGroupText, teDesktopGroupText);
            a.LocalApplicationGroupText = Save(ceLocalApplicationGroupText, teLocalApplicationGroupText);
            a.ApplicationGroupText = Save(ceApplicationGroupText, teApplicationGroupText);
            a.WebsitesGroupText = Save(ceWebsitesGroupText, teWebsitesGroupText);
            a.IconCaption = Save(ceIconCaption, teIconCaption);
            a.HideConnectorIconText = ceHideConnectorIconText.Checked;
            a.HideGroupTitleText = ceHideGroupTitleText.Checked;
            a.MergeLocalAndRemoteIcons = ceMergeLocalAndRemoteIcons.Checked;
            a.MergeAppsAndWebsites = ceMergeAppsAndWebsites.Checked;
            a.MergeRemoteAppAndDesktopIcons = ceMergeRemoteAppAndDesktopIcons.Checked;
            a.ShowQuickFind = ceShowQuickFind.Checked;
            a.DontHideThinKioskWithResource = ceDontHideWithResource.Checked;
            a.DisplayConnectorNameOnResource = ceDisplayConnectorName.Checked;
        }

        private static void Load(ValueBool<string> value, CheckEdit check, TextEdit text)
        {
            check.Checked = value?.Enabled ?? false;
            text.Text = value?.Data;
        }

        private ValueBool<string> Save(CheckEdit check, TextEdit text)
        {
            if (check.Checked && string.IsNullOrWhiteSpace(text.Text))
            {
                HighlightControls(true, text);
                SelectPage();
                throw new Exception($"Please enter the {check.Tag} or clear its check box.");
            }
            return new ValueBool<string>(check.Checked, text.Text);
        }

        private CheckEdit AddCheck(string caption)
        {
            var check = new CheckEdit { Location = new Point(12, y), Size = new Size(300, 20), Name = "ce" + gcApplications.Controls.Count, Tag = caption.TrimEnd(':').ToLowerInvariant() };
            check.Properties.Caption = caption;
            gcApplications.Controls.Add(check);
            y += 26;
            return check;
        }

        private T AddLabelled<T>(string caption, T editor) where T : Control
        {
            gcApplications.Controls.Add(new LabelControl { Text = caption, Location = new Point(12, y + 3) });
            editor.Location = new Point(200, y);
            editor.Size = new Size(300, 20);
            editor.Name = "ed" + gcApplications.Controls.Count;
            gcApplications.Controls.Add(editor);
            y += 26;
            return editor;
        }

        private ComboBoxEdit AddCombo(string caption)
        {
            var combo = AddLabelled(caption, new ComboBoxEdit());
            combo.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            return combo;
        }

        private ColorPickEdit AddColour(string caption) => AddLabelled(caption, new ColorPickEdit());

        private TextEdit AddText(string caption) => AddLabelled(caption, new TextEdit());

        private (CheckEdit, TextEdit) AddCheckText(string caption)
        {
            var check = AddCheck(caption);
            check.Width = 185;
            y -= 26;
            var text = new TextEdit { Location = new Point(200, y), Size = new Size(300, 20), Name = "te" + gcApplications.Controls.Count };
            gcApplications.Controls.Add(text);
            check.CheckedChanged += (s, e) => text.Enabled = check.Checked;
            text.Enabled = false;
            y += 26;
            return (check, text);
        }
    }
}
