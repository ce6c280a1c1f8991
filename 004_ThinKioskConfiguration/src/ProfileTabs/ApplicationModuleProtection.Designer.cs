namespace ThinKiosk.Configuration.ProfileTabs
{
	partial class ApplicationModuleProtection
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
			this.ceLogoutOnProcessBlock = new DevExpress.XtraEditors.CheckEdit();
			((System.ComponentModel.ISupportInitialize)(this.CustomCheckBox.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.CustomPanel)).BeginInit();
			this.CustomPanel.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.ceLogoutOnProcessBlock.Properties)).BeginInit();
			this.SuspendLayout();
			// 
			// CustomCheckBox
			// 
			this.CustomCheckBox.Properties.Caption = "Block the process if a module does not match any of the rules configured below";
			this.CustomCheckBox.Size = new System.Drawing.Size(402, 20);
			this.CustomCheckBox.Visible = true;
			// 
			// CustomPanel
			// 
			this.CustomPanel.Controls.Add(this.ceLogoutOnProcessBlock);
			this.CustomPanel.Location = new System.Drawing.Point(0, 577);
			this.CustomPanel.Size = new System.Drawing.Size(539, 30);
			this.CustomPanel.Visible = true;
			// 
			// ceLogoutOnProcessBlock
			// 
			this.ceLogoutOnProcessBlock.Location = new System.Drawing.Point(1, 9);
			this.ceLogoutOnProcessBlock.Name = "ceLogoutOnProcessBlock";
			this.ceLogoutOnProcessBlock.Properties.AutoWidth = true;
			this.ceLogoutOnProcessBlock.Properties.Caption = "Logout if module protection terminates a process due to loading blocked modules";
			this.ceLogoutOnProcessBlock.Size = new System.Drawing.Size(409, 20);
			this.ceLogoutOnProcessBlock.TabIndex = 0;
			// 
			// ApplicationModuleProtection
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Name = "ApplicationModuleProtection";
			((System.ComponentModel.ISupportInitialize)(this.CustomCheckBox.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.CustomPanel)).EndInit();
			this.CustomPanel.ResumeLayout(false);
			this.CustomPanel.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.ceLogoutOnProcessBlock.Properties)).EndInit();
			this.ResumeLayout(false);

		}

		#endregion
		private DevExpress.XtraEditors.CheckEdit ceLogoutOnProcessBlock;
	}
}
