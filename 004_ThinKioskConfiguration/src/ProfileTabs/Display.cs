/*
 * Watermark settings tab for a profile editor. LoadProfile copies the profile's Watermarking
 * section into the editors, and SaveProfile writes the edited values back. GetProfileValidators
 * flags a watermark that is enabled but has neither an image path nor alternate text. Event
 * handlers keep the dependent editors enabled only while the watermark box is checked, keep the
 * transparency and alignment labels in step with their controls, and make both color pickers
 * return fully opaque colors.
 */
namespace ThinKiosk.Configuration.ProfileTabs
{
    using System;
    using System.Collections.Generic;
    using System.Drawing;
    using System.Windows.Forms;
    using DevExpress.XtraEditors;
    using DevExpress.XtraEditors.Controls;
    using Controls;
    using Profile;
    using PrileRex.Core.Products;
    using PrileRex.Management.Common;

    class Display : ProfileTabControl
    {
        /// <summary>
        /// Hint text attached to teImagePath through hintImagePath in the constructor.
        /// </summary>
        readonly string DefaultTextEditHint = "Please type the location of the watermark image. i.e C:\\Pictures\\watermark.png";
        readonly TextEditHint hintImagePath;

        public Display(ProductType product)
        {
            InitializeComponent();

            hintImagePath = new TextEditHint(teImagePath, DefaultTextEditHint);
            // The choices come from the FontSize enum for the given product, and SaveProfile reads
            // the selection back with ToEnum<FontSize>.
            cbeFontSize.LoadFromEnum<FontSize>(product);

            // Puts the editors into the disabled state that matches the unchecked watermark box,
            // because LoadProfile only triggers SetState through CheckedChanged when the checked
            // value actually changes.
            SetState(false);
        }
        #region Events

        public override void LoadProfile(TKProfile tkProfile)
        {

            // This is set first so that its CheckedChanged handler runs SetState before
            // ceBackcolor is set. ceBackcolor_CheckedChanged reads ceBackcolor.Enabled, so this
            // order decides whether the back color picker becomes editable.
            ceShowWatermark.Checked = tkProfile.ThinKiosk.Watermarking.WatermarkEnabled;
            teImagePath.Text = tkProfile.ThinKiosk.Watermarking.ImagePath;

            meAlternateText.Lines = tkProfile.ThinKiosk.Watermarking.AltText.ToArray();
            cpeFontColor.EditValue = tkProfile.ThinKiosk.Watermarking.FontColor;
            tbcTransparency.Value = tkProfile.ThinKiosk.Watermarking.TransparencyPercent;

            ceBackcolor.Checked = tkProfile.ThinKiosk.Watermarking.Backcolor.Enabled;
            cpeBackcolor.EditValue = tkProfile.ThinKiosk.Watermarking.Backcolor.Data;
            alignmentControl.Value = tkProfile.ThinKiosk.Watermarking.ImageAlignment;
            ceShowOnAllDisplays.Checked = tkProfile.ThinKiosk.Watermarking.UseAllDisplays;

            cbeFontSize.SetValue(tkProfile.ThinKiosk.Watermarking.FontSize);
        }

        public override void SaveProfile(TKProfile tkProfile)
        {
            // Alternate text lines are normalised before anything is written, so a memo holding
            // only blank lines is saved as an empty list.
            List<string> lines = TransformToList(meAlternateText.Lines);

            tkProfile.ThinKiosk.Watermarking.WatermarkEnabled = ceShowWatermark.Checked;
            tkProfile.ThinKiosk.Watermarking.ImagePath = teImagePath.Text.Trim();
            tkProfile.ThinKiosk.Watermarking.AltText = lines;
            tkProfile.ThinKiosk.Watermarking.FontSize = cbeFontSize.ToEnum<FontSize>();
            // The cast needs EditValue to be a Color; the designer sets AllowNullInput to False on
            // this picker.
            tkProfile.ThinKiosk.Watermarking.FontColor = (Color)cpeFontColor.EditValue;
            tkProfile.ThinKiosk.Watermarking.TransparencyPercent = tbcTransparency.Value;
            // The color is saved together with the checkbox state, so it is kept even when the
            // background color is switched off.
            tkProfile.ThinKiosk.Watermarking.Backcolor = new ValueBool<Color>(ceBackcolor.Checked, (Color)cpeBackcolor.EditValue);
            tkProfile.ThinKiosk.Watermarking.ImageAlignment = alignmentControl.Value;
            tkProfile.ThinKiosk.Watermarking.UseAllDisplays = ceShowOnAllDisplays.Checked;
        }

