using System;
using System.Drawing;
using DevExpress.XtraEditors;

namespace ThinKiosk.Configuration.Controls.Preview
{
    /// <summary>
    ///     Defines a cell of a <see cref="PreviewElementRow" />.
    /// </summary>
    internal sealed class PreviewElementCell : IDisposable
    {
        private static int GlobalControlInstanceIndex;
        private LabelControl control;

        private string textValue = string.Empty;

        /// <summary>
        ///     Creates a new instance of a <see cref="PreviewElementCell" />.
        /// </summary>
        /// <param name="parentRow">The <see cref="PreviewElementRow" />.</param>
        public PreviewElementCell(PreviewElementRow parentRow)
        {
            // The static counter is never reset, so names are unique for the process: the third
            // cell created is named PreviewElementCell3.
            var instanceName = $"{nameof(PreviewElementCell)}{GlobalControlInstanceIndex = GlobalControlInstanceIndex + 1}";

            // Until Text is set, the cell shows its own instance name.
            textValue = instanceName;

            Row = parentRow;

            control = new LabelControl
            {
                Name = instanceName,
                Text = textValue,
                AllowHtmlString = true,
                Location = new Point(0, 0)
            };

            control.Appearance.BackColor = Color.Transparent;
            control.Appearance.Options.UseBackColor = true;
            control.Appearance.Options.UseTextOptions = true;
            control.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap;

            // The label is only shown if the row is attached to a grid control.
            Row?.Rows?.Control?.Controls.Add(control);

            // This is subscribed after setup, so size changes from the initial properties are not
            // reported.
            control.Resize += OnLabelControlResize;
        }

        /// <summary>
        ///     Disposes of current object.
        /// </summary>
        public void Dispose()
        {
            // Handlers are cleared first, so none is called after disposal.
            Resize = null;

            // A second Dispose call skips this block because control is then null.
            if (control != null)
            {
                Row?.Rows?.Control?.Controls.Remove(control);
                control?.Dispose();
                control = null;
            }

            Row = null;
        }

        /// <summary>
        ///     Gets/sets the text of the choosen <see cref="PreviewElementCell" />.
        /// </summary>
        public string Text
        {
            get => textValue;
            set
            {
                textValue = value;

                // Row must be set and contain this cell, because its index selects the column
                // whose Format applies.
                var columnIndex = Row.IndexOf(this);
                var correspondingColumn = Row?.Rows?.Control?.Columns[columnIndex];

                // A blank Format shows the raw text. Otherwise the text fills {0}, so a Format of
                // "{0} px" with "12" shows "12 px".
                control.Text = string.IsNullOrWhiteSpace(correspondingColumn.Format) ? textValue : string.Format(correspondingColumn.Format, textValue);
            }
        }

        /// <summary>
        ///     Gets/sets the location of the <see cref="PreviewElementCell" />.
        /// </summary>
        public Point Location
        {
            get => control.Location;
            set => control.Location = value;
        }

        /// <summary>
        ///     Gets the size of the <see cref="PreviewElementCell" />.
        /// </summary>
        public Size Size => control.Size;

        /// <summary>
        ///     Dependant <see cref="PreviewElementRow" />.
        /// </summary>
        public PreviewElementRow Row { get; internal set; }

        /// <summary>
        ///     Occours when the <see cref="PreviewElementCell" /> is resized.
        /// </summary>
        public event Action Resize;

        private void OnLabelControlResize(object sender, EventArgs e)
        {
            Resize?.Invoke();
        }
    }
}
