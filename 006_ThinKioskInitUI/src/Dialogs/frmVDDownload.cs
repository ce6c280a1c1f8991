/*
 * Shows the download state of virtual disks by polling a delegate that returns JSON. Load lists
 * each disk once in the tree, and every second the timer fetches fresh data, updates each row's
 * status text and icon, and moves the progress bar to the active download. When every reported
 * disk has succeeded or failed, the dialog ends with OK, and Cancel ends it early. A null reply
 * from the delegate closes the form.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

using DevExpress.XtraEditors;
using DevExpress.XtraTreeList.Nodes;

using Newtonsoft.Json;

using ThinKiosk.Init.UI.Properties;

using PrileRex.Core;
using PrileRex.Core.Logging;
using PrileRex.Core.Products;

namespace ThinKiosk.Init.UI.Dialogs
{
    public partial class frmVDDownload : XtraForm
    {
        public delegate string GetDownloadData();
        /// <summary>
        /// Called on every poll, both at load and on each tick.
        /// </summary>
        private GetDownloadData _getDownloadData;

        public frmVDDownload(GetDownloadData getDownloadData)
        {
            _getDownloadData = getDownloadData;
            InitializeComponent();
            Icon = ProductManager.IsEnabled(ProductCapabilities.SecureRemoteWorker) ? Resources.SRW : Resources.ThinKiosk;
            if (ProductManager.IsEnabled(ProductCapabilities.SecureRemoteWorker)) 
                Text = "Secure Remote Worker Disk Download";
            else 
                Text = "ThinKiosk Disk Download";
        }
        
        /// <summary>
        /// Each tuple is the disk id, whether it is the dual-persona disk, its DownloadStatus as an
        /// int, and its progress. Newtonsoft reads a JSON array whose objects carry Item1 to Item4.
        /// </summary>
        private List<(Guid, bool, int, int)> GetData()
        {
            string reply = _getDownloadData();
            if (reply == null)
            {
                Logger.CLogger.Log("Failed to send VD download request", nameof(GetData));
                Close();
                // Load and the timer treat null as nothing to show.
                return null;
            }
            return JsonConvert.DeserializeObject<List<(Guid, bool, int, int)>>(reply);
        }

        private string GetDownloadText(int status)
        {
            switch (status)
            {
                case (int)VirtualDisk.DownloadStatus.Pending:
                    return "Download Pending";
                case (int)VirtualDisk.DownloadStatus.Active:
                    return "Downloading";
                case (int)VirtualDisk.DownloadStatus.Success:
                    return "Download Complete";
                case (int)VirtualDisk.DownloadStatus.Failed:
                    return "Download Failed";
            }
            return "Unknown";
        }

        private void frmWorker_Load(object sender, EventArgs e)
        {
            // Places the form in the bottom-right corner: a 1920×1040 working area and a 530×330
            // form give (1390, 710).
            Rectangle r = Screen.GetWorkingArea(this);
            Location = new Point(r.Width - Width, r.Height - Height);

            foreach (var packages in GetData() ?? new List<(Guid, bool, int, int)>())
            {
                // The three values fill the columns in order: id (hidden), disk kind, status text.
                TreeListNode node = tlPackages.Nodes.Add(
                    packages.Item1,
                    packages.Item2 ? "Dual Persona" : "Temporary Storage",
                    GetDownloadText(packages.Item3));
                // An index of -1 shows no icon until a tick sees the disk downloading.
                node.SelectImageIndex = -1;
                node.ImageIndex = -1;
            }
            timer1.Start();
        }

        private void sbCancel_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }

        private void timer1_Tick(object sender, EventArgs e)
        {
            int complete = 0;
            var data = GetData();
            if (data != null)
            {
                foreach (TreeListNode node in tlPackages.Nodes)
                {
                    // Find returns a default tuple when no entry matches, whose Guid is empty, so
                    // the next check skips rows that are missing from the reply.
                    var package = data.Find(c => c.Item1 == (Guid)node[0]);
                    if (package.Item1 != Guid.Empty)
                    {
                        node[2] = GetDownloadText(package.Item3);

                        if (package.Item3 == (int)VirtualDisk.DownloadStatus.Active)
                        {
                            // The bar's range is 0 to 100 by default, so Item4 must stay within it
                            // or the setter throws. If several disks are active, the last one
                            // updates the bar.
                            pbStatus.Value = package.Item4;
                            // Image 0 is the "next" arrow, marking the disk that is downloading.
                            node.SelectImageIndex = 0;
                            node.ImageIndex = 0;
                        }
                        else
                        {
                            node.SelectImageIndex = -1;
                            node.ImageIndex = -1;
                        }

                        if (
                            package.Item3 == (int)VirtualDisk.DownloadStatus.Success 
                            || 
                            package.Item3 == (int)VirtualDisk.DownloadStatus.Failed)
                            complete++;
                    }
                }
                // Counts only finished rows that matched, compared against every entry in the
                // reply. An empty reply gives 0 == 0 and ends the dialog on the first tick.
                if (complete == data.Count)
                    DialogResult = DialogResult.OK;
            }
        }
    }
}