        public override IEnumerable<ProfileValidationAction> GetProfileValidators()
        {
            // Both actions share one group and the same condition: watermark enabled, image path
            // null or whitespace, and no alternate text lines. The first selects this page and
            // cancels by throwing ProfileCancelException. The second turns watermarking off in
            // both the checkbox and the profile.
            return new[] 
            {
                new ProfileValidationAction
                {
                    Group = ValidationActionGroup.WatermarkingInvalid,
                    Type = ValidationActionType.Required,
                    Text = "Set an image path or enter the alternate text value",
                    Validator = profile => profile.ThinKiosk.Watermarking.WatermarkEnabled && 
                        string.IsNullOrWhiteSpace(profile.ThinKiosk.Watermarking.ImagePath) && 
                        profile.ThinKiosk.Watermarking.AltText.Count == 0,
                    Style = highlight => HighlightControls(highlight, teImagePath, meAlternateText),
                    Action = profile =>
                    {
                        SelectPage();
                        throw new ProfileCancelException();
                    }
                },
                new ProfileValidationAction
                {
                    Group = ValidationActionGroup.WatermarkingInvalid,
                    Type = ValidationActionType.Required,
                    Text = "Disable watermarking",
                    Validator = profile => profile.ThinKiosk.Watermarking.WatermarkEnabled && 
                        string.IsNullOrWhiteSpace(profile.ThinKiosk.Watermarking.ImagePath) && 
                        profile.ThinKiosk.Watermarking.AltText.Count == 0,
                    Style = highlight => HighlightControls(highlight, teImagePath, meAlternateText),
                    Action = profile =>
                    {
                        ceShowWatermark.Checked = false;
                        profile.ThinKiosk.Watermarking.WatermarkEnabled = false;
                        SetState(false);
                    }
                }
            };
        }

        /// <summary>
        /// Enables or disables every label and editor under the watermark checkbox, but not the
        /// checkbox itself.
        /// </summary>
        void SetState(bool enabled)
        {
            lcImagePath.Enabled = enabled;
            teImagePath.Enabled = enabled;
            lcAlternateText.Enabled = enabled;
            meAlternateText.Enabled = enabled;
            lcFontSize.Enabled = enabled;
            cbeFontSize.Enabled = enabled;
            lcFontColor.Enabled = enabled;
            cpeFontColor.Enabled = enabled;
            lcTransparency.Enabled = enabled;
            tbcTransparency.Enabled = enabled;
            lcTransparencyValue.Enabled = enabled;
            ceBackcolor.Enabled = enabled;
            // The back color picker is editable only when the section is enabled and "Use
            // background color" is checked.
            cpeBackcolor.Enabled = enabled && ceBackcolor.Checked;
            lcAlignment.Enabled = enabled;
            alignmentControl.Enabled = enabled;
            lcAlignmentValue.Enabled = enabled;
            ceShowOnAllDisplays.Enabled = enabled;
        }


        private void ceShowWatermark_CheckedChanged(object sender, EventArgs e)
        {
            SetState(ceShowWatermark.Checked);
        }

        /// <summary>
        /// Shows the track bar value as a percentage, for example 35 becomes "35%". The designer
        /// limits the range to 5 through 100.
        /// </summary>
        private void tbcTransparency_EditValueChanging(object sender, ChangingEventArgs e)
        {
            lcTransparencyValue.Text = string.Format("{0}%", tbcTransparency.Value);
        }

