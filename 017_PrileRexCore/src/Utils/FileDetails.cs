using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Security.Cryptography.Pkcs;
using System.Security.Cryptography.X509Certificates;
using PrileRex.Core.Internal;
using PrileRex.Core.Utils;
using static PrileRex.Core.Internal.NativeMethods;

namespace PrileRex.Core.Utils
{
    /// <summary>
    /// File deatils.
    /// </summary>
    public sealed class FileDetails
    {
        /// <summary>
        /// Controller method
        /// </summary>
        public static Func<String, IDisposable> ControllerHandler { get; set; }

        /// <summary>
        /// Gets a file name with path.
        /// </summary>
        /// <value>The name of the file.</value>
        public string FileName { get; }

        /// <summary>
        /// Gets a value indicating whether file exists.
        /// </summary>
        /// <value><c>true</c> if exists; otherwise, <c>false</c>.</value>
        public bool Exists { get; }

        /// <summary>
        ///     Gets the value containing the attributes for the current file or directory.
        /// </summary>
        public FileAttributes FileAttributes { get; }

        /// <summary>
        ///     Gets a UTC <see cref="T:System.DateTime" /> for when the current file or directory was last accessed.
        /// </summary>
        public DateTime LastAccessTimeUtc { get; }

        /// <summary>
        ///     Gets a UTC <see cref="T:System.DateTime" /> for when the current file or directory was last written
        ///     to.
        /// </summary>
        public DateTime LastWriteTimeUtc { get; }

        /// <summary>
        ///     Gets a UTC <see cref="T:System.DateTime" /> for when the current file or directory was created.
        /// </summary>
        public DateTime CreationTimeUtc { get; }

        /// <summary>
        /// Gets the file size.
        /// </summary>
        public long FileSize { get; }

        /// <summary>
        /// Gets description.
        /// </summary>
        public string FileDescription { get; }

        /// <summary>
        /// Gets copyright.
        /// </summary>
        public string FileCopyright { get; }

        /// <summary>
        /// Gets the result of cerificates signed check.
        /// </summary>
        public CertVerifyResult SignedResult { get; internal set; }

        /// <summary>
        /// Gets the certificates signed chain
        /// </summary>
        public IReadOnlyList<CertInfo> Certificates { get { return certificatesList; } }

        /// <summary>
        /// Gets the exception that may have occurred when verifying the signature(s).
        /// </summary>
        public Exception CertificateException { get; internal set; }

        /// <summary>
        /// Check if the file is microsoft signed
        /// </summary>
        /// <remarks>Certificate check will be performed if not already done.</remarks>
        /// <returns></returns>
        public bool IsMicrosoftSigned() => CertificateHelper.IsWindowsSignedBinary(this);

        /// <summary>
        /// Initializes a new instance of the <see cref="FileDetails"/> class.
        /// </summary>
        /// <param name="fileName">File name.</param>
        /// <param name="verifyCertificate">If set to <c>true</c> verify certificate.</param>
        /// <param name="localized">If set to <c>true</c> will not get internationalized file name/description.</param>
        /// <param name="legacyCertCheck">If true, will use the legacy cert check</param>
        public FileDetails(string fileName, bool verifyCertificate, bool localized = false, bool legacyCertCheck = false) : this(fileName, verifyCertificate, localized, legacyCertCheck, true)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="FileDetails"/> class.
        /// </summary>
        /// <param name="fileName">File name.</param>
        /// <param name="verifyCertificate">If set to <c>true</c> verify certificate.</param>
        /// <param name="localized">If set to <c>true</c> will not get internationalized file name/description.</param>
        /// <param name="legacyCertCheck">If true, will use the legacy cert check</param>
        /// <param name="revocationCheck">If true, will check if certificate is revoked</param>
        public FileDetails(string fileName, bool verifyCertificate, bool localized, bool legacyCertCheck, bool revocationCheck)
        {
            // Holds whatever the optional static ControllerHandler returned for this file name, so
            // the finally block can dispose it even when construction throws.
            IDisposable controllerDisposer = null;

            try
            {
                // ControllerHandler is invoked before any file access and may be null, in which
                // case nothing is acquired. Its disposable brackets the whole constructor,
                // including certificate checks.
                controllerDisposer = ControllerHandler?.Invoke(fileName);
                // These flags must be set before the verification methods below run, because
                // LegacyVerifyCertificate and InitializeWinTrustData read them when building
                // WinTrust structures.
                useLegacyCertCheck = legacyCertCheck;
                useRevocationCheck = revocationCheck;
                FileName = fileName;
                var fileInfo = new FileInfo(fileName);
                Exists = fileInfo.Exists;
                if (Exists)
                {
                    FileAttributes = fileInfo.Attributes;
                    LastAccessTimeUtc = fileInfo.LastAccessTimeUtc;
                    LastWriteTimeUtc = fileInfo.LastWriteTimeUtc;
                    FileSize = fileInfo.Length;
                    CreationTimeUtc = fileInfo.CreationTimeUtc;
                    // Both strings start as empty so the emptiness test after the native attempt
                    // behaves the same whether the native calls fail, find nothing, or throw.
                    FileDescription = string.Empty;
                    FileCopyright = string.Empty;

                    // Any exception from the native version-resource reading is swallowed; the
                    // FileVersionInfo fallback below then gets a chance.
                    try
                    {
                        // When localized is true, the native neutral-resource read is skipped
                        // entirely and the method goes straight to FileVersionInfo.
                        if (!localized)
                        {
                            // Try to get the description and/or copyright using method 1
                            var size = NativeMethods.GetFileVersionInfoSizeEx(NativeMethods.FILE_VER_FLAGS.FILE_VER_GET_NEUTRAL, fileName, out var _);
                            // GetFileVersionInfoSizeEx returns 0 when the file has no version
                            // resource or the call fails; no buffer is allocated in that case.
                            if (size > 0)
                            {
                                var buffer1 = new byte[size];
                                // The buffer must stay alive while VerQueryValue pointers into it
                                // are read, because those pointers address memory inside buffer1.
                                if (NativeMethods.GetFileVersionInfoEx(NativeMethods.FILE_VER_FLAGS.FILE_VER_GET_NEUTRAL, fileName, 0, size, buffer1))
                                {
                                    uint[] languages;
                                    // The Translation value is a sequence of 4-byte entries, each
                                    // holding two 16-bit values. length is the byte count
                                    // VerQueryValue reports.
                                    if (NativeMethods.VerQueryValue(buffer1, @"\VarFileInfo\Translation", out var ptr1, out var length))
                                    {
                                        // One uint per 4-byte entry. For example, 8 bytes give two
                                        // language keys.
                                        languages = new uint[length / 4];
                                        var index = 0;
                                        for (var i = 0; i < length; i += 4)
                                        {
                                            // The first 16-bit value goes into the high half and
                                            // the second into the low half. For example, 0x0012
                                            // followed by 0x0034 gives 0x00120034, which the X8
                                            // format below turns into the key "00120034". The
                                            // ushort casts keep sign extension from setting the
                                            // high bits.
                                            languages[index] = (uint)(ushort)System.Runtime.InteropServices.Marshal.ReadInt16(ptr1, i) << 16 | (ushort)System.Runtime.InteropServices.Marshal.ReadInt16(ptr1, i + 2);
                                            index++;
                                        }
                                    }
                                    else
                                    {
                                        // Used only when the Translation value cannot be queried:
                                        // three fixed keys are then tried in order.
                                        languages = new uint[] { 0x040904b0, 0x040904e4, 0x04090000 };
                                    }

                                    // Every key is tried and a later match overwrites an earlier
                                    // one, so the last language that has the string wins, not the
                                    // first.
                                    foreach (var key in languages)
                                    {
                                        // The key is formatted as eight uppercase hex digits to
                                        // form the StringFileInfo sub-block path; PtrToStringUni
                                        // reads the null-terminated UTF-16 string at the returned
                                        // pointer.
                                        if (NativeMethods.VerQueryValue(buffer1, $@"\StringFileInfo\{key:X8}\FileDescription", out var ptr3, out var _))
                                        {
                                            FileDescription = System.Runtime.InteropServices.Marshal.PtrToStringUni(ptr3);
                                        }
                                        if (NativeMethods.VerQueryValue(buffer1, $@"\StringFileInfo\{key:X8}\LegalCopyright", out var ptr4, out _))
                                        {
                                            FileCopyright = System.Runtime.InteropServices.Marshal.PtrToStringUni(ptr4);
                                        }
                                    }
                                }
                            }
                        }
                    }
                    catch
                    {
                        // Failed to get description using method 1
                    }

                    // If either string is still empty, FileVersionInfo replaces both, possibly
                    // discarding a value the native path did find. A missing field becomes an
                    // empty string rather than null.
                    if (localized || string.IsNullOrEmpty(FileDescription) || string.IsNullOrEmpty(FileCopyright))
                    {
                        // Try to get description using method 2
                        var fileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(fileName);
                        FileDescription = fileVersionInfo.FileDescription ?? string.Empty;
                        FileCopyright = fileVersionInfo.LegalCopyright ?? string.Empty;
                    }

                    // Nothing below runs unless the caller asked for verification, so SignedResult
                    // otherwise stays at its default.
                    if (verifyCertificate)
                    {
                        // Not signed until a check says otherwise: a check that fails part way
                        // (no catalog context, a hash call failing, or the signature functions
                        // missing altogether) must not leave the Success default behind.
                        SignedResult = CertVerifyResult.FileNotSigned;

                        // The legacy flag takes priority over OS detection; the static OS fields
                        // are not even initialized on this path.
                        if (useLegacyCertCheck)
                        {
                            LegacyVerifyCertificate();
                        }
                        else
                        {
                            // The OS check is computed once per process and cached in static
                            // fields, so every later instance reuses the first answer.
                            if (osDetection == null)
                            {
                                // Worked cases: major 5 counts as old, 6.1 counts as old, 6.2 and
                                // 10.0 do not.
                                osDetection = new OSDetection();
                                // 0.0 means not Windows: no Windows 7 API there, so the current path runs.
                                isWin7OrBefore = (osDetection.OSMajorVersion > 0 && osDetection.OSMajorVersion < 6) || (osDetection.OSMajorVersion == 6 && osDetection.OSMinorVersion < 2);
                            }

                            // The Windows 7 path may itself fall back to LegacyVerifyCertificate
                            // when CryptQueryObject fails for a reason other than the specific
                            // error code it checks.
                            if (isWin7OrBefore)
                            {
                                VerifyCertificateWin7();
                            }
                            else
                            {
                                VerifyCertificate();
                            }
                        }
                    }
                }
            }
            catch
            {
                // Exceptions, including the wrapped one thrown from VerifyCertificateWin7,
                // propagate to the caller unchanged; only the finally block runs first.
                throw;
            }
            finally
            {
                // Disposes the controller's object after all file and signature work, whether
                // construction succeeded or threw.
                controllerDisposer?.Dispose();
            }
        }

