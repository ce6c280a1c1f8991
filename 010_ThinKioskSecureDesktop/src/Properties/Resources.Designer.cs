namespace ThinKiosk.SecureDesktop.Properties {
    using System;

    /// <summary>
    ///   A strongly-typed resource class, for looking up localized strings, etc.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class Resources {

        private static global::System.Resources.ResourceManager resourceMan;

        private static global::System.Globalization.CultureInfo resourceCulture;

        internal Resources() {
        }

        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    resourceMan = new global::System.Resources.ResourceManager("ThinKiosk.SecureDesktop.Properties.Resources", typeof(Resources).Assembly);
                }
                return resourceMan;
            }
        }

        internal static global::System.Globalization.CultureInfo Culture {
            get { return resourceCulture; }
            set { resourceCulture = value; }
        }

        internal static System.Drawing.Bitmap power_off_48x48_dark => (System.Drawing.Bitmap)ResourceManager.GetObject("power_off_48x48_dark", resourceCulture);

        internal static System.Drawing.Bitmap power_off_48x48_light => (System.Drawing.Bitmap)ResourceManager.GetObject("power_off_48x48_light", resourceCulture);

        internal static System.Drawing.Bitmap Profile_SRW => (System.Drawing.Bitmap)ResourceManager.GetObject("Profile_SRW", resourceCulture);

        internal static System.Drawing.Bitmap Profile_TK => (System.Drawing.Bitmap)ResourceManager.GetObject("Profile_TK", resourceCulture);
    }
}
