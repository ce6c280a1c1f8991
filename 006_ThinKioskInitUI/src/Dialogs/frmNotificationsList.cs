/*
 * Shows a list of name/action pairs under a message, with an OK button, an optional Cancel button
 * and an optional countdown that presses OK by itself. Every public Show overload passes through
 * the nine-argument one. That overload builds the form, runs it and returns the DialogResult set
 * by the button handlers. The constructor sizes the form to fit the message, fills the list and
 * sets up the countdown. The Shown handler starts the timer, and each Tick lowers
 * timeRemainingCounter until it drops below zero and takes the OK path.
 */
using DevExpress.XtraEditors;
using DevExpress.XtraTreeList;
using DevExpress.XtraTreeList.Columns;
using ThinKiosk.Configuration;
using PrileRex.Core.Products;
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using ThinKiosk.Init.UI.Properties;
using LabelControl = DevExpress.XtraEditors.LabelControl;
using ProgressBarControl = DevExpress.XtraEditors.ProgressBarControl;
using SimpleButton = DevExpress.XtraEditors.SimpleButton;

// ReSharper disable ArgumentsStyleNamedExpression

namespace ThinKiosk.Init.UI.Dialogs
{
    public class frmNotificationsList : XtraForm
    {

        #region Static Methods

        /// <summary>
        /// Defaults: no countdown, top-most, resizable, designer column captions and designer
        /// button texts.
        /// </summary>
        public static DialogResult Show(string title, string message, Dictionary<string, string> actions)
        {
            return Show(title, message, actions, 0, true, true, null, string.Empty, string.Empty);
        }

        public static DialogResult Show(string title, string message, Dictionary<string, string> actions, Int32 delay)
        {
            return Show(title, message, actions, delay, true, true, null, string.Empty, string.Empty);
        }

        public static DialogResult Show(string title, string message, Dictionary<string, string> actions, Boolean topMost)
        {
            return Show(title, message, actions, 0, topMost, true, null, string.Empty, string.Empty);
        }

        public static DialogResult Show(string title, string message, Dictionary<string, string> actions, Int32 delay, Boolean topMost)
        {
            return Show(title, message, actions, delay, topMost, true, null, string.Empty, string.Empty);
        }

        /// <summary>
        /// ShowDialog is used when the calling thread already runs a message loop; otherwise
        /// Application.Run gives the form a loop of its own. Either way the call blocks until the
        /// form closes, and the form is disposed after its DialogResult is read.
        /// </summary>
        public static DialogResult Show(string title, string message, Dictionary<string, string> actions, Int32 delay, Boolean topMost, Boolean resizable, String[] columns, string customCancelButton, string customOkButton)
        {
            using (var frmNotificationsList = new frmNotificationsList(title, message, actions, delay, topMost, resizable, columns, customCancelButton, customOkButton))
            {
                if (Application.MessageLoop)
                {
                    frmNotificationsList.ShowDialog();
                }
                else
                {
                    Application.Run(frmNotificationsList);
                }

                return frmNotificationsList.DialogResult;
            }
        }

        #endregion

        #region Constructor & Events

