using System;
using System.Windows.Forms;

namespace ThinKiosk.KioskBar.Core
{
    /// <summary>Runs work on the thread that created it (the bar's UI thread), through a hidden WinForms control.</summary>
    internal sealed class Dispatcher
    {
        private readonly Control control = new Control();

        private Dispatcher()
        {
            _ = control.Handle;
        }

        /// <summary>A dispatcher for the calling thread.</summary>
        public static Dispatcher CurrentDispatcher => new Dispatcher();

        /// <summary>Runs the action on the dispatcher's thread and waits for it.</summary>
        public void Invoke(Action action)
        {
            if (control.InvokeRequired)
            {
                control.Invoke(action);
            }
            else
            {
                action();
            }
        }
    }
}