        private void tbcTransparency_EditValueChanged(object sender, EventArgs e)
        {
            lcTransparencyValue.Text = string.Format("{0}%", tbcTransparency.Value);
        }

        /// <summary>
        /// Builds a "vertical horizontal" label from the alignment flags. Top wins over Bottom and
        /// Left wins over Right. For example, Top|Left gives "Top Left", Right alone gives "Center
        /// Right", and Top alone gives "Top Center".
        /// </summary>
        private void alignmentControl_ValueChanged(object sender, EventArgs e)
        {
            string verticalAlignment = "Center";
            // With no flags set (value 0), the horizontal part is empty, so the label reads
            // "Center" followed by a trailing space from string.Join.
            string horizontalAlignment = alignmentControl.Value == 0 ? "" : "Center";

            if (alignmentControl.Value.HasFlag(ImageAlignment.Top))
            {
                verticalAlignment = "Top";
            }
            else if (alignmentControl.Value.HasFlag(ImageAlignment.Bottom))
            {
                verticalAlignment = "Bottom";
            }

            if (alignmentControl.Value.HasFlag(ImageAlignment.Left))
            {
                horizontalAlignment = "Left";
            }
            else if (alignmentControl.Value.HasFlag(ImageAlignment.Right))
            {
                horizontalAlignment = "Right";
            }

            lcAlignmentValue.Text = string.Join(" ", verticalAlignment, horizontalAlignment);
        }

        /// <summary>
        /// Any picked color has its alpha forced to 255. For example, ARGB(128,10,20,30) becomes
        /// ARGB(255,10,20,30). A NewValue that is not a Color passes through unchanged.
        /// </summary>
        private void cpeFontColor_EditValueChanging(object sender, ChangingEventArgs e)
        {
            if (e.NewValue is Color)
            {
                Color newValue = (Color)e.NewValue;

                if (newValue.A != 255)
                {
                    e.NewValue = Color.FromArgb(255, newValue.R, newValue.G, newValue.B);
                }
            }
        }

        private void ceBackcolor_CheckedChanged(object sender, EventArgs e)
        {
            // Reading ceBackcolor.Enabled keeps the picker disabled while SetState has the whole
            // section turned off, even if the box is checked.
            cpeBackcolor.Enabled = ceBackcolor.Enabled && ceBackcolor.Checked;
        }

        /// <summary>
        /// Same opacity rule as the font color picker, applied to the background color.
        /// </summary>
        private void cpeBackcolor_EditValueChanging(object sender, ChangingEventArgs e)
        {
            if (e.NewValue is Color)
            {
                Color newValue = (Color)e.NewValue;

                if (newValue.A != 255)
                {
                    e.NewValue = Color.FromArgb(255, newValue.R, newValue.G, newValue.B);
                }
            }
        }

        #endregion

        /// <summary>
        /// Replaces each tab with four spaces, trims each line, then removes blank lines at the
        /// start and end while keeping blank lines in the middle. For example, ["", "\tHello ", "",
        /// "a\tb", "  "] becomes ["Hello", "", "a    b"]. An input that is all blank lines returns
        /// an empty list.
        /// </summary>
        private List<string> TransformToList(string[] lines)
        {
            List<string> items = new List<string>();

            foreach (var line in lines)
            {
                items.Add(line.Replace("\t", new string(' ', 4)).Trim());
            }

            // Leading blank entries are removed one at a time from the front.
            while (items.Count > 0 && string.IsNullOrWhiteSpace(items[0]))
            {
                items.RemoveAt(0);
            }

            // Trailing blank entries are removed from the back until a non-blank entry is reached
            // or the list is empty.
            while (items.Count > 0)
            {
                var index = items.Count - 1;

                if (!string.IsNullOrWhiteSpace(items[index]))
                {
                    break;
                }

                items.RemoveAt(index);
            }

            return items;
        }

