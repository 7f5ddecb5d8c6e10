namespace PriviZo.Functions.Record.Properties {
    using System;

    /// <summary>
    /// 强类型资源类，用于查找本地化的字符串等。
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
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
                    resourceMan = new global::System.Resources.ResourceManager("PriviZo.Functions.Record.Properties.Resources", typeof(Resources).Assembly);
                }
                return resourceMan;
            }
        }

        internal static global::System.Globalization.CultureInfo Culture {
            get { return resourceCulture; }
            set { resourceCulture = value; }
        }

        internal static System.Drawing.Bitmap Clear {
            get {
                return (System.Drawing.Bitmap)ResourceManager.GetObject("Clear", resourceCulture);
            }
        }

        internal static System.Drawing.Bitmap Clear_d {
            get {
                return (System.Drawing.Bitmap)ResourceManager.GetObject("Clear_d", resourceCulture);
            }
        }

        internal static System.Drawing.Bitmap Item_Selected {
            get {
                return (System.Drawing.Bitmap)ResourceManager.GetObject("Item_Selected", resourceCulture);
            }
        }

        internal static System.Drawing.Bitmap SelectAll {
            get {
                return (System.Drawing.Bitmap)ResourceManager.GetObject("SelectAll", resourceCulture);
            }
        }

        internal static System.Drawing.Bitmap SelectInv {
            get {
                return (System.Drawing.Bitmap)ResourceManager.GetObject("SelectInv", resourceCulture);
            }
        }

        internal static System.Drawing.Bitmap SelectNone {
            get {
                return (System.Drawing.Bitmap)ResourceManager.GetObject("SelectNone", resourceCulture);
            }
        }

        internal static System.Drawing.Bitmap background_empty {
            get {
                return (System.Drawing.Bitmap)ResourceManager.GetObject("background_empty", resourceCulture);
            }
        }

        internal static System.Drawing.Bitmap background_white {
            get {
                return (System.Drawing.Bitmap)ResourceManager.GetObject("background_white", resourceCulture);
            }
        }

        internal static System.Drawing.Bitmap btn {
            get {
                return (System.Drawing.Bitmap)ResourceManager.GetObject("btn", resourceCulture);
            }
        }

        internal static System.Drawing.Bitmap btn_d {
            get {
                return (System.Drawing.Bitmap)ResourceManager.GetObject("btn_d", resourceCulture);
            }
        }

        internal static System.Drawing.Bitmap btn_h {
            get {
                return (System.Drawing.Bitmap)ResourceManager.GetObject("btn_h", resourceCulture);
            }
        }

        internal static System.Drawing.Bitmap button1 {
            get {
                return (System.Drawing.Bitmap)ResourceManager.GetObject("button1", resourceCulture);
            }
        }

        internal static System.Drawing.Bitmap button1_d {
            get {
                return (System.Drawing.Bitmap)ResourceManager.GetObject("button1_d", resourceCulture);
            }
        }

        internal static System.Drawing.Bitmap button1_h {
            get {
                return (System.Drawing.Bitmap)ResourceManager.GetObject("button1_h", resourceCulture);
            }
        }

        internal static System.Drawing.Bitmap close {
            get {
                return (System.Drawing.Bitmap)ResourceManager.GetObject("close", resourceCulture);
            }
        }

        internal static System.Drawing.Bitmap close_d {
            get {
                return (System.Drawing.Bitmap)ResourceManager.GetObject("close_d", resourceCulture);
            }
        }

        internal static System.Drawing.Bitmap close_h {
            get {
                return (System.Drawing.Bitmap)ResourceManager.GetObject("close_h", resourceCulture);
            }
        }

        internal static System.Drawing.Bitmap minimize {
            get {
                return (System.Drawing.Bitmap)ResourceManager.GetObject("minimize", resourceCulture);
            }
        }

        internal static System.Drawing.Bitmap minimize_d {
            get {
                return (System.Drawing.Bitmap)ResourceManager.GetObject("minimize_d", resourceCulture);
            }
        }

        internal static System.Drawing.Bitmap minimize_h {
            get {
                return (System.Drawing.Bitmap)ResourceManager.GetObject("minimize_h", resourceCulture);
            }
        }
    }
}
