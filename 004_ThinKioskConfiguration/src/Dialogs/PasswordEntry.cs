/*
 * Asks for a new password twice and hands it back through Password only when OK is clicked. Each
 * edit in either box rechecks both, keeping OK enabled only while the first box is non-empty and
 * equal to the second.
 */
using System;
using System.Windows.Forms;
using DevExpress.XtraEditors;

namespace ThinKiosk.Configuration.Dialogs;

internal partial class PasswordEntry : XtraForm
{
    public PasswordEntry()
    {
        InitializeComponent();

        Icon = System.Drawing.Icon.FromHandle(Properties.Resources.Profile_16px.GetHicon());
    }

    /// <summary>
    /// Stays null unless OK is clicked.
    /// </summary>
    public string Password { get; private set; }

    private void sbCancel_Click(object sender, EventArgs e)
    {
        DialogResult = DialogResult.Cancel;
    }

    private void sbOK_Click(object sender, EventArgs e)
    {
        Password = tePassword.Text;
        DialogResult = DialogResult.OK;
    }

    private void tePassword_EditValueChanged(object sender, EventArgs e)
    {
        ValidateForm();
    }

    private void tePassword2_EditValueChanged(object sender, EventArgs e)
    {
        ValidateForm();
    }

    private void ValidateForm()
    {
        // Make sure OK Button is Disabled if the specified password is empty or if it does not match the Confirmation.
        if (tePassword.Text.Length > 0 && tePassword.Text == tePassword2.Text)
        {
            sbOK.Enabled = true;
        }
        else
        {
            sbOK.Enabled = false;
        }
    }

    private void PasswordEntry_Load(object sender, EventArgs e)
    {
        // Both boxes start empty, so OK stays disabled until ValidateForm enables it.
        sbOK.Enabled = false;
    }
}
