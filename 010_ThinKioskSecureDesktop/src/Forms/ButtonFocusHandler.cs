/*
 * Tracks, for each registered button, how many enter events from keyboard focus or mouse hover
 * have not yet been matched by a leave, and reports changes through an optional callback. The
 * constructor records the buttons with a count of zero and subscribes to four events on each. Both
 * input kinds run through DoButtonEnter and DoButtonLeave, which adjust the count and call Handler
 * with the button, whether it is being entered, and whether the mouse caused it. Dispose, also run
 * by the finalizer, unsubscribes.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace ThinKiosk.SecureDesktop.Forms {
    /// <summary>
    /// Assists in event-handling for buttons which are the form's default and cancel buttons
    /// </summary>
    internal sealed class ButtonFocusHandler : IDisposable {

        #region Fields

        /// <summary>
        /// Maps each tracked button to its unmatched enter count; focus plus hover gives 2.
        /// </summary>
        private Dictionary<Button, int> buttonsDictionary = new Dictionary<Button, int>();

        #endregion

        #region Construction

        /// <summary>
        /// No callback is set here; Handler can be assigned later.
        /// </summary>
        public ButtonFocusHandler(Button button, params Button[] buttons) : this(null, button, buttons) {
        }

        public ButtonFocusHandler(Action<Button, bool, bool> handler, Button button, params Button[] buttons) {
            if (button != null) {
                buttonsDictionary.Add(button, 0);
                if (buttons != null) {
                    foreach (var cButton in buttons) {
                        // Repeats, including repeats of the first button, are skipped because
                        // Dictionary.Add throws on a duplicate key.
                        if (!buttonsDictionary.ContainsKey(cButton)) {
                            buttonsDictionary.Add(cButton, 0);
                        }
                    }
                }

                /// attach event-handlers
                foreach (var cButton in buttonsDictionary.Keys) {
                    cButton.Enter += OnButtonEnter;
                    cButton.Leave += OnButtonLeave;
                    cButton.MouseEnter += OnButtonMouseEnter;
                    cButton.MouseLeave += OnButtonMouseLeave;
                }

                Handler = handler;
            } else {
                // The first button is required; the extra buttons may be null or empty.
                throw new ArgumentNullException("button");
            }
        }

        ~ButtonFocusHandler() {
            Dispose();
        }

        /// <summary>
        /// Removes event-handling for the buttons
        /// </summary>
        public void Dispose() {
            // Exceptions while unsubscribing are ignored, so Dispose does not throw even when the
            // finalizer runs it.
            try {
                foreach (var cButton in buttonsDictionary.Keys) {
                    /// remove event-handlers
                    cButton.Enter -= OnButtonEnter;
                    cButton.Leave -= OnButtonLeave;
                    cButton.MouseEnter -= OnButtonMouseEnter;
                    cButton.MouseLeave -= OnButtonMouseLeave;
                }
            } catch {
            }
        }

        #endregion

        #region Properties

        /// <summary>
        /// Callback method to be invoked during button focus change events
        /// </summary>
        public Action<Button, bool, bool> Handler { get; set; }

        #endregion

        #region Event handlers

        private void OnButtonEnter(object sender, EventArgs e) {
            DoButtonEnter(sender, false);
        }

        private void OnButtonLeave(object sender, EventArgs e) {
            DoButtonLeave(sender, false);
        }

        private void OnButtonMouseEnter(object sender, EventArgs e) {
            DoButtonEnter(sender, true);
        }

        private void OnButtonMouseLeave(object sender, EventArgs e) {
            DoButtonLeave(sender, true);
        }

        private void DoButtonEnter(object sender, bool isMouse) {
            var button = sender as Button;
            // Events from senders that are not tracked buttons are ignored.
            if (button != null && buttonsDictionary.ContainsKey(button)) {

                buttonsDictionary[button] = buttonsDictionary[button] + 1;

                // Every enter reports, even when the button was already entered by the other
                // input.
                if (Handler != null)
                    Handler(button, true, isMouse);

            }
        }

        private void DoButtonLeave(object sender, bool isMouse) {
            var button = sender as Button;
            if (button != null && buttonsDictionary.ContainsKey(button)) {

                buttonsDictionary[button] = buttonsDictionary[button] - 1;

                // With focus and hover held (count 2), the first leave drops the count to 1 and
                // stays silent. The second leave reaches 0 and reports, passing the isMouse value
                // of that final leave.
                if (buttonsDictionary[button] <= 0) {
                    if (Handler != null)
                        Handler(button, false, isMouse);
                }

            }
        }

        #endregion

    }



}
