/*
 * A pop-up clock-and-calendar window that sits next to a parent form and closes once it loses
 * focus. The static ShowWindow keeps at most one instance open by closing the previous one first,
 * and closing clears that static reference and disposes the form. The calendar's Tick event drives
 * UpdateControl, which refreshes the clock and, only when the day changes, the date link.
 * UpdateExtents sizes the window around the calendar and places it beside the parent according to
 * the anchor flags.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Skins;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using ThinKiosk.KioskBar.Core.ComponentModel;

namespace ThinKiosk.KioskBar.Core.Controls;

internal class CalendarWindow : XtraForm
{
    private const int DefaultScreenBorder = 6;

    private static CalendarWindow existingCalendarWindow;

    private Form parentWindow;

    private AnchorStyles windowAnchor = AnchorStyles.Top | AnchorStyles.Right;

    private DateTime previousHyperlinkDate = DateTime.MinValue.Date;

    private IContainer components;

    private PanelControl PanelBase;

    private HyperlinkLabelControl HyperlinkDate;

    private LabelControl LabelClock;

    private SimpleCalendarControl BaseCalendar;

    public static void ShowWindow(Form parent)
    {
        ShowWindow(parent, AnchorStyles.Top | AnchorStyles.Right);
    }

    public static void ShowWindow(Form parent, AnchorStyles anchor)
    {
        // Closing runs OnFormClosing, which sets this field to null before it is reassigned below.
        if (existingCalendarWindow != null)
        {
            existingCalendarWindow.Close();
        }

        existingCalendarWindow = new CalendarWindow(parent, anchor);
        existingCalendarWindow.Show(parent);
    }

    public CalendarWindow(Form parent, AnchorStyles anchor)
    {
        parentWindow = parent;
        windowAnchor = anchor;

        ThemeHelper.SetTheme();

        InitializeComponent();
        UpdateControl();
        UpdateExtents();
    }

    protected override void OnLoad(EventArgs e)
    {
        base.OnLoad(e);

        BaseCalendar.ViewDate = DateTime.Now;
    }

    protected override void OnResize(EventArgs e)
    {
        base.OnResize(e);

        UpdateExtents();
    }

    protected override void OnPaint(PaintEventArgs e)
    {
        base.OnPaint(e);

        using (Pen linePen = new Pen(CommonSkins.GetSkin(LookAndFeel.ActiveLookAndFeel as ISkinProvider).Colors["DisabledText"]))
        {
            e.Graphics.DrawLine(linePen, 0, PanelBase.Height, ClientRectangle.Width, PanelBase.Height);
        }
    }

    /// <summary>
    /// Clicking anywhere outside the window dismisses it.
    /// </summary>
    protected override void OnDeactivate(EventArgs e)
    {
        base.OnDeactivate(e);

        Close();
    }

    protected override void OnFormClosing(FormClosingEventArgs e)
    {
        base.OnFormClosing(e);

        // Clearing the static lets the next ShowWindow build a fresh window instead of closing a
        // disposed one.
        parentWindow = null;
        existingCalendarWindow = null;

        Dispose();
    }

    private void UpdateControl()
    {
        this.SafeInvoke(() =>
        {
            DateTime now = DateTime.Now;
            LabelClock.Text = now.ToLongTimeString();
            // previousHyperlinkDate starts at DateTime.MinValue, so the first call always fills in
            // the date; later calls redraw the date and the calendar only at midnight.
            if (now.Date != previousHyperlinkDate)
            {
                HyperlinkDate.Text = now.ToLongDateString();
                previousHyperlinkDate = now.Date;
                BaseCalendar.Invalidate();
            }
        }
        );
    }

    private void UpdateExtents()
    {
        // The calendar gets a 10-pixel margin on each side. With the designer's 371-wide calendar,
        // that makes a client width of 391.
        int newWidth = BaseCalendar.Width + 20;
        int newHeight = PanelBase.Height + BaseCalendar.Height + 11;

        // This adds the border and title size (Width minus ClientSize.Width) to the wanted client
        // size, giving the outer form size.
        int newX = Width - (ClientSize.Width - newWidth);
        int newY = Height - (ClientSize.Height - newHeight);

        int x = MousePosition.X;
        int y = MousePosition.Y;

        // Left wins over Right, and Top over Bottom. An axis with neither flag keeps the mouse
        // position. The default Top|Right places the window above the parent, 6 pixels clear, with
        // its right edge 6 pixels inside the parent's right edge.
        if (windowAnchor.HasFlag(AnchorStyles.Left))
        {
            x = parentWindow.Left + DefaultScreenBorder;
        }
        else if (windowAnchor.HasFlag(AnchorStyles.Right))
        {
            x = parentWindow.Left + (parentWindow.Width - DefaultScreenBorder - newX);
        }

        if (windowAnchor.HasFlag(AnchorStyles.Top))
        {
            y = parentWindow.Top - DefaultScreenBorder - newY;
        }
        else if (windowAnchor.HasFlag(AnchorStyles.Bottom))
        {
            y = parentWindow.Top + parentWindow.Height + DefaultScreenBorder;
        }

        BaseCalendar.Location = new Point(10, PanelBase.Height + 6);
        Size = new Size(newX, newY);
        Location = new Point(x, y);
    }

    /// <summary>
    /// This returns the calendar to today in day view.
    /// </summary>
    private void HyperlinkDate_HyperlinkClick(object sender, HyperlinkClickEventArgs e)
    {
        BaseCalendar.ViewDate = DateTime.Now;
        BaseCalendar.View = CalendarView.Day;
    }

    private void BaseCalendar_CellClick(GridPanelCell cell)
    {
        DateTime selectedDate = (DateTime)cell.Value;

        // An unmarked date replaces the first existing event rather than adding to the list.
        if (!BaseCalendar.CalendarEvents.Contains(item => item.IsInRange(selectedDate)))
        {
            if (BaseCalendar.CalendarEvents.Count > 0)
            {
                BaseCalendar.CalendarEvents.Remove(BaseCalendar.CalendarEvents[0]);
            }

            CalendarEvent evnt = new CalendarEvent
            {
                Date = selectedDate
            };

            BaseCalendar.CalendarEvents.Add(evnt);
        }
    }

    private void BaseCalendar_Tick()
    {
        UpdateControl();
    }

    protected override void Dispose(bool disposing)
    {
        if (disposing && components != null)
        {
            components.Dispose();
        }

        base.Dispose(disposing);
    }

    private void InitializeComponent()
    {
        PanelBase = new PanelControl();
        HyperlinkDate = new HyperlinkLabelControl();
        LabelClock = new LabelControl();
        BaseCalendar = new SimpleCalendarControl();
        ((ISupportInitialize)PanelBase).BeginInit();
        PanelBase.SuspendLayout();
        SuspendLayout();
        //
        // PanelBase
        //
        PanelBase.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
        PanelBase.Controls.Add(HyperlinkDate);
        PanelBase.Controls.Add(LabelClock);
        PanelBase.Dock = DockStyle.Top;
        PanelBase.Location = new Point(0, 0);
        PanelBase.Name = "PanelBase";
        PanelBase.Size = new Size(392, 96);
        PanelBase.TabIndex = 0;
        //
        // HyperlinkDate
        //
        HyperlinkDate.Appearance.FontSizeDelta = 2;
        HyperlinkDate.Appearance.Options.UseFont = true;
        HyperlinkDate.Cursor = Cursors.Hand;
        HyperlinkDate.Location = new Point(18, 64);
        HyperlinkDate.Name = "HyperlinkDate";
        HyperlinkDate.Size = new Size(126, 17);
        HyperlinkDate.TabIndex = 1;
        HyperlinkDate.Text = "Monday 0 January 0";
        HyperlinkDate.HyperlinkClick += HyperlinkDate_HyperlinkClick;
        //
        // LabelClock
        //
        LabelClock.Appearance.FontSizeDelta = 20;
        LabelClock.Appearance.Options.UseFont = true;
        LabelClock.Location = new Point(18, 12);
        LabelClock.Name = "LabelClock";
        LabelClock.Size = new Size(152, 46);
        LabelClock.TabIndex = 0;
        LabelClock.Text = "00:00:00";
        //
        // BaseCalendar
        //
        BaseCalendar.Appearance.Font = new Font("Tahoma", 12f, FontStyle.Regular, GraphicsUnit.Point, 0);
        BaseCalendar.Appearance.Options.UseFont = true;
        BaseCalendar.Location = new Point(10, 97);
        BaseCalendar.Margin = new Padding(4, 4, 4, 4);
        BaseCalendar.Name = "BaseCalendar";
        BaseCalendar.Size = new Size(371, 360);
        BaseCalendar.TabIndex = 2;
        BaseCalendar.Tick += BaseCalendar_Tick;
        BaseCalendar.CellClick += BaseCalendar_CellClick;
        //
        // CalendarWindow
        //
        AutoScaleDimensions = new SizeF(6f, 13f);
        AutoScaleMode = AutoScaleMode.Font;
        ClientSize = new Size(392, 468);
        ControlBox = false;
        Controls.Add(BaseCalendar);
        Controls.Add(PanelBase);
        DoubleBuffered = true;
        EnableAcrylicAccent = true;
        FormBorderStyle = FormBorderStyle.FixedSingle;
        IconOptions.ShowIcon = false;
        MaximizeBox = false;
        MinimizeBox = false;
        Name = "CalendarWindow";
        ShowInTaskbar = false;
        SizeGripStyle = SizeGripStyle.Hide;
        StartPosition = FormStartPosition.Manual;
        TopMost = true;
        TransparencyKey = Color.FromArgb(219, 215, 216);
        ((ISupportInitialize)PanelBase).EndInit();
        PanelBase.ResumeLayout(false);
        PanelBase.PerformLayout();
        ResumeLayout(false);
    }
}
