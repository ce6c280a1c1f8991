using System.Drawing;
using System.Windows.Forms;

namespace ThinKiosk.AccessPolicies.UI
{
    /// <summary>
    /// The status view of an access-policy scan: a dialog with the current step, a progress bar and a
    /// Close button. Derived views supply their own controls through the Create* methods.
    /// </summary>
    public class APDataView
    {
        Form _dialog;
        Control _label;
        Control _progressBar;

        /// <summary>Builds and shows the dialog with the title and a progress range of 0 to max.</summary>
        public Form Show(string title, int max)
        {
            _dialog = CreateDialog();
            _dialog.Text = title;
            _dialog.ClientSize = new Size(360, 110);
            _dialog.FormBorderStyle = FormBorderStyle.FixedDialog;
            _dialog.StartPosition = FormStartPosition.CenterScreen;
            _label = CreateLabel();
            _label.SetBounds(12, 12, 336, 20);
            _progressBar = CreateProgressBar();
            _progressBar.SetBounds(12, 40, 336, 20);
            SetProgressBarRange(_progressBar, 0, max);
            var close = CreateButton("Close");
            close.SetBounds(273, 72, 75, 25);
            close.Click += (s, e) => _dialog.Close();
            _dialog.Controls.AddRange(new[] { _label, _progressBar, close });
            _dialog.Show();
            return _dialog;
        }

        /// <summary>Shows the step being checked and how many are done.</summary>
        public void Update(string text, int value)
        {
            _label.Text = text;
            SetProgressBarValue(_progressBar, value);
        }

        protected virtual Control CreateLabel() => new Label { Name = "labelTitle", UseMnemonic = false };

        protected virtual Control CreateProgressBar() => new ProgressBar { Name = "progressBar" };

        protected virtual void SetProgressBarRange(Control control, int min, int max)
        {
            if (control is ProgressBar bar) { bar.Minimum = min; bar.Maximum = max; }
        }

        protected virtual void SetProgressBarValue(Control control, int value)
        {
            if (control is ProgressBar bar) bar.Value = value;
        }

        protected virtual Form CreateDialog() => new Form { Name = "APDataViewDetails" };

        protected virtual Control CreateButton(string text) => new Button { Name = "button", Text = text };
    }
}
