using System.Windows.Forms;
using DevExpress.XtraEditors;
using System.ComponentModel;
using System.Drawing;

namespace ThinKiosk.Configuration.ProfileTabs
{
    internal partial class LoginScript
    {
        private System.ComponentModel.IContainer components;

        internal Label label16;

        internal TextEdit teLoginScriptTimeout;
        internal Label label15;
        internal LabelControl labelControl45;
        internal CheckEdit ceShowLoginScript;
        internal ComboBoxEdit cbeLoginScriptType;
        internal LabelControl labelControl46;
        internal CheckEdit ceEnableLoginScript;
        internal MemoEdit meLoginScript;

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
            this.label16 = new System.Windows.Forms.Label();
            this.teLoginScriptTimeout = new DevExpress.XtraEditors.TextEdit();
            this.label15 = new System.Windows.Forms.Label();
            this.labelControl45 = new DevExpress.XtraEditors.LabelControl();
            this.ceShowLoginScript = new DevExpress.XtraEditors.CheckEdit();
            this.cbeLoginScriptType = new DevExpress.XtraEditors.ComboBoxEdit();
            this.labelControl46 = new DevExpress.XtraEditors.LabelControl();
            this.ceEnableLoginScript = new DevExpress.XtraEditors.CheckEdit();
            this.meLoginScript = new DevExpress.XtraEditors.MemoEdit();
            ((System.ComponentModel.ISupportInitialize)(this.teLoginScriptTimeout.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowLoginScript.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeLoginScriptType.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableLoginScript.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.meLoginScript.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // label16
            // 
            this.label16.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.label16.AutoSize = true;
            this.label16.Location = new System.Drawing.Point(710, 53);
            this.label16.Name = "label16";
            this.label16.Size = new System.Drawing.Size(68, 17);
            this.label16.TabIndex = 6;
            this.label16.Text = "(seconds)";
            // 
            // teLoginScriptTimeout
            // 
            this.teLoginScriptTimeout.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.teLoginScriptTimeout.EditValue = "0";
            this.teLoginScriptTimeout.Enabled = false;
            this.teLoginScriptTimeout.Location = new System.Drawing.Point(660, 49);
            this.teLoginScriptTimeout.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.teLoginScriptTimeout.Name = "teLoginScriptTimeout";
            this.teLoginScriptTimeout.Size = new System.Drawing.Size(47, 22);
            this.teLoginScriptTimeout.TabIndex = 5;
            // 
            // label15
            // 
            this.label15.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.label15.AutoSize = true;
            this.label15.Location = new System.Drawing.Point(532, 53);
            this.label15.Name = "label15";
            this.label15.Size = new System.Drawing.Size(131, 17);
            this.label15.TabIndex = 4;
            this.label15.Text = "Login Script timeout";
            // 
            // labelControl45
            // 
            this.labelControl45.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.labelControl45.Location = new System.Drawing.Point(31, 646);
            this.labelControl45.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.labelControl45.Name = "labelControl45";
            this.labelControl45.Size = new System.Drawing.Size(397, 16);
            this.labelControl45.TabIndex = 8;
            this.labelControl45.Text = "NOTE: Login Scripts run when the %PROD_NAME% UI is first started.";
            // 
            // ceShowLoginScript
            // 
            this.ceShowLoginScript.Enabled = false;
            this.ceShowLoginScript.Location = new System.Drawing.Point(31, 49);
            this.ceShowLoginScript.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.ceShowLoginScript.Name = "ceShowLoginScript";
            this.ceShowLoginScript.Properties.Caption = "Run Login Script visible to users";
            this.ceShowLoginScript.Size = new System.Drawing.Size(219, 24);
            this.ceShowLoginScript.TabIndex = 3;
            // 
            // cbeLoginScriptType
            // 
            this.cbeLoginScriptType.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.cbeLoginScriptType.EditValue = ".bat";
            this.cbeLoginScriptType.Enabled = false;
            this.cbeLoginScriptType.Location = new System.Drawing.Point(715, 18);
            this.cbeLoginScriptType.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.cbeLoginScriptType.Name = "cbeLoginScriptType";
            this.cbeLoginScriptType.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cbeLoginScriptType.Properties.Items.AddRange(new object[] {
            ".bat",
            ".vbs",
            ".ps1"});
            this.cbeLoginScriptType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cbeLoginScriptType.Size = new System.Drawing.Size(62, 22);
            this.cbeLoginScriptType.TabIndex = 2;
            // 
            // labelControl46
            // 
            this.labelControl46.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.labelControl46.Location = new System.Drawing.Point(675, 22);
            this.labelControl46.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.labelControl46.Name = "labelControl46";
            this.labelControl46.Size = new System.Drawing.Size(33, 16);
            this.labelControl46.TabIndex = 1;
            this.labelControl46.Text = "Type:";
            // 
            // ceEnableLoginScript
            // 
            this.ceEnableLoginScript.Location = new System.Drawing.Point(31, 18);
            this.ceEnableLoginScript.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.ceEnableLoginScript.Name = "ceEnableLoginScript";
            this.ceEnableLoginScript.Properties.Caption = "Enable Login Script";
            this.ceEnableLoginScript.Size = new System.Drawing.Size(150, 24);
            this.ceEnableLoginScript.TabIndex = 0;
            this.ceEnableLoginScript.CheckedChanged += new System.EventHandler(this.ceEnableLoginScript_CheckedChanged);
            // 
            // meLoginScript
            // 
            this.meLoginScript.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.meLoginScript.Enabled = false;
            this.meLoginScript.Location = new System.Drawing.Point(31, 87);
            this.meLoginScript.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.meLoginScript.Name = "meLoginScript";
            this.meLoginScript.Size = new System.Drawing.Size(748, 551);
            this.meLoginScript.TabIndex = 7;
            // 
            // LoginScript
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 16F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "Login Script";
            this.Controls.Add(this.label16);
            this.Controls.Add(this.teLoginScriptTimeout);
            this.Controls.Add(this.label15);
            this.Controls.Add(this.labelControl45);
            this.Controls.Add(this.ceShowLoginScript);
            this.Controls.Add(this.cbeLoginScriptType);
            this.Controls.Add(this.labelControl46);
            this.Controls.Add(this.ceEnableLoginScript);
            this.Controls.Add(this.meLoginScript);
            this.Margin = new System.Windows.Forms.Padding(3, 5, 3, 5);
            this.Name = "LoginScript";
            this.Size = new System.Drawing.Size(803, 838);
            ((System.ComponentModel.ISupportInitialize)(this.teLoginScriptTimeout.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowLoginScript.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeLoginScriptType.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableLoginScript.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.meLoginScript.Properties)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