        /// <summary>
        /// Full Signed Certificate Chain checking
        /// </summary>
        private void LegacyVerifyCertificate()
        {
            // Declared outside the try so the finally block can close any WinTrust state left by
            // the last WinVerifyTrust call. StateData starts as zero so the close is skipped if
            // setup fails early.
            var trustData = new WinTrustData2() { StateData = IntPtr.Zero };
            var catalog = IntPtr.Zero;
            var catInfoContext = IntPtr.Zero;
            // All failures inside are recorded in CertificateException instead of being thrown,
            // leaving SignedResult at whatever it had reached.
            try
            {
                // Replaces any list left by an earlier path, for example when
                // VerifyCertificateWin7 falls back here.
                certificatesList = new List<CertInfo>();

                // Set up the WinTrust structure      
                trustData = new WinTrustData2
                {
                    StructSize = (uint)System.Runtime.InteropServices.Marshal.SizeOf(typeof(WinTrustData2)),

                    // Set the data not to show ANY UI
                    UIChoice = WinTrustDataUIChoice.None,

                    // Set the revocation checks to none
                    RevocationChecks = (WinTrustDataRevocationChecks)(uint)(useRevocationCheck ? 1 : 0),

                    // Tell WinVerifyTrust to verify the file
                    StateAction = WinTrustDataStateAction.Verify,

                    // Set default flags
                    ProvFlags = (WinTrustDataProvFlags)(uint)(WinTrustDataProvFlags.UseDefaultOsverCheck | (useRevocationCheck ? WinTrustDataProvFlags.RevocationCheckChain : WinTrustDataProvFlags.RevocationCheckNone)),

                    // Tell WinVerifyTrust that we should execute the verification
                    UIContext = WinTrustDataUIContext.Execute,

                    // We don't have any existing data
                    StateData = IntPtr.Zero
                };

                // Setup the file verification structure
                var trustInfo = new WINTRUST_FILE_INFO()
                {
                    cbStruct = System.Runtime.InteropServices.Marshal.SizeOf(typeof(WINTRUST_FILE_INFO)),
                    pcwszFilePath = FileName
                };

                // Setup our choice
                trustData.UnionChoice = WinTrustDataChoice.File;

                // Copy our info into unmanaged memory
                trustData.FileInfoPtr = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(System.Runtime.InteropServices.Marshal.SizeOf(typeof(WINTRUST_FILE_INFO)));
                // The file-info structure must be in unmanaged memory because WinTrustData2
                // carries only a pointer to it.
                System.Runtime.InteropServices.Marshal.StructureToPtr(trustInfo, trustData.FileInfoPtr, false);

                // Do the first check
                var certResult = WinVerifyTrust(IntPtr.Zero, WINTRUST_ACTION_GENERIC_VERIFY_V2, ref trustData);
                // The pointer is freed right after the call, so trustData.FileInfoPtr is dangling
                // from here on and must not be passed to WinVerifyTrust again.
                System.Runtime.InteropServices.Marshal.FreeCoTaskMem(trustData.FileInfoPtr);

                // Only an unsigned result triggers the catalog lookup; any other result, success
                // or failure, is treated as a direct embedded signature.
                if (certResult == CertVerifyResult.FileNotSigned)
                {
                    // The catalog admin handle obtained here is released in the finally block,
                    // after the catalog context that depends on it.
                    if (CryptCATAdminAcquireContext(out catalog, CRYPTO_CAT_CONTEXT_GUID, 0) == true)
                    {
                        // The stream is opened only to supply a handle for hashing and for the
                        // catalog member; it is closed when the using block ends.
                        using (FileStream fileStream = File.Open(FileName, FileMode.Open, FileAccess.Read, FileShare.Read))
                        {
                            var length = 0;
                            // The raw handle is valid only while fileStream is open, so every call
                            // that uses it sits inside the using block.
                            var ptr = fileStream.SafeFileHandle.DangerousGetHandle();
                            // The first hash call passes a null buffer so the API reports the
                            // needed size in length; the second call fills the buffer.
                            if (CryptCATAdminCalcHashFromFileHandle(ptr, ref length, null, 0) == true)
                            {
                                // length now holds the hash size in bytes reported by the sizing
                                // call.
                                var hash = new byte[length];

                                if (CryptCATAdminCalcHashFromFileHandle(fileStream.SafeFileHandle.DangerousGetHandle(), ref length, hash, 0) == true)
                                {
                                    // Builds the member tag as uppercase hex of the hash, two
                                    // characters per byte. For example, bytes 0x0A and 0xFF give
                                    // "0AFF".
                                    var tag = "";
                                    for (var i = 0; i < hash.Length; i++)
                                    {
                                        tag += hash[i].ToString("X2");
                                    }

                                    // Looks up a catalog containing this hash. A zero result means
                                    // no catalog lists the file, which leaves it unsigned.
                                    catInfoContext = CryptCATAdminEnumCatalogFromHash(catalog, hash, length, 0, IntPtr.Zero);
                                    if (catInfoContext != IntPtr.Zero)
                                    {
                                        var catInfo = new CATALOG_INFO();
                                        // The catalog file path comes back as a fixed char array
                                        // in catInfo; new string on that array becomes the catalog
                                        // path passed to WinTrust.
                                        if (CryptCATCatalogInfoFromContext(catInfoContext, out catInfo, 0) == true)
                                        {
                                            // Set up the WinTrust structure      
                                            trustData = new WinTrustData2
                                            {
                                                StructSize = (uint)System.Runtime.InteropServices.Marshal.SizeOf(typeof(WinTrustData2)),
                                                UIChoice = WinTrustDataUIChoice.None,
                                                RevocationChecks = (WinTrustDataRevocationChecks)(uint)(useRevocationCheck ? 1 : 0),
                                                StateAction = WinTrustDataStateAction.Verify,
                                                ProvFlags = (WinTrustDataProvFlags)(uint)(WinTrustDataProvFlags.UseDefaultOsverCheck | (useRevocationCheck ? WinTrustDataProvFlags.RevocationCheckChain : WinTrustDataProvFlags.RevocationCheckNone)),
                                                UIContext = WinTrustDataUIContext.Execute,
                                                StateData = IntPtr.Zero
                                            };

                                            // Setup the catalog verification structure
                                            var catalogTrustInfo = new WINTRUST_CATALOG_INFO()
                                            {
                                                cbStruct = System.Runtime.InteropServices.Marshal.SizeOf(typeof(WINTRUST_CATALOG_INFO)),
                                                dwCatalogVersion = 0,
                                                pcwszCatalogFilePath = new string(catInfo.wszCatalogFile),
                                                pcwszMemberTag = tag,
                                                pcwszMemberFilePath = FileName,
                                                hMemberFile = ptr,
                                                hCatAdmin = catalog,
                                                cbCalculatedFileHash = hash.Length
                                            };
                                            // The hash is copied into HGlobal memory because
                                            // WINTRUST_CATALOG_INFO points at it, and it is freed
                                            // right after the catalog check.
                                            catalogTrustInfo.pbCalculatedFileHash = System.Runtime.InteropServices.Marshal.AllocHGlobal(hash.Length);
                                            System.Runtime.InteropServices.Marshal.Copy(hash, 0, catalogTrustInfo.pbCalculatedFileHash, hash.Length);

                                            // Setup our choice
                                            trustData.UnionChoice = WinTrustDataChoice.Catalog;

                                            // Copy our info into unmanaged memory
                                            trustData.FileInfoPtr = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(System.Runtime.InteropServices.Marshal.SizeOf(typeof(WINTRUST_CATALOG_INFO)));
                                            // Same unmanaged copy as for the direct check, but
                                            // holding the catalog structure; UnionChoice tells
                                            // WinVerifyTrust which structure the pointer refers
                                            // to.
                                            System.Runtime.InteropServices.Marshal.StructureToPtr(catalogTrustInfo, trustData.FileInfoPtr, false);

                                            // Do the catalog check
                                            certResult = WinVerifyTrust(IntPtr.Zero, WINTRUST_ACTION_GENERIC_VERIFY_V2, ref trustData);
                                            // The catalog verdict replaces the unsigned result,
                                            // and certResult feeds the chain extraction below.
                                            SignedResult = certResult;

                                            // Both buffers are released right after the catalog
                                            // call; trustData.StateData still holds verification
                                            // state for the chain reading below.
                                            System.Runtime.InteropServices.Marshal.FreeHGlobal(catalogTrustInfo.pbCalculatedFileHash);
                                            System.Runtime.InteropServices.Marshal.FreeCoTaskMem(trustData.FileInfoPtr);
                                        }
                                        else
                                        {
                                            // File not catalog signed
                                            SignedResult = CertVerifyResult.FileNotSigned;
                                        }
                                    }
                                    else
                                    {
                                        // File not catalog signed
                                        SignedResult = CertVerifyResult.FileNotSigned;
                                    }
                                }
                            }
                        }
                    }
                }
                else
                {
                    // File signed direct
                    SignedResult = certResult;
                }

                // Get chain certificates
                if (certResult != CertVerifyResult.FileNotSigned)
                {
                    // Get the signer provider
                    var psProvData = WTHelperProvDataFromStateData(trustData.StateData);
                    // A zero provider pointer means no state can be read, so an exception is
                    // thrown and caught below into CertificateException.
                    if (psProvData == IntPtr.Zero)
                    {
                        throw new Exception("WTHelperProvDataFromStateData failed");
                    }

                    // Check the signer
                    var prov_Signer = WTHelperGetProvSignerFromChain(psProvData, 0, false, 0);
                    if (prov_Signer == IntPtr.Zero)
                    {
                        throw new Exception("WTHelperGetProvSignerFromChain failed");
                    }

                    // Only signer 0 of the provider data is read on this path; the chain of that
                    // signer becomes the certificate list.
                    var provider_Signer = (CRYPT_PROVIDER_SGNR)System.Runtime.InteropServices.Marshal.PtrToStructure(prov_Signer, typeof(CRYPT_PROVIDER_SGNR));
                    // X509Chain wraps the native chain context from the signer structure; each
                    // chain element becomes one CertInfo entry.
                    var certChain = new X509Chain(provider_Signer.pChainContext);

                    var certEnumerator = certChain.ChainElements.GetEnumerator();
                    while (certEnumerator.MoveNext())
                    {
                        var cert = certEnumerator.Current;
                        // Index is 0 and HashAlgorithm is empty for every entry on this path, and
                        // each entry carries the overall certResult rather than a per-certificate
                        // status.
                        certificatesList.Add(new CertInfo()
                        {
                            Index = 0,
                            IssuedTo = cert.Certificate.GetNameInfo(X509NameType.SimpleName, false),
                            IssuedBy = cert.Certificate.GetNameInfo(X509NameType.SimpleName, true),
                            ValidFrom = cert.Certificate.NotBefore,
                            ValidTo = cert.Certificate.NotAfter,
                            SerialNumber = cert.Certificate.SerialNumber,
                            HashAlgorithm = string.Empty,
                            SignatureAlgorithm = cert.Certificate.SignatureAlgorithm.FriendlyName,
                            Thumbprint = cert.Certificate.Thumbprint,
                            SignedResult = certResult
                        });
                    }
                }
            }
            catch (Exception ex)
            {
                // Stored rather than thrown; SignedResult keeps the value it had before the
                // failure.
                CertificateException = ex;
            }
            finally
            {
                try
                {
                    // A Close action with the same structure releases the state WinVerifyTrust
                    // kept from the last Verify call.
                    if (trustData.StateData != IntPtr.Zero)
                    {
                        trustData.StateAction = WinTrustDataStateAction.Close;
                        WinVerifyTrust(IntPtr.Zero, WINTRUST_ACTION_GENERIC_VERIFY_V2, ref trustData);
                    }
                    // The catalog context is released before the admin context because releasing
                    // it needs the admin handle.
                    if (catInfoContext != IntPtr.Zero)
                    {
                        CryptCATAdminReleaseCatalogContext(catalog, catInfoContext, 0);
                    }
                    // Failures in this cleanup are swallowed so they cannot hide an exception
                    // already recorded.
                    if (catalog != IntPtr.Zero)
                    {
                        CryptCATAdminReleaseContext(catalog, 0);
                    }
                }
                catch
                {
                }
            }
        }

