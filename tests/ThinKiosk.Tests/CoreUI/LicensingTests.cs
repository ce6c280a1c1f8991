using System;
using System.Linq;
using System.Windows.Forms;
using PrileRex.Core.Products;
using PrileRex.Core.Security;
using PrileRex.Core.UI;
using Xunit;

namespace ThinKiosk.Tests.CoreUI
{
    public class LicensingTests
    {
        /// <summary>Closes each message box this thread opens (counting them) and runs step on the licence dialog.</summary>
        private static Timer CloseMessageBoxes(Action<LicensingForm> step, Func<int> boxClosed)
        {
            var timer = new Timer { Interval = 100 };
            timer.Tick += (s, e) =>
            {
                var forms = Application.OpenForms.Cast<Form>().Where(f => !f.InvokeRequired).ToList();
                var box = forms.FirstOrDefault(f => !(f is LicensingForm));
                if (box != null) { boxClosed(); box.Close(); return; }
                var dialog = forms.OfType<LicensingForm>().FirstOrDefault();
                if (dialog != null && dialog.Visible) dialog.BeginInvoke((Action)(() => step(dialog)));
            };
            timer.Start();
            return timer;
        }

        [Fact]
        public void AKeyTestedInTheLicenceDialogIsRefusedAndNotApplied()
        {
            var licensing = new Licensing(ProductType.ThinKiosk);
            int boxes = 0, steps = 0;
            bool applyEnabled = true;
            var timer = CloseMessageBoxes(dialog =>
            {
                if (steps++ == 0)
                {
                    dialog.Controls.Find("meLicense", true)[0].Text = "ABCDE-FGHIJ-KLMNO-PQRST";
                    ((IButtonControl)dialog.Controls.Find("sbTestLicense", true)[0]).PerformClick();
                }
                else if (steps == 2)
                {
                    applyEnabled = dialog.Controls.Find("sbApplyLicense", true)[0].Enabled;
                    dialog.Close();
                }
            }, () => boxes++);

            licensing.Show();
            timer.Dispose();

            Assert.Equal(1, boxes);
            Assert.False(applyEnabled);
            Assert.False(licensing.NewLicenseApplied);
            Assert.Null(licensing.LicenseKey);
        }

        [Fact]
        public void AKeyLoadedIntoTheV4ControlIsRefused()
        {
            var control = new LicensingV3Control(ProductType.ThinKiosk, 1, true, 7);
            int boxes = 0;
            var timer = CloseMessageBoxes(d => { }, () => boxes++);

            var result = control.LoadLicense("ABCDE-FGHIJ-KLMNO-PQRST");
            timer.Dispose();

            Assert.Equal(LicenseFileV4ValidatedError.InvalidProductType, result);
            Assert.Equal(1, boxes);
            Assert.Null(control.LicenseKey);
        }
    }
}
