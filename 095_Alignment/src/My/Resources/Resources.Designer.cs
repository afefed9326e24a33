using System.Drawing;
using System.Resources;
using Microsoft.VisualBasic;

namespace Alignment.My.Resources {
    [Microsoft.VisualBasic.CompilerServices.StandardModule()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    [System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [Microsoft.VisualBasic.HideModuleName()]
    static class Resources {
        private static System.Resources.ResourceManager resourceMan;
        private static System.Globalization.CultureInfo resourceCulture;

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static System.Resources.ResourceManager ResourceManager {
            get {
                if ((resourceMan == null)) {
                    System.Resources.ResourceManager temp = new System.Resources.ResourceManager("Alignment.Resources", typeof(Alignment.My.Resources.Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }

        internal static System.Drawing.Bitmap bmp101 {
            get {
                object obj = ResourceManager.GetObject("bmp101", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap bmp102 {
            get {
                object obj = ResourceManager.GetObject("bmp102", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap bmp103 {
            get {
                object obj = ResourceManager.GetObject("bmp103", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap bmp104 {
            get {
                object obj = ResourceManager.GetObject("bmp104", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap bmp105 {
            get {
                object obj = ResourceManager.GetObject("bmp105", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap bmp106 {
            get {
                object obj = ResourceManager.GetObject("bmp106", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap bmp107 {
            get {
                object obj = ResourceManager.GetObject("bmp107", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap bmp108 {
            get {
                object obj = ResourceManager.GetObject("bmp108", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap bmp109 {
            get {
                object obj = ResourceManager.GetObject("bmp109", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap bmp110 {
            get {
                object obj = ResourceManager.GetObject("bmp110", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap bmp111 {
            get {
                object obj = ResourceManager.GetObject("bmp111", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap bmp112 {
            get {
                object obj = ResourceManager.GetObject("bmp112", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Bitmap bmp113 {
            get {
                object obj = ResourceManager.GetObject("bmp113", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }

        internal static System.Drawing.Icon ico101 {
            get {
                object obj = ResourceManager.GetObject("ico101", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }

        internal static string str101 {
            get {
                return ResourceManager.GetString("str101", resourceCulture);
            }
        }

        internal static string str102 {
            get {
                return ResourceManager.GetString("str102", resourceCulture);
            }
        }

        internal static string str103 {
            get {
                return ResourceManager.GetString("str103", resourceCulture);
            }
        }

        internal static string str104 {
            get {
                return ResourceManager.GetString("str104", resourceCulture);
            }
        }

        internal static string str105 {
            get {
                return ResourceManager.GetString("str105", resourceCulture);
            }
        }

        internal static string str106 {
            get {
                return ResourceManager.GetString("str106", resourceCulture);
            }
        }

        internal static string str107 {
            get {
                return ResourceManager.GetString("str107", resourceCulture);
            }
        }

        internal static string str108 {
            get {
                return ResourceManager.GetString("str108", resourceCulture);
            }
        }

        internal static string str109 {
            get {
                return ResourceManager.GetString("str109", resourceCulture);
            }
        }

        internal static string str110 {
            get {
                return ResourceManager.GetString("str110", resourceCulture);
            }
        }

        internal static string str111 {
            get {
                return ResourceManager.GetString("str111", resourceCulture);
            }
        }

        internal static string str112 {
            get {
                return ResourceManager.GetString("str112", resourceCulture);
            }
        }

        internal static string str113 {
            get {
                return ResourceManager.GetString("str113", resourceCulture);
            }
        }

        internal static string str114 {
            get {
                return ResourceManager.GetString("str114", resourceCulture);
            }
        }

        internal static string str115 {
            get {
                return ResourceManager.GetString("str115", resourceCulture);
            }
        }

        internal static string str116 {
            get {
                return ResourceManager.GetString("str116", resourceCulture);
            }
        }

        internal static string str117 {
            get {
                return ResourceManager.GetString("str117", resourceCulture);
            }
        }

        internal static string str118 {
            get {
                return ResourceManager.GetString("str118", resourceCulture);
            }
        }

        internal static string str119 {
            get {
                return ResourceManager.GetString("str119", resourceCulture);
            }
        }

        internal static string str120 {
            get {
                return ResourceManager.GetString("str120", resourceCulture);
            }
        }

        internal static string str121 {
            get {
                return ResourceManager.GetString("str121", resourceCulture);
            }
        }

        internal static string str122 {
            get {
                return ResourceManager.GetString("str122", resourceCulture);
            }
        }

        internal static string str123 {
            get {
                return ResourceManager.GetString("str123", resourceCulture);
            }
        }

        internal static string str124 {
            get {
                return ResourceManager.GetString("str124", resourceCulture);
            }
        }

        internal static string str125 {
            get {
                return ResourceManager.GetString("str125", resourceCulture);
            }
        }

        internal static string str126 {
            get {
                return ResourceManager.GetString("str126", resourceCulture);
            }
        }

        internal static string str127 {
            get {
                return ResourceManager.GetString("str127", resourceCulture);
            }
        }

        internal static string str128 {
            get {
                return ResourceManager.GetString("str128", resourceCulture);
            }
        }

        internal static string str129 {
            get {
                return ResourceManager.GetString("str129", resourceCulture);
            }
        }

        internal static string str130 {
            get {
                return ResourceManager.GetString("str130", resourceCulture);
            }
        }

        internal static string str131 {
            get {
                return ResourceManager.GetString("str131", resourceCulture);
            }
        }

        internal static string str132 {
            get {
                return ResourceManager.GetString("str132", resourceCulture);
            }
        }

        internal static string str133 {
            get {
                return ResourceManager.GetString("str133", resourceCulture);
            }
        }

        internal static string str134 {
            get {
                return ResourceManager.GetString("str134", resourceCulture);
            }
        }

        internal static string str135 {
            get {
                return ResourceManager.GetString("str135", resourceCulture);
            }
        }

        internal static string str136 {
            get {
                return ResourceManager.GetString("str136", resourceCulture);
            }
        }

        internal static string str137 {
            get {
                return ResourceManager.GetString("str137", resourceCulture);
            }
        }

        internal static string str138 {
            get {
                return ResourceManager.GetString("str138", resourceCulture);
            }
        }

        internal static string str139 {
            get {
                return ResourceManager.GetString("str139", resourceCulture);
            }
        }

        internal static string str140 {
            get {
                return ResourceManager.GetString("str140", resourceCulture);
            }
        }

        internal static string str141 {
            get {
                return ResourceManager.GetString("str141", resourceCulture);
            }
        }

        internal static string str142 {
            get {
                return ResourceManager.GetString("str142", resourceCulture);
            }
        }

        internal static string str143 {
            get {
                return ResourceManager.GetString("str143", resourceCulture);
            }
        }

        internal static string str144 {
            get {
                return ResourceManager.GetString("str144", resourceCulture);
            }
        }

        internal static string str145 {
            get {
                return ResourceManager.GetString("str145", resourceCulture);
            }
        }

        internal static string str146 {
            get {
                return ResourceManager.GetString("str146", resourceCulture);
            }
        }

        internal static string str147 {
            get {
                return ResourceManager.GetString("str147", resourceCulture);
            }
        }

        internal static string str148 {
            get {
                return ResourceManager.GetString("str148", resourceCulture);
            }
        }

        internal static string str149 {
            get {
                return ResourceManager.GetString("str149", resourceCulture);
            }
        }

        internal static string str150 {
            get {
                return ResourceManager.GetString("str150", resourceCulture);
            }
        }

        internal static string str151 {
            get {
                return ResourceManager.GetString("str151", resourceCulture);
            }
        }

        internal static string str152 {
            get {
                return ResourceManager.GetString("str152", resourceCulture);
            }
        }

        internal static string str153 {
            get {
                return ResourceManager.GetString("str153", resourceCulture);
            }
        }

        internal static string str154 {
            get {
                return ResourceManager.GetString("str154", resourceCulture);
            }
        }

        internal static string str155 {
            get {
                return ResourceManager.GetString("str155", resourceCulture);
            }
        }

        internal static string str156 {
            get {
                return ResourceManager.GetString("str156", resourceCulture);
            }
        }

        internal static string str157 {
            get {
                return ResourceManager.GetString("str157", resourceCulture);
            }
        }

        internal static string str158 {
            get {
                return ResourceManager.GetString("str158", resourceCulture);
            }
        }

        internal static string str159 {
            get {
                return ResourceManager.GetString("str159", resourceCulture);
            }
        }

        internal static string str160 {
            get {
                return ResourceManager.GetString("str160", resourceCulture);
            }
        }

        internal static string str161 {
            get {
                return ResourceManager.GetString("str161", resourceCulture);
            }
        }

        internal static string str162 {
            get {
                return ResourceManager.GetString("str162", resourceCulture);
            }
        }

        internal static string str163 {
            get {
                return ResourceManager.GetString("str163", resourceCulture);
            }
        }

        internal static string str164 {
            get {
                return ResourceManager.GetString("str164", resourceCulture);
            }
        }

        internal static string str165 {
            get {
                return ResourceManager.GetString("str165", resourceCulture);
            }
        }

        internal static string str166 {
            get {
                return ResourceManager.GetString("str166", resourceCulture);
            }
        }

        internal static string str167 {
            get {
                return ResourceManager.GetString("str167", resourceCulture);
            }
        }

        internal static string str168 {
            get {
                return ResourceManager.GetString("str168", resourceCulture);
            }
        }

        internal static string str169 {
            get {
                return ResourceManager.GetString("str169", resourceCulture);
            }
        }

        internal static string str170 {
            get {
                return ResourceManager.GetString("str170", resourceCulture);
            }
        }
    }
}
