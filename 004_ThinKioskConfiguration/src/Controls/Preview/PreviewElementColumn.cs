namespace ThinKiosk.Configuration.Controls.Preview {
    /// <summary>
    /// Preview table column information
    /// </summary>
    internal class PreviewElementColumn {
        /// <summary>
        /// Preview table column format.
        /// </summary>
        public string Format { get; set; } = string.Empty;

        /// <summary>
        /// Preview table column horizontal text alignment.
        /// </summary>
        public DevExpress.Utils.HorzAlignment Align { get; set; }

        /// <summary>
        /// Preview table column auto-size configuration.
        /// </summary>
        public bool AutoSize { get; set; }
    }
}
