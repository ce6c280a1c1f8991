/*
 * A 3x3 grid of buttons lets the user pick an ImageAlignment. Each button carries its alignment in
 * Tag and sits in buttonsArray by row and column. Clicking a button or setting Value runs
 * SetAlignmentImages, which redraws the arrow images around the chosen cell, stores the value and
 * raises ValueChanged. ButtonSize drives both the button layout and the control's own fixed size,
 * and OnResize keeps re-applying that size.
 */
using DevExpress.XtraEditors;
using System;
using System.ComponentModel;
using System.Drawing;

using IDEBrowsable = System.ComponentModel.BrowsableAttribute;
using IDEEditorBrowsable = System.ComponentModel.EditorBrowsableAttribute;
using IDEEditorBrowserState = System.ComponentModel.EditorBrowsableState;

namespace ThinKiosk.Configuration.Controls
{
    using ThinKiosk.Configuration.Profile;

    internal partial class AlignmentControl : XtraUserControl
    {
        /// <summary>
        /// Matches the 23x23 buttons that InitializeComponent lays out; ShouldSerializeButtonSize
        /// and ResetButtonSize use it as the default.
        /// </summary>
        private static readonly Size DefaultButtonSize = new Size(23, 23);

        public event EventHandler ValueChanged;

        /// <summary>
        /// Indexed [row, column] in screen order, with row 0 at the top; SetAlignmentImages and
        /// FindButtonIndex rely on this layout to work out neighbours.
        /// </summary>
        private SimpleButton[,] buttonsArray;

        private ImageAlignment imageAlignment;
        private Size buttonSize;
        /// <summary>
        /// Three buttons plus a 1-pixel gap between each pair: with 23x23 buttons this is 3*23+2 =
        /// 71, the same size InitializeComponent sets.
        /// </summary>
        private Size controlSize;

        public AlignmentControl()
        {
            this.buttonsArray = new SimpleButton[3, 3];
            this.buttonSize = AlignmentControl.DefaultButtonSize;
            this.controlSize = new Size((buttonSize.Width * 3) + 2, (buttonSize.Height * 3) + 2);

            // The grid and tags below need the buttons that InitializeComponent creates, so they
            // must come after it.
            this.InitializeComponent();

            this.buttonsArray[0, 0] = this.sbAlignmentTopLeft;
            this.buttonsArray[0, 1] = this.sbAlignmentTop;
            this.buttonsArray[0, 2] = this.sbAlignmentTopRight;
            this.buttonsArray[1, 0] = this.sbAlignmentLeft;
            this.buttonsArray[1, 1] = this.sbAlignmentCenter;
            this.buttonsArray[1, 2] = this.sbAlignmentRight;
            this.buttonsArray[2, 0] = this.sbAlignmentBottomLeft;
            this.buttonsArray[2, 1] = this.sbAlignmentBottom;
            this.buttonsArray[2, 2] = this.sbAlignmentBottomRight;

            // The Tag is the only link from a button to its alignment; the click handler and
            // FindButtonIndex cast it back to ImageAlignment, and each button gets a different
            // member.
            this.sbAlignmentTopLeft.Tag = ImageAlignment.TopLeft;
            this.sbAlignmentTop.Tag = ImageAlignment.Top;
            this.sbAlignmentTopRight.Tag = ImageAlignment.TopRight;
            this.sbAlignmentLeft.Tag = ImageAlignment.Left;
            this.sbAlignmentCenter.Tag = ImageAlignment.Center;
            this.sbAlignmentRight.Tag = ImageAlignment.Right;
            this.sbAlignmentBottomLeft.Tag = ImageAlignment.BottomLeft;
            this.sbAlignmentBottom.Tag = ImageAlignment.Bottom;
            this.sbAlignmentBottomRight.Tag = ImageAlignment.BottomRight;

            // Re-lays the buttons from buttonSize, so the final layout follows ButtonSize rather
            // than the designer's coordinates.
            this.ResizeButtonsAndControl();
        }

        #region public interface

        /// <summary>
        /// Designer serialization hooks for ButtonSize, hidden from the property grid and from code
        /// completion.
        /// </summary>
        [IDEBrowsable(false)]
        [IDEEditorBrowsable(IDEEditorBrowserState.Never)]
        public bool ShouldSerializeButtonSize() { return this.buttonSize != AlignmentControl.DefaultButtonSize; }

        [IDEBrowsable(false)]
        [IDEEditorBrowsable(IDEEditorBrowserState.Never)]
        public void ResetButtonSize() { this.ButtonSize = AlignmentControl.DefaultButtonSize; }

        public Size ButtonSize
        {
            get { return this.buttonSize; }

            set
            {
                // A size under 16 pixels in either dimension is silently ignored, as is the
                // current size, so no re-layout happens.
                if (value != this.buttonSize && value.Width >= 16 && value.Height >= 16)
                {
                    this.buttonSize = value;
                    this.controlSize = new Size((this.buttonSize.Width * 3) + 2, (this.buttonSize.Height * 3) + 2);
                    this.ResizeButtonsAndControl();
                }
            }
        }

