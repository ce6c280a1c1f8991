using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using PrileRex.Management.Common;
using ThinKiosk.Configuration;

namespace ThinKiosk.EditorClient
{
    /// <summary>
    /// Host of the profile editor, opened by the kiosk shell's Admin page with the local profile file: the editor
    /// loads the file (a device profile) once its pages are built, Save writes it back through the editor, and
    /// ProfileSaved / ProfileFileName tell the shell what to hand to the service. A missing file starts a new profile.
    /// </summary>
    public class frmMain : XtraForm
    {
        private readonly ProfileEditor editor = new ProfileEditor { Dock = DockStyle.Fill, Name = "profileEditor" };
        private readonly PanelControl pnlButtons = new PanelControl { Dock = DockStyle.Bottom, Height = 40, Name = "pnlButtons" };
        private readonly SimpleButton sbImportExport = new SimpleButton { Text = "&Import / Export...", Location = new Point(8, 8), Size = new Size(120, 23), Name = "sbImportExport" };
        private readonly SimpleButton sbSave = new SimpleButton { Text = "&Save", Size = new Size(75, 23), Anchor = AnchorStyles.Top | AnchorStyles.Right, Name = "sbSave" };
        private readonly SimpleButton sbClose = new SimpleButton { Text = "&Close", Size = new Size(75, 23), Anchor = AnchorStyles.Top | AnchorStyles.Right, DialogResult = DialogResult.Cancel, Name = "sbClose" };

        public frmMain(string profileFileName)
        {
            ProfileFileName = profileFileName;
            Text = "%PRODUCT_NAME% Profile Editor - ".ExpandMacros() + Path.GetFileName(profileFileName);
            ClientSize = new Size(1000, 700);
            StartPosition = FormStartPosition.CenterScreen;
            Icon = Icon.FromHandle(ThinKiosk.Configuration.Properties.Resources.Profile_16px.GetHicon());
            CancelButton = sbClose;
            sbSave.Location = new Point(pnlButtons.Width - 168, 8);
            sbClose.Location = new Point(pnlButtons.Width - 85, 8);
            pnlButtons.Controls.AddRange(new Control[] { sbImportExport, sbSave, sbClose });
            Controls.Add(editor);
            Controls.Add(pnlButtons);
            editor.Load += editor_Load;
            sbSave.Click += sbSave_Click;
            sbImportExport.Click += (s, e) => Editor.ShowImportExportDialog();
        }

        /// <summary>The editor as the host drives it.</summary>
        public IProfileEditor3 Editor => editor;

        public string ProfileFileName { get; private set; }

        public bool ProfileSaved { get; private set; }

        private void editor_Load(object sender, EventArgs e)
        {
            if (File.Exists(ProfileFileName))
                Editor.LoadProfileFromFile(ProfileFileName);
            else
                Editor.NewProfile(Path.GetFileNameWithoutExtension(ProfileFileName));
        }

        /// <summary>
        /// Saves the profile to the file; a page that refuses its input or a cancelled validation leaves it unsaved.
        /// </summary>
        public bool SaveProfile()
        {
            try
            {
                Editor.SaveProfileToFile(ProfileFileName);
                ProfileSaved = true;
                return true;
            }
            catch (ProfileCancelException)
            {
                return false;
            }
            catch (Exception ex)
            {
                XtraMessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }
        }

        private void sbSave_Click(object sender, EventArgs e) => SaveProfile();
    }
}
