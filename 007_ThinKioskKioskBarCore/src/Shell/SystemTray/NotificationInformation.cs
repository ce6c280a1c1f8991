/*
 * Represents one notification-area icon that another process reports, and sends user activity back
 * to that process's window. An icon is keyed either by GUID or by window handle plus ID.
 * NotificationsManager creates an instance, copies the incoming icon data into its observable
 * properties, then calls NotifyAdd, NotifyModify, NotifySetFocus or NotifyDelete, which raise the
 * matching events. Only changes made after NotifyAdd are collected and handed to the next Modify.
 * The Send methods turn mouse, keyboard, tooltip and balloon activity into a message ID, and
 * PostMessageToWindow posts it in a layout chosen by Version.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace ThinKiosk.KioskBar.Core.Shell.SystemTray
{
  internal sealed partial class NotificationInformation
  {
    /// <summary>
    /// SendMouseActivityMessage combines these values with a mouse button to pick a window message,
    /// so these values are never posted themselves.
    /// </summary>
    public enum MouseActivityMessage
    {
      MouseUp = 0x0000,
      MouseDown = 0x0001,
      MouseDblClick = 0x0002,
    }

    public enum BalloonTipActivityMessage : uint
    {
      Show = 0x0402,
      Hide = 0x0403,
      TimeOut = 0x0404,
      UserClick = 0x0405,
    }

    public enum ToolTipActivityMessage : uint
    {
      Show = 0x0406,
      Hide = 0x0407,
    }

    /// <summary>
    /// Identity follows the key the icon was registered with. GUID-keyed instances match on Guid
    /// alone, and handle-keyed ones need both Handle and Id to match. A GUID-keyed instance never
    /// equals a handle-keyed one, and objects of other types get reference equality.
    /// </summary>
    public override bool Equals(object obj)
    {
      if (obj is NotificationInformation other)
      {
        if (this.UseGuid == other.UseGuid)
        {
          if (this.UseGuid)
          {
            return other.Guid == this.Guid;
          }
          return other.Handle == this.Handle && other.Id == this.Id;
        }
        return false;
      }
      return base.Equals(obj);
    }

    public override int GetHashCode()
    {
      return base.GetHashCode();
    }

    /// <summary>
    /// With a null left side the result is true only when the right side is null as well; otherwise
    /// Equals decides. The object casts keep the null tests from calling these operators again.
    /// </summary>
    public static bool operator ==(NotificationInformation first, NotificationInformation second)
    {
      return first?.Equals(second) ?? (object)second == null;
    }

    public static bool operator !=(NotificationInformation first, NotificationInformation second)
    {
      return (object)first != null ? !first.Equals(second) : (object)second != null;
    }

    /// <summary>
    /// Id is set only by the handle-based constructor, and UseGuid and Guid only by the GUID-based
    /// one; the unused key keeps its default.
    /// </summary>
    public int Id { get; }
    public bool UseGuid { get; } = false;
    public Guid Guid { get; } = Guid.Empty;
    public IntPtr Handle { get; } = IntPtr.Zero;
  }

  internal sealed partial class NotificationInformation
  {
    /// <summary>
    /// CallbackMessage and Version are plain properties, so changing them never adds an entry to
    /// propertyUpdatesList.
    /// </summary>
    public int CallbackMessage { get; set; }
    public int Version { get; set; }
    /// <summary>
    /// These properties are backed by ObservableProperty fields, so once NotifyAdd has run, each
    /// change is recorded for the next NotifyModify.
    /// </summary>
    public IntPtr IconHandle { get => this.iconHandle.Get(); set => this.iconHandle.Set(value); }
    public Icon Icon { get => this.icon.Get(); set => this.icon.Set(value); }
    public bool UseStandardToolTip { get => this.useStandardToolTip.Get(); set => this.useStandardToolTip.Set(value); }
    public string ToolTip { get => this.toolTip.Get(); set => this.toolTip.Set(value); }
    public NotifyIconStateFlags State { get => this.state.Get(); set => this.state.Set(value); }
    public NotifyIconStateFlags StateMask { get => this.stateMask.Get(); set => this.stateMask.Set(value); }
    public NotificationBalloonTip BalloonTip { get => this.balloonTip.Get(); set => this.balloonTip.Set(value); }
  }

  internal sealed partial class NotificationInformation
  {
    private PrileRex.Core.DataModel.ObservableProperty<IntPtr> iconHandle = new PrileRex.Core.DataModel.ObservableProperty<IntPtr>("IconHandle", IntPtr.Zero);
    private PrileRex.Core.DataModel.ObservableProperty<Icon> icon = new PrileRex.Core.DataModel.ObservableProperty<System.Drawing.Icon>("Icon", null);
    private PrileRex.Core.DataModel.ObservableProperty<bool> useStandardToolTip = new PrileRex.Core.DataModel.ObservableProperty<bool>("UseStandardToolTip", false);
    private PrileRex.Core.DataModel.ObservableProperty<string> toolTip = new PrileRex.Core.DataModel.ObservableProperty<string>("ToolTip", string.Empty);
    private PrileRex.Core.DataModel.ObservableProperty<NotifyIconStateFlags> state = new PrileRex.Core.DataModel.ObservableProperty<NotifyIconStateFlags>("State", NotifyIconStateFlags.None);
    private PrileRex.Core.DataModel.ObservableProperty<NotifyIconStateFlags> stateMask = new PrileRex.Core.DataModel.ObservableProperty<NotifyIconStateFlags>("StateMask", NotifyIconStateFlags.None);
    private PrileRex.Core.DataModel.ObservableProperty<NotificationBalloonTip> balloonTip = new PrileRex.Core.DataModel.ObservableProperty<NotificationBalloonTip>("BalloonTip", null);
    /// <summary>
    /// Holds the changes recorded since NotifyAdd or since the last NotifyModify, which empties it.
    /// </summary>
    private List<PrileRex.Core.DataModel.ObservableProperty> propertyUpdatesList = new List<PrileRex.Core.DataModel.ObservableProperty>();

    public NotificationInformation(IntPtr handle, int id)
    {
      this.Id = id;
      this.Handle = handle;
      // Icon is rebuilt from the handle whenever iconHandle reports a change, so callers set
      // IconHandle rather than Icon.
      this.iconHandle.PropertyChanged += (sender, e) =>
      {
        this.Icon = Icon.FromHandle(this.IconHandle);
      };
    }

    public NotificationInformation(IntPtr handle, Guid guid)
    {
      this.UseGuid = true;
      this.Guid = guid;
      this.Handle = handle;
      this.iconHandle.PropertyChanged += (sender, e) =>
      {
        this.Icon = Icon.FromHandle(this.IconHandle);
      };
    }
  }

  internal sealed partial class NotificationInformation
  {
    public void SendToolTipActivityMessage(ToolTipActivityMessage message, Point location)
    {
      this.PostMessageToWindow((int)message, location);
    }

    /// <summary>
    /// messageId starts at the enum's default and stays there when buttons is not exactly Left,
    /// Middle or Right, for example None or a combination of buttons; in that case nothing is
    /// posted.
    /// </summary>
    public void SendMouseActivityMessage(MouseActivityMessage message, MouseButtons buttons, Point location)
    {
      var messageId = default(Internal.NativeMethods.WindowMessages);
      var postContext = false;
      if (message == MouseActivityMessage.MouseUp)
      {
        switch (buttons)
        {
          case MouseButtons.Left:
            messageId = Internal.NativeMethods.WindowMessages.WM_LBUTTONUP;
            break;

          case MouseButtons.Middle:
            messageId = Internal.NativeMethods.WindowMessages.WM_MBUTTONUP;
            break;

          case MouseButtons.Right:
            messageId = Internal.NativeMethods.WindowMessages.WM_RBUTTONUP;
            // For an icon at version 4 or later, a right-button release is followed by a second
            // message, 123, posted after the button-up message.
            postContext = this.Version >= 4;
            break;
        }
      }
      else if (message == MouseActivityMessage.MouseDown)
      {
        switch (buttons)
        {
          case MouseButtons.Left:
            messageId = Internal.NativeMethods.WindowMessages.WM_LBUTTONDOWN;
            break;

          case MouseButtons.Middle:
            messageId = Internal.NativeMethods.WindowMessages.WM_MBUTTONDOWN;
            break;

          case MouseButtons.Right:
            messageId = Internal.NativeMethods.WindowMessages.WM_RBUTTONDOWN;
            break;
        }
      }
      else if (message == MouseActivityMessage.MouseDblClick)
      {
        switch (buttons)
        {
          case MouseButtons.Left:
            messageId = Internal.NativeMethods.WindowMessages.WM_LBUTTONDBLCLK;
            break;

          case MouseButtons.Middle:
            messageId = Internal.NativeMethods.WindowMessages.WM_MBUTTONDBLCLK;
            break;

          case MouseButtons.Right:
            messageId = Internal.NativeMethods.WindowMessages.WM_RBUTTONDBLCLK;
            break;
        }
      }

      if (messageId != default(Internal.NativeMethods.WindowMessages))
      {
        this.PostMessageToWindow((int)messageId, location);
        if (postContext)
        {
          this.PostMessageToWindow(123, location);
        }
      }
    }

    /// <summary>
    /// The Alt keys (Menu, LMenu, RMenu) post 123, Return and Space post 0x0400, and any other key
    /// posts nothing.
    /// </summary>
    public void SendKeyboardActivityMessage(Keys keys, Point location)
    {
      if (keys == Keys.LMenu || keys == Keys.RMenu || keys == Keys.Menu)
      {
        this.PostMessageToWindow(123, location);
      }
      else if (keys == Keys.Return || keys == Keys.Space)
      {
        this.PostMessageToWindow(0x0400, location);
      }
    }

    public void SendBalloonTipActivityMessage(BalloonTipActivityMessage message, Point location)
    {
      this.PostMessageToWindow((int)message, location);
    }

    /// <summary>
    /// Starts recording property changes into propertyUpdatesList, so values set before this call,
    /// such as those copied when the icon is first added, are never reported as updates.
    /// </summary>
    public void NotifyAdd()
    {

      PrileRex.Core.DataModel.ObservableProperty.AttachEvents(this, (sender, e) =>
      {
        this.propertyUpdatesList.Add(e.Item);
      });
    }

    public void NotifySetFocus()
    {
      this.SetFocus?.Invoke(this, new NotificationInformationEventArgs(this));
    }

    /// <summary>
    /// The balloon is withdrawn from BalloonTipManager before the Delete handlers run.
    /// </summary>
    public void NotifyDelete()
    {
      if (this.BalloonTip != null)
      {
        BalloonTipManager.Remove(this);
      }

      this.Delete?.Invoke(this, new NotificationInformationEventArgs(this));
    }

    public void NotifyModify()
    {
      var isBalloonTipUpdated = this.propertyUpdatesList.Find(item => item.Id == this.balloonTip.Id) != null;

      // The list is copied and emptied before Modify runs, so changes made by handlers are kept
      // for the next NotifyModify instead of being cleared.
      var propertyUpdates = this.propertyUpdatesList.ToArray();
      this.propertyUpdatesList.Clear();
      this.Modify?.Invoke(this, new NotificationInformationModifyEventArgs(this, propertyUpdates));

      // BalloonTipManager is touched only when the balloonTip property itself changed: a new
      // balloon is added and a cleared one is removed.
      if (isBalloonTipUpdated)
      {
        if (this.BalloonTip != null)
        {
          BalloonTipManager.Add(this);
        }
        else
        {
          BalloonTipManager.Remove(this);
        }
      }
    }

    public event EventHandler<NotificationInformationModifyEventArgs> Modify;
    public event EventHandler<NotificationInformationEventArgs> SetFocus;
    public event EventHandler<NotificationInformationEventArgs> Delete;
  }

  internal sealed partial class NotificationInformation
  {
    /// <summary>
    /// For version 4 and later, wParam holds the position (X in the low word, Y in the high word)
    /// and lParam holds the message in the low word and Id in the high word. Older versions get Id
    /// as wParam and the bare message as lParam. For example, X 100 and Y 200 give wParam
    /// 0x00C80064.
    /// </summary>
    private void PostMessageToWindow(int message, Point location)
    {
      if (this.Version >= 4)
      {
        var data1 = this.CombineDWords(location.Y, location.X);
        var data2 = this.CombineDWords(this.Id, message);
        Internal.NativeMethods.PostMessage(this.Handle, (uint)this.CallbackMessage, data1, data2);
      }
      else
      {
        Internal.NativeMethods.PostMessage(this.Handle, (uint)this.CallbackMessage, (IntPtr)this.Id, (IntPtr)(message));
      }

    }

    /// <summary>
    /// Keeps the low 16 bits of each value and puts valueHi above valueLo. For example, valueHi 3
    /// and valueLo 0x10005 give 0x00030005, because the bit above 16 in valueLo is masked off.
    /// </summary>
    private IntPtr CombineDWords(int valueHi, int valueLo)
    {
      return new IntPtr((valueLo & 0x0000ffff) | ((valueHi & 0x0000ffff) << 16));
    }
  }
}
