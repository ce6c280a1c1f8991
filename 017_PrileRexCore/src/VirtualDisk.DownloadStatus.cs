namespace PrileRex.Core
{
    public static partial class VirtualDisk
    {
        /// <summary>
        /// State of a virtual-disk package download, as the machine service reports it (as an
        /// int) to the download window of the Init process.
        /// </summary>
        public enum DownloadStatus
        {
            /// <summary>Queued, not started.</summary>
            Pending = 0,

            /// <summary>Downloading.</summary>
            Active = 1,

            /// <summary>Downloaded.</summary>
            Success = 2,

            /// <summary>The download failed.</summary>
            Failed = 3,
        }
    }
}