        /// <summary>
        /// Reads the signature embedded in the file with CryptQueryObject and checks it in managed
        /// code instead of WinVerifyTrust; certificates are appended to certificatesList through
        /// VerifySignerInfo.
        /// </summary>
        private void VerifyCertificateWin7()
        {
            try
            {
                var dwEncoding = CERT_ENCODING_TYPE.CRYPT_ASN_ENCODING;
                var dwContentType = CERT_QUERY_CONTENT_TYPE.CERT_QUERY_CONTENT_CERT;
                var pdwFormatType = CERT_QUERY_FORMAT_TYPE.CERT_QUERY_FORMAT_BINARY;
                var pphCertStore = IntPtr.Zero;
                var phMsg = IntPtr.Zero;
                var ppvContext = IntPtr.Zero;

                // The query is limited to an embedded PKCS #7 signed object in binary form; on
                // success it hands back a message handle and a certificate store handle.
                if (CryptQueryObject(CERT_QUERY_OBJECT_TYPE.CERT_QUERY_OBJECT_FILE, FileName, CERT_QUERY_CONTENT_FLAGS.CERT_QUERY_CONTENT_FLAG_PKCS7_SIGNED_EMBED,
                    CERT_QUERY_FORMAT_FLAGS.CERT_QUERY_FORMAT_FLAG_BINARY, 0, ref dwEncoding, ref dwContentType, ref pdwFormatType, ref pphCertStore, ref phMsg, ref ppvContext))
                {
                    // Starts as Success and is overwritten by any failing signer, so with several
                    // failing signers the last failure is reported.
                    var returnResult = CertVerifyResult.Success;
                    byte[] pbEncoded = null;
                    var pcbEncoded = 0;
                    // First call with a null buffer to learn the encoded message size; a zero size
                    // leaves pbEncoded null and skips decoding.
                    if (CryptMsgGetParam(phMsg, CRYPT_PARAM_TYPE.CMSG_ENCODED_MESSAGE, 0, null, ref pcbEncoded) &&
                        pcbEncoded > 0)
                    {
                        pbEncoded = new byte[pcbEncoded];
                    }
                    // Second call fills the buffer with the full encoded CMS message.
                    if (pbEncoded != null && CryptMsgGetParam(phMsg, CRYPT_PARAM_TYPE.CMSG_ENCODED_MESSAGE, 0, pbEncoded, ref pcbEncoded))
                    {
                        var signedCms = new SignedCms();
                        // Decoding the raw message lets the managed SignedCms API enumerate the
                        // signers without further native calls.
                        signedCms.Decode(pbEncoded);
                        var infoEnumerator = signedCms.SignerInfos.GetEnumerator();
                        while (infoEnumerator.MoveNext())
                        {
                            var signer = infoEnumerator.Current;
                            // Each top-level signer is verified at nesting index 0; nested
                            // signatures found in its attributes receive higher indexes.
                            var signerResult = VerifySignerInfo(signer, certificatesList, 0);
                            if (signerResult != CertVerifyResult.Success)
                            {
                                returnResult = signerResult;
                            }
                        }
                    }

                    // Both native handles from CryptQueryObject are closed here. These closes are
                    // skipped if decoding or verification throws before reaching them.
                    if (phMsg != IntPtr.Zero)
                    {
                        CryptMsgClose(phMsg);
                    }
                    if (pphCertStore != IntPtr.Zero)
                    {
                        CertCloseStore(pphCertStore, 0);
                    }
                    // Set only when the query succeeded; it carries the worst-encountered result
                    // from the signer loop.
                    SignedResult = returnResult;
                }
                else if (System.Runtime.InteropServices.Marshal.GetLastWin32Error() == unchecked((int)0x800B0100))
                {
                    // A CryptQueryObject failure with that specific last-error code is recorded as
                    // an unsigned file without trying further.
                    SignedResult = CertVerifyResult.FileNotSigned;
                }
                else
                {
                    // Any other CryptQueryObject failure, such as a file whose signature lives in
                    // a catalog, falls back to the WinVerifyTrust-based legacy path.
                    LegacyVerifyCertificate();
                }
            }
            catch (Exception e)
            {
                // Any exception here, including one from the decoding steps, is wrapped with a new
                // message and rethrown, so it propagates out of the constructor instead of being
                // recorded in CertificateException.
                throw new Exception("CryptQueryObject Failed (" + e.Message + ")");
            }
        }

