/*
 * Shows a titled warning message with an optional countdown bar and an optional custom button. The
 * constructor sizes and places the form around the message. When delay is positive, Load starts a
 * one-second timer. Each tick lowers the bar and calls the optional check function. The form
 * closes early with CheckSucceeded set when the check returns true, or plainly when the countdown
 * runs out. The custom button closes it with CustomButtonClose set, and the OK button, which
 * canClose can disable, just closes it.
 */
using DevExpress.XtraEditors;
using System;
using System.Drawing;
using System.Windows.Forms;
using ThinKiosk.Common;
using ThinKiosk.Configuration;
using ThinKiosk.Resources.Language;
using PrileRex.Core.Products;

namespace ThinKiosk.Resources.Dialogs
{
    public partial class frmWarningMessage : XtraForm
    {
        /// <summary>
        /// Called once per timer tick while the countdown runs; returning true ends it early.
        /// </summary>
        public delegate bool checkFunctionDelegate();

        public bool CheckSucceeded { get; private set; }
        public bool CustomButtonClose { get; private set; }

        private int _delay;
        /// <summary>
        /// Number of ticks since the timer started, compared with _delay to decide when to close.
        /// </summary>
        private int _countDown;

        private checkFunctionDelegate _checkFunction;

        public frmWarningMessage(string title, string message, bool canClose, int delay, bool alwaysOnTop, bool centreScreen, Point parentLocation, checkFunctionDelegate checkFunction, string customButtonText)
        {
            InitializeComponent();

            _delay = delay;
            _checkFunction = checkFunction;
            TopMost = alwaysOnTop;
            Text = title;
            sbClose.Enabled = canClose;
            Icon = ProductManager.IsEnabled(ProductCapabilities.SpecialProject) ? Resources.Properties.Resources.SRW : Resources.Properties.Resources.ThinKiosk;

            //setup custom button
            if (string.IsNullOrEmpty(customButtonText))
            {
                sbCustomButton.Enabled = false;
                sbCustomButton.Visible = false;
            }
            else
            {
                sbCustomButton.Enabled = true;
                sbCustomButton.Visible = true;
                sbCustomButton.Text = customButtonText;
            }


            // The delay counts timer ticks of 1000 ms, so seconds; for example, 5 gives a bar with
            // maximum 5 shown full at position 5.
            if (delay > 0)
            {
                pbCountDown.Properties.Maximum = delay;
                pbCountDown.Properties.Minimum = 0;
                pbCountDown.Text = delay.ToString();
                pbCountDown.Position = delay;
            }
            else
            {
                pbCountDown.Visible = false;

                //move the close button up since the progress bar is hidden
                Point previousLocation = sbClose.Location;
                sbClose.Location = new Point(sbClose.Location.X, pbCountDown.Location.Y);
                // With the designer positions, the button moves from Y 61 to Y 38, and the form
                // shrinks by 23.
                this.Height = this.Height - (previousLocation.Y - sbClose.Location.Y);
            }

            //Messages are prewrapped so the message box will autoresize as the message is longer.
            //move all components down if the label has grown
            int origW = lcMessage.Height;
            // The label auto-sizes vertically, so long text can make it taller; origW holds its
            // height from before.
            lcMessage.Text = message;
            if (origW != lcMessage.Height)
            {
                // For example, if the label grows from 13 to 39, the bar and button move down 26
                // and the form grows by 26. The form is also shifted up 13 to keep its centre
                // roughly in place.
                pbCountDown.Location = new Point(pbCountDown.Location.X, pbCountDown.Location.Y + (lcMessage.Height - origW));
                sbClose.Location = new Point(sbClose.Location.X, sbClose.Location.Y + (lcMessage.Height - origW));

                this.Height = this.Height + (lcMessage.Height - origW);

                this.Location = new Point(this.Location.X, this.Location.Y - ((lcMessage.Height - origW) / 2));
            }

            // Runs after both adjustments above so the custom button lines up with the close
            // button's final position.
            sbCustomButton.Location = new Point(sbCustomButton.Location.X, sbClose.Location.Y);

            if (centreScreen)
            {
                StartPosition = FormStartPosition.CenterScreen;
            }
            else
            {
                //position the message in the center of the parent window
                if (parentLocation.IsEmpty)
                {
                    StartPosition = FormStartPosition.CenterParent;
                }
                else
                {
                    // Only this control's size is used; the position comes from parentLocation.
                    Control parent = Parent ?? Form.ActiveForm;
                    if (parent == null)
                    {
                        StartPosition = FormStartPosition.CenterParent;
                    }
                    else
                    {
                        StartPosition = FormStartPosition.Manual;
                        Point loc = new Point();
                        // For example, parent width 800, form width 361 and parentLocation.X 100
                        // give 100 + 439 / 2 = 319 with integer division.
                        loc.X = parentLocation.X + (parent.Width - Width) / 2;
                        loc.Y = parentLocation.Y + parent.Height / 2;
                        Location = loc;
                    }
                }
            }

            // Runs last so every text assigned above is processed.
            this.ExpandMacros();
        }

        private void sbClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void sbCustomButton_Click(object sender, EventArgs e)
        {
            CustomButtonClose = true;
            Close();
        }

        private void frmWarningMessage_Load(object sender, EventArgs e)
        {
            // With zero or a negative delay the timer never starts, and no countdown or check
            // takes place.
            if (_delay > 0)
                tmrCountdown.Start();
        }

        private void tmrCountdown_Tick(object sender, EventArgs e)
        {
            //Timer should start 1 tick after the progress bar
            _countDown++;
            // For example, with delay 3, ticks 1 to 3 lower the bar from 3 to 0 and run the check,
            // and tick 4 closes the form with CheckSucceeded still false.
            if (_countDown == _delay + 1)
            {
                tmrCountdown.Stop();
                Close();
            }
            else
            {
                pbCountDown.Increment(-1);

                if (_checkFunction != null)
                {
                    // The first call comes on the first tick, about one second after Load.
                    if (_checkFunction())
                    {
                        tmrCountdown.Stop();
                        CheckSucceeded = true;
                        Close();
                    }
                }
            }



        }
    }
}
