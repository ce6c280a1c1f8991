/*
 * Shows the validation tool's JSON settings override in an editable memo and lets the user save
 * that text to a file.
 */
using ThinKiosk.Configuration.Profile;
using System;
using System.Drawing;
using System.Windows.Forms;
using System.IO;
using DevExpress.XtraEditors;


namespace ThinKiosk.Configuration.Dialogs
{
    partial class FrmValidationToolJsonOverrideExample : XtraForm
    {

        public FrmValidationToolJsonOverrideExample(ValidationToolSettings x)
        {
            InitializeComponent();

            meText.Text = x.GetJsonSettingsOverride(); 
            Icon = System.Drawing.Icon.FromHandle(Properties.Resources.Profile_16px.GetHicon());
        }

        private void sbCancel_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.OK;
        }

        private void SimpleButton1_Click(object sender, EventArgs e)
        {
            if (this.saveProfileDialog.ShowDialog() != DialogResult.OK)
                return;

            // Writes the memo's current text, including any manual edits, and replaces any
            // existing file at the chosen path.
            File.WriteAllText(this.saveProfileDialog.FileName, meText.Text);
        }
    }
}
