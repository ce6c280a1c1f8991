using System.Collections.Generic;
using ThinKiosk.Configuration.Profile;
namespace ThinKiosk.Configuration.ProfileTabs
{
    partial class StartupScript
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
            this.label19 = new System.Windows.Forms.Label();
            this.teStartupScriptTimeout = new DevExpress.XtraEditors.TextEdit();
            this.label20 = new System.Windows.Forms.Label();
            this.ceShowStartupScript = new DevExpress.XtraEditors.CheckEdit();
            this.LabelControl31 = new DevExpress.XtraEditors.LabelControl();
            this.cbeScriptType = new DevExpress.XtraEditors.ComboBoxEdit();
            this.LabelControl30 = new DevExpress.XtraEditors.LabelControl();
            this.ceEnableStartupScript = new DevExpress.XtraEditors.CheckEdit();
            this.meStartupScript = new DevExpress.XtraEditors.MemoEdit();
            ((System.ComponentModel.ISupportInitialize)(this.teStartupScriptTimeout.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowStartupScript.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeScriptType.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableStartupScript.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.meStartupScript.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // label19
            // 
            this.label19.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.label19.AutoSize = true;
            this.label19.Location = new System.Drawing.Point(710, 53);
            this.label19.Name = "label19";
            this.label19.Size = new System.Drawing.Size(68, 17);
            this.label19.TabIndex = 6;
            this.label19.Text = "(seconds)";
            // 
            // teStartupScriptTimeout
            // 
            this.teStartupScriptTimeout.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.teStartupScriptTimeout.EditValue = "0";
            this.teStartupScriptTimeout.Enabled = false;
            this.teStartupScriptTimeout.Location = new System.Drawing.Point(660, 49);
            this.teStartupScriptTimeout.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.teStartupScriptTimeout.Name = "teStartupScriptTimeout";
            this.teStartupScriptTimeout.Size = new System.Drawing.Size(47, 22);
            this.teStartupScriptTimeout.TabIndex = 5;
            // 
            // label20
            // 
            this.label20.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.label20.AutoSize = true;
            this.label20.Location = new System.Drawing.Point(532, 53);
            this.label20.Name = "label20";
            this.label20.Size = new System.Drawing.Size(144, 17);
            this.label20.TabIndex = 4;
            this.label20.Text = "Startup Script timeout";
            // 
            // ceShowStartupScript
            // 
            this.ceShowStartupScript.Enabled = false;
            this.ceShowStartupScript.Location = new System.Drawing.Point(31, 49);
            this.ceShowStartupScript.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.ceShowStartupScript.Name = "ceShowStartupScript";
            this.ceShowStartupScript.Properties.Caption = "Run Startup Script visible to users";
            this.ceShowStartupScript.Size = new System.Drawing.Size(219, 24);
            this.ceShowStartupScript.TabIndex = 3;
            // 
            // LabelControl31
            // 
            this.LabelControl31.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.LabelControl31.Location = new System.Drawing.Point(31, 646);
            this.LabelControl31.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.LabelControl31.Name = "LabelControl31";
            this.LabelControl31.Size = new System.Drawing.Size(579, 16);
            this.LabelControl31.TabIndex = 8;
            this.LabelControl31.Text = "NOTE: Do not enable this option if the machines are part of a domain or have exis" +
    "ting startup scripts.";
            // 
            // cbeScriptType
            // 
            this.cbeScriptType.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.cbeScriptType.EditValue = ".bat";
            this.cbeScriptType.Enabled = false;
            this.cbeScriptType.Location = new System.Drawing.Point(715, 18);
            this.cbeScriptType.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.cbeScriptType.Name = "cbeScriptType";
            this.cbeScriptType.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cbeScriptType.Properties.Items.AddRange(new object[] {
            ".bat",
            ".vbs",
            ".ps1"});
            this.cbeScriptType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cbeScriptType.Size = new System.Drawing.Size(62, 22);
            this.cbeScriptType.TabIndex = 2;
            // 
            // LabelControl30
            // 
            this.LabelControl30.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.LabelControl30.Location = new System.Drawing.Point(675, 22);
            this.LabelControl30.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.LabelControl30.Name = "LabelControl30";
            this.LabelControl30.Size = new System.Drawing.Size(33, 16);
            this.LabelControl30.TabIndex = 1;
            this.LabelControl30.Text = "Type:";
            // 
            // ceEnableStartupScript
            // 
            this.ceEnableStartupScript.Location = new System.Drawing.Point(31, 18);
            this.ceEnableStartupScript.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.ceEnableStartupScript.Name = "ceEnableStartupScript";
            this.ceEnableStartupScript.Properties.Caption = "Enable Startup Script";
            this.ceEnableStartupScript.Size = new System.Drawing.Size(150, 24);
            this.ceEnableStartupScript.TabIndex = 0;
            this.ceEnableStartupScript.CheckedChanged += new System.EventHandler(this.ceEnableStartupScript_CheckedChanged);
            // 
            // meStartupScript
            // 
            this.meStartupScript.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.meStartupScript.Enabled = false;
            this.meStartupScript.Location = new System.Drawing.Point(31, 87);
            this.meStartupScript.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.meStartupScript.Name = "meStartupScript";
            this.meStartupScript.Size = new System.Drawing.Size(748, 551);
            this.meStartupScript.TabIndex = 7;
            // 
            // StartupScript
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 16F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "Startup Script";
            this.Controls.Add(this.label19);
            this.Controls.Add(this.teStartupScriptTimeout);
            this.Controls.Add(this.label20);
            this.Controls.Add(this.ceShowStartupScript);
            this.Controls.Add(this.LabelControl31);
            this.Controls.Add(this.cbeScriptType);
            this.Controls.Add(this.LabelControl30);
            this.Controls.Add(this.ceEnableStartupScript);
            this.Controls.Add(this.meStartupScript);
            this.Margin = new System.Windows.Forms.Padding(3, 5, 3, 5);
            this.Name = "StartupScript";
            this.Size = new System.Drawing.Size(803, 838);
            ((System.ComponentModel.ISupportInitialize)(this.teStartupScriptTimeout.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowStartupScript.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeScriptType.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableStartupScript.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.meStartupScript.Properties)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        internal System.Windows.Forms.Label label19;
        internal DevExpress.XtraEditors.TextEdit teStartupScriptTimeout;
        internal System.Windows.Forms.Label label20;
        internal DevExpress.XtraEditors.CheckEdit ceShowStartupScript;
        internal DevExpress.XtraEditors.LabelControl LabelControl31;
        internal DevExpress.XtraEditors.ComboBoxEdit cbeScriptType;
        internal DevExpress.XtraEditors.LabelControl LabelControl30;
        internal DevExpress.XtraEditors.CheckEdit ceEnableStartupScript;
        internal DevExpress.XtraEditors.MemoEdit meStartupScript;
    }
}
