//------------------------------------------------------------------------------
// Strongly typed access to EquatorModeCommand/Properties/Resources.resx (written in place of the
// missing generated file; holds the names the command reads).
//------------------------------------------------------------------------------

namespace EquatorModeCommand.Properties {
    using System;


    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")]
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
                    resourceMan = new global::System.Resources.ResourceManager("EquatorModeCommand.Properties.Resources", typeof(Resources).Assembly);
                }
                return resourceMan;
            }
        }

        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }

        internal static string ModeMaster {
            get {
                return ResourceManager.GetString("ModeMaster", resourceCulture);
            }
        }

        internal static string ModeMeasure {
            get {
                return ResourceManager.GetString("ModeMeasure", resourceCulture);
            }
        }

        internal static string ModeEnd {
            get {
                return ResourceManager.GetString("ModeEnd", resourceCulture);
            }
        }

        internal static string EquatorModeCommandDescription {
            get {
                return ResourceManager.GetString("EquatorModeCommandDescription", resourceCulture);
            }
        }

        internal static string EquatorModeCommandManuName {
            get {
                return ResourceManager.GetString("EquatorModeCommandManuName", resourceCulture);
            }
        }
    }
}
