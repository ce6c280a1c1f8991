/*
 * Draws a read-only diagram of a rule, built from titled sets of conditions that are joined left
 * to right. Inside each set, conditions joined by OR share one box, and the boxes are stacked top
 * to bottom with AND connectors between them. The constructor splits each set into groups and
 * builds a column of controls for it. It then lays out every column once, gives all columns the
 * same header height and lays them out a second time. Finally it sizes the preview canvas to fit
 * the content and centres it inside the scrolling viewport.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;
using DevExpress.XtraEditors.Repository;

using ThinKiosk.Configuration;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Controls.Preview;
using ThinKiosk.Configuration.Core;
using ThinKiosk.Configuration.Dialogs;
using ThinKiosk.Configuration.Properties;

using PrileRex.Core;
using PrileRex.Core.ComponentModel;
using PrileRex.Core.DecisionEngine.Configuration;
using PrileRex.Core.Management;
using PrileRex.Core.Windows;
using PrileRex.Core.Windows.Data;

namespace ThinKiosk.Configuration.Dialogs
{
    internal class GraphPreviewWindow<TConditionType> : DevExpress.XtraEditors.XtraForm where TConditionType : struct
    {
        #region Constants
        /// <summary>
        /// RGB triples placed inside the &lt;color=...&gt; markup tags of the link and element
        /// texts.
        /// </summary>
        private const string TextColorRed   = "200,0,0";
        private const string TextColorBlue  = "0,0,220";
        private const string TextColorGray  = "100,100,100";

        /// <summary>
        /// Vertical offset of the first control in every column; the canvas height calculation
        /// relies on it being part of each control's Bottom.
        /// </summary>
        private const int ControlSpaceTop = 20;
        /// <summary>
        /// Added to the tallest header height so element boxes start below the header text, and
        /// also used as the padding inside element boxes.
        /// </summary>
        private const int ControlSpaceHeader = 10;
        /// <summary>
        /// Left edge of the first column; the +40 in the canvas width gives the same margin on the
        /// right.
        /// </summary>
        private const int ControlSpaceLeft = 20;
        /// <summary>
        /// Gap left below each stacked control before the next one starts.
        /// </summary>
        private const int ControlSpaceVertical = 5;
        private const int ControlSpaceHorizontal = 0;

        /// <summary>
        /// Initial height of a separator link; the constructor later replaces it with the shared
        /// header height.
        /// </summary>
        private const int DefaultHeaderHeight = 65;

        /// <summary>
        /// Also the fixed column width of every separator between condition sets.
        /// </summary>
        private const int DefaultLinkWidth  = 80;
        private const int DefaultLinkHeight = 50;
        #endregion

        #region Fields
        /// <summary>
        /// Used to create unique "Name" properties for the preview controls.
        /// </summary>
        private static int                                      GlobalControlInstanceIndex = 0;

        /// <summary>
        /// Shown only in the header of the first condition set, together with the target text.
        /// </summary>
        private string                                          headerActionText = String.Empty;
        private string                                          headerTargetText = String.Empty;
        #endregion

        /// <summary>
        /// Initializes a new instance of the <see cref="GraphPreviewWindow" /> class.
        /// </summary>
        public GraphPreviewWindow(List<string> titles, List<List<Condition<TConditionType>>> dataset, string actionText, string targetText)
        {
            // Must run first, because the layout below adds controls to PanelPreview, which is
            // created here.
            InitializeComponent();
            Icon = Icon.FromHandle(Resources.Profile_16px.GetHicon());

            // Even indexes hold condition-set columns and odd indexes hold single-link separators,
            // because a separator is added before every set except the first; the second layout
            // pass depends on this alternation.
            List<List<Control>> controlLists = new List<List<Control>>();

            int x = ControlSpaceLeft;

            headerActionText = actionText;
            headerTargetText = targetText;

            // dataset is indexed in step with titles, so it needs at least as many entries as
            // titles.
            for(int index = 0; index < titles.Count; index++)
            {
                if(index > 0)
                {
                    List<Control> separatorList = CreateSeparatorList();

                    controlLists.Add(separatorList);
                    // First layout pass; this only measures widths, and the positions are
                    // recomputed after the headers are equalised.
                    x += SetControlLocations(x, separatorList, DefaultLinkWidth);
                }

                // Split conditions into controls
                List<List<Condition<TConditionType>>> conditions = SplitConditionsList(dataset[index]);
                // Only the first set gets the green tint and the action/target header text.
                List<Control> controls = CreateControlsList(titles[index], conditions, (index == 0));

                controlLists.Add(controls);
                x += SetControlLocations(x, controls);
            }

            // Element zero of every list is a header or separator link, so this is the tallest
            // header height across all columns; an empty titles list leaves nothing to take the
            // maximum of, and Max throws.
            int headerHeight = controlLists.Max((list) => { return list[0].Height; });

            // Every header and separator gets the same height so that the first element boxes of
            // all columns line up. For example, header heights of 70 and 85 both become 95.
            controlLists.ForEach((List<Control> list) => { list[0].Height = headerHeight + ControlSpaceHeader; });

            // Second pass from the left margin, because the header heights changed and every
            // control's y must be recomputed.
            x = ControlSpaceLeft;

            for(int index = 0; index < controlLists.Count; index++)
            {
                // Odd indexes are separators (see the list built above), so they get the fixed
                // link width instead of their widest control.
                if((index % 2) != 0)
                {
                    x += SetControlLocations(x, controlLists[index], DefaultLinkWidth);
                }
                else
                {
                    x += SetControlLocations(x, controlLists[index]);
                }
            }

            // Each header link was stretched to its column's width during layout, so summing them
            // gives the total content width.
            int width  = controlLists.Sum((list) => { return list[0].Width; });
            // Controls are stacked downwards, so the last control of each column is its lowest;
            // Bottom already includes the top offset.
            int height = controlLists.Max((list) => { return list[list.Count - 1].Bottom; });

            PanelPreview.Size = new Size(width + 40, height + 20);
            
            // Centres the canvas right away instead of waiting for the first Resize event.
            PanelScroll_Resize(null, null);
        }

        #region Methods
        /// <summary>
        /// Finds the next occurrence of the specified <paramref name="relationship"/>.
        /// </summary>
        /// <param name="relationship"> Relationship to look for. </param>
        /// <param name="startIndex">    The index to start searching with. </param>
        /// <returns> Returns the index where the relationship was found. If not found this method returns -1. </returns>
        private int FindNextIndex(ConditionRelationship relationship, int startIndex, List<Condition<TConditionType>> conditions)
        {
            // Linear scan starting at startIndex. A start at or beyond the end returns -1, and the
            // grouping logic below treats that as "no neighbour of this kind".
            for(int index = startIndex; index < conditions.Count; index++)
            {
                if(conditions[index].Relationship == relationship)
                {
                    return index;
                }
            }

            return -1;
        }
        #endregion
        #region Event Handlers
        private void PanelScroll_Resize(object sender, EventArgs e)
        {
            // Half of the free space, clamped to zero when the canvas is larger than the viewport
            // so that scrolling takes over. Example: a client width of 920 and a canvas of 600
            // give x = 160.
            int x = Math.Max((PanelScroll.ClientSize.Width  - PanelPreview.Width ) >> 1, 0);
            int y = Math.Max((PanelScroll.ClientSize.Height - PanelPreview.Height) >> 1, 0);

            // AutoScrollPosition is negative while scrolled, so adding it keeps the canvas at the
            // right place in scrolled coordinates.
            PanelPreview.Location = new Point(x + PanelScroll.AutoScrollPosition.X, y + PanelScroll.AutoScrollPosition.Y);
        }
        private void ButtonClose_Click(object sender, EventArgs e)
        {
            Close();
        }
        #endregion

        #region "Create..."
        /// <summary>
        /// Creates elements controls.
        /// </summary>
        /// <returns> The created element controls. </returns>
        private PreviewElementControl CreateElementControl(List<Condition<TConditionType>> conditions, bool isFirst)
        {
            PreviewElementControl result = new PreviewElementControl();

            // The counter is static, so names stay unique across all windows of the same
            // TConditionType and across both element and link controls.
            result.Name    = String.Format("PreviewControl{0}", ++GlobalControlInstanceIndex);
            result.Padding = new Padding(ControlSpaceHeader);
            result.TabIndex = 0;

            // First-set boxes get a green gradient; later sets get a yellow one.
            if(isFirst)
            {
                result.Appearance.BackColor  = Color.FromArgb(240, 255, 240);
                result.Appearance.BackColor2 = Color.FromArgb(215, 255, 215);
            }
            else
            {
                result.Appearance.BackColor  = Color.FromArgb(255, 255, 240);
                result.Appearance.BackColor2 = Color.FromArgb(255, 255, 215);
            }

            // Three columns: the condition type aligned right, the operator centred in a blue
            // template, and the data value.
            result.Columns.Add(HorzAlignment.Far);
            result.Columns.Add("<color=" + TextColorBlue + "><nbsp>{0}<nbsp></color>", HorzAlignment.Center, true);
            result.Columns.Add();

            for(int index = 0; index < conditions.Count; index++)
            {
                // Conditions inside one box are OR-joined (see SplitConditionsList), so a grey OR
                // row separates them.
                if(index > 0)
                {
                    result.Rows.Add(new string[]{ string.Empty, "<color=" + TextColorGray + "><size=-1><b>OR</b></size></color>", string.Empty });
                }
                // Text and Many types have their data shown in quotes; other types show the raw
                // value.
                if(conditions[index].Type.IsType(ValueTypes.Text) || conditions[index].Type.IsType(ValueTypes.Many))
                {
                    result.Rows.Add(new string[]{ Macros.ExpandMacros(conditions[index].Type.GetDescription()), conditions[index].Operator.GetDescription(), "\"" + conditions[index].Data + "\"" });
                }
                else
                {
                    result.Rows.Add(new string[]{ Macros.ExpandMacros(conditions[index].Type.GetDescription()), conditions[index].Operator.GetDescription(), conditions[index].Data });
                }
            }

            return result;
        }
        /// <summary>
        /// Creates link controls.
        /// </summary>
        /// <returns> The created link controls. </returns>
        private PreviewElementLinkControl CreateLinkControl()
        {
            // Links between boxes stand for AND, hence the red AND label; the start arrow is
            // hidden.
            PreviewElementLinkControl result = new PreviewElementLinkControl()
            {
                Name          = String.Format("PreviewLinkControl{0}", ++GlobalControlInstanceIndex),
                Text          = "<color=" + TextColorRed + "><size=-1><b>AND</b></size></color>",
                ShowStartArrow = false,
                Size          = new Size(DefaultLinkWidth, DefaultLinkHeight),
                TabIndex      = 0,
            };

            return result;
        }
        /// <summary>
        /// Splits the conditions into groups; conditions joined by OR share a group, AND starts a new group.
        /// </summary>
        /// <param name="conditions"> The list of conditions. </param>
        /// <returns> The list of condition groups. </returns>
        private List<List<Condition<TConditionType>>> SplitConditionsList(List<Condition<TConditionType>> conditions)
        {
            List<List<Condition<TConditionType>>> result = new List<List<Condition<TConditionType>>>();

            // A single condition forms one group. This early return also keeps the conditions[1]
            // access below in range.
            if(conditions.Count == 1)
            {
                List<Condition<TConditionType>> list = new List<Condition<TConditionType>>();
                list.Add(conditions[0]);
                result.Add(list);

                return result;
            }

            // Skip(1) ignores the first condition's relationship, since it has no predecessor to
            // join to. This counts the AND joins; orCnt counts the OR joins. An empty list gives
            // zero for both and then fails at conditions[1].
            int count = conditions.Skip(1).Where((item) => { return item.Relationship == ConditionRelationship.And; }).Count();
            int orCnt = conditions.Skip(1).Where((item) => { return item.Relationship == ConditionRelationship.Or; }).Count();
            
            // Only And or Only Or 
            if(count == 0 || orCnt == 0)
            {
                // With only one kind of join, all-AND gives one group per condition and all-OR
                // gives one group holding everything.
                if(conditions[1].Relationship == ConditionRelationship.And)
                {
                    for(int index = 0; index < conditions.Count; index++)
                    {
                        List<Condition<TConditionType>> list = new List<Condition<TConditionType>>();
                        list.Add(conditions[index]);
                        result.Add(list);
                    }
                }
                else
                {
                    List<Condition<TConditionType>> list = new List<Condition<TConditionType>>();

                    for(int index = 0; index < conditions.Count; index++)
                    {
                        list.Add(conditions[index]);
                    }

                    result.Add(list);
                }
            }
            else
            {
                // Open OR group, or null when the current condition stands alone. AND separates
                // groups more strongly than OR.
                List<Condition<TConditionType>> currentList = null;

                // Or and And
                for(int index = 0; index < conditions.Count; index++)
                {
                    int nextIndex        = index + 1;
                    int nextAndIndex     = FindNextIndex(ConditionRelationship.And, nextIndex, conditions);
                    int nextOrIndex      = FindNextIndex(ConditionRelationship.Or,  nextIndex, conditions);

                    // A group opens when the following condition is OR-joined and no group is
                    // open. Trace A, B(Or), C(And), D(Or): A opens {A}, B joins it, then C's AND
                    // closes the group; C opens {C}, and D joins it because FindNextIndex returns
                    // -1 past the end. The result is {A,B},{C,D}.
                    if(nextOrIndex == nextIndex && currentList == null)
                    {
                        currentList = new List<Condition<TConditionType>>();
                        result.Add(currentList);
                    }

                    if(currentList != null)
                    {                    
                        currentList.Add(conditions[index]);
                    }
                    else
                    {
                        List<Condition<TConditionType>> list = new List<Condition<TConditionType>>();
                        list.Add(conditions[index]);
                        result.Add(list);
                    }

                    // An AND on the next condition ends the open group, so that condition starts a
                    // new group or stands alone.
                    if(nextAndIndex == nextIndex)
                    {
                        currentList = null;
                    }
                }
            }

            return result;
        }
        /// <summary>
        /// Creates the header link and the element controls for one condition set.
        /// </summary>
        /// <param name="title">      The title of the condition set. </param>
        /// <param name="conditions"> The grouped conditions. </param>
        /// <param name="isFirst">    True for the first condition set. </param>
        /// <returns> A <see cref="List{T}"/> of type <see cref="Control"/>. </returns>
        private List<Control> CreateControlsList(string title, List<List<Condition<TConditionType>>> conditions, bool isFirst)
        {
            List<Control> result = new List<Control>();

            // Create header link
            PreviewElementLinkControl link = CreateLinkControl();

            // Second part of every header, naming the condition set; it is appended to either the
            // action text or "...and".
            string titleText = " if the <color=" + TextColorBlue + "><i>" + Macros.ExpandMacros(title) + "</i></color><br>matches the following conditions";

            // The header link sits at the top of its column, so it has no incoming line.
            link.ShowStartLine = false;
            // The first set shows the bold blue action text, cut to DefaultLinkHeight (50)
            // characters plus "..." when longer, followed by the target. Later sets start with
            // "...and".
            link.Text = (isFirst ? "<color=" + TextColorBlue + "><b>" + (headerActionText.Length > DefaultLinkHeight ? headerActionText.Substring(0, DefaultLinkHeight) + "..." : headerActionText) + "</b></color> " + headerTargetText : "...and") + titleText;
            result.Add(link);

            // Column order is header, box, AND link, box, and so on, so an AND link sits between
            // each pair of adjacent boxes.
            for(int index = 0; index < conditions.Count; index++)
            {
                if(index > 0)
                {
                    link = CreateLinkControl();

                    result.Add(link);
                }

                result.Add(CreateElementControl(conditions[index], isFirst));
            }

            return result;
        }
        /// <summary>
        /// Creates a separator <see cref="List{T}"/> of type <see cref="Control"/> holding a single
        /// horizontal link.
        /// </summary>
        /// <returns> A <see cref="List{T}"/> of type <see cref="Control"/>. </returns>
        private List<Control> CreateSeparatorList()
        {
            List<Control> result = new List<Control>();

            // Create link, aka connector vertical tail
            PreviewElementLinkControl link = CreateLinkControl();

            // A single horizontal connector that joins neighbouring sets; its width is forced to
            // DefaultLinkWidth when laid out.
            link.Orientation = ThinKiosk.Configuration.Controls.Preview.Orientation.Horizontal;
            link.Height = DefaultHeaderHeight;
            result.Add(link);

            return result;
        }
        #endregion
        #region "SetControlLocations..."
         /// <summary>
        /// Sets the locations for each element in <paramref name="controls"/>.
        /// </summary>
        /// <param name="x">         The x coordinate to start laying out controls. </param>
        /// <param name="controls"> The diagram controls. </param>
        /// <returns> Returns the maximum width of the set. </returns>
        private int SetControlLocations(int x, List<Control> controls)
        {
            // Width 0 tells the overload to size the column to its widest control.
            return SetControlLocations(x, controls, 0);
        }
        /// <summary>
        /// Sets the locations for each element in <paramref name="controls"/>.
        /// </summary>
        /// <param name="x">         The x coordinate to start laying out controls. </param>
        /// <param name="controls"> The diagram controls. </param>
        /// <param name="width">     The width of the controls. </param>
        /// <returns> Returns the maximum width of the set. </returns>
        private int SetControlLocations(int x, List<Control> controls, int width)
        {
            // A positive width fixes the column width; otherwise the widest control decides it.
            // The header is then stretched to this width.
            int headerWidth = width > 0 ? width : (controls.Max((Control) => { return Control.Width; }));
            int y = ControlSpaceTop;

            // Set the width of the header
            controls[0].Width = headerWidth;

            // Relocate all controls
            for(int index = 0; index < controls.Count; index++)
            {
                // Centres each control in the column. For example, a column 300 wide and a box 200
                // wide give cx = x + 50; the header's own cx is x.
                int cx = x + (headerWidth - controls[index].Width) / 2;

                controls[index].Location = new Point(cx, y);

                // Stacks controls downward with a fixed gap.
                y += controls[index].Height + ControlSpaceVertical;

                // Places the control on the canvas; the constructor calls this for every control
                // in both layout passes.
                PanelPreview.Controls.Add(controls[index]);
            }

            // The caller adds this to x, so columns sit edge to edge with no horizontal gap.
            return headerWidth;
        }
        #endregion

        #region IComponents

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing"> True if managed resources should be disposed; otherwise, false. </param>
        protected override void Dispose(bool disposing)
        {
            // Designer-created components are released only during an explicit dispose.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// This method is required for Windows Forms designer support. Do not change the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.ButtonClose = new DevExpress.XtraEditors.SimpleButton();
            this.PanelBase = new DevExpress.XtraEditors.PanelControl();
            this.PanelScroll = new DevExpress.XtraEditors.XtraScrollableControl();
            this.PanelPreview = new DevExpress.XtraEditors.PanelControl();
            ((System.ComponentModel.ISupportInitialize)(this.PanelBase)).BeginInit();
            this.PanelBase.SuspendLayout();
            this.PanelScroll.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.PanelPreview)).BeginInit();
            this.SuspendLayout();
            // 
            // ButtonClose
            // 
            this.ButtonClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.ButtonClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.ButtonClose.Location = new System.Drawing.Point(861, 659);
            this.ButtonClose.Name = "ButtonClose";
            this.ButtonClose.Size = new System.Drawing.Size(75, 23);
            this.ButtonClose.TabIndex = 1;
            this.ButtonClose.Text = "&Close";
            this.ButtonClose.Click += new System.EventHandler(this.ButtonClose_Click);
            // 
            // PanelBase
            // 
            this.PanelBase.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.PanelBase.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple;
            this.PanelBase.Controls.Add(this.PanelScroll);
            this.PanelBase.Location = new System.Drawing.Point(12, 12);
            this.PanelBase.Name = "PanelBase";
            this.PanelBase.Size = new System.Drawing.Size(924, 635);
            this.PanelBase.TabIndex = 0;
            // 
            // PanelScroll
            // 
            this.PanelScroll.Controls.Add(this.PanelPreview);
            this.PanelScroll.Dock = System.Windows.Forms.DockStyle.Fill;
            this.PanelScroll.Location = new System.Drawing.Point(2, 2);
            this.PanelScroll.Name = "PanelScroll";
            this.PanelScroll.Size = new System.Drawing.Size(920, 631);
            this.PanelScroll.TabIndex = 0;
            this.PanelScroll.Resize += new System.EventHandler(this.PanelScroll_Resize);
            // 
            // PanelPreview
            // 
            this.PanelPreview.Appearance.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(240)))), ((int)(((byte)(240)))), ((int)(((byte)(240)))));
            this.PanelPreview.Appearance.Options.UseBackColor = true;
            this.PanelPreview.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.PanelPreview.Location = new System.Drawing.Point(0, 0);
            this.PanelPreview.Name = "PanelPreview";
            this.PanelPreview.Size = new System.Drawing.Size(888, 600);
            this.PanelPreview.TabIndex = 0;
            // 
            // GraphPreviewWindow
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.ButtonClose;
            this.ClientSize = new System.Drawing.Size(948, 694);
            this.Controls.Add(this.PanelBase);
            this.Controls.Add(this.ButtonClose);
            this.DoubleBuffered = true;
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(650, 410);
            this.Name = "GraphPreviewWindow";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Rule Preview";
            ((System.ComponentModel.ISupportInitialize)(this.PanelBase)).EndInit();
            this.PanelBase.ResumeLayout(false);
            this.PanelScroll.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.PanelPreview)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion

        #region Fields

        /// <summary>
        /// This variable is required by the Windows Forms designer.
        /// </summary>
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Bordered frame anchored on all sides, so it grows with the window.
        /// </summary>
        private DevExpress.XtraEditors.PanelControl PanelBase;
        /// <summary>
        /// Fills the frame and scrolls the canvas; its Resize event recentres the canvas.
        /// </summary>
        private DevExpress.XtraEditors.XtraScrollableControl PanelScroll;
        /// <summary>
        /// Canvas that holds every diagram control; the constructor resizes it to fit the content.
        /// </summary>
        private DevExpress.XtraEditors.PanelControl PanelPreview;
        /// <summary>
        /// Returns Cancel and is the form's CancelButton, so Escape also closes the window.
        /// </summary>
        private DevExpress.XtraEditors.SimpleButton ButtonClose;
        #endregion
    }
}
