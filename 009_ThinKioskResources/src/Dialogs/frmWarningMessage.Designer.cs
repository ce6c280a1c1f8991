namespace ThinKiosk.Resources.Dialogs
{
    partial class frmWarningMessage : DevExpress.XtraEditors.XtraForm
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

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.PictureBox1 = new System.Windows.Forms.PictureBox();
            this.lcMessage = new DevExpress.XtraEditors.LabelControl();
            this.sbClose = new DevExpress.XtraEditors.SimpleButton();
            this.pbCountDown = new DevExpress.XtraEditors.ProgressBarControl();
            this.sbCustomButton = new DevExpress.XtraEditors.SimpleButton();
            this.tmrCountdown = new System.Windows.Forms.Timer(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.PictureBox1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pbCountDown.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // PictureBox1
            // 
            this.PictureBox1.Image = global::ThinKiosk.Resources.Properties.Resources.alert32;
            this.PictureBox1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.PictureBox1.InitialImage = global::ThinKiosk.Resources.Properties.Resources.alert32;
            this.PictureBox1.Location = new System.Drawing.Point(12, 12);
            this.PictureBox1.Name = "PictureBox1";
            this.PictureBox1.Size = new System.Drawing.Size(32, 32);
            this.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.PictureBox1.TabIndex = 24;
            this.PictureBox1.TabStop = false;
            // 
            // lcMessage
            // 
            this.lcMessage.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lcMessage.Location = new System.Drawing.Point(61, 12);
            this.lcMessage.Name = "lcMessage";
            this.lcMessage.Size = new System.Drawing.Size(285, 13);
            this.lcMessage.TabIndex = 23;
            this.lcMessage.Text = "LabelControl1";
            // 
            // sbClose
            // 
            this.sbClose.Location = new System.Drawing.Point(252, 61);
            this.sbClose.Name = "sbClose";
            this.sbClose.Size = new System.Drawing.Size(94, 23);
            this.sbClose.TabIndex = 22;
            this.sbClose.Text = "OK";
            this.sbClose.Click += new System.EventHandler(this.sbClose_Click);
            // 
            // pbCountDown
            // 
            this.pbCountDown.EditValue = 10;
            this.pbCountDown.Location = new System.Drawing.Point(61, 38);
            this.pbCountDown.Name = "pbCountDown";
            this.pbCountDown.Properties.FlowAnimationDelay = 3000;
            this.pbCountDown.Properties.FlowAnimationDuration = 2000;
            this.pbCountDown.Properties.FlowAnimationEnabled = true;
            this.pbCountDown.Properties.Maximum = 10;
            this.pbCountDown.Size = new System.Drawing.Size(285, 12);
            this.pbCountDown.TabIndex = 21;
            // 
            // sbCustomButton
            // 
            this.sbCustomButton.Location = new System.Drawing.Point(61, 62);
            this.sbCustomButton.Name = "sbCustomButton";
            this.sbCustomButton.Size = new System.Drawing.Size(107, 23);
            this.sbCustomButton.TabIndex = 25;
            this.sbCustomButton.Text = "Custom";
            this.sbCustomButton.Click += new System.EventHandler(this.sbCustomButton_Click);
            // 
            // tmrCountdown
            // 
            this.tmrCountdown.Interval = 1000;
            this.tmrCountdown.Tick += new System.EventHandler(this.tmrCountdown_Tick);
            // 
            // frmWarningMessage
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(361, 98);
            this.Controls.Add(this.PictureBox1);
            this.Controls.Add(this.lcMessage);
            this.Controls.Add(this.sbClose);
            this.Controls.Add(this.pbCountDown);
            this.Controls.Add(this.sbCustomButton);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmWarningMessage";
            this.Text = "frmWarningMessage";
            this.Load += new System.EventHandler(this.frmWarningMessage_Load);
            ((System.ComponentModel.ISupportInitialize)(this.PictureBox1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pbCountDown.Properties)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        internal System.Windows.Forms.PictureBox PictureBox1;
        internal DevExpress.XtraEditors.LabelControl lcMessage;
        internal DevExpress.XtraEditors.SimpleButton sbClose;
        internal DevExpress.XtraEditors.ProgressBarControl pbCountDown;
        internal DevExpress.XtraEditors.SimpleButton sbCustomButton;
        internal System.Windows.Forms.Timer tmrCountdown;
    }
}
