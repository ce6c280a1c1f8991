namespace PrileRex.Core.Utils
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Management;
    using System.Runtime.Versioning;

    /// <summary>
    /// Class to get fixed drive serial number.
    /// </summary>
    public class FixedDriveInfo
    {
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="driveLetter">The driveletter</param>
        /// <param name="diskModel">The HDD model</param>
        /// <param name="diskMediaType">The type of drive (SSD, HDD)</param>
        /// <param name="totalMB">Total size in MB</param>
        /// <param name="freeMB">Total Free space</param>
        public FixedDriveInfo(string driveLetter, string diskModel, string diskMediaType, long totalMB, long freeMB)
        {
            this.DriveLetter = driveLetter;
            this.DiskModel = diskModel;
            this.DiskMediaType = diskMediaType;
            this.TotalMB = totalMB;
            this.FreeMB = freeMB;
        }

        /// <summary>
        /// Get the fixed drive letter
        /// </summary>
        public string DriveLetter { get; }

        /// <summary>
        /// Get the disk model
        /// </summary>
        public string DiskModel { get; }

        /// <summary>
        /// Get the disk media type
        /// </summary>
        public string DiskMediaType { get; }

        /// <summary>
        /// Get the total size of the disk in MB;
        /// </summary>
        public long TotalMB { get; }

        /// <summary>
        /// How much freespace is remaining on the disk in MB
        /// </summary>
        public long FreeMB { get; }

        /// <summary>
        /// Get a list of all fixed drives on the system.
        /// </summary>
        /// <returns>Fixed Drive Info Array</returns>
        public static FixedDriveInfo[] GetFixedDriveInfo()
        {
            DriveInfo[] allDrives = DriveInfo.GetDrives();
            var fixedDrives = new List<FixedDriveInfo>();

            // When OSMajorVersion is below 8, the MSFT_PhysicalDisk results are never read, and
            // the type is guessed only from the model text.
            bool win8orNewer = new OSDetection().OSMajorVersion >= 8;

            using (ManagementObjectSearcher
                driveLetterDiskMapping =
                    new ManagementObjectSearcher("SELECT * FROM Win32_LogicalDiskToPartition"),
                diskModelDiskMapping = new ManagementObjectSearcher("SELECT * FROM Win32_DiskDrive"),
                driveTypeDiskMapping = new ManagementObjectSearcher(@"\\.\ROOT\Microsoft\Windows\Storage",
                    "SELECT * FROM MSFT_PhysicalDisk")
            )
            {
                // Each collection is enumerated again for every fixed drive and every matching
                // disk, so the queries are run once here rather than inside the loops.
                ManagementObjectCollection ldmCollection = driveLetterDiskMapping.Get();
                ManagementObjectCollection ddmCollection = diskModelDiskMapping.Get();
                ManagementObjectCollection dtmCollection = win8orNewer ? driveTypeDiskMapping.Get() : null;

                foreach (DriveInfo drive in allDrives)
                {
                    // Ignore unless fixed.
                    if (drive.DriveType != DriveType.Fixed)
                    {
                        continue;
                    }

                    // Defaults.
                    var driveModel = "[unknown]";
                    var driveType = "[unknown]";
                    // This takes the first two characters of the root, so "c:\" becomes "C:". That
                    // is the DeviceID form found in the Dependent path.
                    var driveLetter = drive.RootDirectory.FullName.Substring(0, 2).ToUpper();

                    // Find drive to partition mapping.
                    foreach (ManagementObject ldm in ldmCollection)
                    {
                        /* Get Drive letter */
                        string dependent = wrapquery("Dependent", ldm);
                        // Dependent is an object path ending in DeviceID="C:", and the text
                        // between DeviceID=" and the next quote is the drive letter. A missing
                        // property gives "[unknown]", which has no marker, so the result is "".
                        string ddevid = GetBetween(dependent, "DeviceID=\"", "\"");

                        // No drive letter or not equal to correct drive.
                        if (string.IsNullOrEmpty(ddevid) || driveLetter != ddevid.ToUpper())
                        {
                            continue;
                        }

                        /* Get partition - disk index. */
                        // Find the partition.
                        string antecedent = wrapquery("Antecedent", ldm);
                        // Antecedent names the partition, for example Disk #0, Partition #1. The
                        // text between "Disk #" and the next comma is the disk index, here "0".
                        string didx = GetBetween(antecedent, "Disk #", ",");

                        // No partition ID match.
                        if (string.IsNullOrEmpty(didx))
                        {
                            continue;
                        }

                        // Find get disk model from corresponding partition index.
                        foreach (ManagementObject ddm in ddmCollection)
                        {
                            string didev = wrapquery("DeviceID", ddm);
                            // no match.
                            if (!didev.EndsWith(didx))
                            {
                                continue;
                            }

                            // Retrieve disk model.
                            driveModel = wrapquery("Model", ddm);

                            if (!win8orNewer)
                            {
                                if (driveModel.ToUpper().Contains("SSD"))
                                {
                                    driveType = "SSD";
                                }
                                continue;
                            }

                            // Find drive type from disk model.
                            foreach (ManagementObject dtm in dtmCollection)
                            {
                                string frname = wrapquery("FriendlyName", dtm);

                                if (string.IsNullOrEmpty(frname))
                                {
                                    continue;
                                }
                                
                                // A physical disk matches when its FriendlyName occurs inside the
                                // Model. A later match overwrites an earlier one. A matched
                                // MediaType not listed below leaves "Unspecified".
                                if (!driveModel.Contains(frname))
                                {
                                    continue;
                                }
                                
                                driveType = "Unspecified";

                                string dtmediatype = wrapquery("MediaType", dtm);

                                if (dtmediatype == "3")
                                {
                                    driveType = "HDD";
                                }
                                else if (dtmediatype == "4")
                                {
                                    driveType = "SSD";
                                }
                                else if (dtmediatype == "5")
                                {
                                    driveType = "SCM";
                                }
                            }
                        }
                    }

                    // A drive with no WMI match is still listed, with "[unknown]" model and type.
                    // Byte counts are divided by 1048576 with truncation, so 500,107,862,016 bytes
                    // becomes 476,940 MB.
                    fixedDrives.Add(new FixedDriveInfo(driveLetter, driveModel, driveType, drive.TotalSize / 1048576, drive.AvailableFreeSpace / 1048576));
                }
            }

            return fixedDrives.ToArray();
        }

        /// <summary>
        /// Any failure reading the property, including a null value whose ToString throws, yields
        /// "[unknown]" rather than an exception.
        /// </summary>
        private static string wrapquery(string v, ManagementObject obj)
        {
            try
            {
                return obj[v].ToString();
            }
            catch
            {
                return "[unknown]";
            }
        }

        /// <summary>
        /// Returns the text between the first strStart and the next strEnd after it, or "" when
        /// either marker is absent. For example, "Disk #2, Partition #0" with "Disk #" and ","
        /// gives "2".
        /// </summary>
        private static string GetBetween(string strSource, string strStart, string strEnd)
        {
            int startIdx;
            int endIdx;

            if (!strSource.Contains(strStart) || !strSource.Contains(strEnd))
            {
                return "";
            }

            startIdx = strSource.IndexOf(strStart, 0) + strStart.Length;
            endIdx = strSource.IndexOf(strEnd, startIdx);
            return strSource.Substring(startIdx, endIdx - startIdx);
        }
    }

    /// <summary>
    /// Installer Product for <see cref="InstallerProduct"/>
    /// </summary>
    public class InstallerProduct
    {
        /// <summary>
        /// The Installer type <seealso cref="InstallerType"/>
        /// </summary>
        public InstallerType InstallerType { get; set; }

        /// <summary>
        /// The install location of the product
        /// </summary>
        public string InstallLocation { get; set; }

        /// <summary>
        /// The product display name
        /// </summary>
        public string DisplayName { get; set; }

        /// <summary>
        /// The product version
        /// </summary>
        public Version Version { get; set; }
    }
}
