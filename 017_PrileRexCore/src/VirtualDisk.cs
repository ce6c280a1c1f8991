/*
 * Manages VHDX files and the volumes on them through native virtual-disk calls, the Virtual Disk
 * Service COM interfaces and BitLocker WMI queries. A VHDX is created or opened to get a raw
 * handle, then attached to obtain a physical drive path of the form \\?\PhysicalDriveN. That is
 * the only path form InitialiseVHDX accepts; it adds an MBR partition, formats it as NTFS and
 * returns a volume GUID path. Volume paths and persistent volume IDs then feed the mount-point and
 * BitLocker methods. The BitLocker methods each open their own WMI scope and require exactly one
 * matching volume. Handles from CreateVHDX and OpenVHDX belong to the caller, who releases them
 * with CloseVHDX.
 */
using Microsoft.Win32.SafeHandles;
using System;
using System.IO;
using System.Management;
using System.Runtime.InteropServices;
using System.Security.AccessControl;
using System.Security.Principal;
using System.Text;
using System.Text.RegularExpressions;
using PrileRex.Core;
using PrileRex.Core.Internal;
using PrileRex.Core.Logging;
using PrileRex.Core.Utils;
using PrileRex.Core.VDS;
using System.Linq;
using System.Collections.Generic;
using System.Reflection;

namespace PrileRex.Core
{

    public static partial class VirtualDisk
    {

        #region Public Methods

        /// <summary>
        /// Attaches an open VHDX with no drive letter and a permanent lifetime, so it stays
        /// attached after its handle is closed. It then reports the disk's physical path and the
        /// first volume found on that disk.
        /// </summary>
        public static void AttachVHDX(IntPtr vhdHandle, out string physicalDiskPath, out string volumeName)
        {
            physicalDiskPath = null;
            volumeName = null;

            var attachParams = new NativeMethods.AttachVirtualDiskParameters { version = NativeMethods.AttachVirtualDiskVersion.ATTACH_VIRTUAL_DISK_VERSION_1 };

            // A nonzero return is a Win32 error code, shown in hex in the exception.
            var ret = NativeMethods.AttachVirtualDisk(vhdHandle, IntPtr.Zero, NativeMethods.AttachVirtualDiskFlag.ATTACH_VIRTUAL_DISK_FLAG_NO_DRIVE_LETTER | NativeMethods.AttachVirtualDiskFlag.ATTACH_VIRTUAL_DISK_FLAG_PERMANENT_LIFETIME, 0, ref attachParams, IntPtr.Zero);
            if (ret != 0)
            {
                throw new Exception("Failed to attach VHD. Error : 0x" + ret.ToString("X"));
            }

            // The buffer holds 260 characters, and the same number is passed as the size, which
            // the call may update.
            var pathSize = 260;
            var physicalPathName = new StringBuilder(pathSize);

            ret = NativeMethods.GetVirtualDiskPhysicalPath(vhdHandle, ref pathSize, physicalPathName);
            if (ret != 0)
            {
                throw new Exception("Failed to find physical VHD path. Error : 0x" + ret.ToString("X"));
            }

            // For example, a path such as \\.\PhysicalDrive3 has '.' at index 2 and becomes
            // \\?\PhysicalDrive3, the prefix InitialiseVHDX checks for.
            if (physicalPathName.Length > 2) //Replace \\ with \\? (some localisations fail on self mounted VHD when path name has \\ format
            {
                physicalPathName[2] = '?';
            }

            physicalDiskPath = physicalPathName.ToString();

            // The first run of digits is taken as the drive number, so \\?\PhysicalDrive3 gives 3.
            // A path with no digits yields an empty match, which fails the parse and throws.
            if (!int.TryParse(Regex.Match(physicalDiskPath.ToString(), @"\d+").Value, out var physicalDriveNo))
            {
                throw new Exception("Failed to find physical VHD drive number");
            }

            // This may be null, because findVhdVolumePath returns null when no volume reports this
            // device number, as on a disk that is not yet partitioned.
            volumeName = findVhdVolumePath(physicalDriveNo);
        }

        /// <summary>
        /// Detaches by file name rather than by an existing handle. It opens its own handle,
        /// detaches, and closes that handle in finally even when the detach fails.
        /// </summary>
        public static void DetachVHDX(string virtualDiskFileName)
        {
            // OpenVHDX throws on failure, so the finally block only ever runs with a handle that
            // was opened.
            var vhdHandle = OpenVHDX(virtualDiskFileName);
            try
            {
                var ret = NativeMethods.DetachVirtualDisk(vhdHandle, NativeMethods.DetachVirtualDiskFlag.DETACH_VIRTUAL_DISK_FLAG_NONE, 0);
                if (ret != 0)
                {
                    throw new Exception("Failed to detach VHDX. Error 0x" + ret.ToString("X"));
                }
            }
            finally
            {
                NativeMethods.CloseHandle(vhdHandle);
            }
        }

