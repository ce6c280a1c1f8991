// Stands in for DevExpress (XtraSplashScreen, XtraWaitForm): splash and wait forms and their manager, written from the parts' calls.
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors;

namespace DevExpress.XtraSplashScreen
{
    public enum SplashFormStartPosition { Default, Manual }

    /// <summary>A splash form; commands sent through the manager arrive in ProcessCommand.</summary>
    public class SplashScreen : XtraForm
    {
        public SplashScreen() { FormBorderStyle = FormBorderStyle.None; StartPosition = FormStartPosition.CenterScreen; ShowInTaskbar = false; }
        public virtual void ProcessCommand(Enum cmd, object arg) { }
    }

    /// <summary>Shows one splash (or wait) form at a time on a thread of its own, so that it paints and takes clicks while the caller's thread is busy, and passes commands to it.</summary>
    public class SplashScreenManager : IDisposable
    {
        readonly Form parent;
        readonly Type formType;
        Form form;

        public SplashScreenManager(Form parentForm, Type splashFormType, bool useFadeIn, bool useFadeOut) { parent = parentForm; formType = splashFormType; }
        public SplashScreenManager(Form parentForm, Type splashFormType, bool useFadeIn, bool useFadeOut, bool allowGlowEffect) : this(parentForm, splashFormType, useFadeIn, useFadeOut) { }

        public static SplashScreenManager Default { get; private set; }
        public bool IsSplashFormVisible => form != null && !form.IsDisposed && form.Visible;
        public Point SplashFormLocation { get => form?.Location ?? Point.Empty; set { if (form != null) form.Location = value; } }
        public SplashFormStartPosition SplashFormStartPosition { get; set; }
        public Form ParentForm => parent;

        public static void ShowForm(Type splashFormType) => ShowForm(null, splashFormType, true, true, false);
        public static void ShowForm(Form parentForm, Type splashFormType) => ShowForm(parentForm, splashFormType, true, true, false);
        public static void ShowForm(Form parentForm, Type splashFormType, bool useFadeIn, bool useFadeOut) => ShowForm(parentForm, splashFormType, useFadeIn, useFadeOut, false);
        public static void ShowForm(Form parentForm, Type splashFormType, bool useFadeIn, bool useFadeOut, bool throwExceptionIfAlreadyOpened)
        {
            if (Default != null)
            {
                if (throwExceptionIfAlreadyOpened) throw new InvalidOperationException("A splash form is already shown.");
                return;
            }
            var m = new SplashScreenManager(parentForm, splashFormType, useFadeIn, useFadeOut);
            m.ShowWaitForm();
        }

        public static void CloseForm() => CloseForm(false);
        public static void CloseForm(bool throwExceptionIfAlreadyClosed)
        {
            if (Default == null) { if (throwExceptionIfAlreadyClosed) throw new InvalidOperationException("No splash form is shown."); return; }
            Default.CloseWaitForm();
        }
        public static void CloseForm(bool throwExceptionIfAlreadyClosed, int closingDelay, Form parentForm) => CloseForm(throwExceptionIfAlreadyClosed);
        public static void CloseDefaultSplashScreen() => CloseForm(false);

        public void ShowWaitForm()
        {
            if (IsSplashFormVisible) return;
            var shown = new System.Threading.ManualResetEvent(false);
            var thread = new System.Threading.Thread(() =>
            {
                var f = (Form)Activator.CreateInstance(formType);
                if (parent != null && parent.IsHandleCreated) { f.StartPosition = FormStartPosition.Manual; f.Location = new Point(parent.Left + (parent.Width - f.Width) / 2, parent.Top + (parent.Height - f.Height) / 2); }
                f.FormClosed += (s, e) => { if (Default == this) Default = null; };
                f.Shown += (s, e) => shown.Set();
                form = f;
                try { Application.Run(f); } catch (ObjectDisposedException) { }
                Application.DoEvents(); // under Mono the closed window leaves the screen only once the display connection is flushed
                shown.Set();
            }) { IsBackground = true, Name = "SplashScreen" };
            thread.SetApartmentState(System.Threading.ApartmentState.STA);
            Default = this;
            thread.Start();
            shown.WaitOne(10000);
        }

        public void CloseWaitForm()
        {
            var f = form;
            form = null;
            if (Default == this) Default = null;
            if (f == null || f.IsDisposed) return;
            if (f.InvokeRequired) f.BeginInvoke(new Action(f.Close)); else f.Close();
            parent?.Activate();
        }

