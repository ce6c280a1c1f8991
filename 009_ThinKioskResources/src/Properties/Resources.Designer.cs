namespace ThinKiosk.Resources.Properties
{
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class Resources
    {

        private static global::System.Resources.ResourceManager resourceMan;

        private static global::System.Globalization.CultureInfo resourceCulture;

        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Resources()
        {
        }

        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if ((resourceMan == null))
                {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("ThinKiosk.Resources.Properties.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }

        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture
        {
            get  {  return resourceCulture; }
            set {  resourceCulture = value; }
        }

        internal static System.Drawing.Bitmap alert32 {
            get {
                object obj = ResourceManager.GetObject("alert32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap apply_16x16 {
            get {
                object obj = ResourceManager.GetObject("apply_16x16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap backgroundimage_big_b {
            get {
                object obj = ResourceManager.GetObject("backgroundimage_big_b", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap BlackTileBg {
            get {
                object obj = ResourceManager.GetObject("BlackTileBg", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap BlueTileBG1 {
            get {
                object obj = ResourceManager.GetObject("BlueTileBG1", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap DarkGreyTileBG {
            get {
                object obj = ResourceManager.GetObject("DarkGreyTileBG", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap darksteelTK {
            get {
                object obj = ResourceManager.GetObject("darksteelTK", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap Favourite_16x16 {
            get {
                object obj = ResourceManager.GetObject("Favourite_16x16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap GreenTileBg {
            get {
                object obj = ResourceManager.GetObject("GreenTileBg", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap greyTileBG {
            get {
                object obj = ResourceManager.GetObject("greyTileBG", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap lavenbub {
            get {
                object obj = ResourceManager.GetObject("lavenbub", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap next_16x16 {
            get {
                object obj = ResourceManager.GetObject("next_16x16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap Person {
            get {
                object obj = ResourceManager.GetObject("Person", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap pinkbub {
            get {
                object obj = ResourceManager.GetObject("pinkbub", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap sfwallpaper {
            get {
                object obj = ResourceManager.GetObject("sfwallpaper", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap sfwallpaper2 {
            get {
                object obj = ResourceManager.GetObject("sfwallpaper2", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Icon SRW {
            get {
                object obj = ResourceManager.GetObject("SRW", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }

        internal static System.Drawing.Bitmap SRWdarksteelTK {
            get {
                object obj = ResourceManager.GetObject("SRWdarksteelTK", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap SRWsteelTK {
            get {
                object obj = ResourceManager.GetObject("SRWsteelTK", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap SRWtkblue {
            get {
                object obj = ResourceManager.GetObject("SRWtkblue", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap SRWtkdark {
            get {
                object obj = ResourceManager.GetObject("SRWtkdark", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap SRWtkgreen {
            get {
                object obj = ResourceManager.GetObject("SRWtkgreen", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap SRWtkpink {
            get {
                object obj = ResourceManager.GetObject("SRWtkpink", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap steeltk {
            get {
                object obj = ResourceManager.GetObject("steeltk", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap tealbub {
            get {
                object obj = ResourceManager.GetObject("tealbub", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Icon ThinKiosk {
            get {
                object obj = ResourceManager.GetObject("ThinKiosk", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }

        internal static System.Drawing.Bitmap tkblue {
            get {
                object obj = ResourceManager.GetObject("tkblue", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap tkdark {
            get {
                object obj = ResourceManager.GetObject("tkdark", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap tkgreen {
            get {
                object obj = ResourceManager.GetObject("tkgreen", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap tkpink {
            get {
                object obj = ResourceManager.GetObject("tkpink", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap turqbub {
            get {
                object obj = ResourceManager.GetObject("turqbub", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap WhiteTileBg {
            get {
                object obj = ResourceManager.GetObject("WhiteTileBg", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
    }
}