        /// <summary>
        /// Creates a new VHDX of sizeMB megabytes and returns the open handle, which the caller
        /// must close with CloseVHDX. For example, sizeMB 1024 gives a MaximumSize of 1024 × 1024 ×
        /// 1024 = 1,073,741,824 bytes.
        /// </summary>
        public static IntPtr CreateVHDX(string virtualDiskFileName, int sizeMB)
        {

            var vhdHandle = IntPtr.Zero;

            var vhdType = new NativeMethods.VirtualStorageType
            {
                deviceId = NativeMethods.VIRTUAL_STORAGE_TYPE_DEVICE_VHDX,
                vendorId = NativeMethods.VIRTUAL_STORAGE_TYPE_VENDOR_MICROSOFT
            };

            var accessMask = NativeMethods.VirtualDiskAccessMask.VIRTUAL_DISK_ACCESS_NONE;
            var flags = NativeMethods.CreateVirtualDiskFlag.CREATE_VIRTUAL_DISK_FLAG_NONE;
            // A fresh GUID on each call gives every new disk its own unique ID.
            var guid = Guid.NewGuid();

            // sizeMB is cast to ulong before multiplying, so large sizes do not overflow int
            // arithmetic. 0x200000 is a 2 MiB block, and 0x200 is 512 bytes for both the logical
            // and physical sector. With no parent or source path, the disk starts empty rather
            // than as a differencing disk or a copy.
            var parameters = new NativeMethods.CreateVirtualDiskParameters
            {
                version = NativeMethods.CreateVirtualDiskVersion.CREATE_VIRTUAL_DISK_VERSION_2,
                version2 = new NativeMethods.CreateVirtualDiskParametersV2
                {
                    UniqueId = guid,
                    MaximumSize = (ulong)sizeMB * 1024 * 1024,
                    BlockSizeInBytes = 0x200000,
                    SectorSizeInBytes = 0x200,
                    PhysicalSectorSizeInBytes = 0x200,
                    ParentPath = null,
                    SourcePath = null,
                    OpenFlags = NativeMethods.OpenVirtualDiskFlag.OPEN_VIRTUAL_DISK_FLAG_NONE,
                    ParentVirtualStorageType = new NativeMethods.VirtualStorageType
                    {
                        deviceId = 0,
                        vendorId = NativeMethods.VIRTUAL_STORAGE_TYPE_VENDOR_UNKNOWN
                    },
                    SourceVirtualStorageType = new NativeMethods.VirtualStorageType
                    {
                        deviceId = 0,
                        vendorId = NativeMethods.VIRTUAL_STORAGE_TYPE_VENDOR_UNKNOWN
                    },
                    ResiliencyGuid = new Guid()
                }
            };


            var ret = NativeMethods.CreateVirtualDisk(
                ref vhdType,
                virtualDiskFileName,
                accessMask,
                IntPtr.Zero,
                flags,
                0,
                ref parameters,
                IntPtr.Zero,
                out vhdHandle);

            // On a nonzero return the error code is thrown and no handle is handed back.
            if (ret != 0)
            {
                throw new Exception("Failed to Create VHDX. Error 0x" + ret.ToString("X"));
            }

            return vhdHandle;
        }

        /// <summary>
        /// Opens an existing VHDX with full access and returns the raw handle. The caller owns it
        /// and must release it with CloseVHDX, as DetachVHDX does through the same CloseHandle
        /// call.
        /// </summary>
        public static IntPtr OpenVHDX(string virtualDiskFileName)
        {
            var ret = 0;

            var openParameters = new NativeMethods.OpenVirtualDiskParameters { version = NativeMethods.OpenVirtualDiskVersion.OPEN_VIRTUAL_DISK_VERSION_1, version1 = new NativeMethods.OpenVirtualDiskParametersV1 { rwDepth = 1 } };

            var vhdType = new NativeMethods.VirtualStorageType { deviceId = NativeMethods.VIRTUAL_STORAGE_TYPE_DEVICE_VHDX, vendorId = NativeMethods.VIRTUAL_STORAGE_TYPE_VENDOR_MICROSOFT };
            var phVhd = IntPtr.Zero;
            ret = NativeMethods.OpenVirtualDisk(ref vhdType, virtualDiskFileName, NativeMethods.VirtualDiskAccessMask.VIRTUAL_DISK_ACCESS_ALL, NativeMethods.OpenVirtualDiskFlag.OPEN_VIRTUAL_DISK_FLAG_NONE, ref openParameters, ref phVhd);
            if (ret != 0)
            {
                throw new Exception("Failed to Open VHDX. Error 0x" + ret.ToString("X"));
            }

            return phVhd;
        }

        /// <summary>
        /// Only closes the handle and does not detach, so a disk attached with a permanent lifetime
        /// stays attached.
        /// </summary>
        public static void CloseVHDX(IntPtr vhdHandle)
        {
            NativeMethods.CloseHandle(vhdHandle);
        }