        frmNotificationsList(string title, string message, Dictionary<string, string> actions, Int32 delay, Boolean topMost, Boolean resizable, String[] columns, string customCancelButton, string customOkButton)
        {
            this.InitializeComponent();

            // lcMessage sizes itself vertically, so the height read before and after setting Text
            // gives how much the message grew; for example, 13 to 39 pixels gives 26.
            var heightDifference = this.lcMessage.Height;

            this.lcMessage.Text = message;

            heightDifference = this.lcMessage.Height - heightDifference;

            // The form grows by that amount, and the list is moved down and shortened by the same
            // amount, so the list starts below the message.
            this.Height += heightDifference;

            this.Icon = ProductManager.IsEnabled(ProductCapabilities.SecureRemoteWorker) ? Resources.SRW : Resources.ThinKiosk;

            this.Text = title;
            this.TopMost = topMost;

            this.tlNotifications.Location = new System.Drawing.Point(tlNotifications.Location.X, tlNotifications.Location.Y + heightDifference);
            this.tlNotifications.Size = new System.Drawing.Size(tlNotifications.Size.Width, tlNotifications.Size.Height - heightDifference);

            if (resizable)
            {
                this.FormBorderStyle = FormBorderStyle.Sizable;
                this.SizeGripStyle = SizeGripStyle.Show;

                // When resizable, the current size is the minimum and only the height can grow, up
                // to 1024 pixels.
                this.MinimumSize = this.Size;
                this.MaximumSize = new System.Drawing.Size(this.Size.Width, 1024);
            }
            else
            {
                this.FormBorderStyle = FormBorderStyle.FixedSingle;
                this.SizeGripStyle = SizeGripStyle.Hide;
            }

            // Captions are replaced only when exactly two are given; any other array keeps the
            // designer captions.
            if (columns != null && columns.Length == 2)
            {
                tlcColumn_Name.Caption = columns[0];
                tlcColumn_Action.Caption = columns[1];
            }

            if (!string.IsNullOrWhiteSpace(customOkButton))
            {
                sbClose.Text = customOkButton;
            }

            if (!string.IsNullOrWhiteSpace(customCancelButton))
            {
                sbCancel.Text = customCancelButton;
            }
            else
            {
                // Without a Cancel button, OK takes its place. At the designer positions bump is
                // 458 - 358 = 100, so OK moves to 458 and the countdown bar widens from 280 to
                // 380.
                int bump = sbCancel.Left - sbClose.Left;
                sbClose.Left += bump;
                pbCountDown.Width += bump;
                sbCancel.Visible = false;
            }

            // A negative delay clamps to 0, which hides the bar and leaves the timer unstarted, so
            // the form then waits for a click.
            timeRemainingCounter = Math.Max(delay, 0);

            if (timeRemainingCounter > 0)
            {
                this.pbCountDown.Properties.Maximum = timeRemainingCounter;
                this.pbCountDown.Properties.Minimum = 0;
                this.pbCountDown.Text = timeRemainingCounter.ToString();
                this.pbCountDown.Position = timeRemainingCounter;

            }
            else
            {
                this.pbCountDown.Visible = false;
            }

            // Each pair becomes one row, with the key in the Name column and the value in the
            // Action column; sorting is disabled, so rows stay in the order they are added.
            foreach (var item in actions)
            {
                this.tlNotifications.Nodes.Add(new object[] { item.Key, item.Value });
            }

            this.ExpandMacros();

            this.tmrCountdown.Tick += this.tmrCountdown_Tick;
            this.Shown += this.frmNotificationsList_Shown;
        }

        private void frmNotificationsList_Shown(object sender, EventArgs e)
        {
            if (timeRemainingCounter > 0)
            {
                tmrCountdown.Start();
            }

            sbClose.Focus();

            // A form that is not top-most is made top-most only long enough to come to the front,
            // then restored, so it does not stay above other windows.
            if (TopMost)
            {
                BringToFront();
            }
            else
            {
                TopMost = true;
                BringToFront();
                TopMost = false;
            }
        }

        /// <summary>
        /// The countdown also ends here; stopping the timer keeps further ticks from running while
        /// the form closes.
        /// </summary>
        private void sbClose_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.OK;
            this.tmrCountdown.Stop();
            this.Close();
        }
        
