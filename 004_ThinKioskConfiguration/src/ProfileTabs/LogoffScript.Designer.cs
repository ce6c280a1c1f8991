using System.Windows.Forms;
using DevExpress.XtraEditors;
using System.ComponentModel;
using System.Drawing;

namespace ThinKiosk.Configuration.ProfileTabs
{
    internal partial class LogoffScript
    {
        private System.ComponentModel.IContainer components;

        internal Label label16;

        internal TextEdit teLogoffScriptTimeout;
        internal Label label15;
        internal LabelControl labelControl45;
        internal CheckEdit ceShowLogoffScript;
        internal ComboBoxEdit cbeLogoffScriptType;
        internal LabelControl labelControl46;
        internal CheckEdit ceEnableLogoffScript;
        internal MemoEdit meLogoffScript;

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
            this.teLogoffScriptTimeout = new DevExpress.XtraEditors.TextEdit();
            this.label15 = new System.Windows.Forms.Label();
            this.labelControl45 = new DevExpress.XtraEditors.LabelControl();
            this.ceShowLogoffScript = new DevExpress.XtraEditors.CheckEdit();
            this.cbeLogoffScriptType = new DevExpress.XtraEditors.ComboBoxEdit();
            this.labelControl46 = new DevExpress.XtraEditors.LabelControl();
            this.ceEnableLogoffScript = new DevExpress.XtraEditors.CheckEdit();
            this.meLogoffScript = new DevExpress.XtraEditors.MemoEdit();
            ((System.ComponentModel.ISupportInitialize)(this.teLogoffScriptTimeout.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowLogoffScript.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeLogoffScriptType.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableLogoffScript.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.meLogoffScript.Properties)).BeginInit();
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
            // teLogoffScriptTimeout
            // 
            this.teLogoffScriptTimeout.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.teLogoffScriptTimeout.EditValue = "0";
            this.teLogoffScriptTimeout.Enabled = false;
            this.teLogoffScriptTimeout.Location = new System.Drawing.Point(660, 49);
            this.teLogoffScriptTimeout.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.teLogoffScriptTimeout.Name = "teLogoffScriptTimeout";
            this.teLogoffScriptTimeout.Size = new System.Drawing.Size(47, 22);
            this.teLogoffScriptTimeout.TabIndex = 5;
            // 
            // label15
            // 
            this.label15.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.label15.AutoSize = true;
            this.label15.Location = new System.Drawing.Point(532, 53);
            this.label15.Name = "label15";
            this.label15.Size = new System.Drawing.Size(137, 17);
            this.label15.TabIndex = 4;
            this.label15.Text = "Logoff Script timeout";
            // 
            // labelControl45
            // 
            this.labelControl45.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.labelControl45.Location = new System.Drawing.Point(31, 646);
            this.labelControl45.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.labelControl45.Name = "labelControl45";
            this.labelControl45.Size = new System.Drawing.Size(372, 16);
            this.labelControl45.TabIndex = 8;
            this.labelControl45.Text = "NOTE: Logoff Scripts run when the %PROD_NAME% UI is closed.";
            // 
            // ceShowLogoffScript
            // 
            this.ceShowLogoffScript.Enabled = false;
            this.ceShowLogoffScript.Location = new System.Drawing.Point(31, 49);
            this.ceShowLogoffScript.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.ceShowLogoffScript.Name = "ceShowLogoffScript";
            this.ceShowLogoffScript.Properties.Caption = "Run Logoff Script visible to users";
            this.ceShowLogoffScript.Size = new System.Drawing.Size(219, 24);
            this.ceShowLogoffScript.TabIndex = 3;
            // 
            // cbeLogoffScriptType
            // 
            this.cbeLogoffScriptType.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.cbeLogoffScriptType.EditValue = ".bat";
            this.cbeLogoffScriptType.Enabled = false;
            this.cbeLogoffScriptType.Location = new System.Drawing.Point(715, 18);
            this.cbeLogoffScriptType.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.cbeLogoffScriptType.Name = "cbeLogoffScriptType";
            this.cbeLogoffScriptType.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cbeLogoffScriptType.Properties.Items.AddRange(new object[] {
            ".bat",
            ".vbs",
            ".ps1"});
            this.cbeLogoffScriptType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cbeLogoffScriptType.Size = new System.Drawing.Size(62, 22);
            this.cbeLogoffScriptType.TabIndex = 2;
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
            // ceEnableLogoffScript
            // 
            this.ceEnableLogoffScript.Location = new System.Drawing.Point(31, 18);
            this.ceEnableLogoffScript.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.ceEnableLogoffScript.Name = "ceEnableLogoffScript";
            this.ceEnableLogoffScript.Properties.Caption = "Enable Logoff Script";
            this.ceEnableLogoffScript.Size = new System.Drawing.Size(150, 24);
            this.ceEnableLogoffScript.TabIndex = 0;
            this.ceEnableLogoffScript.CheckedChanged += new System.EventHandler(this.ceEnableLogoffScript_CheckedChanged);
            // 
            // meLogoffScript
            // 
            this.meLogoffScript.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.meLogoffScript.Enabled = false;
            this.meLogoffScript.Location = new System.Drawing.Point(31, 87);
            this.meLogoffScript.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.meLogoffScript.Name = "meLogoffScript";
            this.meLogoffScript.Size = new System.Drawing.Size(748, 551);
            this.meLogoffScript.TabIndex = 7;
            // 
            // LogoffScript
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 16F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "Logoff Script";
            this.Controls.Add(this.label16);
            this.Controls.Add(this.teLogoffScriptTimeout);
            this.Controls.Add(this.label15);
            this.Controls.Add(this.labelControl45);
            this.Controls.Add(this.ceShowLogoffScript);
            this.Controls.Add(this.cbeLogoffScriptType);
            this.Controls.Add(this.labelControl46);
            this.Controls.Add(this.ceEnableLogoffScript);
            this.Controls.Add(this.meLogoffScript);
            this.Margin = new System.Windows.Forms.Padding(3, 5, 3, 5);
            this.Name = "LogoffScript";
            this.Size = new System.Drawing.Size(803, 838);
            ((System.ComponentModel.ISupportInitialize)(this.teLogoffScriptTimeout.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowLogoffScript.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeLogoffScriptType.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableLogoffScript.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.meLogoffScript.Properties)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