        /// <summary>
        /// Partitions and formats an attached disk that VDS still lists as unallocated, and returns
        /// the new volume's GUID path. Only a path starting with \\?\PhysicalDrive, in any case, is
        /// accepted, which matches what AttachVHDX produces.
        /// </summary>
        public static string InitialiseVHDX(string physicalPath, int sizeMB, string volumeLabel)
        {
            if (!physicalPath.StartsWith(@"\\?\PhysicalDrive", StringComparison.OrdinalIgnoreCase))
            {
                throw new Exception("Incorrect physicalDrive path format specified");
            }

            // The 32-bit and 64-bit helpers differ only in the interface used to read disk
            // properties. The choice follows OSDetection.Is64BitProcess.
            if (OSDetection.Is64BitProcess)
            {
                InitialiseDisk64(physicalPath, out var vdsAdvancedDisk, out var vdsPack);
                return CreatePartitionAndFormat(sizeMB, volumeLabel, vdsAdvancedDisk, vdsPack);
            }
            else
            {
                InitialiseDisk32(physicalPath, out var vdsAdvancedDisk, out var vdsPack);
                return CreatePartitionAndFormat(sizeMB, volumeLabel, vdsAdvancedDisk, vdsPack);
            }
        }
        /// <summary>
        /// Adds Allow full-control rules to the file's existing access list and writes the list
        /// back. The first rule is added on every system, ALL_APPLICATION_PACKAGES is added when
        /// OSDetection reports Windows 8 or 8.1 and above, and ALL_RESTRICTED_APPLICATION_PACKAGES
        /// is added only for 8.1 and above.
        /// </summary>
        public static void SetVHDXPermissions(string fileName)
        {
            var fSecurity = File.GetAccessControl(fileName);

            // S-1-1-0 is the well-known Everyone SID.
            fSecurity.AddAccessRule(new FileSystemAccessRule(new SecurityIdentifier("S-1-1-0"), FileSystemRights.FullControl, AccessControlType.Allow));

            var os = new OSDetection();

            if (os.IsWindows8 || os.IsWindows81OrAbove)
            {
                fSecurity.AddAccessRule(new FileSystemAccessRule(new SecurityIdentifier("S-1-15-2-1")/*ALL_APPLICATION_PACKAGES*/, FileSystemRights.FullControl, AccessControlType.Allow));
            }

            if (os.IsWindows81OrAbove)
            {
                fSecurity.AddAccessRule(new FileSystemAccessRule(new SecurityIdentifier("S-1-15-2-2")/*ALL_RESTRICTED_APPLICATION_PACKAGES*/, FileSystemRights.FullControl, AccessControlType.Allow));
            }

            // The rules added above live only in the in-memory security object until this call
            // writes them to the file.
            File.SetAccessControl(fileName, fSecurity);
        }

        /// <summary>
        /// This is the progress callback for ProtectVolume, which receives the encryption
        /// percentage on each poll.
        /// </summary>
        public delegate void ConversionStatus(int percent);
        //        Provide an alternative ProtectionStatus enum to disguise usage of painful Bitlocker ProtectionStatus enum

        public enum ProtectionStatus
        {
            /// <summary>
            /// GetVolumeStatus maps the WMI ProtectionStatus values 0, 1 and 2 to these three
            /// members in order.
            /// </summary>
            NotProtected,
            Unlocked,
            Locked
        }

        //        Protect volume with Bitlocker - Passphrase Protection Only

