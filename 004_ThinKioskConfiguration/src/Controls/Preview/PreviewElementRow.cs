using System.Collections.Generic;
using DevExpress.Utils;

namespace ThinKiosk.Configuration.Controls.Preview
{
    /// <summary>
    /// Columns of a <see cref="PreviewElementControl" />.
    /// </summary>
    internal sealed class PreviewElementColumnCollection : List<PreviewElementColumn>
    {
        public PreviewElementColumn Add(HorzAlignment align = HorzAlignment.Near) => Add(string.Empty, align, false);

        public PreviewElementColumn Add(string format, HorzAlignment align, bool autoSize)
        {
            var column = new PreviewElementColumn { Format = format, Align = align, AutoSize = autoSize };
            Add(column);
            return column;
        }
    }

    /// <summary>
    /// Rows of a <see cref="PreviewElementControl" />.
    /// </summary>
    internal sealed class PreviewElementRowCollection : List<PreviewElementRow>
    {
        public PreviewElementRowCollection(PreviewElementControl control) { Control = control; }

        public PreviewElementControl Control { get; }

        /// <summary>
        /// Adds a row with one cell a text, in column order.
        /// </summary>
        public PreviewElementRow Add(string[] texts)
        {
            var row = new PreviewElementRow(this);
            Add(row);
            foreach (var text in texts)
            {
                var cell = new PreviewElementCell(row);
                row.Add(cell);
                cell.Text = text;
                cell.Resize += Control.PerformLayout;
            }
            Control.PerformLayout();
            return row;
        }
    }

    /// <summary>
    /// A row of <see cref="PreviewElementCell" />s.
    /// </summary>
    internal sealed class PreviewElementRow : List<PreviewElementCell>
    {
        public PreviewElementRow(PreviewElementRowCollection rows) { Rows = rows; }

        public PreviewElementRowCollection Rows { get; }
    }
}
