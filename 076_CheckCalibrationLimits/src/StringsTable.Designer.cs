//------------------------------------------------------------------------------
// Strongly typed access to StringsTable.resx (written in place of the missing generated file; holds the
// names the command reads).
//------------------------------------------------------------------------------

namespace CheckCalibrationLimits {
    using System;
    
    
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class StringsTable {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal StringsTable() {
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("CheckCalibrationLimits.StringsTable", typeof(StringsTable).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Checks that the probe calibration is within its limits..
        /// </summary>
        internal static string CheckCalibrationLimitsDescription {
            get {
                return ResourceManager.GetString("CheckCalibrationLimitsDescription", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Check Calibration Limits.
        /// </summary>
        internal static string CheckCalibrationLimitsMenuName {
            get {
                return ResourceManager.GetString("CheckCalibrationLimitsMenuName", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Probe calibration outside limits: {0}.
        /// </summary>
        internal static string ErrorMessage {
            get {
                return ResourceManager.GetString("ErrorMessage", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to calibration too old.
        /// </summary>
        internal static string ErrorCalibrationValidity {
            get {
                return ResourceManager.GetString("ErrorCalibrationValidity", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to tip-to-tip calibration interval too large.
        /// </summary>
        internal static string ErrorCalibrationInterval {
            get {
                return ResourceManager.GetString("ErrorCalibrationInterval", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to standard deviation too large.
        /// </summary>
        internal static string ErrorStandardDeviation {
            get {
                return ResourceManager.GetString("ErrorStandardDeviation", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to tip diameter error too large.
        /// </summary>
        internal static string ErrorTipDiameter {
            get {
                return ResourceManager.GetString("ErrorTipDiameter", resourceCulture);
            }
        }
    }
}