        /// <summary>Passes a command to the shown form's ProcessCommand.</summary>
        public void SendCommand(Enum cmd, object arg)
        {
            var f = form;
            if (f == null || f.IsDisposed) return;
            Action run = () =>
            {
                if (f is SplashScreen s) s.ProcessCommand(cmd, arg);
                else if (f is XtraWaitForm.WaitForm w) w.ProcessCommand(cmd, arg);
                f.Refresh();
            };
            try { if (f.InvokeRequired) f.BeginInvoke(run); else { run(); Application.DoEvents(); } }
            catch (InvalidOperationException) { } // closed meanwhile
        }

        public void Dispose() => CloseWaitForm();
    }
}

namespace DevExpress.XtraWaitForm
{
    public enum WaitAnimationType { Default, Bar, Line, Ring, Pie }

    /// <summary>A running indicator with a caption and a description.</summary>
    public class ProgressPanel : BaseControl
    {
        readonly Timer timer = new Timer { Interval = 120 };
        int frame;
        string caption = "Loading", description = "Loading ...";
        public ProgressPanel()
        {
            SetStyle(ControlStyles.Selectable, false);
            BackColor = Color.Transparent;
            timer.Tick += (s, e) => { frame++; Invalidate(); };
        }
        public string Caption { get => caption; set { caption = value ?? ""; Invalidate(); } }
        public string Description { get => description; set { description = value ?? ""; Invalidate(); } }
        public bool ShowCaption { get; set; } = true;
        public bool ShowDescription { get; set; } = true;
        public AppearanceObject AppearanceCaption { get; } = new AppearanceObject();
        public AppearanceObject AppearanceDescription { get; } = new AppearanceObject();
        public int AnimationToTextDistance { get; set; }
        public int BarAnimationElementThickness { get; set; }
        public int ImageHorzOffset { get; set; }
        public bool AutoHeight { get; set; }
        public WaitAnimationType WaitAnimationType { get; set; }
        public HorzAlignment ContentAlignment { get; set; }
        protected override void OnVisibleChanged(EventArgs e) { base.OnVisibleChanged(e); timer.Enabled = Visible; }
        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); timer.Enabled = Visible; }
        protected override void Dispose(bool disposing) { if (disposing) timer.Dispose(); base.Dispose(disposing); }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var g = e.Graphics;
            int x = Math.Max(ImageHorzOffset, 4), cy = Height / 2;
            for (int i = 0; i < 8; i++)
            {
                var a = i * Math.PI / 4;
                var shade = (i - frame % 8 + 8) % 8;
                using (var b = new SolidBrush(Color.FromArgb(255 - shade * 25, SystemColors.Highlight)))
                    g.FillEllipse(b, (float)(x + 10 + Math.Cos(a) * 9) - 2, (float)(cy + Math.Sin(a) * 9) - 2, 5, 5);
            }
            var tx = x + 28 + AnimationToTextDistance;
            var capFont = AppearanceCaption.GetFont(Appearance.GetFont(Font));
            var descFont = AppearanceDescription.GetFont(Font);
            var fore = Appearance.ForeColor.IsEmpty ? ForeColor : Appearance.ForeColor;
            var capH = ShowCaption ? TextRenderer.MeasureText(caption, capFont).Height : 0;
            var descH = ShowDescription && description != "" ? TextRenderer.MeasureText(description, descFont).Height : 0;
            var top = cy - (capH + descH) / 2;
            if (ShowCaption) TextRenderer.DrawText(g, caption, capFont, new Rectangle(tx, top, Width - tx, capH), AppearanceCaption.ForeColor.IsEmpty ? fore : AppearanceCaption.ForeColor, TextFormatFlags.NoPrefix | TextFormatFlags.EndEllipsis | TextFormatFlags.NoClipping);
            if (descH > 0) TextRenderer.DrawText(g, description, descFont, new Rectangle(tx, top + capH, Width - tx, descH), AppearanceDescription.ForeColor.IsEmpty ? fore : AppearanceDescription.ForeColor, TextFormatFlags.NoPrefix | TextFormatFlags.EndEllipsis);
        }
    }

    /// <summary>A wait form: SetCaption/SetDescription change what it shows.</summary>
    public class WaitForm : XtraForm
    {
        public WaitForm() { FormBorderStyle = FormBorderStyle.None; StartPosition = FormStartPosition.CenterParent; ShowInTaskbar = false; }
        public virtual void SetCaption(string caption) { foreach (var p in Controls.OfType<ProgressPanel>()) p.Caption = caption; }
        public virtual void SetDescription(string description) { foreach (var p in Controls.OfType<ProgressPanel>()) p.Description = description; }
        public virtual void ProcessCommand(Enum cmd, object arg) { }
    }
}
