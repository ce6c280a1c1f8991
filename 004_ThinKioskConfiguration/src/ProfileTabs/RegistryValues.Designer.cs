namespace ThinKiosk.Configuration.ProfileTabs
{
    partial class RegistryValues
    {
        private System.ComponentModel.IContainer components;

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.GCBrowser = new DevExpress.XtraEditors.GroupControl();
            this.lvRegistryValues = new System.Windows.Forms.ListView();
            this.chRegistryValueName = new System.Windows.Forms.ColumnHeader();
            this.chRegistryValueType = new System.Windows.Forms.ColumnHeader();
            this.chRegistryValueData = new System.Windows.Forms.ColumnHeader();
            this.chRegistryValueEnabled = new System.Windows.Forms.ColumnHeader();
            this.cmRegistryValues = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.tsmRegAdd = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmRegEdit = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmRegRemove = new System.Windows.Forms.ToolStripMenuItem();
            ((System.ComponentModel.ISupportInitialize)(this.GCBrowser)).BeginInit();
            this.GCBrowser.SuspendLayout();
            this.cmRegistryValues.SuspendLayout();
            this.SuspendLayout();
            // 
            // GCBrowser
            // 
            this.GCBrowser.Controls.Add(this.lvRegistryValues);
            this.GCBrowser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.GCBrowser.Location = new System.Drawing.Point(0, 0);
            this.GCBrowser.Name = "GCBrowser";
            this.GCBrowser.Size = new System.Drawing.Size(789, 713);
            this.GCBrowser.TabIndex = 0;
            this.GCBrowser.Text = "Additional Registry Values:";
            // 
            // lvRegistryValues
            // 
            this.lvRegistryValues.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.chRegistryValueName,
            this.chRegistryValueType,
            this.chRegistryValueData,
            this.chRegistryValueEnabled});
            this.lvRegistryValues.ContextMenuStrip = this.cmRegistryValues;
            this.lvRegistryValues.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lvRegistryValues.FullRowSelect = true;
            this.lvRegistryValues.GridLines = true;
            this.lvRegistryValues.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            this.lvRegistryValues.HideSelection = false;
            this.lvRegistryValues.Location = new System.Drawing.Point(2, 23);
            this.lvRegistryValues.MultiSelect = false;
            this.lvRegistryValues.Name = "lvRegistryValues";
            this.lvRegistryValues.Size = new System.Drawing.Size(785, 688);
            this.lvRegistryValues.TabIndex = 0;
            this.lvRegistryValues.UseCompatibleStateImageBehavior = false;
            this.lvRegistryValues.View = System.Windows.Forms.View.Details;
            this.lvRegistryValues.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.lvRegistryValues_MouseDoubleClick);
            // 
            // chRegistryValueName
            // 
            this.chRegistryValueName.Text = "Registry Value";
            this.chRegistryValueName.Width = 380;
            // 
            // chRegistryValueType
            // 
            this.chRegistryValueType.Text = "Value Type";
            this.chRegistryValueType.Width = 90;
            // 
            // chRegistryValueData
            // 
            this.chRegistryValueData.Text = "Value Data";
            this.chRegistryValueData.Width = 160;
            // 
            // chRegistryValueEnabled
            // 
            this.chRegistryValueEnabled.Text = "Enabled";
            this.chRegistryValueEnabled.Width = 90;
            // 
            // cmRegistryValues
            // 
            this.cmRegistryValues.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmRegAdd,
            this.tsmRegEdit,
            this.tsmRegRemove});
            this.cmRegistryValues.Name = "cmBrowser";
            this.cmRegistryValues.Size = new System.Drawing.Size(118, 70);
            this.cmRegistryValues.Opening += new System.ComponentModel.CancelEventHandler(this.cmRegistryValues_Opening);
            // 
            // tsmRegAdd
            // 
            this.tsmRegAdd.Name = "tsmRegAdd";
            this.tsmRegAdd.Size = new System.Drawing.Size(117, 22);
            this.tsmRegAdd.Text = "Add";
            this.tsmRegAdd.Click += new System.EventHandler(this.tsmRegAdd_Click);
            // 
            // tsmRegEdit
            // 
            this.tsmRegEdit.Name = "tsmRegEdit";
            this.tsmRegEdit.Size = new System.Drawing.Size(117, 22);
            this.tsmRegEdit.Text = "Edit";
            this.tsmRegEdit.Click += new System.EventHandler(this.tsmRegEdit_Click);
            // 
            // tsmRegRemove
            // 
            this.tsmRegRemove.Name = "tsmRegRemove";
            this.tsmRegRemove.Size = new System.Drawing.Size(117, 22);
            this.tsmRegRemove.Text = "Remove";
            // 
            // RegistryValues
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "Additional Registry Values";
            this.Controls.Add(this.GCBrowser);
            this.Name = "RegistryValues";
            this.Size = new System.Drawing.Size(789, 713);
            ((System.ComponentModel.ISupportInitialize)(this.GCBrowser)).EndInit();
            this.GCBrowser.ResumeLayout(false);
            this.cmRegistryValues.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        internal DevExpress.XtraEditors.GroupControl GCBrowser;
        internal System.Windows.Forms.ListView lvRegistryValues;
        internal System.Windows.Forms.ColumnHeader chRegistryValueName;
        internal System.Windows.Forms.ColumnHeader chRegistryValueType;
        internal System.Windows.Forms.ColumnHeader chRegistryValueData;
        internal System.Windows.Forms.ContextMenuStrip cmRegistryValues;
        internal System.Windows.Forms.ToolStripMenuItem tsmRegAdd;
        internal System.Windows.Forms.ToolStripMenuItem tsmRegEdit;
        internal System.Windows.Forms.ToolStripMenuItem tsmRegRemove;
        private System.Windows.Forms.ColumnHeader chRegistryValueEnabled;
    }
}
