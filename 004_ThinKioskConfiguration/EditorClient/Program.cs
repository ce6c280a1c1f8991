using System;
using System.IO;
using System.Windows.Forms;
using PrileRex.Core.Products;

namespace ThinKiosk.EditorClient
{
    /// <summary>
    /// ThinKiosk.ProfileEditor [file]: edits a device profile file (default LocalProfile.json beside the program).
    /// </summary>
    internal static class Program
    {
        [STAThread]
        private static void Main(string[] args)
        {
            ProductManager.SetProduct(ProductType.ThinKiosk);
            Application.EnableVisualStyles();
            var file = args.Length > 0 ? Path.GetFullPath(args[0]) : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LocalProfile.json");
            // Shown as a dialog, as the shell's Admin page shows it: Close and Escape (DialogResult Cancel) end the editor.
            new frmMain(file).ShowDialog();
        }
    }
}