        public static Guid ProtectVolume(string volumePath, string unlockCode, ConversionStatus conversionStatus = null)
        {
            // Starts BitLocker with a passphrase protector on a volume that is not yet protected,
            // then returns its persistent ID. Backslashes and single quotes in the path are
            // escaped for the WQL string literal, so a path such as \\?\Volume{...}\ is sent with
            // each backslash doubled.
            var queryString =
                $"SELECT DeviceId, ProtectionStatus FROM Win32_EncryptableVolume WHERE DeviceId='{volumePath.Replace("\\", "\\\\").Replace("'", "\\'")}'";


            // Every BitLocker method here builds this same scope in the MicrosoftVolumeEncryption
            // namespace with impersonation.
            var scope = new ManagementScope(new ManagementPath
            {
                NamespacePath = @"\ROOT\CIMV2\Security\MicrosoftVolumeEncryption",
                ClassName = "Win32_EncryptableVolume"
            },
        new ConnectionOptions
        {
            Impersonation = ImpersonationLevel.Impersonate
        });

            using (var searcher = new ManagementObjectSearcher(scope, new ObjectQuery(queryString)))
            using (var driveQueryResults = searcher.Get())
            {
                // Exactly one match is required. Zero or several matches both end in the
                // "Incorrect volume count" exception.
                var volumeCount = driveQueryResults.Count;
                if (volumeCount == 1)
                {
                    var volumeObject = driveQueryResults.OfType<ManagementObject>().FirstOrDefault();
                    // 0 is the value GetVolumeStatus treats as NotProtected. Any other value,
                    // including an unlocked protected volume, throws "Volume already protected".
                    if ((uint) volumeObject["ProtectionStatus"] == 0)
                    {
                        //Not protected

                        var result =
                            (uint) volumeObject.InvokeMethod("ProtectKeyWithPassphrase", new object[] {"", unlockCode, ""});
                        // A nonzero result is the WMI method's error code. The passphrase
                        // protector is added before encryption is started.
                        if (result != 0)
                        {
                            throw new Exception("Failed to protect volume key. Error Code 0x" + result.ToString("X"));
                        }

                        // Encrypt is called with fixed arguments. If it fails, this method does
                        // not remove the protector added above.
                        result = (uint) volumeObject.InvokeMethod("Encrypt", new object[] {6u, 1});
                        if (result != 0)
                        {
                            throw new Exception("Failed to protect volume. Error Code 0x" + result.ToString("X"));
                        }

                        uint conversionStatusValue;
                        do
                        {
                            // InvokeMethod writes GetConversionStatus's output parameters back
                            // into this array. After the call, index 0 holds the conversion status
                            // and index 1 the percentage, while the sixth element is passed in as
                            // 0.
                            var args = new object[] { null, null, null, null, null, 0 };
                            result = (uint) volumeObject.InvokeMethod("GetConversionStatus", args);
                            // A failed status query is logged and leaves the loop without
                            // throwing, so ProtectVolume still returns the ID while encryption may
                            // be unfinished.
                            if (result != 0)
                            {
                                Logger.CLogger.Log(
                                    "Failed to query volume status. Error Code 0x" + result.ToString("X"), LoggingSeverity.Error,
                                    "ProtectVolume");
                                break;
                            }
                            conversionStatusValue = (uint)args[0];
                            var percent = (uint) args[1];
                            if (conversionStatus != null)
                            {
                                conversionStatus((int)percent);
                            }
                        } while (conversionStatusValue == 2);
                    }
                    else
                    {
                        throw new Exception("Volume already protected");
                    }
                }
                else
                {
                    throw new Exception($"Incorrect volume count detected : {volumeCount}");
                }
            }

            // The persistent ID is read by a second, separate WQL query on the same path.
            return GetVolumePersistentId(volumePath);
        }

        //        Unlock volume protected with Bitlocker

        public static void UnlockVolume(Guid persistentVolumeId, string unlockCode, bool throwIfNotLocked)
        {
            // Unlocks a volume found by persistent ID. If the volume is not locked, it does
            // nothing unless throwIfNotLocked is set. The tripled braces emit literal braces
            // around Guid.ToString()'s plain form, giving '{xxxxxxxx-...}' in the query.
            var queryString =
                $"SELECT DeviceId, ProtectionStatus, PersistentVolumeId FROM Win32_EncryptableVolume WHERE PersistentVolumeId='{{{persistentVolumeId.ToString()}}}'";

            var scope = new ManagementScope(new ManagementPath
            {
                NamespacePath = @"\ROOT\CIMV2\Security\MicrosoftVolumeEncryption",
                ClassName = "Win32_EncryptableVolume"
            },
                new ConnectionOptions
                {
                    Impersonation = ImpersonationLevel.Impersonate
                });

            using (var searcher = new ManagementObjectSearcher(scope, new ObjectQuery(queryString)))
            using (var driveQueryResults = searcher.Get())
            {
                var volumeCount = driveQueryResults.Count;
                // Zero matches get their own message, and more than one falls through to the count
                // exception below.
                if (volumeCount == 0)
                {
                    throw new Exception($"Could not locate persistentVolumeId : {persistentVolumeId}");
                }

                if (volumeCount == 1)
                {
                    var volumeObject = driveQueryResults.OfType<ManagementObject>().FirstOrDefault();
                    // 2 is the value GetVolumeStatus maps to Locked. Unlocked and unprotected
                    // volumes both go to the throwIfNotLocked branch.
                    if ((uint) volumeObject["ProtectionStatus"] == 2)
                    {
                        //Locked volume

                        Logger.CLogger.Log("Bitlocker : Unlocking this volume ...", "UnlockVolume");

                        // The passphrase is the only argument, and a nonzero result throws with
                        // its code in hex.
                        var result = (uint) volumeObject.InvokeMethod("UnlockWithPassphrase", new object[] { unlockCode });
                        if (result != 0)
                        {
                            throw new Exception("Failed to unlock volume. Error Code 0x" + result.ToString("X"));
                        }
                    }
                    else if (throwIfNotLocked)
                    {
                        throw new Exception("Volume not locked");
                    }
                }
                else
                {
                    throw new Exception($"Incorrect volume count detected : {volumeCount}");
                }
            }
        }

