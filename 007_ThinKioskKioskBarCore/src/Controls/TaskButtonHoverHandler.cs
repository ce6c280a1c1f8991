/*
 * Delays a task button's hover notification and keeps hover state for one button at a time. Each
 * constructor reloads the shared HoverDelay from configuration and hooks mouse events on the
 * target control. Once hover starts, a background loop waits until a deadline passes; mouse
 * movement keeps pushing that deadline back. Clicks, leaving the control, or hovering another
 * handler cancel the pending hover. HoverEvent and LeaveEvent are raised on the control's thread,
 * and the static ActiveHandler records which handler currently owns the hover.
 */
using System;
using System.Timers;
using System.Windows.Forms;
using ThinKiosk.Configuration;
using ThinKiosk.Configuration.Profile;

namespace ThinKiosk.KioskBar.Core.Controls
{
    internal sealed class TaskButtonHoverHandler : IDisposable
    {
        #region Public properties

        /// <summary>
        /// Gets or sets the hover delay.
        /// </summary>
        public static TimeSpan HoverDelay { get; set; } = TimeSpan.FromSeconds(1);

        /// <summary>
        /// Dispatcher holder to limit hover events for one task at a time.
        /// </summary>
        public static TaskButtonHoverHandler ActiveHandler { get; set; } = null;

        #endregion

        #region Public events

        /// <summary>
        /// Occurs when a button hover starts.
        /// </summary>
        public event Action HoverEvent;

        /// <summary>
        /// Occurs when a button hover ended.
        /// </summary>
        public event Action LeaveEvent;

        #endregion

        #region Private data

        /// <summary>
        /// Cleared by Dispose so that no further event handlers are attached or removed.
        /// </summary>
        private Control control;
        /// <summary>
        /// True while a hover is pending. It also ends the polling loop, and it decides whether
        /// RaiseHoverEvent or RaiseLeaveEvent does anything at all.
        /// </summary>
        private bool isWaitingForDelay = false;
        /// <summary>
        /// Holds the time at which the hover fires, not the time it started: "now + HoverDelay",
        /// moved forward by every mouse move.
        /// </summary>
        private DateTime hoverStartDatum = DateTime.Now;

        #endregion

        #region Public constructors

        public TaskButtonHoverHandler(Control target)
        {
            // HoverDelay is static, so the handler built last sets the delay for every instance.
            // NoDelay gives 200 ms, which matches one polling tick; TwoSeconds gives 2 s; any
            // other value gives 1 s.
            switch (ConfigurationHelper.HoverDelay)
            {
                case KioskBarHoverTime.NoDelay:
                    HoverDelay = TimeSpan.FromMilliseconds(200);
                    break;
                case KioskBarHoverTime.TwoSeconds:
                    HoverDelay = TimeSpan.FromSeconds(2);
                    break;
                default:
                    HoverDelay = TimeSpan.FromSeconds(1);
                    break;
            }
            this.control = target;
            this.control.MouseLeave += OnMouseEnter;
            this.control.MouseHover += OnMouseHover;
            this.control.MouseDown += OnMouseDown;
            this.control.MouseMove += OnMouseMove;
            this.control.MouseEnter += OnMouseLeave;
        }

        #endregion

        #region Public methods

        public void Dispose()
        {
            // Clearing the flag makes a polling loop that is still running exit on its next 200 ms
            // tick.
            isWaitingForDelay = false;
            if (ActiveHandler == this) ActiveHandler = null;
            if (control != null)
            {
                this.control.MouseHover -= OnMouseHover;
                this.control.MouseDown -= OnMouseDown;
                this.control.MouseMove -= OnMouseMove;
                this.control = null;
            }
        }

        /// <summary>
        /// Called on the previous ActiveHandler when another button starts hovering. It has an
        /// effect only while that handler's hover is still pending.
        /// </summary>
        public void Leave()
        {
            RaiseLeaveEvent();
        }

        #endregion

        #region Private methods

        private void BeginHoverTimer()
        {
            bool raisedFlag = false;
            // When another button already owns the hover, it is told to leave. The new hover is
            // then raised at once with no delay, so moving across buttons switches immediately.
            if (ActiveHandler != null && ActiveHandler != this)
            {
                ActiveHandler.Leave();
                raisedFlag = true;
            }

            hoverStartDatum = DateTime.Now + HoverDelay;
            // A second MouseHover during a pending wait only moves the deadline forward and does
            // not start a second loop.
            if (!isWaitingForDelay)
            {
                isWaitingForDelay = true;
                if (raisedFlag)
                {
                    RaiseHoverEvent();
                }
                else
                {
                    // Runs the polling loop asynchronously, so the UI thread is not blocked while
                    // it waits.
                    new Action(HoverTimerHandler).BeginInvoke(null, null);
                }
            }
        }

        private void HoverTimerHandler()
        {
            ActiveHandler = this;
            // Checks every 200 ms. With a 1 s delay and a hover at t=0, the check at t=1.0 s fires
            // the event. A move at t=0.5 s pushes the deadline to 1.5 s.
            while (isWaitingForDelay)
            {
                System.Threading.Thread.Sleep(200);
                if (DateTime.Now >= hoverStartDatum)
                {
                    RaiseHoverEvent();
                    break;
                }
            }
        }

        private void RaiseHoverEvent()
        {
            Action fnRaiseEvent = () =>
            {
                isWaitingForDelay = false;
                ActiveHandler = this;
                HoverEvent?.Invoke();
            };
            // The check runs on the calling thread. The lambda then clears the flag on the
            // control's thread before it raises HoverEvent.
            if (isWaitingForDelay)
            {
                if (control != null && control.InvokeRequired)
                {
                    control.Invoke(fnRaiseEvent);
                }
                else
                {
                    fnRaiseEvent();
                }
            }
        }

        /// <summary>
        /// LeaveEvent is raised only while a hover is pending. Once HoverEvent has fired, the flag
        /// is false and this method does nothing.
        /// </summary>
        private void RaiseLeaveEvent()
        {
            Action fnRaiseEvent = () =>
            {
                isWaitingForDelay = false;
                ActiveHandler = null;
                LeaveEvent?.Invoke();
            };
            try
            {
                if (isWaitingForDelay)
                {
                    if (control != null && control.InvokeRequired)
                    {
                        control.Invoke(fnRaiseEvent);
                    }
                    else
                    {
                        fnRaiseEvent();
                    }
                }
            }
            catch
            {
                // Any exception from Invoke or from LeaveEvent handlers is swallowed here, and the
                // shared state is reset so that no hover stays pending.
                isWaitingForDelay = false;
                ActiveHandler = null;
            }
        }

        #endregion

        #region Private handlers

        private void OnMouseEnter(object sender, EventArgs e)
        {
            if (isWaitingForDelay) RaiseLeaveEvent();
            if (ActiveHandler != null && ActiveHandler != this)
            {
                ActiveHandler.Leave();
            }
        }

        private void OnMouseHover(object sender, EventArgs e)
        {
            BeginHoverTimer();
        }

        private void OnMouseDown(object sender, EventArgs e)
        {
            RaiseLeaveEvent();
        }

        /// <summary>
        /// Each move restarts the wait, so the hover fires only after the pointer has rested for
        /// the full HoverDelay.
        /// </summary>
        private void OnMouseMove(object sender, EventArgs e)
        {
            hoverStartDatum = DateTime.Now + HoverDelay;
        }

        private void OnMouseLeave(object sender, EventArgs e)
        {
            RaiseLeaveEvent();
        }

        #endregion
    }
}
