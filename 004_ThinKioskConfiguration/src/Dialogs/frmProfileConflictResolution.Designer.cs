namespace ThinKiosk.Configuration.Dialogs
{
    using System.ComponentModel;
    using System.Windows.Forms;
    internal partial class frmProfileConflictResolution
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmProfileConflictResolution));
            this.pbImage = new System.Windows.Forms.PictureBox();
            this.lcMessage = new DevExpress.XtraEditors.LabelControl();
            this.tlNotifications = new DevExpress.XtraTreeList.TreeList();
            this.tlcColumn_Object = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.tlcColumn_Description = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.tlcColumn_Optional = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.tlcColumn_Action = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.repositoryItemHyperLink = new DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit();
            this.imageListTreeNodes = new System.Windows.Forms.ImageList(this.components);
            this.sbCancel = new DevExpress.XtraEditors.SimpleButton();
            this.panelBase = new DevExpress.XtraEditors.PanelControl();
            this.panelSpace = new DevExpress.XtraEditors.PanelControl();
            ((System.ComponentModel.ISupportInitialize)(this.pbImage)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.tlNotifications)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.repositoryItemHyperLink)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.panelBase)).BeginInit();
            this.panelBase.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.panelSpace)).BeginInit();
            this.SuspendLayout();
            // 
            // pbImage
            // 
            this.pbImage.ErrorImage = null;
            this.pbImage.Image = global::ThinKiosk.Configuration.Properties.Resources.alert32;
            this.pbImage.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.pbImage.InitialImage = global::ThinKiosk.Configuration.Properties.Resources.alert32;
            this.pbImage.Location = new System.Drawing.Point(12, 12);
            this.pbImage.Name = "pbImage";
            this.pbImage.Size = new System.Drawing.Size(32, 32);
            this.pbImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pbImage.TabIndex = 24;
            this.pbImage.TabStop = false;
            // 
            // lcMessage
            // 
            this.lcMessage.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lcMessage.Dock = System.Windows.Forms.DockStyle.Top;
            this.lcMessage.Location = new System.Drawing.Point(0, 0);
            this.lcMessage.Name = "lcMessage";
            this.lcMessage.Size = new System.Drawing.Size(612, 13);
            this.lcMessage.TabIndex = 0;
            this.lcMessage.Text = "#lcMessage";
            //
            // tlNotifications
            // 
            this.tlNotifications.Columns.AddRange(new DevExpress.XtraTreeList.Columns.TreeListColumn[] {
            this.tlcColumn_Object,
            this.tlcColumn_Description,
            this.tlcColumn_Optional,
            this.tlcColumn_Action});
            this.tlNotifications.Cursor = System.Windows.Forms.Cursors.Default;
            this.tlNotifications.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlNotifications.Location = new System.Drawing.Point(0, 23);
            this.tlNotifications.Name = "tlNotifications";
            this.tlNotifications.OptionsBehavior.PopulateServiceColumns = true;
            this.tlNotifications.OptionsCustomization.AllowBandMoving = false;
            this.tlNotifications.OptionsCustomization.AllowColumnMoving = false;
            this.tlNotifications.OptionsCustomization.AllowFilter = false;
            this.tlNotifications.OptionsFilter.AllowAutoFilterConditionChange = DevExpress.Utils.DefaultBoolean.False;
            this.tlNotifications.OptionsFilter.AllowColumnMRUFilterList = false;
            this.tlNotifications.OptionsFilter.AllowFilterEditor = false;
            this.tlNotifications.OptionsFilter.AllowMRUFilterList = false;
            this.tlNotifications.OptionsSelection.EnableAppearanceFocusedCell = false;
            this.tlNotifications.OptionsSelection.KeepSelectedOnClick = false;
            this.tlNotifications.OptionsSelection.SelectNodesOnRightClick = true;
            this.tlNotifications.OptionsSelection.UseIndicatorForSelection = true;
            this.tlNotifications.OptionsView.FocusRectStyle = DevExpress.XtraTreeList.DrawFocusRectStyle.RowFullFocus;
            this.tlNotifications.OptionsView.ShowColumns = false;
            this.tlNotifications.OptionsView.ShowFilterPanelMode = DevExpress.XtraTreeList.ShowFilterPanelMode.Never;
            this.tlNotifications.OptionsView.ShowIndicator = false;
            this.tlNotifications.OptionsView.ShowRoot = false;
            this.tlNotifications.RepositoryItems.AddRange(new DevExpress.XtraEditors.Repository.RepositoryItem[] {
            this.repositoryItemHyperLink});
            this.tlNotifications.SelectImageList = this.imageListTreeNodes;
            this.tlNotifications.Size = new System.Drawing.Size(612, 233);
            this.tlNotifications.TabIndex = 2;
            this.tlNotifications.MouseDown += new System.Windows.Forms.MouseEventHandler(this.tlNotifications_MouseDown);
            // 
            // tlcColumn_Object
            // 
            this.tlcColumn_Object.Caption = "Object";
            this.tlcColumn_Object.FieldName = "Object";
            this.tlcColumn_Object.Name = "tlcColumn_Object";
            // 
            // tlcColumn_Description
            // 
            this.tlcColumn_Description.Caption = "Description";
            this.tlcColumn_Description.FieldName = "Description";
            this.tlcColumn_Description.Name = "tlcColumn_Description";
            this.tlcColumn_Description.OptionsColumn.AllowEdit = false;
            this.tlcColumn_Description.OptionsColumn.AllowFocus = false;
            this.tlcColumn_Description.OptionsColumn.AllowMove = false;
            this.tlcColumn_Description.OptionsColumn.AllowMoveToCustomizationForm = false;
            this.tlcColumn_Description.OptionsColumn.AllowSort = false;
            this.tlcColumn_Description.OptionsColumn.ReadOnly = true;
            this.tlcColumn_Description.Visible = true;
            this.tlcColumn_Description.VisibleIndex = 0;
            this.tlcColumn_Description.Width = 467;
            // 
            // tlcColumn_Optional
            // 
            this.tlcColumn_Optional.AppearanceCell.Options.UseTextOptions = true;
            this.tlcColumn_Optional.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center;
            this.tlcColumn_Optional.Caption = "Optional";
            this.tlcColumn_Optional.FieldName = "Optional";
            this.tlcColumn_Optional.Name = "tlcColumn_Optional";
            this.tlcColumn_Optional.OptionsColumn.AllowEdit = false;
            this.tlcColumn_Optional.OptionsColumn.AllowFocus = false;
            this.tlcColumn_Optional.OptionsColumn.AllowMove = false;
            this.tlcColumn_Optional.OptionsColumn.AllowMoveToCustomizationForm = false;
            this.tlcColumn_Optional.OptionsColumn.AllowSort = false;
            this.tlcColumn_Optional.OptionsColumn.ReadOnly = true;
            this.tlcColumn_Optional.Visible = true;
            this.tlcColumn_Optional.VisibleIndex = 1;
            this.tlcColumn_Optional.Width = 60;
            // 
            // tlcColumn_Action
            // 
            this.tlcColumn_Action.AppearanceCell.Options.UseTextOptions = true;
            this.tlcColumn_Action.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center;
            this.tlcColumn_Action.Caption = "Action";
            this.tlcColumn_Action.ColumnEdit = this.repositoryItemHyperLink;
            this.tlcColumn_Action.FieldName = "Action";
            this.tlcColumn_Action.MaxWidth = 40;
            this.tlcColumn_Action.MinWidth = 40;
            this.tlcColumn_Action.Name = "tlcColumn_Action";
            this.tlcColumn_Action.OptionsColumn.AllowEdit = false;
            this.tlcColumn_Action.OptionsColumn.AllowFocus = false;
            this.tlcColumn_Action.OptionsColumn.AllowMove = false;
            this.tlcColumn_Action.OptionsColumn.AllowMoveToCustomizationForm = false;
            this.tlcColumn_Action.OptionsColumn.AllowSort = false;
            this.tlcColumn_Action.OptionsColumn.FixedWidth = true;
            this.tlcColumn_Action.OptionsColumn.ReadOnly = true;
            this.tlcColumn_Action.Visible = true;
            this.tlcColumn_Action.VisibleIndex = 2;
            this.tlcColumn_Action.Width = 40;
            // 
            // repositoryItemHyperLink
            // 
            this.repositoryItemHyperLink.Appearance.Options.UseTextOptions = true;
            this.repositoryItemHyperLink.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center;
            this.repositoryItemHyperLink.AutoHeight = false;
            this.repositoryItemHyperLink.Caption = "(Fix)";
            this.repositoryItemHyperLink.Name = "repositoryItemHyperLink";
            this.repositoryItemHyperLink.SingleClick = true;
            this.repositoryItemHyperLink.StartKey = new DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None);
            // 
            // imageListTreeNodes
            // 
            this.imageListTreeNodes.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageListTreeNodes.ImageStream")));
            this.imageListTreeNodes.TransparentColor = System.Drawing.Color.Transparent;
            this.imageListTreeNodes.Images.SetKeyName(0, "fixed");
            this.imageListTreeNodes.Images.SetKeyName(1, "optional");
            this.imageListTreeNodes.Images.SetKeyName(2, "error");
            this.imageListTreeNodes.Images.SetKeyName(3, "action");
            // 
            // sbCancel
            // 
            this.sbCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.sbCancel.Location = new System.Drawing.Point(578, 281);
            this.sbCancel.Name = "sbCancel";
            this.sbCancel.Size = new System.Drawing.Size(94, 23);
            this.sbCancel.TabIndex = 1;
            this.sbCancel.Text = "Cancel";
            this.sbCancel.Click += new System.EventHandler(this.sbCancel_Click);
            // 
            // panelBase
            // 
            this.panelBase.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.panelBase.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.panelBase.Controls.Add(this.tlNotifications);
            this.panelBase.Controls.Add(this.panelSpace);
            this.panelBase.Controls.Add(this.lcMessage);
            this.panelBase.Location = new System.Drawing.Point(60, 12);
            this.panelBase.Name = "panelBase";
            this.panelBase.Size = new System.Drawing.Size(612, 256);
            this.panelBase.TabIndex = 0;
            // 
            // panelSpace
            // 
            this.panelSpace.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.panelSpace.Dock = System.Windows.Forms.DockStyle.Top;
            this.panelSpace.Location = new System.Drawing.Point(0, 13);
            this.panelSpace.Name = "panelSpace";
            this.panelSpace.Size = new System.Drawing.Size(612, 10);
            this.panelSpace.TabIndex = 1;
            // 
            // frmProfileConflictResolution
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(687, 318);
            this.Controls.Add(this.panelBase);
            this.Controls.Add(this.sbCancel);
            this.Controls.Add(this.pbImage);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmProfileConflictResolution";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            ((System.ComponentModel.ISupportInitialize)(this.pbImage)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.tlNotifications)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.repositoryItemHyperLink)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.panelBase)).EndInit();
            this.panelBase.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.panelSpace)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        internal PictureBox pbImage;
        internal DevExpress.XtraEditors.LabelControl lcMessage;
        private DevExpress.XtraTreeList.TreeList tlNotifications;
        private DevExpress.XtraTreeList.Columns.TreeListColumn tlcColumn_Object;
        private DevExpress.XtraTreeList.Columns.TreeListColumn tlcColumn_Description;
        private DevExpress.XtraTreeList.Columns.TreeListColumn tlcColumn_Optional;
        private DevExpress.XtraTreeList.Columns.TreeListColumn tlcColumn_Action;
        internal DevExpress.XtraEditors.SimpleButton sbCancel;
        private DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit repositoryItemHyperLink;
        private ImageList imageListTreeNodes;
        private DevExpress.XtraEditors.PanelControl panelBase;
        private DevExpress.XtraEditors.PanelControl panelSpace;
    }
}
