using System;
using System.Windows.Forms;
using ThinKiosk.KioskBar.Core.ComponentModel;

namespace ThinKiosk.KioskBar.Core.Controls.Animation
{
    /// <summary>
    /// Fades a form in or out by stepping its Opacity on a UI timer; the start action runs before
    /// the first step, the end action after the last.
    /// </summary>
    internal sealed class WindowFadeAnimator : IDisposable
    {
        public enum FadeDirection { None, In, Out }

        private const int Interval = 15;
        private readonly Form form;
        private readonly Timer timer = new Timer { Interval = Interval };
        private double step;
        private Action endAction;

        public WindowFadeAnimator(Form form)
        {
            this.form = form;
            this.timer.Tick += this.OnTick;
        }

        public FadeDirection Direction { get; private set; } = FadeDirection.None;

        public void Fade(FadeDirection direction, int duration, Action startAction) => Fade(direction, duration, startAction, null);

        public void Fade(FadeDirection direction, int duration, Action startAction, Action endAction)
        {
            // A fade asked for on another thread runs on the form's thread, whose loop ticks the
            // timer.
            if (this.form.InvokeRequired)
            {
                this.form.SafeInvoke(() => this.Fade(direction, duration, startAction, endAction));
                return;
            }
            this.timer.Stop();
            this.Direction = direction;
            this.endAction = endAction ?? (direction == FadeDirection.Out ? startAction : null);
            this.step = 1.0 / Math.Max(1, duration / Interval);
            if (direction == FadeDirection.In)
            {
                this.form.Opacity = 0;
                startAction?.Invoke();
            }
            else if (endAction != null)
            {
                startAction?.Invoke();
            }
            this.timer.Start();
        }

        /// <summary>Turns the running fade round, keeping the opacity reached so far.</summary>
        public void Invert()
        {
            this.Direction = this.Direction == FadeDirection.In ? FadeDirection.Out : FadeDirection.In;
            this.endAction = null;
        }

        /// <summary>Stops the fade and shows the form fully.</summary>
        public void Stop() => Stop(true);

        /// <summary>
        /// Stops the fade's end action; with complete the fade stops too and the form is shown
        /// fully, otherwise the fade runs on to its end (after Invert, back to full opacity).
        /// </summary>
        public void Stop(bool complete)
        {
            this.endAction = null;
            if (!complete)
            {
                return;
            }
            this.timer.Stop();
            if (!this.form.IsDisposed)
            {
                this.form.Opacity = 1;
            }
            this.Direction = FadeDirection.None;
        }

        private void OnTick(object sender, EventArgs e)
        {
            if (this.form.IsDisposed)
            {
                this.timer.Stop();
                return;
            }
            var opacity = this.form.Opacity + (this.Direction == FadeDirection.In ? this.step : -this.step);
            this.form.Opacity = Math.Max(0, Math.Min(1, opacity));
            if (opacity >= 1 || opacity <= 0)
            {
                this.timer.Stop();
                this.Direction = FadeDirection.None;
                var action = this.endAction;
                this.endAction = null;
                action?.Invoke();
            }
        }

        public void Dispose()
        {
            this.timer.Stop();
            this.timer.Dispose();
        }
    }
}