        /// <summary>
        /// Reads ProtectionStatus for one volume by persistent ID and converts it to the local
        /// enum. Zero or several matches throw, as does any value other than 0, 1 or 2.
        /// </summary>
        public static ProtectionStatus GetVolumeStatus(Guid persistentVolumeId)
        {
            var queryString =
                $"SELECT DeviceId, ProtectionStatus, PersistentVolumeId FROM Win32_EncryptableVolume WHERE PersistentVolumeId='{{{persistentVolumeId.ToString()}}}'";

            var scope = new ManagementScope(new ManagementPath
            {
                NamespacePath = @"\ROOT\CIMV2\Security\MicrosoftVolumeEncryption",
                ClassName = "Win32_EncryptableVolume"
            },
                new ConnectionOptions
                {
                    Impersonation = ImpersonationLevel.Impersonate
                });

            using (var searcher = new ManagementObjectSearcher(scope, new ObjectQuery(queryString)))
            using (var driveQueryResults = searcher.Get())
            {
                var volumeCount = driveQueryResults.Count;
                if (volumeCount == 1)
                {
                    var volumeObject = driveQueryResults.OfType<ManagementObject>().FirstOrDefault();
                    // The boxed WMI value is unboxed as uint first, because casting a boxed uint
                    // straight to int would throw InvalidCastException.
                    var status = (int)(uint)volumeObject["ProtectionStatus"];
                    if (status == 0)
                    {
                        return ProtectionStatus.NotProtected;
                    }

                    if (status == 1)
                    {
                        return ProtectionStatus.Unlocked;
                    }

                    if (status == 2)
                    {
                        return ProtectionStatus.Locked;
                    }

                    throw new Exception($"Unknown volume status : {status}");
                }
                else
                {
                    throw new Exception($"Incorrect volume count detected : {volumeCount}");
                }
            }
        }

        /// <summary>
        /// Looks up a volume by its device path, escaped as in ProtectVolume, and returns its
        /// persistent ID. It returns Guid.Empty when WMI reports a null or empty ID, and no match
        /// or several matches throw with different messages.
        /// </summary>
        public static Guid GetVolumePersistentId(string volumePath)
        {
            var queryString =
                $"SELECT DeviceId, PersistentVolumeId FROM Win32_EncryptableVolume WHERE DeviceId='{volumePath.Replace("\\", "\\\\").Replace("'", "\\'")}'";

            var scope = new ManagementScope(new ManagementPath
            {
                NamespacePath = @"\ROOT\CIMV2\Security\MicrosoftVolumeEncryption",
                ClassName = "Win32_EncryptableVolume"
            },
        new ConnectionOptions
        {
            Impersonation = ImpersonationLevel.Impersonate
        });

            using (var searcher = new ManagementObjectSearcher(scope, new ObjectQuery(queryString)))
            using (var driveQueryResults = searcher.Get())
            {
                var volumeCount = driveQueryResults.Count;
                if (volumeCount == 0)
                {
                    throw new Exception($"Could not locate volume : {volumePath}");
                }

                if (volumeCount == 1)
                {
                    var volumeObject = driveQueryResults.OfType<ManagementObject>().FirstOrDefault();
                    var persistentEncryptableId = (string)volumeObject["PersistentVolumeId"];
                    // new Guid accepts the braced string form, so the WMI value parses without
                    // trimming.
                    return string.IsNullOrEmpty(persistentEncryptableId)
                        ? Guid.Empty
                        : new Guid(persistentEncryptableId);
                }

                throw new Exception($"Multiple volumes detected : {volumePath} : {volumeCount}");
            }
        }

        /// <summary>
        /// Optionally deletes every mount point the volume has, then mounts it at mountPoint and
        /// returns the native call's success flag. Deletion happens first, so if the final call
        /// fails the volume is left with none of its old mount points.
        /// </summary>
        public static bool SetVolumeMountPoint(string volumePath, string mountPoint, bool removeExisting)
        {
            if (removeExisting)
            {
                foreach (var existingMountPoint in GetVolumeMountPoints(volumePath))
                {
                    // The return value is ignored, so one failed delete does not stop the others.
                    NativeMethods.DeleteVolumeMountPoint(existingMountPoint);
                }
            }

            // The mount point comes first, then the volume name.
            return NativeMethods.SetVolumeMountPoint(mountPoint, volumePath);
        }

