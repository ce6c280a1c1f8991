/*
 * Carries a command raised by a desktop window, together with that window and an optional
 * parameter; the two-argument constructor leaves Parameter null.
 */
using System;

namespace ThinKiosk.SecureDesktop.Forms;

internal sealed class WindowCommandEventArgs : EventArgs
{
    public WindowCommandEventArgs(DesktopWindow source, WindowCommand command)
        : this(source, command, null)
    {
    }

    public WindowCommandEventArgs(DesktopWindow source, WindowCommand command, object parameter)
    {
        Source = source;
        Command = command;
        Parameter = parameter;
    }

    public DesktopWindow Source { get; }
    public WindowCommand Command { get; }
    public object Parameter { get; }
}