        private void sbCancel_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
            this.tmrCountdown.Stop();
            this.Close();
        }

        /// <summary>
        /// With delay 3 the bar shows 2, 1 and 0 on the first three ticks, and the fourth tick
        /// reaches -1 and presses OK. The form therefore closes about delay + 1 seconds after it is
        /// shown.
        /// </summary>
        private void tmrCountdown_Tick(object sender, EventArgs e)
        {
            this.timeRemainingCounter--;

            if (this.timeRemainingCounter < 0)
            {
                sbClose_Click(null, null);
            }
            else
            {
                this.pbCountDown.Increment(-1);
                this.pbCountDown.Text = this.timeRemainingCounter.ToString();
            }
        }

        #endregion

        #region Designer

        protected override void Dispose(bool disposing)
        {
            if (disposing && this.components != null)
            {
                this.components.Dispose();
            }

            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.pbImage = new PictureBox();
            this.lcMessage = new LabelControl();
            this.sbClose = new SimpleButton();
            this.tlNotifications = new TreeList();
            this.tlcColumn_Name = new TreeListColumn();
            this.tlcColumn_Action = new TreeListColumn();
            this.pbCountDown = new ProgressBarControl();
            this.tmrCountdown = new Timer(this.components);
            this.sbCancel = new SimpleButton();
            ((System.ComponentModel.ISupportInitialize)this.pbImage).BeginInit();
            ((System.ComponentModel.ISupportInitialize)this.tlNotifications).BeginInit();
            ((System.ComponentModel.ISupportInitialize)this.pbCountDown.Properties).BeginInit();
            this.SuspendLayout();
            //
            // pbImage
            //
            this.pbImage.ErrorImage = null;
            this.pbImage.Image = Resources.alert32;
            this.pbImage.ImeMode = ImeMode.NoControl;
            this.pbImage.InitialImage = Resources.alert32;
            this.pbImage.Location = new System.Drawing.Point(12, 12);
            this.pbImage.Name = "pbImage";
            this.pbImage.Size = new System.Drawing.Size(32, 32);
            this.pbImage.SizeMode = PictureBoxSizeMode.AutoSize;
            this.pbImage.TabIndex = 24;
            this.pbImage.TabStop = false;
            //
            // lcMessage
            //
            this.lcMessage.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.lcMessage.AutoSizeMode = LabelAutoSizeMode.Vertical;
            this.lcMessage.Location = new System.Drawing.Point(61, 12);
            this.lcMessage.Name = "lcMessage";
            this.lcMessage.Size = new System.Drawing.Size(491, 13);
            this.lcMessage.TabIndex = 0;
            this.lcMessage.Text = "#lcMessage";
            //
            // sbClose
            //
            this.sbClose.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.sbClose.Location = new System.Drawing.Point(358, 205);
            this.sbClose.Name = "sbClose";
            this.sbClose.Size = new System.Drawing.Size(94, 23);
            this.sbClose.TabIndex = 2;
            this.sbClose.Text = "OK";
            this.sbClose.Click += this.sbClose_Click;
            //
            // tlNotifications
            //
            this.tlNotifications.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.tlNotifications.Columns.AddRange(new TreeListColumn[] { this.tlcColumn_Name, this.tlcColumn_Action });
            this.tlNotifications.Cursor = Cursors.Default;
            this.tlNotifications.Location = new System.Drawing.Point(61, 31);
            this.tlNotifications.Name = "tlNotifications";
            this.tlNotifications.OptionsBehavior.PopulateServiceColumns = true;
            this.tlNotifications.OptionsSelection.EnableAppearanceFocusedCell = false;
            this.tlNotifications.OptionsSelection.KeepSelectedOnClick = false;
            this.tlNotifications.OptionsSelection.MultiSelect = true;
            this.tlNotifications.OptionsSelection.SelectNodesOnRightClick = true;
            this.tlNotifications.OptionsSelection.UseIndicatorForSelection = true;
            this.tlNotifications.OptionsView.FocusRectStyle = DrawFocusRectStyle.RowFullFocus;
            this.tlNotifications.OptionsView.ShowIndicator = false;
            this.tlNotifications.OptionsView.ShowRoot = false;
            this.tlNotifications.Size = new System.Drawing.Size(491, 160);
            this.tlNotifications.TabIndex = 1;
            //
            // tlcColumn_Name
            //
            this.tlcColumn_Name.Caption = "Service Name";
            this.tlcColumn_Name.FieldName = "Name";
            this.tlcColumn_Name.Name = "tlcColumn_Name";
            this.tlcColumn_Name.OptionsColumn.AllowEdit = false;
            this.tlcColumn_Name.OptionsColumn.AllowFocus = false;
            this.tlcColumn_Name.OptionsColumn.AllowMove = false;
            this.tlcColumn_Name.OptionsColumn.AllowMoveToCustomizationForm = false;
            this.tlcColumn_Name.OptionsColumn.AllowSort = false;
            this.tlcColumn_Name.OptionsColumn.ReadOnly = true;
            this.tlcColumn_Name.Visible = true;
            this.tlcColumn_Name.VisibleIndex = 0;
            //
            // tlcColumn_Action
            //
            this.tlcColumn_Action.Caption = "Required Action";
            this.tlcColumn_Action.FieldName = "Action";
            this.tlcColumn_Action.Name = "tlcColumn_Action";
            this.tlcColumn_Action.OptionsColumn.AllowEdit = false;
            this.tlcColumn_Action.OptionsColumn.AllowFocus = false;
            this.tlcColumn_Action.OptionsColumn.AllowMove = false;
            this.tlcColumn_Action.OptionsColumn.AllowMoveToCustomizationForm = false;
            this.tlcColumn_Action.OptionsColumn.AllowSort = false;
            this.tlcColumn_Action.OptionsColumn.ReadOnly = true;
            this.tlcColumn_Action.Visible = true;
            this.tlcColumn_Action.VisibleIndex = 1;
            //
            // pbCountDown
            //
            this.pbCountDown.Anchor = AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.pbCountDown.EditValue = 10;
            this.pbCountDown.Location = new System.Drawing.Point(61, 210);
            this.pbCountDown.Name = "pbCountDown";
            this.pbCountDown.Properties.FlowAnimationDelay = 3000;
            this.pbCountDown.Properties.FlowAnimationDuration = 2000;
            this.pbCountDown.Properties.FlowAnimationEnabled = true;
            this.pbCountDown.Properties.Maximum = 10;
            this.pbCountDown.Size = new System.Drawing.Size(280, 12);
            this.pbCountDown.TabIndex = 25;
            //
            // tmrCountdown
            //
            this.tmrCountdown.Interval = 1000;
            //
            // sbCancel
            //
            this.sbCancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.sbCancel.Location = new System.Drawing.Point(458, 205);
            this.sbCancel.Name = "sbCancel";
            this.sbCancel.Size = new System.Drawing.Size(94, 23);
            this.sbCancel.TabIndex = 26;
            this.sbCancel.Text = "Cancel";
            this.sbCancel.Click += this.sbCancel_Click;
            //
            // frmNotificationsList
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(567, 242);
            this.Controls.Add(this.sbCancel);
            this.Controls.Add(this.pbCountDown);
            this.Controls.Add(this.tlNotifications);
            this.Controls.Add(this.pbImage);
            this.Controls.Add(this.lcMessage);
            this.Controls.Add(this.sbClose);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmNotificationsList";
            this.SizeGripStyle = SizeGripStyle.Show;
            this.StartPosition = FormStartPosition.CenterScreen;
            ((System.ComponentModel.ISupportInitialize)this.pbImage).EndInit();
            ((System.ComponentModel.ISupportInitialize)this.tlNotifications).EndInit();
            ((System.ComponentModel.ISupportInitialize)this.pbCountDown.Properties).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.ComponentModel.IContainer components;
        internal PictureBox pbImage;
        internal LabelControl lcMessage;
        internal SimpleButton sbClose;
        private TreeList tlNotifications;
        private TreeListColumn tlcColumn_Name;
        private TreeListColumn tlcColumn_Action;
        internal ProgressBarControl pbCountDown;
        private Timer tmrCountdown;
        internal SimpleButton sbCancel;

        #endregion

        #region Code

        /// <summary>
        /// Seconds left on the countdown; set once in the constructor and lowered by each tick.
        /// </summary>
        int timeRemainingCounter = 0;

        #endregion
    }
}