        /// <summary>
        /// Builds the chain for one signer, records every chain element, then recurses into nested
        /// signatures. It returns the last non-success status seen, or Success.
        /// </summary>
        private CertVerifyResult VerifySignerInfo(SignerInfo signer, List<CertInfo> certificates, int signatureIndex)
        {
            var result = CertVerifyResult.Success;
            // Revocation is checked only against cached data, so no network lookup is made. The
            // offline and unknown revocation statuses this produces are mapped to Success by
            // TransformStatus.
            var chain = new X509Chain()
            {
                ChainPolicy =
                {
                    RevocationMode = X509RevocationMode.Offline
                }
            };
            // The Boolean result of Build is not used; the per-element statuses examined below
            // decide the outcome.
            chain.Build(signer.Certificate);
            var certificateEnumerator = chain.ChainElements.GetEnumerator();
            while (certificateEnumerator.MoveNext())
            {
                var element = certificateEnumerator.Current;
                // Each element's status array is reduced to a single result, and unlike the
                // WinVerifyTrust paths, each CertInfo gets its own result.
                var certResult = TransformStatus(element.ChainElementStatus);
                // HashAlgorithm comes from the signer's digest algorithm, so every certificate of
                // one signer shows the same value.
                certificates.Add(new CertInfo()
                {
                    Index = signatureIndex,
                    IssuedTo = element.Certificate.GetNameInfo(X509NameType.SimpleName, false),
                    IssuedBy = element.Certificate.GetNameInfo(X509NameType.SimpleName, true),
                    ValidFrom = element.Certificate.NotBefore,
                    ValidTo = element.Certificate.NotAfter,
                    SerialNumber = element.Certificate.SerialNumber,
                    HashAlgorithm = signer.DigestAlgorithm.FriendlyName,
                    SignatureAlgorithm = element.Certificate.SignatureAlgorithm.FriendlyName,
                    Thumbprint = element.Certificate.Thumbprint,
                    SignedResult = certResult
                });

                // Later failing elements overwrite earlier ones, so the returned status is the
                // last failure in chain order.
                if (certResult != CertVerifyResult.Success)
                {
                    result = certResult;
                }
            }
            // Unsigned attributes are where this code looks for further signatures attached to the
            // signer.
            var attributeEnumerator = signer.UnsignedAttributes.GetEnumerator();
            while (attributeEnumerator.MoveNext())
            {
                var attribute = attributeEnumerator.Current;
                // Only attributes whose OID equals the constant are considered. Their values are
                // then checked against the same OID before being decoded.
                if (attribute.Oid.Value.Equals(OID_Nestesd_Signature))
                {
                    var signerEnumerator = attribute.Values.GetEnumerator();
                    while (signerEnumerator.MoveNext())
                    {
                        var signerInfo = signerEnumerator.Current;
                        if (signerInfo.Oid.Value.Equals(OID_Nestesd_Signature))
                        {
                            var nestedSignedCms = new SignedCms();
                            // Each matching value's raw bytes are decoded as a complete SignedCms,
                            // and its signers are verified like top-level ones.
                            nestedSignedCms.Decode(signerInfo.RawData);
                            var nestedInfoEnumerator = nestedSignedCms.SignerInfos.GetEnumerator();
                            while (nestedInfoEnumerator.MoveNext())
                            {
                                var nestedSigner = nestedInfoEnumerator.Current;
                                // Recursion increases the index by one per level, so a signature
                                // nested two levels deep gets Index 2. All entries go into the
                                // same shared list.
                                var nestedResult = VerifySignerInfo(nestedSigner, certificates, signatureIndex + 1);
                                if (nestedResult != CertVerifyResult.Success)
                                {
                                    result = nestedResult;
                                }
                            }
                        }
                    }
                }
            }
            // A nested failure can replace a chain failure of the outer signer, because both
            // assignments just overwrite result.
            return result;
        }

