using DevExpress.XtraEditors;

namespace ThinKiosk.Configuration.ProfileTabs
{
    partial class WebSites
    {
        private System.ComponentModel.IContainer components = null;
        internal GroupControl GCBrowser;
        internal System.Windows.Forms.ListView lvSites;
        internal System.Windows.Forms.ColumnHeader clWebsiteName;
        internal System.Windows.Forms.ColumnHeader clWebsiteURL;
        internal System.Windows.Forms.ColumnHeader chEnableScrollbars;
        internal System.Windows.Forms.ColumnHeader chTrusted;
        internal System.Windows.Forms.ContextMenuStrip cmBrowser;
        internal System.Windows.Forms.ToolStripMenuItem tsmWebAdd;
        internal System.Windows.Forms.ToolStripMenuItem tsmWebEdit;
        internal System.Windows.Forms.ToolStripMenuItem tsmWebRemove;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator1;
        internal System.Windows.Forms.ToolStripMenuItem tsmWebMoveUp;
        internal System.Windows.Forms.ToolStripMenuItem tsmWebMoveDown;
        internal System.Windows.Forms.ColumnHeader cbBrowserEngine;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.GCBrowser = new DevExpress.XtraEditors.GroupControl();
            this.lvSites = new System.Windows.Forms.ListView();
            this.clWebsiteName = new System.Windows.Forms.ColumnHeader();
            this.clWebsiteURL = new System.Windows.Forms.ColumnHeader();
            this.chEnableScrollbars = new System.Windows.Forms.ColumnHeader();
            this.chTrusted = new System.Windows.Forms.ColumnHeader();
            this.cbBrowserEngine = new System.Windows.Forms.ColumnHeader();
            this.chShortcut = new System.Windows.Forms.ColumnHeader();
            this.chOpenWith = new System.Windows.Forms.ColumnHeader();
            this.cmBrowser = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.tsmWebAdd = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmWebEdit = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmWebRemove = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.tsmWebMoveUp = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmWebMoveDown = new System.Windows.Forms.ToolStripMenuItem();
            ((System.ComponentModel.ISupportInitialize)(this.GCBrowser)).BeginInit();
            this.GCBrowser.SuspendLayout();
            this.cmBrowser.SuspendLayout();
            this.SuspendLayout();
            // 
            // GCBrowser
            // 
            this.GCBrowser.Controls.Add(this.lvSites);
            this.GCBrowser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.GCBrowser.Location = new System.Drawing.Point(0, 0);
            this.GCBrowser.Name = "GCBrowser";
            this.GCBrowser.Size = new System.Drawing.Size(789, 713);
            this.GCBrowser.TabIndex = 0;
            this.GCBrowser.Text = "Browser Sites:";
            // 
            // lvSites
            // 
            this.lvSites.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.clWebsiteName,
            this.clWebsiteURL,
            this.chEnableScrollbars,
            this.chTrusted,
            this.cbBrowserEngine,
            this.chShortcut,
            this.chOpenWith});
            this.lvSites.ContextMenuStrip = this.cmBrowser;
            this.lvSites.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lvSites.FullRowSelect = true;
            this.lvSites.GridLines = true;
            this.lvSites.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            this.lvSites.HideSelection = false;
            this.lvSites.Location = new System.Drawing.Point(2, 23);
            this.lvSites.MultiSelect = false;
            this.lvSites.Name = "lvSites";
            this.lvSites.Size = new System.Drawing.Size(785, 688);
            this.lvSites.TabIndex = 0;
            this.lvSites.UseCompatibleStateImageBehavior = false;
            this.lvSites.View = System.Windows.Forms.View.Details;
            this.lvSites.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.lvSites_MouseDoubleClick);
            // 
            // clWebsiteName
            // 
            this.clWebsiteName.Text = "Website Label";
            this.clWebsiteName.Width = 135;
            // 
            // clWebsiteURL
            // 
            this.clWebsiteURL.Text = "Website URL";
            this.clWebsiteURL.Width = 255;
            // 
            // chEnableScrollbars
            // 
            this.chEnableScrollbars.Text = "Scroll Bars Enabled";
            this.chEnableScrollbars.Width = 118;
            // 
            // chTrusted
            // 
            this.chTrusted.Text = "Trusted";
            this.chTrusted.Width = 100;
            // 
            // cbBrowserEngine
            // 
            this.cbBrowserEngine.Text = "Browser Engine";
            this.cbBrowserEngine.Width = 140;
            // 
            // chShortcut
            // 
            this.chShortcut.Text = "Shortcut";
            // 
            // chOpenWith
            // 
            this.chOpenWith.Text = "Mode";
            this.chOpenWith.Width = 80;
            // 
            // cmBrowser
            // 
            this.cmBrowser.ImageScalingSize = new System.Drawing.Size(20, 20);
            this.cmBrowser.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmWebAdd,
            this.tsmWebEdit,
            this.tsmWebRemove,
            this.ToolStripSeparator1,
            this.tsmWebMoveUp,
            this.tsmWebMoveDown});
            this.cmBrowser.Name = "cmBrowser";
            this.cmBrowser.Size = new System.Drawing.Size(139, 120);
            this.cmBrowser.Opening += new System.ComponentModel.CancelEventHandler(this.cmBrowser_Opening);
            // 
            // tsmWebAdd
            // 
            this.tsmWebAdd.Name = "tsmWebAdd";
            this.tsmWebAdd.Size = new System.Drawing.Size(138, 22);
            this.tsmWebAdd.Text = "Add";
            this.tsmWebAdd.Click += new System.EventHandler(this.tsmWebAdd_Click);
            // 
            // tsmWebEdit
            // 
            this.tsmWebEdit.Name = "tsmWebEdit";
            this.tsmWebEdit.Size = new System.Drawing.Size(138, 22);
            this.tsmWebEdit.Text = "Edit";
            this.tsmWebEdit.Click += new System.EventHandler(this.tsmWebEdit_Click);
            // 
            // tsmWebRemove
            // 
            this.tsmWebRemove.Name = "tsmWebRemove";
            this.tsmWebRemove.Size = new System.Drawing.Size(138, 22);
            this.tsmWebRemove.Text = "Remove";
            // 
            // ToolStripSeparator1
            // 
            this.ToolStripSeparator1.Name = "ToolStripSeparator1";
            this.ToolStripSeparator1.Size = new System.Drawing.Size(135, 6);
            // 
            // tsmWebMoveUp
            // 
            this.tsmWebMoveUp.Name = "tsmWebMoveUp";
            this.tsmWebMoveUp.Size = new System.Drawing.Size(138, 22);
            this.tsmWebMoveUp.Text = "Move Up";
            this.tsmWebMoveUp.Click += new System.EventHandler(this.tsmWebMoveUp_Click);
            // 
            // tsmWebMoveDown
            // 
            this.tsmWebMoveDown.Name = "tsmWebMoveDown";
            this.tsmWebMoveDown.Size = new System.Drawing.Size(138, 22);
            this.tsmWebMoveDown.Text = "Move Down";
            this.tsmWebMoveDown.Click += new System.EventHandler(this.tsmWebMoveDown_Click);
            // 
            // WebSites
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "Web Sites";
            this.Controls.Add(this.GCBrowser);
            this.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.Name = "WebSites";
            this.Size = new System.Drawing.Size(789, 713);
            ((System.ComponentModel.ISupportInitialize)(this.GCBrowser)).EndInit();
            this.GCBrowser.ResumeLayout(false);
            this.cmBrowser.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        private System.Windows.Forms.ColumnHeader chShortcut;
        private System.Windows.Forms.ColumnHeader chOpenWith;
    }
}
