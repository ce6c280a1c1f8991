using System.Drawing;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using PrileRex.Core.Products;
using PrileRex.Core.Security;
using ThinKiosk.Common;
using ThinKiosk.Configuration.Profile;
using ThinKiosk.Resources;
using ThinKiosk.Resources.Dialogs;
using Xunit;

namespace ThinKiosk.Tests.Common
{
    // The unlock dialog accepts the profile's admin password; the wallpaper helper loads a
    // custom wallpaper and falls back to the product's own when the file is missing.
    public class ResourcesTests
    {
        [Fact]
        public void UnlockAcceptsTheAdminPassword()
        {
            Globals.TKProfile = new TKProfile();
            Globals.TKProfile.Administration.UnlockPassword = Squiggles.GenerateHashWithSalt("s3cret");
            using (var dialog = new frmUnlock())
            {
                var box = (Control)typeof(frmUnlock).GetField("teUnlockPassword", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(dialog);
                box.Text = "s3cret";
                typeof(frmUnlock).GetMethod("btnOk_Click", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(dialog, new object[] { null, System.EventArgs.Empty });
                Assert.Equal(DialogResult.OK, dialog.DialogResult);
                Assert.Equal("s3cret", dialog.AcceptedCode);
            }
        }

        [Fact]
        public void CustomWallpaperIsLoadedAndAMissingOneFallsBack()
        {
            string file = Path.Combine(Path.GetTempPath(), "tk-wallpaper-" + System.Guid.NewGuid().ToString("N") + ".png");
            using (var image = new Bitmap(5, 3)) image.Save(file);
            var profile = new TKProfile();
            profile.Applications.WallPaperType = WallPaperType.Custom;
            profile.Applications.CustomWallPaper = file;
            using (var wallpaper = ImageResourceHelper.GetWallPaperForProfile(profile, ProductType.ThinKiosk))
                Assert.Equal(new Size(5, 3), wallpaper.Size);
            File.Delete(file);
            Assert.NotNull(ImageResourceHelper.GetWallPaperForProfile(profile, ProductType.ThinKiosk));
        }
    }
}