        /// <summary>
        /// Returns every path the volume is mounted at, drive-letter roots included. It first tries
        /// a 260-character buffer; on any failure it retries once with returnLength characters, and
        /// a second failure throws.
        /// </summary>
        public static string[] GetVolumeMountPoints(string volumePath)
        {
            var names = new char[260];
            if (!NativeMethods.GetVolumePathNamesForVolumeName(volumePath, names, (uint)names.Length, out var returnLength))
            {
                names = new char[returnLength];
                if (!NativeMethods.GetVolumePathNamesForVolumeName(volumePath, names, (uint)names.Length, out returnLength))
                {
                    throw new Exception("Failed to reteive volume mount points");
                }
            }

            var mountPoint = new List<string>();
            
            // The buffer holds null-separated names followed by unused null characters. For
            // example, C:\ NUL E:\mnt\ NUL NUL splits into C:\, E:\mnt\ and empty strings, and the
            // empties are dropped.
            foreach (var d in new string(names).Split('\0'))
            {
                if (d.Length > 0)
                {
                    mountPoint.Add(d);
                }
            }

            return mountPoint.ToArray();
        }


        #endregion
        #region Static Methods

        /// <summary>
        /// Creates one MBR partition covering almost all of the disk prepared by
        /// InitialiseDisk32/64 and waits for it. It then formats the pack's first volume as NTFS
        /// and returns that volume's first GUID path. Each asynchronous step is checked twice: the
        /// Wait call's own HRESULT and the operation result it reports.
        /// </summary>
        private static string CreatePartitionAndFormat(int sizeMB, string volumeLabel, IVdsAdvancedDisk vdsAdvancedDisk, IVdsPack vdsPack)
        {
            IVdsAsync async = null;
            // bootIndicator true marks the partition active.
            VdsCreatePartitionParameters partitionParameters = new VdsCreatePartitionParameters
            {
                style = VdsPartitionStyle.MBR,
                MbrPartInfo = new partition
                {
                    partitionType = 6,//PARTITION_HUGE
                    bootIndicator = true
                }
            };

            // For example, sizeMB 100 gives 97 × 1,048,576 = 101,711,872 bytes, which is below 4
            // GiB, so the offset is 0x10000 (64 KiB). sizeMB 5000 gives 5,239,734,272 bytes, so
            // the offset is 0x100000 (1 MiB). sizeMB must be at least 3, because a negative
            // difference wraps to a huge ulong.
            var partitionSize = (ulong)(sizeMB - 3 /*reserved 3MB*/) * 1024 * 1024;
            var offset = (ulong)(partitionSize < 0x100000000UL ? 0x10000 : 0x100000);

            int vdsReturn;
            // A negative HRESULT means failure, and async is only usable after success.
            if (vdsAdvancedDisk.CreatePartition(offset, partitionSize, ref partitionParameters, out async) < 0)
            {
                throw new Exception("Failed to create virtual disk partition");
            }

            if (async.Wait(out vdsReturn, out var _) < 0 || vdsReturn < 0)
            {
                throw new Exception("Failed to create virtual disk partition");
            }

            if (vdsPack.QueryVolumes(out var vdsVolumeEnum) < 0)
            {
                throw new Exception("Failed to query virtual disk volume enumerator");
            }

            // The first volume returned is taken as the new partition's volume, since the pack was
            // created just before with this single disk.
            if (vdsVolumeEnum.Next(1, out var unknownVolume, out var _) < 0)
            {
                throw new Exception("Failed to enumerate virtual disk partition");
            }

            // After the 4096-byte allocation unit, the arguments are force false, quick format
            // true and compression false.
            if (((IVdsVolumeMF)unknownVolume).Format(VdsFileSystemType.NTFS, volumeLabel, 4096, false, true, false, out async) < 0)
            {
                throw new Exception("Failed to format virtual disk partition");
            }

            if (async.Wait(out vdsReturn, out var _) < 0 || vdsReturn < 0)
            {
                throw new Exception("Failed to format virtual disk partition.");
            }


            // The same COM object is cast to IVdsVolumeMF3 to read its GUID paths, and only the
            // first one is returned.
            if (((IVdsVolumeMF3)unknownVolume).QueryVolumeGuidPathnames(out var path, out var _) < 0)
            {
                throw new Exception("Failed to query volume path");
            }

            return path[0];
        }
        /// <summary>
        /// Finds the named disk among the disks VDS lists as unallocated, picks a software
        /// provider, creates a new pack and adds the disk to it as MBR. The out values are assigned
        /// only at the end, so they stay null if any step throws.
        /// </summary>
        private static void InitialiseDisk32(string physicalPath, out IVdsAdvancedDisk vdsAdvancedDisk, out IVdsPack vdsPack)
        {
            vdsAdvancedDisk = null;
            vdsPack = null;

            var vdsService = CreateVdsService();

            // Reenumeration lets VDS discover a disk attached moments before, so the unallocated
            // query below can list it.
            var vdsReturn = vdsService.Reenumerate();
            if (vdsReturn < 0)
            {
                throw new Exception("Failed to reenumerate available disks. Error : 0x" + vdsReturn.ToString("X"));
            }

            vdsReturn = vdsService.QueryUnallocatedDisks(out var disks);
            if (vdsReturn < 0)
            {
                throw new Exception("Failed to enumerate available disks. Error : 0x" + vdsReturn.ToString("X"));
            }

            IVdsAdvancedDisk diskAvanced = null;
            var diskId = Guid.Empty;
            // Next returns 0 while it yields an item, and any other value ends the walk. A disk
            // that is already allocated is never listed here, so it leads to the exception below.
            while (disks.Next(1, out var unknownDisk, out var _) == 0)
            {
                vdsReturn = ((IVdsDisk32)unknownDisk).GetProperties(out var properties);
                if (vdsReturn < 0)
                {
                    throw new Exception("Failed to enumerate available disks. Error : 0x" + vdsReturn.ToString("X"));
                }

                // The disk name is compared case-insensitively against the \\?\PhysicalDriveN path
                // passed in.
                if (properties.Name.Equals(physicalPath, StringComparison.OrdinalIgnoreCase))
                {
                    diskAvanced = unknownDisk as IVdsAdvancedDisk;
                    diskId = properties.Id;
                    break;
                }
            }

            if (diskAvanced == null)
            {
                throw new Exception("Failed to locate unallocated virtual disk");
            }

            // The first software provider whose flags include the contiguous-volume-space flag is
            // used. If no provider has that flag, the method throws.
            vdsReturn = vdsService.QueryProviders(VdsProviderMask.Software, out var vdsProvider);
            if (vdsReturn < 0)
            {
                throw new Exception("Failed to query disk providors. Error : 0x" + vdsReturn.ToString("X"));
            }

            IVdsSwProvider providerSw = null;

            while (vdsProvider.Next(1, out var unknownProvider, out var _) == 0)
            {
                vdsReturn = ((IVdsProvider)unknownProvider).GetProperties(out var vdsProviderProperties);
                if (vdsReturn < 0)
                {
                    throw new Exception("Failed to enumerate available providors. Error : 0x" + vdsReturn.ToString("X"));
                }

                if ((vdsProviderProperties.Flags & VdsProviderFlag.VDS_PF_VOLUME_SPACE_MUST_BE_CONTIGUOUS) != 0)
                {
                    providerSw = unknownProvider as IVdsSwProvider;
                    break;
                }
            }

            if (providerSw == null)
            {
                throw new Exception("Failed to locate providor virtual disk");
            }

            vdsReturn = providerSw.CreatePack(out var providerPack);
            if (vdsReturn < 0)
            {
                throw new Exception("Failed to create virtual disk pack");
            }

            // The disk is added by the ID taken from its matched properties, with MBR style and
            // not as a hot spare.
            vdsReturn = providerPack.AddDisk(diskId, VdsPartitionStyle.MBR, false);
            if (vdsReturn < 0)
            {
                throw new Exception("Failed to add virtual disk MBR");
            }

            vdsPack = providerPack;
            vdsAdvancedDisk = diskAvanced;
        }
        /// <summary>
        /// Mirrors InitialiseDisk32 step for step for 64-bit processes. Again, the out values stay
        /// null if any step throws.
        /// </summary>
        private static void InitialiseDisk64(string physicalPath, out IVdsAdvancedDisk vdsAdvancedDisk, out IVdsPack vdsPack)
        {
            vdsAdvancedDisk = null;
            vdsPack = null;

            var vdsService = CreateVdsService();

            var vdsReturn = vdsService.Reenumerate();
            if (vdsReturn < 0)
            {
                throw new Exception("Failed to reenumerate available disks. Error : 0x" + vdsReturn.ToString("X"));
            }

            vdsReturn = vdsService.QueryUnallocatedDisks(out var disks);
            if (vdsReturn < 0)
            {
                throw new Exception("Failed to enumerate available disks. Error : 0x" + vdsReturn.ToString("X"));
            }

            IVdsAdvancedDisk diskAvanced = null;
            var diskId = Guid.Empty;
            while (disks.Next(1, out var unknownDisk, out var _) == 0)
            {
                // This cast is the only difference from InitialiseDisk32.
                vdsReturn = ((IVdsDisk64)unknownDisk).GetProperties(out var properties);
                if (vdsReturn < 0)
                {
                    throw new Exception("Failed to enumerate available disks. Error : 0x" + vdsReturn.ToString("X"));
                }

                if (properties.Name.Equals(physicalPath, StringComparison.OrdinalIgnoreCase))
                {
                    diskAvanced = unknownDisk as IVdsAdvancedDisk;
                    diskId = properties.Id;
                    break;
                }
            }

            if (diskAvanced == null)
            {
                throw new Exception("Failed to locate unallocated virtual disk");
            }

            vdsReturn = vdsService.QueryProviders(VdsProviderMask.Software, out var vdsProvider);
            if (vdsReturn < 0)
            {
                throw new Exception("Failed to query disk providors. Error : 0x" + vdsReturn.ToString("X"));
            }

            IVdsSwProvider providerSw = null;

            while (vdsProvider.Next(1, out var unknownProvider, out var _) == 0)
            {
                vdsReturn = ((IVdsProvider)unknownProvider).GetProperties(out var vdsProviderProperties);
                if (vdsReturn < 0)
                {
                    throw new Exception("Failed to enumerate available providors. Error : 0x" + vdsReturn.ToString("X"));
                }

                if ((vdsProviderProperties.Flags & VdsProviderFlag.VDS_PF_VOLUME_SPACE_MUST_BE_CONTIGUOUS) != 0)
                {
                    providerSw = unknownProvider as IVdsSwProvider;
                    break;
                }
            }

            if (providerSw == null)
            {
                throw new Exception("Failed to locate providor virtual disk");
            }

            vdsReturn = providerSw.CreatePack(out var providerPack);
            if (vdsReturn < 0)
            {
                throw new Exception("Failed to create virtual disk pack");
            }

            vdsReturn = providerPack.AddDisk(diskId, VdsPartitionStyle.MBR, false);
            if (vdsReturn < 0)
            {
                throw new Exception("Failed to add virtual disk MBR");
            }

            vdsPack = providerPack;
            vdsAdvancedDisk = diskAvanced;
        }

