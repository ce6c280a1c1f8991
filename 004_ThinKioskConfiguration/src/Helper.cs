using System.Windows.Forms;
using DevExpress.XtraEditors;
using ThinKiosk.Configuration.Profile;

namespace ThinKiosk.Configuration
{
    class Helper
    {
        public static void LoadCheckEditValuePair(CheckEdit ce, TextEdit te, ValueBool<string> vb, string defaultText, string warningText)
        {
            ce.Checked = vb.Enabled;
            te.Text = vb.Data;

            //If there is no text and there should be
            if (vb.Enabled && string.IsNullOrEmpty(vb.Data))
            {
                AddLoadWarning(warningText);

                //Assign the default value and disable the chekced item
                te.Text = defaultText;
                ce.Checked = false;
            }
        }

        public static void LoadCheckEditValuePair(CheckEdit ce, TextEdit te, ValueBool<int> vb, int min, int max, int defaultText, string warningText)
        {
            ce.Checked = vb.Enabled;
            te.Text = vb.Data.ToString();

            //If the value is enabled but out of range
            if (vb.Enabled && (vb.Data < min || vb.Data > max))
            {
                AddLoadWarning(warningText);

                //Assign the default value and disable the chekced item
                ce.Checked = false;
                te.Text = defaultText.ToString();
            }
        }

        public static void AddLoadWarning(string warning)
        {
            MessageBox.Show(warning);
        }
    }
}
