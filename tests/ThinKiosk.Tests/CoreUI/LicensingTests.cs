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
            // What an editor's copy shows against what is asserted, or null: the disabled grey the most (the Company Name's back,
            // as the other disabled editors'), and in the Edition and Type text at least as dark as grey text.
            Func<Color, string> rgb = c => $"RGB({c.R}, {c.G}, {c.B})";
            Func<string, string> wrong = name =>
            {
                var commonest = drawn[name].GroupBy(c => c.ToArgb()).OrderByDescending(c => c.Count()).Select(c => c.First()).FirstOrDefault();
                if (commonest.ToArgb() != SystemColors.Control.ToArgb())
                    return $"the licence dialog's {name} showed {rgb(commonest)} the most for 60 s, not the disabled grey {rgb(SystemColors.Control)}";
                if (name != "teCompany" && !drawn[name].Any(c => c.GetBrightness() <= SystemColors.GrayText.GetBrightness()))
                    return $"the licence dialog's {name} showed no text for 60 s: its darkest colour {rgb(drawn[name].OrderBy(c => c.GetBrightness()).First())} is paler than grey text {rgb(SystemColors.GrayText)}";
                return null;
            };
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
                // Read again on the next tick until every copy shows what is asserted, for up to a minute; closed then, or on a fault.
                closed = fault != null || drawn.Keys.All(n => wrong(n) == null) || DateTime.Now > deadline;
                if (closed) dialog.Close();
            }, () => 0);

            licensing.Show();
            timer.Dispose();

            fault?.Throw();
            foreach (var name in drawn.Keys)
            {
                var message = wrong(name);
                Assert.True(message == null, message);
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