        /// <summary>
        /// Returns the first non-success mapping in the array, so the order of statuses decides
        /// which failure is reported; an empty array gives Success.
        /// </summary>
        private CertVerifyResult TransformStatus(X509ChainStatus[] status)
        {
            foreach (var statusItem in status)
            {
                var result = TransformStatus(statusItem.Status);
                if (result != CertVerifyResult.Success)
                {
                    return result;
                }
            }
            // Reached when every status maps to Success, including time and revocation warnings.
            return CertVerifyResult.Success;
        }

        /// <summary>
        /// Matches single flag values exactly, so a value combining several flags falls to the
        /// default branch.
        /// </summary>
        private CertVerifyResult TransformStatus(X509ChainStatusFlags flags)
        {
            // Worked cases: NotTimeValid gives Success, Revoked gives SubjectCertificateRevoked,
            // and UntrustedRoot gives UntrustedRoot.
            switch (flags)
            {
                // Expired or badly nested validity periods and unavailable revocation data are
                // tolerated on this path, so an expired signing certificate does not fail the
                // check.
                case X509ChainStatusFlags.NoError:
                case X509ChainStatusFlags.NotTimeValid:
                case X509ChainStatusFlags.NotTimeNested:
                case X509ChainStatusFlags.RevocationStatusUnknown:
                case X509ChainStatusFlags.CtlNotTimeValid:
                case X509ChainStatusFlags.OfflineRevocation:
                    return CertVerifyResult.Success;

                // Only an explicit revocation status maps to the revoked result.
                case X509ChainStatusFlags.Revoked:
                    return CertVerifyResult.SubjectCertificateRevoked;

                case X509ChainStatusFlags.NotSignatureValid:
                case X509ChainStatusFlags.CtlNotSignatureValid:
                    return CertVerifyResult.SubjectNotTrusted;

                case X509ChainStatusFlags.UntrustedRoot:
                    return CertVerifyResult.UntrustedRoot;

                // Every other status, for example PartialChain or InvalidExtension, is reported as
                // a corrupt signature or file.
                default:
                    return CertVerifyResult.SignatureOrFileCorrupt;
            }
        }

        /// <summary>
        /// Full Signed Certificate Chain checking
        /// </summary>
        private void VerifyCertificate()
        {
            // Exceptions from either attempt are recorded in CertificateException. SignedResult
            // then keeps the FileNotSigned set by the constructor or the result of the file
            // attempt.
            try
            {
                // A fresh list is created on every call, so entries from an earlier path are
                // dropped.
                certificatesList = new List<CertInfo>();

                // Try first: Directly from the signed binary
                SignedResult = TryVerifyFromFile(FileName, certificatesList);

                // Try second: From Windows Security Catalogues
                if (SignedResult == CertVerifyResult.FileNotSigned)
                {
                    // The catalog lookup runs only when no embedded signature was found; an
                    // embedded signature that fails does not lead to a catalog check.
                    SignedResult = TryVerifyFromCatalog(FileName, certificatesList);
                }
            }
            catch (Exception ex)
            {
                // Recorded instead of thrown, so the constructor completes normally on this path.
                CertificateException = ex;
            }
        }

        /// <summary>
        /// Checks the signature embedded in the file and, when one exists, verifies each signature
        /// in turn and fills the certificate list. FileNotSigned is returned when no signature is
        /// present.
        /// </summary>
        private CertVerifyResult TryVerifyFromFile(string filename, List<CertInfo> certificates)
        {
            // Stays FileNotSigned if anything before the WinVerifyTrust call throws.
            var result = CertVerifyResult.FileNotSigned;
            // Initialized with zero state so the finally block is harmless if setup throws early.
            var winTrustData = new WinTrustData3 { StateData = IntPtr.Zero };
            try
            {
                var fileInfo = new WINTRUST_FILE_INFO() { cbStruct = System.Runtime.InteropServices.Marshal.SizeOf(typeof(WINTRUST_FILE_INFO)), pcwszFilePath = filename };
                var fileInfoPtr = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(fileInfo.cbStruct);
                System.Runtime.InteropServices.Marshal.StructureToPtr(fileInfo, fileInfoPtr, false);
                // Index -1 makes this a count-only call: StateAction Ignore and the flag that asks
                // WinVerifyTrust to report how many secondary signatures exist.
                winTrustData = InitializeWinTrustData(WinTrustDataChoice.File, fileInfoPtr, -1);
                // Besides the result, this call writes the secondary signature count into the
                // unmanaged settings block that VerifyAndPopulateAllSignatures reads next.
                result = WinVerifyTrust(IntPtr.Zero, WINTRUST_ACTION_GENERIC_VERIFY_V2, ref winTrustData);

                // Any result other than unsigned, including a failure, leads to the per-signature
                // pass, which then decides the final result.
                if (result != CertVerifyResult.FileNotSigned)
                {
                    // The same FileInfoPtr is reused by the per-signature calls, which is why it
                    // is freed only in the finally block here.
                    result = VerifyAndPopulateAllSignatures(certificates, ref winTrustData);
                }
            }
            catch (Exception)
            {
                throw;
            }
            finally
            {
                // Passing true frees the file-info block and the settings block allocated for this
                // check.
                ReleaseWinTrustData(ref winTrustData, true);
            }
            return result;
        }

