using System;
using System.Windows.Forms;

using PrileRex.Core.Internal;

namespace PrileRex.Core.Threading
{
    public partial class MessagePump
    {
        /// <summary>
        /// This is a message-only window: with HWND_MESSAGE as its parent it is never shown and
        /// receives no broadcast messages.
        /// </summary>
        public sealed class MessageWindow : NativeWindow
        {
            /// <summary>
            /// The field holds the owner's handler for the window's lifetime.
            /// </summary>
            private WndProcDelegate wndProc;

            #region Construction & Destruction

            /// <summary>
            /// The handle is created inside the constructor, so it belongs to whichever thread
            /// constructs the window.
            /// </summary>
            public MessageWindow(WndProcDelegate proc)
            {
                wndProc = proc;

                // Define parameters for CreateHandle event.
                CreateParams parameters = new CreateParams
                {
                    Style = 0,
                    ExStyle = 0,
                    ClassStyle = 0,
                    Parent = NativeMethods.HWND_MESSAGE,
                };

                // Create the native window handle.
                CreateHandle(parameters);
            }

            #endregion

            #region NativeWindow Overrides
            /// <summary>
            /// A handler that sets a non-zero Result suppresses default processing; a handler that
            /// handles a message but leaves Result at zero still gets the base behaviour.
            /// </summary>
            protected override void WndProc(ref Message msg)
            {
                // Invoke the callback delegate to provide external message filter support.
                wndProc(ref msg);

                // Call the base method, if the callback method did not set a result.
                if (msg.Result == IntPtr.Zero)
                {
                    // Default processing runs only when the callback did not set a result.
                    base.WndProc(ref msg);
                }
            }

            #endregion

            #region Declarations

            /// <summary>
            /// The message is passed by ref so the callback can set Result.
            /// </summary>
            public delegate void WndProcDelegate(ref Message msg);

            #endregion
        }
    }
}
