// Stand-in for the Windows Script Host COM object WshNetwork (IWshRuntimeLibrary interop), with the one
// member the kiosk shell calls. Connecting a printer needs the Windows spooler, which this host lacks.
using System;

namespace IWshRuntimeLibrary
{
    public class WshNetwork
    {
        public void AddPrinterConnection(string localName, string remoteName, object updateProfile = null, object userName = null, object password = null)
        {
            throw new PlatformNotSupportedException("Connecting " + remoteName + " needs the Windows print spooler.");
        }
    }
}