        /// <summary>
        /// Finds the file's hash in a system security catalog and verifies through that catalog,
        /// using the same per-signature pass as the embedded check.
        /// </summary>
        private CertVerifyResult TryVerifyFromCatalog(string filename, List<CertInfo> certificates)
        {
            var result = CertVerifyResult.FileNotSigned;
            var winTrustData = new WinTrustData3 { StateData = IntPtr.Zero };
            var hash = IntPtr.Zero;
            var catalog = IntPtr.Zero;
            var pCatNode = IntPtr.Zero;
            try
            {
                // This GUID selects the catalog subsystem for CryptCATAdminAcquireContext.
                var wintrustDriverActionVerify = new Guid("f750e6c3-38ee-11d1-85e5-00c04fc295ee");
                // If no admin context can be acquired, the method returns FileNotSigned without
                // opening the file.
                if (CryptCATAdminAcquireContext(out catalog, wintrustDriverActionVerify, 0) == true)
                {
                    using (FileStream fileStream = File.Open(filename, FileMode.Open, FileAccess.Read, FileShare.Read))
                    {
                        var fileHandle = fileStream.SafeFileHandle.DangerousGetHandle();
                        var length = 0;
                        // Two-call pattern: the null buffer asks for the hash size, then the
                        // second call fills hashBytes.
                        if (CryptCATAdminCalcHashFromFileHandle(fileHandle, ref length, null, 0) == true)
                        {
                            var hashBytes = new byte[length];

                            if (CryptCATAdminCalcHashFromFileHandle(fileHandle, ref length, hashBytes, 0) == true)
                            {
                                var hashString = string.Empty;
                                // Uppercase hex of the hash, two characters per byte, used as the
                                // catalog member tag.
                                for (var i = 0; i < hashBytes.Length; i++)
                                {
                                    hashString += hashBytes[i].ToString("X2");
                                }

                                // A zero node means no catalog lists this hash and the result
                                // stays FileNotSigned.
                                pCatNode = CryptCATAdminEnumCatalogFromHash(catalog, hashBytes, length, 0, IntPtr.Zero);
                                if (pCatNode != IntPtr.Zero)
                                {
                                    CATALOG_INFO catalogInfo = new CATALOG_INFO();
                                    // The catalog info supplies the catalog file path as a fixed
                                    // char array.
                                    if (CryptCATCatalogInfoFromContext(pCatNode, out catalogInfo, 0) == true)
                                    {
                                        // The hash copy must stay valid until the WinTrust calls
                                        // finish, so it is freed only in the finally block.
                                        hash = System.Runtime.InteropServices.Marshal.AllocHGlobal(hashBytes.Length);
                                        System.Runtime.InteropServices.Marshal.Copy(hashBytes, 0, hash, hashBytes.Length);
                                        // The structure points to the catalog, the member file by
                                        // path and handle, the admin context, and the hash copy in
                                        // unmanaged memory.
                                        var catInfo = new WINTRUST_CATALOG_INFO() { cbStruct = System.Runtime.InteropServices.Marshal.SizeOf(typeof(WINTRUST_CATALOG_INFO)), dwCatalogVersion = 0, pcwszCatalogFilePath = new string(catalogInfo.wszCatalogFile), pcwszMemberTag = hashString, pcwszMemberFilePath = filename, hMemberFile = fileHandle, hCatAdmin = catalog, cbCalculatedFileHash = hashBytes.Length, pbCalculatedFileHash = hash };
                                        var catalogInfoPtr = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(System.Runtime.InteropServices.Marshal.SizeOf(typeof(WINTRUST_CATALOG_INFO)));
                                        System.Runtime.InteropServices.Marshal.StructureToPtr(catInfo, catalogInfoPtr, false);
                                        // Count-only call, as in the embedded-file check, but with
                                        // the catalog structure as the union member.
                                        winTrustData = InitializeWinTrustData(WinTrustDataChoice.Catalog, catalogInfoPtr, -1);
                                        // Every WinTrust call runs while the file stream, and so
                                        // hMemberFile, is still open.
                                        result = WinVerifyTrust(IntPtr.Zero, WINTRUST_ACTION_GENERIC_VERIFY_V2, ref winTrustData);

                                        if (result != CertVerifyResult.FileNotSigned)
                                        {
                                            // The per-signature pass reuses catalogInfoPtr and
                                            // fills the certificate list from each catalog
                                            // signature.
                                            result = VerifyAndPopulateAllSignatures(certificates, ref winTrustData);
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception)
            {
                throw;
            }
            finally
            {
                // Frees the catalog info block and the settings block before the hash and handles
                // they point at are released.
                ReleaseWinTrustData(ref winTrustData, true);
                // The hash is released here because the catalog structure referred to it until the
                // last WinTrust call.
                if (hash != IntPtr.Zero)
                {
                    System.Runtime.InteropServices.Marshal.FreeHGlobal(hash);
                }
                // The catalog context goes before the admin context that owns it.
                if (pCatNode != IntPtr.Zero)
                {
                    CryptCATAdminReleaseCatalogContext(catalog, pCatNode, 0);
                }
                // Released last, after everything that needs the admin handle.
                if (catalog != IntPtr.Zero)
                {
                    CryptCATAdminReleaseContext(catalog, 0);
                }
            }
            return result;
        }

        /// <summary>
        /// Builds a WinTrustData3 with a freshly allocated signature-settings block. The caller
        /// owns that block and must free it through ReleaseWinTrustData.
        /// </summary>
        private WinTrustData3 InitializeWinTrustData(WinTrustDataChoice dataChoice, IntPtr fileInfoPtr, int signatureIndex)
        {
            // Worked cases: index -1 gives dwIndex 0 with flags 2; index 2 gives dwIndex 2 with
            // flags 1.
            var signatureSettings = new WINTRUST_SIGNATURE_SETTINGS
            {
                cbStruct = System.Runtime.InteropServices.Marshal.SizeOf(typeof(WINTRUST_SIGNATURE_SETTINGS)),
                dwIndex = Math.Max(signatureIndex, 0),
                // WSS_VERIFY_SPECIFIC for a given signature, otherwise WSS_GET_SECONDARY_SIG_COUNT
                dwFlags = signatureIndex >= 0 ? 1 : 2,
                cSecondarySigs = 0,
                dwVerifiedSigIndex = 0,
                pCryptoPolicy = IntPtr.Zero
            };
            // Allocated in HGlobal because WinVerifyTrust reads and writes the settings through
            // this pointer. It is freed with FreeHGlobal in ReleaseWinTrustData.
            IntPtr pSignatureSettings = System.Runtime.InteropServices.Marshal.AllocHGlobal(signatureSettings.cbStruct);
            System.Runtime.InteropServices.Marshal.StructureToPtr(signatureSettings, pSignatureSettings, false);

            // fileInfoPtr is stored as given and not copied, so several structures built from the
            // same pointer share one unmanaged block.
            var winTrustData = new WinTrustData3
            {
                // Set up the WinTrust structure
                StructSize = (uint)System.Runtime.InteropServices.Marshal.SizeOf(typeof(WinTrustData3)),
                // Set the data not to show ANY UI
                UIChoice = WinTrustDataUIChoice.None,
                // Set the revocation checks to none
                RevocationChecks = (WinTrustDataRevocationChecks)(uint)(useRevocationCheck ? 1 : 0),
                // Keep no state for the initial check, verify a specific signature otherwise
                StateAction = (WinTrustDataStateAction)(uint)(signatureIndex < 0 ? WinTrustDataStateAction.Ignore : WinTrustDataStateAction.Verify),
                // Set default flags
                ProvFlags = (WinTrustDataProvFlags)(uint)(WinTrustDataProvFlags.UseDefaultOsverCheck | (useRevocationCheck ? WinTrustDataProvFlags.RevocationCheckChain : WinTrustDataProvFlags.RevocationCheckNone)),
                // Tell WinVerifyTrust that we should execute the verification
                UIContext = WinTrustDataUIContext.Execute,
                // We don't have any existing data
                StateData = IntPtr.Zero,
                // Set our choice
                UnionChoice = dataChoice,
                // Set file info or catalog info pointer
                FileInfoPtr = fileInfoPtr,
                // Set signature settings pointer
                pSignatureSettings = pSignatureSettings
            };

            // Returned by value; the unmanaged pointers inside are the resources that
            // ReleaseWinTrustData later frees.
            return winTrustData;
        }

        /// <summary>
        /// Undoes InitializeWinTrustData. It closes any verification state, frees the settings
        /// block and, when asked, the file-info block, zeroing each pointer so a second release
        /// does nothing.
        /// </summary>
        private void ReleaseWinTrustData(ref WinTrustData3 winTrustData, bool releaseFileInfoPointer)
        {
            // Each release step has its own try block, so a failure in one still lets the others
            // run.
            try
            {
                if (winTrustData.StateData != IntPtr.Zero)
                {
                    winTrustData.StateAction = WinTrustDataStateAction.Close;
                    WinVerifyTrust(IntPtr.Zero, WINTRUST_ACTION_GENERIC_VERIFY_V2, ref winTrustData);
                    // Zeroing the state prevents a second Close on the same structure; the finally
                    // below repeats it even when the close throws.
                    winTrustData.StateData = IntPtr.Zero;
                }
            }
            catch
            {
            }
            finally
            {
                winTrustData.StateData = IntPtr.Zero;
            }

            // The settings block is freed in every case because each WinTrustData3 gets its own
            // from InitializeWinTrustData.
            try
            {
                if (winTrustData.pSignatureSettings != IntPtr.Zero)
                {
                    System.Runtime.InteropServices.Marshal.FreeHGlobal(winTrustData.pSignatureSettings);
                    winTrustData.pSignatureSettings = IntPtr.Zero;
                }
            }
            catch
            {
            }

            // The file-info pointer is optional to free because per-signature copies share it with
            // the structure that owns it.
            try
            {
                if (releaseFileInfoPointer && winTrustData.FileInfoPtr != IntPtr.Zero)
                {
                    System.Runtime.InteropServices.Marshal.FreeCoTaskMem(winTrustData.FileInfoPtr);
                    winTrustData.FileInfoPtr = IntPtr.Zero;
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Verifies the primary signature and each secondary signature one at a time, adds their
        /// certificates to the list, and merges their results into one status.
        /// </summary>
        private CertVerifyResult VerifyAndPopulateAllSignatures(List<CertInfo> certificates, ref WinTrustData3 winTrustData)
        {
            var result = CertVerifyResult.FileNotSigned;
            // Reads the count that the earlier count-only WinVerifyTrust call wrote into this
            // structure's settings block.
            var secondarySignatureCount = GetSecondarySignatureCount(ref winTrustData);

            // Primary signature is at index 0. Secondary ones follow.
            var totalSignatures = 1 + secondarySignatureCount;

            // For example, a count of 2 means indexes 0, 1 and 2 are checked, unless an unsigned
            // result stops the loop earlier.
            for (var signatureIndex = 0; signatureIndex < totalSignatures; signatureIndex++)
            {
                var noMoreSignatures = false;

                // Initialize separate WinTrustData for each signature
                var dataClone = InitializeWinTrustData(winTrustData.UnionChoice, winTrustData.FileInfoPtr, signatureIndex);

                // Each pass builds its own structure with its own settings block and Verify state,
                // sharing only the file or catalog pointer.
                try
                {
                    // This call verifies just the signature selected by dwIndex and keeps state in
                    // dataClone.StateData so its chain can be read.
                    var signatureResult = WinVerifyTrust(IntPtr.Zero, WINTRUST_ACTION_GENERIC_VERIFY_V2, ref dataClone);

                    // An unsigned result for an index is taken as the end of the signatures;
                    // certificates are not read for it and the loop stops after cleanup.
                    noMoreSignatures = signatureResult == CertVerifyResult.FileNotSigned;

                    // Now get the state data AFTER verification for this signature
                    if (!noMoreSignatures)
                    {
                        // Populate certificates from the signature state data
                        PopulateCertificatesFromSignature(certificates, signatureIndex, signatureResult, ref dataClone);
                    }

                    // Set the final result.
                    // - For secondary signatures (index > 0), an expired certificate does not
                    //   replace an earlier failure; other failures replace the result.
                    // - For primary signature, assign result directly.

                    if (signatureIndex > 0)
                    {
                        // Worked cases: primary UntrustedRoot and secondary SubjectCertExpired
                        // leave UntrustedRoot; primary Success and secondary SubjectCertExpired
                        // give SubjectCertExpired.
                        if (signatureResult == CertVerifyResult.SubjectCertExpired && result != CertVerifyResult.Success)
                        {
                            // Keep the earlier failure instead of the expiration
                            signatureResult = CertVerifyResult.Success;
                        }

                        // A successful secondary signature never improves an earlier failure,
                        // because only non-success values are assigned.
                        if (signatureResult != CertVerifyResult.Success)
                        {
                            result = signatureResult;
                        }
                    }
                    else
                    {
                        // The primary result always becomes the starting value, replacing the
                        // initial FileNotSigned.
                        result = signatureResult;
                    }
                }
                catch
                {
                    throw;
                }
                finally
                {
                    // Always close to release state, pointers are freed later
                    ReleaseWinTrustData(ref dataClone, false);
                }

                // The break comes after the finally, so the state and settings of the last pass
                // are released before leaving.
                if (noMoreSignatures)
                {
                    break;
                }
            }
            return result;
        }

        /// <summary>
        /// Reads the signer and chain from the state kept by a Verify call and appends one CertInfo
        /// per chain certificate, tagged with the signature index and that signature's overall
        /// result.
        /// </summary>
        private void PopulateCertificatesFromSignature(List<CertInfo> certificates, int signatureIndex, CertVerifyResult certResult, ref WinTrustData3 winTrustData)
        {
            // Get the signer provider for this signature
            var psProvData = WTHelperProvDataFromStateData(winTrustData.StateData);
            // Without provider data nothing can be read, so an exception is thrown;
            // VerifyCertificate records it in CertificateException.
            if (psProvData == IntPtr.Zero)
            {
                throw new Exception("WTHelperProvDataFromStateData failed");
            }

            // Read only to get the signer count csSigners for the loop below.
            var providerData = System.Runtime.InteropServices.Marshal.PtrToStructure<CRYPT_PROVIDER_DATA>(winTrustData.StateData);

            // Process all signers in the chain (typically 1)
            for (var signerOrdinal = 0; signerOrdinal < providerData.csSigners; signerOrdinal++)
            {
                // A zero signer pointer for an ordinal inside the reported count is treated as a
                // failure and thrown.
                var prov_Signer = WTHelperGetProvSignerFromChain(psProvData, signerOrdinal, false, 0);
                if (prov_Signer == IntPtr.Zero)
                {
                    throw new Exception("WTHelperGetProvSignerFromChain failed");
                }

                // The signer structure holds both the CMS signer info and the chain context read
                // below.
                var providerSigner = System.Runtime.InteropServices.Marshal.PtrToStructure<CRYPT_PROVIDER_SGNR>(prov_Signer);
                // The CMS signer info is read only for its hash algorithm identifier.
                var cmsgSigner = (CMSG_SIGNER_INFO)System.Runtime.InteropServices.Marshal.PtrToStructure(providerSigner.psSigner, typeof(CMSG_SIGNER_INFO));

                // Stays empty when the signer carries no algorithm OID or when its text is blank.
                var hashAlgorithm = string.Empty;
                if (cmsgSigner.HashAlgorithm.pszObjId != IntPtr.Zero)
                {
                    var objid = System.Runtime.InteropServices.Marshal.PtrToStringAnsi(cmsgSigner.HashAlgorithm.pszObjId);
                    if (!string.IsNullOrWhiteSpace(objid))
                    {
                        // Maps the dotted OID text to a friendly name such as the digest's common
                        // name; all OID groups are searched.
                        var oid = System.Security.Cryptography.Oid.FromOidValue(objid, System.Security.Cryptography.OidGroup.All);
                        if (oid != null)
                        {
                            hashAlgorithm = oid.FriendlyName;
                        }
                    }
                }

                // Wraps the native chain context of this signer; its elements become the recorded
                // certificates.
                var certChain = new X509Chain(providerSigner.pChainContext);
                var certEnumerator = certChain.ChainElements.GetEnumerator();
                while (certEnumerator.MoveNext())
                {
                    var cert = certEnumerator.Current;
                    // Unlike VerifySignerInfo, every certificate here carries the signature's
                    // WinVerifyTrust result rather than a status of its own.
                    certificates.Add(new CertInfo()
                    {
                        Index = signatureIndex,
                        IssuedTo = cert.Certificate.GetNameInfo(X509NameType.SimpleName, false),
                        IssuedBy = cert.Certificate.GetNameInfo(X509NameType.SimpleName, true),
                        ValidFrom = cert.Certificate.NotBefore,
                        ValidTo = cert.Certificate.NotAfter,
                        SerialNumber = cert.Certificate.SerialNumber,
                        HashAlgorithm = hashAlgorithm,
                        SignatureAlgorithm = cert.Certificate.SignatureAlgorithm.FriendlyName,
                        Thumbprint = cert.Certificate.Thumbprint,
                        SignedResult = certResult
                    });
                }
            }
        }

        /// <summary>
        /// Returns the cSecondarySigs value that WinVerifyTrust wrote into the unmanaged settings
        /// block. It has to be read back because the managed struct copy is not updated.
        /// </summary>
        private int GetSecondarySignatureCount(ref WinTrustData3 winTrustData)
        {
            // A missing settings block gives 0, which limits the pass to the primary signature.
            if (winTrustData.pSignatureSettings != IntPtr.Zero)
            {
                // Marshals the current contents of the unmanaged block, after WinVerifyTrust has
                // filled it.
                var pSignatureSettings = System.Runtime.InteropServices.Marshal.PtrToStructure<WINTRUST_SIGNATURE_SETTINGS>(winTrustData.pSignatureSettings);
                return pSignatureSettings.cSecondarySigs;
            }
            // No settings block means no secondary signatures are counted.
            return 0;
        }

        /// <summary>
        /// Shared by all instances and set on the first non-legacy verification; together with
        /// isWin7OrBefore it decides the path for every later instance.
        /// </summary>
        private static OSDetection osDetection;
        /// <summary>
        /// Cached together with osDetection; it stays false until the first non-legacy verification
        /// computes it.
        /// </summary>
        private static bool isWin7OrBefore;
        /// <summary>
        /// Backs the Certificates property. Starts empty so Certificates is never null even when no
        /// verification runs.
        /// </summary>
        private List<CertInfo> certificatesList = new List<CertInfo>();
        /// <summary>
        /// Copied from the constructor argument and read when choosing the verification path.
        /// </summary>
        private bool useLegacyCertCheck;
        /// <summary>
        /// The default true is overwritten by the constructor, and the public constructor without
        /// this argument passes true.
        /// </summary>
        private bool useRevocationCheck = true;
        /// <summary>
        /// VerifySignerInfo compares both attribute OIDs and attribute-value OIDs to this value
        /// before decoding nested CMS data.
        /// </summary>
        private const string OID_Nestesd_Signature = "1.3.6.1.4.1.311.2.4.1";

        /// <summary>
        /// Single certificate structure in the chain
        /// </summary>
        public class CertInfo
        {
            /// <summary>
            /// Index for Nested signature checks
            /// </summary>
            public int Index { get; internal set; }

            /// <summary>
            /// Issued to
            /// </summary>
            public string IssuedTo { get; internal set; }

            /// <summary>
            /// Isssued by
            /// </summary>
            public string IssuedBy { get; internal set; }

            /// <summary>
            /// SerailNumber
            /// </summary>
            public string SerialNumber { get; internal set; }

            /// <summary>
            /// Certificate thumbprint
            /// </summary>
            public string Thumbprint { get; internal set; }

            /// <summary>
            /// Hash algorithm
            /// </summary>
            public string HashAlgorithm { get; internal set; }

            /// <summary>
            /// Signature algoritm
            /// </summary>
            public string SignatureAlgorithm { get; internal set; }

            /// <summary>
            /// Valid from
            /// </summary>
            public DateTime ValidFrom { get; internal set; }

            /// <summary>
            /// Valid to
            /// </summary>
            public DateTime ValidTo { get; internal set; }

            /// <summary>
            /// Certificate verification result for this specific certificate
            /// </summary>
            public CertVerifyResult SignedResult { get; internal set; }
        }
    }
}
