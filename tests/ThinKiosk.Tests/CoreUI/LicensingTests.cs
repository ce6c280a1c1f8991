using System;
using System.Drawing;
using System.Linq;
using System.Runtime.ExceptionServices;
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
        public void TheLicenceDialogsDisabledEditionAndTypeAreDrawnGreyAndReadable()
        {
            var licensing = new Licensing(ProductType.ThinKiosk);
            var closed = false;
            ExceptionDispatchInfo fault = null;
            var deadline = DateTime.Now.AddSeconds(60);
            // The left half of each editor's inside, as drawn on the screen: all black until the dialog is drawn there.
            var drawn = new[] { "teCompany", "cbeEdition", "cbeType" }.ToDictionary(n => n, n => new Color[0]);
            Func<bool> shown = () => drawn.Values.All(p => p.Any(c => c.ToArgb() != Color.Black.ToArgb()));
            var timer = CloseMessageBoxes(dialog =>
            {
                if (closed) return;
                try
                {
                    foreach (var name in drawn.Keys.ToList())
                    {
                        var editor = dialog.Controls.Find(name, true)[0];
                        using (var shot = new Bitmap(editor.Width / 2, editor.Height - 6))
                        {
                            using (var g = Graphics.FromImage(shot)) g.CopyFromScreen(editor.PointToScreen(new Point(3, 3)), Point.Empty, shot.Size);
                            drawn[name] = Enumerable.Range(0, shot.Width * shot.Height).Select(i => shot.GetPixel(i % shot.Width, i / shot.Width)).ToArray();
                        }
                    }
                }
                catch (Exception e) { fault = ExceptionDispatchInfo.Capture(e); }
                // Read again on the next tick until the copies show the dialog, for up to a minute; closed then, or on a fault.
                closed = fault != null || shown() || DateTime.Now > deadline;
                if (closed) dialog.Close();
            }, () => 0);

            licensing.Show();
            timer.Dispose();

            fault?.Throw();
            Assert.True(shown(), "the licence dialog's Company Name, Edition and Type were not drawn on the screen within 60 s");

            // The disabled Company Name's back: the other disabled editors' grey.
            var grey = drawn["teCompany"].GroupBy(c => c.ToArgb()).OrderByDescending(c => c.Count()).First().Key;
            Assert.Equal(SystemColors.Control.ToArgb(), grey);
            foreach (var combo in new[] { drawn["cbeEdition"], drawn["cbeType"] })
            {
                Assert.Equal(grey, combo.GroupBy(c => c.ToArgb()).OrderByDescending(c => c.Count()).First().Key);
                Assert.Contains(combo, c => c.GetBrightness() <= SystemColors.GrayText.GetBrightness());
            }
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