        /// <summary>
        /// Walks every volume on the system and returns the GUID path, with its trailing backslash,
        /// of the first one whose storage device number equals vhdPhysicalDrive. It returns null if
        /// none matches.
        /// </summary>
        private static string findVhdVolumePath(int vhdPhysicalDrive)
        {
            var driveName = new StringBuilder(260);
            var searchHandle = NativeMethods.FindFirstVolume(driveName, (uint)driveName.Capacity);

            var driveFound = false;

            var returnLength = 0U;
            var deviceInformation = new NativeMethods.STORAGE_DEVICE_NUMBER();

            IntPtr hDriveRoot;

            do
            {
                // A copy is trimmed so that driveName keeps its trailing backslash for the return
                // value. With the backslash, CreateFile would open the volume's root directory
                // instead of the volume itself.
                var driveLetter = new StringBuilder(driveName.ToString());
                var lastChar = driveLetter.Length - 1;
                if (driveLetter[lastChar] == '\\')
                {
                    driveLetter.Length -= 1;
                }

                // Access 0 opens the volume only for queries such as the device-number control
                // code, which needs no read rights.
                hDriveRoot = NativeMethods.CreateFile(driveLetter.ToString(), 0,
                    NativeMethods.FileShareFlags.FILE_SHARE_READ | NativeMethods.FileShareFlags.FILE_SHARE_WRITE,
                    IntPtr.Zero, NativeMethods.CreateDispositionFlags.OPEN_EXISTING, 0, IntPtr.Zero);

                // Inside a do-while, continue jumps to the FindNextVolume condition, so a volume
                // that cannot be opened is skipped rather than ending the search.
                if (hDriveRoot == NativeMethods.INVALID_HANDLE_VALUE)
                {
                    continue;
                }

                // The reply's deviceNumber is the N of the PhysicalDriveN disk that holds the
                // volume, which is what gets compared with the number parsed in AttachVHDX.
                NativeMethods.DeviceIoControl(hDriveRoot,
                    NativeMethods.IO_CONTROL_CODE.STORAGE_DEVICE_NUMBER,
                    IntPtr.Zero, 0,
                    ref deviceInformation, (uint)Marshal.SizeOf(deviceInformation),
                    ref returnLength,
                    IntPtr.Zero);

                // The handle is closed before the comparison, so every opened volume handle is
                // released whether or not it matches.
                NativeMethods.CloseHandle(hDriveRoot);

                if (deviceInformation.deviceNumber != vhdPhysicalDrive)
                {
                    continue;
                }
                driveFound = true;
                break;
            } while (NativeMethods.FindNextVolume(searchHandle, driveName, (uint)driveName.Capacity));

            // The search handle is closed on both the found and not-found paths.
            NativeMethods.FindVolumeClose(searchHandle);

            if (!driveFound)
            {
                return null;
            }

            return driveName.ToString();
        }
        /// <summary>
        /// Loads the VDS service through the loader COM class, waits until it is ready, refreshes
        /// it and returns it. Load and wait failures are turned into exceptions from their
        /// HRESULTs.
        /// </summary>
        private static IVdsService CreateVdsService()
        {
            VdsServiceLoader vdsLoader = new VdsServiceLoader();

            // A null machine name loads the service on the local computer.
            int hr = ((IVdsServiceLoader)vdsLoader).LoadService(null, out IVdsService vdsService);
            if (hr < 0)
            {
                Marshal.ThrowExceptionForHR(hr);
            }

            hr = vdsService.WaitForServiceReady();
            if (hr < 0)
            {
                Marshal.ThrowExceptionForHR(hr);
            }

            // Refresh updates VDS's view of disks before the callers enumerate them.
            vdsService.Refresh();

            return vdsService;
        }

        #endregion
    }
}