        /// <summary>
        /// Value is written out by the designer only when it differs from the enum's zero value.
        /// </summary>
        [IDEBrowsable(false)]
        [IDEEditorBrowsable(IDEEditorBrowserState.Never)]
        public bool ShouldSerializeValue() { return this.imageAlignment != default(ImageAlignment); }

        [IDEBrowsable(false)]
        [IDEEditorBrowsable(IDEEditorBrowserState.Never)]
        public void ResetValue() { this.Value = default(ImageAlignment); }

        public ImageAlignment Value
        {
            get { return this.imageAlignment; }

            set
            {
                // A value that no button carries in its Tag leaves Value unchanged and raises no
                // event, because SetAlignmentImages does nothing when FindButtonIndex fails.
                if (value != this.imageAlignment)
                {
                    this.SetAlignmentImages(value);
                }
            }
        }

        #endregion public interface. 

        #region other event handlers

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            // Snaps the control back to the size computed from ButtonSize, so layout or the
            // designer cannot stretch it; only ButtonSize changes it.
            this.Size = this.controlSize;
        }

        #endregion other event handlers.

        private void OnAlignmentButtonClick(object sender, EventArgs e)
        {
            // Unlike the Value setter, a click is not compared with the current value, so clicking
            // the selected button again still raises ValueChanged.
            if (sender is SimpleButton button)
            {
                this.SetAlignmentImages((ImageAlignment)button.Tag);
            }
        }

        private void SetAlignmentImages(ImageAlignment value)
        {
            //  Find the button associated with 'value'
            if (this.FindButtonIndex(value, out int row, out int column))
            {
                // These are indices into imagesSmall in the key order set there; Center is -1,
                // outside the collection, so cells more than one step from the selection get no
                // image.
                const int Left = 0, TopLeft = 1, Top = 2, TopRight = 3,
                          Right = 4, BottomRight = 5, Bottom = 6,
                          BottomLeft = 7, Middle = 8, Center = -1;

                for (int r = 0; r < 3; ++r)
                {
                    for (int c = 0; c < 3; ++c)
                    {
                        int loc = Center;

                        // Each cell gets the arrow for its direction from the selected cell.
                        // Example: with TopLeft selected (row 0, column 0), cell (0,1) gets Right
                        // (4), cell (1,1) gets BottomRight (5), cell (2,2), two rows away, gets
                        // -1, and the selected cell itself gets Middle (8).
                        if (r == row - 1)
                        {
                            if (c == column - 1)
                            {
                                loc = TopLeft;
                            }
                            else if (c == column)
                            {
                                loc = Top;
                            }
                            else if (c == column + 1)
                            {
                                loc = TopRight;
                            }
                        }
                        else if (r == row)
                        {
                            if (c == column - 1)
                            {
                                loc = Left;
                            }
                            else if (c == column)
                            {
                                loc = Middle;
                            }
                            else if (c == column + 1)
                            {
                                loc = Right;
                            }
                        }
                        else if (r == row + 1)
                        {
                            if (c == column - 1)
                            {
                                loc = BottomLeft;
                            }
                            else if (c == column)
                            {
                                loc = Bottom;
                            }
                            else if (c == column + 1)
                            {
                                loc = BottomRight;
                            }
                        }

                        this.buttonsArray[r, c].ImageOptions.ImageIndex = loc;
                    }
                }

                // The field is stored and the event raised only after all nine images are set, so
                // handlers see the finished grid.
                this.imageAlignment = value;
                this.ValueChanged?.Invoke(this, new EventArgs());
            }
        }

        private bool FindButtonIndex(ImageAlignment value, out int row, out int column)
        {
            // Stay at -1 when no button carries the value; callers must check the return value
            // before using them.
            row = -1;
            column = -1;

            for (int r = 0; r < 3; ++r)
            {
                for (int c = 0; c < 3; ++c)
                {
                    // Searches in row-major order; because each button has a different tag, at
                    // most one cell matches.
                    if ((ImageAlignment)this.buttonsArray[r, c].Tag == value)
                    {
                        row = r;
                        column = c;
                        return true;
                    }
                }
            }

            return false;
        }

        private void ResizeButtonsAndControl()
        {
            for (int r = 0; r < 3; ++r)
            {
                // Each row and column adds one pixel of gap: with 23-pixel buttons, row 2 starts
                // at 23*2+2 = 48, matching the control size of 71.
                int top = (this.buttonSize.Height * r) + r;

                for (int c = 0; c < 3; ++c)
                {
                    int left = (this.buttonSize.Width * c) + c;

                    this.buttonsArray[r, c].Location = new Point(left, top);
                    this.buttonsArray[r, c].Size = this.buttonSize;
                }
            }

            this.Size = this.controlSize;
        }
    }
}
