namespace PrileRex.Device.Analytics
{
    /// <summary>
    /// Loggin category, within our wider solution. We want
    /// to isolate different log sources, so we can filter
    /// attempts and make our uploads more verbose in
    /// one place, but quiter in others.
    /// Defining the enum gives us control over the strings
    /// uploaded to AI for filtering etc. 
    /// See - https://stackoverflow.com/questions/309681/how-to-get-the-string-representation-of-an-enum-name/16100651
    /// </summary>
    public enum LogCat
    {
        /// <summary>
        /// ToString of these names is the text uploaded for filtering, so renaming a member changes
        /// the uploaded value.
        /// </summary>
        Console, DAService, AzAi, Ping, Storage, StdMetrics, WinPerf, UserNotify, WinEvent, Startup, NetTest, Inventory, InetSpeed, LocalAnalytics, ISPDiscovery
    }

    /// <summary>
    /// Available upload channels when calling the console helper
    /// </summary>
    public enum Channel
    {
        /// <summary>
        /// Like LogCat, the member name is uploaded as a string, so renaming one changes the value
        /// sent.
        /// </summary>
        MachineSvc, TkInit, TstSvc, ULog, TkBar, SwUpdate, SRWSetup, DA
    }
}