        #region Designer Code

        /// <summary>
        /// Container that owns designer components such as imagesSmall; Dispose releases it.
        /// </summary>
        private System.ComponentModel.IContainer components;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Display));
            this.imagesSmall = new DevExpress.Utils.ImageCollection(this.components);
            this.gcWatermark = new DevExpress.XtraEditors.GroupControl();
            this.ceShowOnAllDisplays = new DevExpress.XtraEditors.CheckEdit();
            this.lcAlignmentValue = new DevExpress.XtraEditors.LabelControl();
            this.alignmentControl = new ThinKiosk.Configuration.Controls.AlignmentControl();
            this.lcAlignment = new DevExpress.XtraEditors.LabelControl();
            this.cpeBackcolor = new DevExpress.XtraEditors.ColorPickEdit();
            this.ceBackcolor = new DevExpress.XtraEditors.CheckEdit();
            this.tbcTransparency = new DevExpress.XtraEditors.TrackBarControl();
            this.lcTransparency = new DevExpress.XtraEditors.LabelControl();
            this.lcAlternateTextInfo = new DevExpress.XtraEditors.LabelControl();
            this.cpeFontColor = new DevExpress.XtraEditors.ColorPickEdit();
            this.lcFontColor = new DevExpress.XtraEditors.LabelControl();
            this.cbeFontSize = new DevExpress.XtraEditors.ComboBoxEdit();
            this.lcFontSize = new DevExpress.XtraEditors.LabelControl();
            this.meAlternateText = new DevExpress.XtraEditors.MemoEdit();
            this.lcAlternateText = new DevExpress.XtraEditors.LabelControl();
            this.lcImageInfo = new DevExpress.XtraEditors.LabelControl();
            this.teImagePath = new DevExpress.XtraEditors.TextEdit();
            this.lcImagePath = new DevExpress.XtraEditors.LabelControl();
            this.ceShowWatermark = new DevExpress.XtraEditors.CheckEdit();
            this.lcTransparencyValue = new DevExpress.XtraEditors.LabelControl();
            ((System.ComponentModel.ISupportInitialize)(this.imagesSmall)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcWatermark)).BeginInit();
            this.gcWatermark.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowOnAllDisplays.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cpeBackcolor.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceBackcolor.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.tbcTransparency)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.tbcTransparency.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cpeFontColor.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeFontSize.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.meAlternateText.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teImagePath.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowWatermark.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // imagesSmall
            // 
            this.imagesSmall.ImageStream = ((DevExpress.Utils.ImageCollectionStreamer)(resources.GetObject("imagesSmall.ImageStream")));
            this.imagesSmall.Images.SetKeyName(0, "Left");
            this.imagesSmall.Images.SetKeyName(1, "TopLeft");
            this.imagesSmall.Images.SetKeyName(2, "Top");
            this.imagesSmall.Images.SetKeyName(3, "TopRight");
            this.imagesSmall.Images.SetKeyName(4, "Right");
            this.imagesSmall.Images.SetKeyName(5, "BottomRight");
            this.imagesSmall.Images.SetKeyName(6, "Bottom");
            this.imagesSmall.Images.SetKeyName(7, "BottomLeft");
            this.imagesSmall.Images.SetKeyName(8, "Image");
            // 
            // gcWatermark
            // 
            this.gcWatermark.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gcWatermark.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Office2003;
            this.gcWatermark.Controls.Add(this.ceShowOnAllDisplays);
            this.gcWatermark.Controls.Add(this.lcAlignmentValue);
            this.gcWatermark.Controls.Add(this.alignmentControl);
            this.gcWatermark.Controls.Add(this.lcAlignment);
            this.gcWatermark.Controls.Add(this.cpeBackcolor);
            this.gcWatermark.Controls.Add(this.ceBackcolor);
            this.gcWatermark.Controls.Add(this.tbcTransparency);
            this.gcWatermark.Controls.Add(this.lcTransparency);
            this.gcWatermark.Controls.Add(this.lcAlternateTextInfo);
            this.gcWatermark.Controls.Add(this.cpeFontColor);
            this.gcWatermark.Controls.Add(this.lcFontColor);
            this.gcWatermark.Controls.Add(this.cbeFontSize);
            this.gcWatermark.Controls.Add(this.lcFontSize);
            this.gcWatermark.Controls.Add(this.meAlternateText);
            this.gcWatermark.Controls.Add(this.lcAlternateText);
            this.gcWatermark.Controls.Add(this.lcImageInfo);
            this.gcWatermark.Controls.Add(this.teImagePath);
            this.gcWatermark.Controls.Add(this.lcImagePath);
            this.gcWatermark.Controls.Add(this.ceShowWatermark);
            this.gcWatermark.Controls.Add(this.lcTransparencyValue);
            this.gcWatermark.Location = new System.Drawing.Point(0, 0);
            this.gcWatermark.Name = "gcWatermark";
            this.gcWatermark.Size = new System.Drawing.Size(608, 440);
            this.gcWatermark.TabIndex = 0;
            this.gcWatermark.Text = "Watermarking:";
            // 
            // ceShowOnAllDisplays
            // 
            this.ceShowOnAllDisplays.Location = new System.Drawing.Point(26, 404);
            this.ceShowOnAllDisplays.Name = "ceShowOnAllDisplays";
            this.ceShowOnAllDisplays.Properties.AutoWidth = true;
            this.ceShowOnAllDisplays.Properties.Caption = "Show watermark on all displays";
            this.ceShowOnAllDisplays.Size = new System.Drawing.Size(171, 19);
            this.ceShowOnAllDisplays.TabIndex = 19;
            // 
            // lcAlignmentValue
            // 
            this.lcAlignmentValue.Appearance.ForeColor = DevExpress.LookAndFeel.DXSkinColors.ForeColors.Question;
            this.lcAlignmentValue.Appearance.Options.UseForeColor = true;
            this.lcAlignmentValue.Appearance.Options.UseTextOptions = true;
            this.lcAlignmentValue.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center;
            this.lcAlignmentValue.AppearanceDisabled.ForeColor = DevExpress.LookAndFeel.DXSkinColors.ForeColors.DisabledText;
            this.lcAlignmentValue.AppearanceDisabled.Options.UseForeColor = true;
            this.lcAlignmentValue.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lcAlignmentValue.Location = new System.Drawing.Point(176, 384);
            this.lcAlignmentValue.Name = "lcAlignmentValue";
            this.lcAlignmentValue.Size = new System.Drawing.Size(74, 13);
            this.lcAlignmentValue.TabIndex = 18;
            this.lcAlignmentValue.Text = "Center";
            // 
            // alignmentControl
            // 
            this.alignmentControl.ButtonSize = new System.Drawing.Size(24, 24);
            this.alignmentControl.Location = new System.Drawing.Point(176, 306);
            this.alignmentControl.Name = "alignmentControl";
            this.alignmentControl.Size = new System.Drawing.Size(74, 74);
            this.alignmentControl.TabIndex = 17;
            this.alignmentControl.ValueChanged += new System.EventHandler(this.alignmentControl_ValueChanged);
            // 
            // lcAlignment
            // 
            this.lcAlignment.Location = new System.Drawing.Point(26, 306);
            this.lcAlignment.Name = "lcAlignment";
            this.lcAlignment.Size = new System.Drawing.Size(134, 13);
            this.lcAlignment.TabIndex = 16;
            this.lcAlignment.Text = "On-screen image alignment:";
            // 
            // cpeBackcolor
            // 
            this.cpeBackcolor.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.cpeBackcolor.EditValue = System.Drawing.Color.Empty;
            this.cpeBackcolor.Location = new System.Drawing.Point(176, 274);
            this.cpeBackcolor.Name = "cpeBackcolor";
            this.cpeBackcolor.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.False;
            this.cpeBackcolor.Properties.AutomaticColor = System.Drawing.Color.Black;
            this.cpeBackcolor.Properties.AutomaticColorButtonCaption = "";
            this.cpeBackcolor.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cpeBackcolor.Properties.ColorDialogOptions.AllowTransparency = false;
            this.cpeBackcolor.Properties.ColorDialogOptions.ShowMakeWebSafeButton = false;
            this.cpeBackcolor.Properties.ColorDialogOptions.ShowTabs = DevExpress.XtraEditors.ShowTabs.ColorWheelMode;
            this.cpeBackcolor.Properties.ColorDialogType = DevExpress.XtraEditors.Popup.ColorDialogType.Advanced;
            this.cpeBackcolor.Properties.ShowAutomaticButton = false;
            this.cpeBackcolor.Properties.ShowSystemColors = false;
            this.cpeBackcolor.Properties.ShowWebColors = false;
            this.cpeBackcolor.Size = new System.Drawing.Size(140, 20);
            this.cpeBackcolor.TabIndex = 15;
            this.cpeBackcolor.EditValueChanging += new DevExpress.XtraEditors.Controls.ChangingEventHandler(this.cpeBackcolor_EditValueChanging);
            // 
            // ceBackcolor
            // 
            this.ceBackcolor.Location = new System.Drawing.Point(26, 274);
            this.ceBackcolor.Name = "ceBackcolor";
            this.ceBackcolor.Properties.AutoWidth = true;
            this.ceBackcolor.Properties.Caption = "Use background color:";
            this.ceBackcolor.Size = new System.Drawing.Size(129, 19);
            this.ceBackcolor.TabIndex = 14;
            this.ceBackcolor.CheckedChanged += new System.EventHandler(this.ceBackcolor_CheckedChanged);
            // 
            // tbcTransparency
            // 
            this.tbcTransparency.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tbcTransparency.EditValue = 10;
            this.tbcTransparency.Location = new System.Drawing.Point(164, 242);
            this.tbcTransparency.Name = "tbcTransparency";
            this.tbcTransparency.Properties.LabelAppearance.Options.UseTextOptions = true;
            this.tbcTransparency.Properties.LabelAppearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center;
            this.tbcTransparency.Properties.Maximum = 100;
            this.tbcTransparency.Properties.Minimum = 5;
            this.tbcTransparency.Properties.TickStyle = System.Windows.Forms.TickStyle.None;
            this.tbcTransparency.Size = new System.Drawing.Size(201, 45);
            this.tbcTransparency.TabIndex = 12;
            this.tbcTransparency.Value = 10;
            this.tbcTransparency.EditValueChanged += new System.EventHandler(this.tbcTransparency_EditValueChanged);
            this.tbcTransparency.EditValueChanging += new DevExpress.XtraEditors.Controls.ChangingEventHandler(this.tbcTransparency_EditValueChanging);
            // 
            // lcTransparency
            // 
            this.lcTransparency.Location = new System.Drawing.Point(26, 246);
            this.lcTransparency.Name = "lcTransparency";
            this.lcTransparency.Size = new System.Drawing.Size(124, 13);
            this.lcTransparency.TabIndex = 11;
            this.lcTransparency.Text = "Watermark transparency:";
            // 
            // lcAlternateTextInfo
            // 
            this.lcAlternateTextInfo.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lcAlternateTextInfo.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lcAlternateTextInfo.Enabled = false;
            this.lcAlternateTextInfo.Location = new System.Drawing.Point(126, 198);
            this.lcAlternateTextInfo.Name = "lcAlternateTextInfo";
            this.lcAlternateTextInfo.Size = new System.Drawing.Size(268, 26);
            this.lcAlternateTextInfo.TabIndex = 6;
            this.lcAlternateTextInfo.Text = "Enter a text message to use for the watermark if the image is not set, cannot be f" +
    "ound or fails to load";
            // 
            // cpeFontColor
            // 
            this.cpeFontColor.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.cpeFontColor.EditValue = System.Drawing.Color.Empty;
            this.cpeFontColor.Location = new System.Drawing.Point(463, 168);
            this.cpeFontColor.Name = "cpeFontColor";
            this.cpeFontColor.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.False;
            this.cpeFontColor.Properties.AutomaticColor = System.Drawing.Color.Black;
            this.cpeFontColor.Properties.AutomaticColorButtonCaption = "";
            this.cpeFontColor.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cpeFontColor.Properties.ColorDialogOptions.AllowTransparency = false;
            this.cpeFontColor.Properties.ColorDialogOptions.ShowMakeWebSafeButton = false;
            this.cpeFontColor.Properties.ColorDialogOptions.ShowTabs = DevExpress.XtraEditors.ShowTabs.ColorWheelMode;
            this.cpeFontColor.Properties.ColorDialogType = DevExpress.XtraEditors.Popup.ColorDialogType.Advanced;
            this.cpeFontColor.Properties.ShowAutomaticButton = false;
            this.cpeFontColor.Properties.ShowSystemColors = false;
            this.cpeFontColor.Properties.ShowWebColors = false;
            this.cpeFontColor.Size = new System.Drawing.Size(119, 20);
            this.cpeFontColor.TabIndex = 10;
            this.cpeFontColor.EditValueChanging += new DevExpress.XtraEditors.Controls.ChangingEventHandler(this.cpeFontColor_EditValueChanging);
            // 
            // lcFontColor
            // 
            this.lcFontColor.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lcFontColor.Location = new System.Drawing.Point(405, 171);
            this.lcFontColor.Name = "lcFontColor";
            this.lcFontColor.Size = new System.Drawing.Size(52, 13);
            this.lcFontColor.TabIndex = 9;
            this.lcFontColor.Text = "Text color:";
            // 
            // cbeFontSize
            // 
            this.cbeFontSize.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.cbeFontSize.EditValue = "";
            this.cbeFontSize.Location = new System.Drawing.Point(463, 142);
            this.cbeFontSize.Name = "cbeFontSize";
            this.cbeFontSize.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cbeFontSize.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cbeFontSize.Size = new System.Drawing.Size(119, 20);
            this.cbeFontSize.TabIndex = 8;
            // 
            // lcFontSize
            // 
            this.lcFontSize.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lcFontSize.Location = new System.Drawing.Point(410, 145);
            this.lcFontSize.Name = "lcFontSize";
            this.lcFontSize.Size = new System.Drawing.Size(47, 13);
            this.lcFontSize.TabIndex = 7;
            this.lcFontSize.Text = "Text size:";
            // 
            // meAlternateText
            // 
            this.meAlternateText.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.meAlternateText.Location = new System.Drawing.Point(126, 142);
            this.meAlternateText.Name = "meAlternateText";
            this.meAlternateText.Size = new System.Drawing.Size(268, 50);
            this.meAlternateText.TabIndex = 5;
            // 
            // lcAlternateText
            // 
            this.lcAlternateText.Location = new System.Drawing.Point(26, 145);
            this.lcAlternateText.Name = "lcAlternateText";
            this.lcAlternateText.Size = new System.Drawing.Size(80, 13);
            this.lcAlternateText.TabIndex = 4;
            this.lcAlternateText.Text = "Watermark text:";
            // 
            // lcImageInfo
            // 
            this.lcImageInfo.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lcImageInfo.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lcImageInfo.Enabled = false;
            this.lcImageInfo.Location = new System.Drawing.Point(126, 84);
            this.lcImageInfo.Name = "lcImageInfo";
            this.lcImageInfo.Size = new System.Drawing.Size(456, 39);
            this.lcImageInfo.TabIndex = 3;
            this.lcImageInfo.Text = resources.GetString("lcImageInfo.Text");
            // 
            // teImagePath
            // 
            this.teImagePath.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.teImagePath.Location = new System.Drawing.Point(126, 58);
            this.teImagePath.Name = "teImagePath";
            this.teImagePath.Size = new System.Drawing.Size(456, 20);
            this.teImagePath.TabIndex = 2;
            // 
            // lcImagePath
            // 
            this.lcImagePath.Location = new System.Drawing.Point(26, 61);
            this.lcImagePath.Name = "lcImagePath";
            this.lcImagePath.Size = new System.Drawing.Size(88, 13);
            this.lcImagePath.TabIndex = 1;
            this.lcImagePath.Text = "Watermark image:";
            // 
            // ceShowWatermark
            // 
            this.ceShowWatermark.Location = new System.Drawing.Point(8, 33);
            this.ceShowWatermark.Name = "ceShowWatermark";
            this.ceShowWatermark.Properties.AutoWidth = true;
            this.ceShowWatermark.Properties.Caption = "Show On-Screen Watermark";
            this.ceShowWatermark.Size = new System.Drawing.Size(158, 19);
            this.ceShowWatermark.TabIndex = 0;
            this.ceShowWatermark.CheckedChanged += new System.EventHandler(this.ceShowWatermark_CheckedChanged);
            // 
            // lcTransparencyValue
            // 
            this.lcTransparencyValue.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lcTransparencyValue.Location = new System.Drawing.Point(371, 246);
            this.lcTransparencyValue.Name = "lcTransparencyValue";
            this.lcTransparencyValue.Size = new System.Drawing.Size(23, 13);
            this.lcTransparencyValue.TabIndex = 13;
            this.lcTransparencyValue.Text = "10%";
            // 
            // Display
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "Display";
            this.Controls.Add(this.gcWatermark);
            this.Name = "Display";
            this.Size = new System.Drawing.Size(608, 458);
            ((System.ComponentModel.ISupportInitialize)(this.imagesSmall)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcWatermark)).EndInit();
            this.gcWatermark.ResumeLayout(false);
            this.gcWatermark.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowOnAllDisplays.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cpeBackcolor.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceBackcolor.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.tbcTransparency.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.tbcTransparency)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cpeFontColor.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeFontSize.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.meAlternateText.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teImagePath.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowWatermark.Properties)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        /// <summary>
        /// Designer-created controls. Labels prefixed lc are enabled and disabled together with
        /// their editors in SetState, except lcImageInfo and lcAlternateTextInfo, which the
        /// designer leaves disabled.
        /// </summary>
        private DevExpress.XtraEditors.LabelControl lcImagePath;
        private DevExpress.XtraEditors.GroupControl gcWatermark;
        private DevExpress.XtraEditors.LabelControl lcImageInfo;
        private CheckEdit ceShowWatermark;
        private CheckEdit ceShowOnAllDisplays;
        private LabelControl lcTransparencyValue;
        private TrackBarControl tbcTransparency;
        private LabelControl lcTransparency;
        private LabelControl lcAlignmentValue;
        private LabelControl lcAlignment;
        private DevExpress.Utils.ImageCollection imagesSmall;
        private TextEdit teImagePath;
        private Controls.AlignmentControl alignmentControl;
        private LabelControl lcAlternateText;
        private MemoEdit meAlternateText;
        private LabelControl lcAlternateTextInfo;
        private LabelControl lcFontSize;
        private ComboBoxEdit cbeFontSize;
        /// <summary>
        /// Font color picker; its EditValueChanging handler keeps the stored color opaque.
        /// </summary>
        private ColorPickEdit cpeFontColor;
        private LabelControl lcFontColor;
        /// <summary>
        /// Background color picker, paired with ceBackcolor through ceBackcolor_CheckedChanged and
        /// SetState.
        /// </summary>
        private ColorPickEdit cpeBackcolor;
        private CheckEdit ceBackcolor;
    }
}
