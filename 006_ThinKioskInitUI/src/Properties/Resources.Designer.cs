namespace ThinKiosk.Init.UI.Properties {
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
                    resourceMan = new global::System.Resources.ResourceManager("ThinKiosk.Init.UI.Properties.Resources", typeof(Resources).Assembly);
                }
                return resourceMan;
            }
        }

        internal static global::System.Globalization.CultureInfo Culture {
            get { return resourceCulture; }
            set { resourceCulture = value; }
        }

        internal static System.Drawing.Bitmap alert32 => (System.Drawing.Bitmap)ResourceManager.GetObject("alert32", resourceCulture);

        internal static System.Drawing.Icon SRW => (System.Drawing.Icon)ResourceManager.GetObject("SRW", resourceCulture);

        internal static System.Drawing.Bitmap SRWSplash => (System.Drawing.Bitmap)ResourceManager.GetObject("SRWSplash", resourceCulture);

        internal static System.Drawing.Icon ThinKiosk => (System.Drawing.Icon)ResourceManager.GetObject("ThinKiosk", resourceCulture);

        internal static System.Drawing.Bitmap TKSplash => (System.Drawing.Bitmap)ResourceManager.GetObject("TKSplash", resourceCulture);

        internal static System.Drawing.Bitmap wifi16x16 => (System.Drawing.Bitmap)ResourceManager.GetObject("wifi16x16", resourceCulture);
    }
}
