namespace ThinKiosk.Configuration.Controls
{
    internal partial class AlignmentControl
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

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

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(AlignmentControl));
            this.imagesSmall = new DevExpress.Utils.ImageCollection(this.components);
            this.sbAlignmentBottomRight = new DevExpress.XtraEditors.SimpleButton();
            this.sbAlignmentBottom = new DevExpress.XtraEditors.SimpleButton();
            this.sbAlignmentBottomLeft = new DevExpress.XtraEditors.SimpleButton();
            this.sbAlignmentRight = new DevExpress.XtraEditors.SimpleButton();
            this.sbAlignmentCenter = new DevExpress.XtraEditors.SimpleButton();
            this.sbAlignmentLeft = new DevExpress.XtraEditors.SimpleButton();
            this.sbAlignmentTopRight = new DevExpress.XtraEditors.SimpleButton();
            this.sbAlignmentTop = new DevExpress.XtraEditors.SimpleButton();
            this.sbAlignmentTopLeft = new DevExpress.XtraEditors.SimpleButton();
            ((System.ComponentModel.ISupportInitialize)(this.imagesSmall)).BeginInit();
            this.SuspendLayout();
            // 
            // imagesSmall
            // 
            this.imagesSmall.ImageStream = ((DevExpress.Utils.ImageCollectionStreamer)(resources.GetObject("imagesSmall.ImageStream")));
            this.imagesSmall.Images.SetKeyName(0,  "Left");
            this.imagesSmall.Images.SetKeyName(1,  "TopLeft");
            this.imagesSmall.Images.SetKeyName(2,  "Top");
            this.imagesSmall.Images.SetKeyName(3,  "TopRight");
            this.imagesSmall.Images.SetKeyName(4,  "Right");
            this.imagesSmall.Images.SetKeyName(5,  "BottomRight");
            this.imagesSmall.Images.SetKeyName(6,  "Bottom");
            this.imagesSmall.Images.SetKeyName(7,  "BottomLeft");
            this.imagesSmall.Images.SetKeyName(8,  "Image");
            // 
            // sbAlignmentBottomRight
            //
            this.sbAlignmentBottomRight.ImageOptions.ImageIndex = 5;
            this.sbAlignmentBottomRight.ImageOptions.ImageList = this.imagesSmall;
            this.sbAlignmentBottomRight.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter;
            this.sbAlignmentBottomRight.Location = new System.Drawing.Point(48, 48);
            this.sbAlignmentBottomRight.Name = "sbAlignmentBottomRight";
            this.sbAlignmentBottomRight.Size = new System.Drawing.Size(23, 23);
            this.sbAlignmentBottomRight.TabIndex = 8;
            this.sbAlignmentBottomRight.Click += new System.EventHandler(this.OnAlignmentButtonClick);
            // 
            // sbAlignmentBottom
            // 
            this.sbAlignmentBottom.ImageOptions.ImageIndex = 6;
            this.sbAlignmentBottom.ImageOptions.ImageList = this.imagesSmall;
            this.sbAlignmentBottom.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter;
            this.sbAlignmentBottom.Location = new System.Drawing.Point(24, 48);
            this.sbAlignmentBottom.Name = "sbAlignmentBottom";
            this.sbAlignmentBottom.Size = new System.Drawing.Size(23, 23);
            this.sbAlignmentBottom.TabIndex = 7;
            this.sbAlignmentBottom.Click += new System.EventHandler(this.OnAlignmentButtonClick);
            // 
            // sbAlignmentBottomLeft
            // 
            this.sbAlignmentBottomLeft.ImageOptions.ImageIndex = 7;
            this.sbAlignmentBottomLeft.ImageOptions.ImageList = this.imagesSmall;
            this.sbAlignmentBottomLeft.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter;
            this.sbAlignmentBottomLeft.Location = new System.Drawing.Point(0, 48);
            this.sbAlignmentBottomLeft.Name = "sbAlignmentBottomLeft";
            this.sbAlignmentBottomLeft.Size = new System.Drawing.Size(23, 23);
            this.sbAlignmentBottomLeft.TabIndex = 6;
            this.sbAlignmentBottomLeft.Click += new System.EventHandler(this.OnAlignmentButtonClick);
            // 
            // sbAlignmentRight
            // 
            this.sbAlignmentRight.ImageOptions.ImageIndex = 4;
            this.sbAlignmentRight.ImageOptions.ImageList = this.imagesSmall;
            this.sbAlignmentRight.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter;
            this.sbAlignmentRight.Location = new System.Drawing.Point(48, 24);
            this.sbAlignmentRight.Name = "sbAlignmentRight";
            this.sbAlignmentRight.Size = new System.Drawing.Size(23, 23);
            this.sbAlignmentRight.TabIndex = 5;
            this.sbAlignmentRight.Click += new System.EventHandler(this.OnAlignmentButtonClick);
            // 
            // sbAlignmentCenter
            // 
            this.sbAlignmentCenter.ImageOptions.ImageIndex = 8;
            this.sbAlignmentCenter.ImageOptions.ImageList = this.imagesSmall;
            this.sbAlignmentCenter.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter;
            this.sbAlignmentCenter.Location = new System.Drawing.Point(24, 24);
            this.sbAlignmentCenter.Name = "sbAlignmentCenter";
            this.sbAlignmentCenter.Size = new System.Drawing.Size(23, 23);
            this.sbAlignmentCenter.TabIndex = 4;
            this.sbAlignmentCenter.Click += new System.EventHandler(this.OnAlignmentButtonClick);
            // 
            // sbAlignmentLeft
            //
            this.sbAlignmentLeft.ImageOptions.ImageIndex = 0;
            this.sbAlignmentLeft.ImageOptions.ImageList = this.imagesSmall;
            this.sbAlignmentLeft.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter;
            this.sbAlignmentLeft.Location = new System.Drawing.Point(0, 24);
            this.sbAlignmentLeft.Name = "sbAlignmentLeft";
            this.sbAlignmentLeft.Size = new System.Drawing.Size(23, 23);
            this.sbAlignmentLeft.TabIndex = 3;
            this.sbAlignmentLeft.Click += new System.EventHandler(this.OnAlignmentButtonClick);
            // 
            // sbAlignmentTopRight
            //
            this.sbAlignmentTopRight.ImageOptions.ImageIndex = 3;
            this.sbAlignmentTopRight.ImageOptions.ImageList = this.imagesSmall;
            this.sbAlignmentTopRight.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter;
            this.sbAlignmentTopRight.Location = new System.Drawing.Point(48, 0);
            this.sbAlignmentTopRight.Name = "sbAlignmentTopRight";
            this.sbAlignmentTopRight.Size = new System.Drawing.Size(23, 23);
            this.sbAlignmentTopRight.TabIndex = 2;
            this.sbAlignmentTopRight.Click += new System.EventHandler(this.OnAlignmentButtonClick);
            // 
            // sbAlignmentTop
            // 
            this.sbAlignmentTop.ImageOptions.ImageIndex = 2;
            this.sbAlignmentTop.ImageOptions.ImageList = this.imagesSmall;
            this.sbAlignmentTop.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter;
            this.sbAlignmentTop.Location = new System.Drawing.Point(24, 0);
            this.sbAlignmentTop.Name = "sbAlignmentTop";
            this.sbAlignmentTop.Size = new System.Drawing.Size(23, 23);
            this.sbAlignmentTop.TabIndex = 1;
            this.sbAlignmentTop.Click += new System.EventHandler(this.OnAlignmentButtonClick);
            // 
            // sbAlignmentTopLeft
            //
            this.sbAlignmentTopLeft.ImageOptions.ImageIndex = 1;
            this.sbAlignmentTopLeft.ImageOptions.ImageList = this.imagesSmall;
            this.sbAlignmentTopLeft.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter;
            this.sbAlignmentTopLeft.Location = new System.Drawing.Point(0, 0);
            this.sbAlignmentTopLeft.Name = "sbAlignmentTopLeft";
            this.sbAlignmentTopLeft.Size = new System.Drawing.Size(23, 23);
            this.sbAlignmentTopLeft.TabIndex = 0;
            this.sbAlignmentTopLeft.Click += new System.EventHandler(OnAlignmentButtonClick);
            // 
            // AlignmentControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.sbAlignmentBottomRight);
            this.Controls.Add(this.sbAlignmentBottom);
            this.Controls.Add(this.sbAlignmentBottomLeft);
            this.Controls.Add(this.sbAlignmentRight);
            this.Controls.Add(this.sbAlignmentCenter);
            this.Controls.Add(this.sbAlignmentLeft);
            this.Controls.Add(this.sbAlignmentTopRight);
            this.Controls.Add(this.sbAlignmentTop);
            this.Controls.Add(this.sbAlignmentTopLeft);
            this.Name = "AlignmentControl";
            this.Size = new System.Drawing.Size(71, 71);
            ((System.ComponentModel.ISupportInitialize)(this.imagesSmall)).EndInit();
            this.ResumeLayout(false);
        }

        #endregion

        private DevExpress.Utils.ImageCollection imagesSmall;
        private DevExpress.XtraEditors.SimpleButton sbAlignmentBottomRight;
        private DevExpress.XtraEditors.SimpleButton sbAlignmentBottom;
        private DevExpress.XtraEditors.SimpleButton sbAlignmentBottomLeft;
        private DevExpress.XtraEditors.SimpleButton sbAlignmentRight;
        private DevExpress.XtraEditors.SimpleButton sbAlignmentCenter;
        private DevExpress.XtraEditors.SimpleButton sbAlignmentLeft;
        private DevExpress.XtraEditors.SimpleButton sbAlignmentTopRight;
        private DevExpress.XtraEditors.SimpleButton sbAlignmentTop;
        private DevExpress.XtraEditors.SimpleButton sbAlignmentTopLeft;
    }
}
