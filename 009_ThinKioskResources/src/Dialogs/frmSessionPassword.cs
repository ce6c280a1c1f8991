/*
 * Collects a new session password twice and returns it through SessionPassword only after it
 * passes the length rule and, when required, the character-class rule. The constructor stores both
 * rules before building the controls, then sets the Ok button's starting state. Each edit in
 * either box re-checks that the two entries match, so Ok can only be pressed with identical,
 * non-empty entries. A rule failure on Ok shows a warning and clears both boxes so the user must
 * type and confirm again.
 */
using DevExpress.XtraEditors;
using System;
using System.Linq;
using System.Windows.Forms;
using ThinKiosk.Configuration;

namespace ThinKiosk.Resources.Dialogs
{
    public partial class frmSessionPassword : XtraForm
    {
        /// <summary>
        /// When true, Ok also needs a lowercase letter, an uppercase letter, a digit and one
        /// character from the fixed symbol set below.
        /// </summary>
        bool _complex;
        /// <summary>
        /// A value of zero or less never fails the length check, but Ok still needs at least one
        /// character.
        /// </summary>
        int _minLength;

        /// <summary>
        /// Set only on a successful Ok; after Cancel it keeps its default null.
        /// </summary>
        public string SessionPassword { get; private set; }

        public frmSessionPassword(bool complex, int minLength)
        {
            _complex = complex;
            _minLength = minLength;
            InitializeComponent();
            // Must run after InitializeComponent because it reads the edit boxes; with both boxes
            // empty it starts Ok disabled.
            ValidateForm();
        }

        private void sbOk_Click(object sender, EventArgs e)
        {
            // Only the first box is checked, since Ok is enabled only when both match; for
            // example, with _minLength 8, "abc12" is rejected.
            if (tePassword1.Text.Length < _minLength)
            {
                XtraMessageBox.Show($"Please enter a password that has at least {_minLength} characters.", "%PRODUCT_NAME%".ExpandMacros(), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                tePassword1.Text = "";
                tePassword2.Text = "";
                return;
            }

            if (_complex)
            {
                var valid = true;

                if (!tePassword1.Text.Any(c => char.IsLower(c))) valid = false;
                if (!tePassword1.Text.Any(c => char.IsUpper(c))) valid = false;
                if (!tePassword1.Text.Any(c => char.IsDigit(c))) valid = false;
                // For example, "Abcdef12" passes the three checks above but fails here, while
                // "Abcdef1!" passes all four.
                if (tePassword1.Text.IndexOfAny(@"\|¬¦`!""£$%^&*()_+-=[]{};:'@#~<>,./? ".ToCharArray()) == -1) valid = false;

                if (!valid)
                {
                    XtraMessageBox.Show("Please enter a password that contains upper and lowser case characters, numbers and special characters.", "%PRODUCT_NAME%".ExpandMacros(), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    tePassword1.Text = "";
                    tePassword2.Text = "";
                    return;
                }
            }

            SessionPassword = tePassword1.Text;
            // Setting DialogResult closes the modal dialog, and the caller then reads
            // SessionPassword.
            DialogResult = DialogResult.OK;
        }

        private void tePassword1_EditValueChanged(object sender, EventArgs e)
        {
            ValidateForm();
        }

        private void tePassword2_EditValueChanged(object sender, EventArgs e)
        {
            ValidateForm();
        }

        private void ValidateForm()
        {
            // Uses an exact, case-sensitive string comparison, so "Pass" and "pass" leave Ok
            // disabled.
            if (tePassword1.Text.Length > 0 && tePassword1.Text == tePassword2.Text)
            {
                sbOk.Enabled = true;
            }
            else
            {
                sbOk.Enabled = false;
            }
        }
    }
}
