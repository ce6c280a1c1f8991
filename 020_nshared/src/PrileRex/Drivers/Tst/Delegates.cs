namespace PrileRex.Drivers.Tst
{
    /// <summary>
    /// Answer the driver's queries; they run on the comms library's threads.
    /// </summary>
    public delegate void LogCallbackDelegate(uint logLevel, uint logTopics, string message);
    public delegate AEPResult AEPCallbackDelegate(uint processId, uint threadId, bool isCreate, bool isWow64, bool isUser,
        bool isBackup, bool isLaunchProtected, string processTemplate, string processImage);
    public delegate void AMPCallbackDelegate(uint processId, string processFile);
    public delegate DPAccessFlags DPCallbackDelegate(uint processId, string processFile);
    public delegate bool InjectionCallbackDelegate(uint processId, string dllPath);
    public delegate bool ScpCallbackDelegate(ScpTableType tableType, string processFile);

    /// <summary>
    /// Bit values are the driver's; only the ones the code names are declared.
    /// </summary>
    [System.Flags]
    public enum ProcessAccessFlags : uint { None = 0 }

    [System.Flags]
    public enum ThreadAccessFlags : uint { None = 0 }

    [System.Flags]
    public enum DPAccessFlags : uint { None = 0 }

    public enum LogLevel : uint { }

    [System.Flags]
    public enum LogTopic : uint { }

    public enum ScpTableType : uint { }
}
