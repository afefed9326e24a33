/*
 * Holds part-level and characteristic-level values as string properties named K plus four digits,
 * plus the settings and study-type records around them. The part, characteristic and sub-catalog
 * classes each pair their properties with reflection helpers, so a caller holding a key name as
 * text, such as "K2001", can read or write that property without a switch. classStudy converts a
 * study type to and from text and fills six characteristic values for it. classStudyKeySettings
 * and classKeyValues form a small tree that is written to and read back from an XML file with
 * XmlSerializer. The XML round trip needs each class's public parameterless constructor and public
 * get/set properties.
 */
using System;
using System.IO;
using System.Reflection;
using System.Xml.Serialization;

namespace PcdQdas_ObjectLibrary
{

    /// <summary>
    /// Part-level record whose values are all strings, so numbers and dates must be converted to
    /// text before they are stored. Every property starts as null until it is set.
    /// </summary>
    [Serializable]
    public class QdasRuntimePartData
    {







        /// <summary>
        /// The K properties here and below are plain auto-properties; the reflection helpers below
        /// find them by their exact name, so renaming one also changes the key name that callers
        /// must pass.
        /// </summary>
        public string K1001 { get; set; }

        public string K1002 { get; set; }

        public string K1003 { get; set; }

        public string K1004 { get; set; }

        public string K1005 { get; set; }

        public string K1007 { get; set; }

        public string K1008 { get; set; }

        public string K1009 { get; set; }

        public string K1010 { get; set; }

        public string K1011 { get; set; }

        public string K1014 { get; set; }

        public string K1021 { get; set; }

        public string K1022 { get; set; }

        public string K1031 { get; set; }

        public string K1032 { get; set; }

        public string K1043 { get; set; }

        public string K1041 { get; set; }

        public string K1042 { get; set; }

        public string K1050 { get; set; }

        public string K1051 { get; set; }

        public string K1052 { get; set; }

        public string K1053 { get; set; }

        public string K1054 { get; set; }

        public string K1061 { get; set; }

        public string K1062 { get; set; }

        public string K1071 { get; set; }

        public string K1072 { get; set; }

        public string K1081 { get; set; }

        public string K1082 { get; set; }

        public string K1083 { get; set; }

        public string K1085 { get; set; }

        public string K1086 { get; set; }

        public string K1087 { get; set; }

        public string K1091 { get; set; }

        public string K1092 { get; set; }

        public string K1100 { get; set; }

        public string K1101 { get; set; }

        public string K1102 { get; set; }

        public string K1103 { get; set; }

        public string K1104 { get; set; }

        public string K1110 { get; set; }

        public string K1111 { get; set; }

        public string K1201 { get; set; }

        public string K1202 { get; set; }

        public string K1203 { get; set; }

        public string K1206 { get; set; }

        public string K1209 { get; set; }

        public string K1210 { get; set; }

        public string K1221 { get; set; }

        public string K1222 { get; set; }

        public string K1230 { get; set; }

        public string K1231 { get; set; }

        public string K1232 { get; set; }

        public string K1302 { get; set; }

        public string K1303 { get; set; }

        public string K1311 { get; set; }

        public string K1341 { get; set; }

        public string K1343 { get; set; }

        public string K1344 { get; set; }

        public string K1800 { get; set; }

        public string K1801 { get; set; }

        public string K1802 { get; set; }

        public string K1810 { get; set; }

        public string K1811 { get; set; }

        public string K1812 { get; set; }

        public string K1820 { get; set; }

        public string K1821 { get; set; }

        public string K1822 { get; set; }

        public string K1830 { get; set; }

        public string K1831 { get; set; }

        public string K1832 { get; set; }

        public string K1840 { get; set; }

        public string K1841 { get; set; }

        public string K1842 { get; set; }

        public string K1850 { get; set; }

        public string K1851 { get; set; }

        public string K1852 { get; set; }

        public string K1860 { get; set; }

        public string K1861 { get; set; }

        public string K1862 { get; set; }

        public string K1870 { get; set; }

        public string K1871 { get; set; }

        public string K1872 { get; set; }

        public string K1880 { get; set; }

        public string K1881 { get; set; }

        public string K1882 { get; set; }

        public string K1890 { get; set; }

        public string K1891 { get; set; }

        public string K1892 { get; set; }

        public string K1900 { get; set; }

        public string K1997 { get; set; }




        /// <summary>
        /// Writes one property chosen by name at run time, storing the text form of val; for
        /// example, passing ("K1001", 42) stores "42".
        /// </summary>
        public void SetPropertyValue(string propName, object val)
        {
            Type tProptype = this.GetType();
            // The value is converted with ToString before the call because every property here is
            // a string, so passing a boxed int directly would fail to bind. A null val throws
            // here, before reflection runs; the characteristic and sub-catalog versions instead
            // store null.
            object[] oParams = new object[] { val.ToString() };
            // InvokeMember looks the property up by the exact text of propName, with no case
            // folding because IgnoreCase is not given, and throws when no settable property of
            // that name exists.
            tProptype.InvokeMember(propName, BindingFlags.SetProperty, null, this, oParams);
        }

        /// <summary>
        /// Reads one property chosen by name at run time and returns it as object. It holds a
        /// string, or null when the property was never set; an unknown name throws rather than
        /// returning null.
        /// </summary>
        public object GetPropertyValue(string propName)
        {
            Type tProptype = this.GetType();
            return tProptype.InvokeMember(propName, BindingFlags.GetProperty, null, this, null);
        }
    }

    /// <summary>
    /// Characteristic-level record laid out like the part record: string properties read and
    /// written by name through the helpers at its end. PcdId is the only member marked to serialize
    /// as an XML attribute.
    /// </summary>
    [Serializable]
    public class QdasRuntimeCharacteristicData
    {
        /// <summary>
        /// With XmlAttribute, XmlSerializer writes this as an attribute on the element for the
        /// record rather than as a child element. The K properties below keep the default
        /// child-element form.
        /// </summary>
        [XmlAttribute] public string PcdId { get; set; }

        /// <summary>
        /// Unset properties stay null, and XmlSerializer leaves null strings out of its output, so
        /// a serialized characteristic contains only the keys that were actually filled.
        /// </summary>
        public string K0001 { get; set; }

        public string K0002 { get; set; }

        public string K0004 { get; set; }

        public string K0005 { get; set; }

        public string K0006 { get; set; }

        public string K0007 { get; set; }

        public string K0008 { get; set; }

        public string K0009 { get; set; }

        public string K0010 { get; set; }

        public string K0011 { get; set; }

        public string K0012 { get; set; }

        public string K0013 { get; set; }

        public string K0014 { get; set; }

        public string K0015 { get; set; }

        public string K0016 { get; set; }

        public string K0017 { get; set; }

        public string K0020 { get; set; }

        public string K0021 { get; set; }

        public string K0053 { get; set; }

        public string K0054 { get; set; }

        public string K0055 { get; set; }

        public string K0056 { get; set; }

        public string K0057 { get; set; }

        public string K0058 { get; set; }

        public string K0059 { get; set; }

        public string K0060 { get; set; }

        public string K0061 { get; set; }

        public string K0062 { get; set; }

        public string K0063 { get; set; }

        public string K0080 { get; set; }

        public string K0081 { get; set; }

        public string K2001 { get; set; }

        public string K2002 { get; set; }

        public string K2003 { get; set; }

        public string K2004 { get; set; }

        public string K2005 { get; set; }

        public string K2006 { get; set; }

        public string K2007 { get; set; }

        public string K2008 { get; set; }

        public string K2009 { get; set; }

        public string K2015 { get; set; }

        public string K2016 { get; set; }

        public string K2020 { get; set; }

        public string K2022 { get; set; }

        public string K2030 { get; set; }

        public string K2031 { get; set; }

        public string K2043 { get; set; }

        public string K2060 { get; set; }

        public string K2061 { get; set; }

        public string K2062 { get; set; }

        public string K2063 { get; set; }

        public string K2064 { get; set; }

        public string K2065 { get; set; }

        public string K2066 { get; set; }

        public string K2067 { get; set; }

        public string K2068 { get; set; }

        public string K2092 { get; set; }

        public string K2093 { get; set; }

        public string K2095 { get; set; }

        public string K2096 { get; set; }

        public string K2097 { get; set; }

        public string K2100 { get; set; }

        public string K2101 { get; set; }

        public string K2110 { get; set; }

        public string K2111 { get; set; }

        public string K2112 { get; set; }

        public string K2113 { get; set; }

        public string K2114 { get; set; }

        public string K2115 { get; set; }

        public string K2120 { get; set; }

        public string K2121 { get; set; }

        public string K2130 { get; set; }

        public string K2131 { get; set; }

        public string K2142 { get; set; }

        public string K2202 { get; set; }

        public string K2203 { get; set; }

        public string K2205 { get; set; }

        public string K2211 { get; set; }

        public string K2212 { get; set; }

        public string K2213 { get; set; }

        public string K2216 { get; set; }

        public string K2220 { get; set; }

        public string K2221 { get; set; }

        public string K2222 { get; set; }

        public string K2243 { get; set; }

        public string K2244 { get; set; }

        public string K2245 { get; set; }

        public string K2246 { get; set; }

        public string K2281 { get; set; }

        public string K2301 { get; set; }

        public string K2302 { get; set; }

        public string K2303 { get; set; }

        public string K2311 { get; set; }

        public string K2312 { get; set; }

        public string K2320 { get; set; }

        public string K2401 { get; set; }

        public string K2402 { get; set; }

        public string K2403 { get; set; }

        public string K2404 { get; set; }

        public string K2406 { get; set; }

        public string K2407 { get; set; }

        public string K2408 { get; set; }

        public string K2409 { get; set; }

        public string K2410 { get; set; }

        public string K2411 { get; set; }

        public string K2415 { get; set; }

        public string K2434 { get; set; }

        public string K2440 { get; set; }

        public string K2505 { get; set; }

        public string K2506 { get; set; }

        public string K2630 { get; set; }

        public string K2802 { get; set; }

        public string K2810 { get; set; }

        public string K2812 { get; set; }

        public string K2820 { get; set; }

        public string K2822 { get; set; }

        public string K2830 { get; set; }

        public string K2832 { get; set; }

        public string K2840 { get; set; }

        public string K2842 { get; set; }

        public string K2850 { get; set; }

        public string K2852 { get; set; }

        public string K2860 { get; set; }

        public string K2862 { get; set; }

        public string K2870 { get; set; }

        public string K2872 { get; set; }

        public string K2880 { get; set; }

        public string K2882 { get; set; }

        public string K2890 { get; set; }

        public string K2892 { get; set; }

        public string K2900 { get; set; }

        public string K2991 { get; set; }

        public string K5001 { get; set; }

        public string K5002 { get; set; }

        public string K5101 { get; set; }

        public string K5102 { get; set; }

        public string K5103 { get; set; }

        public string K5111 { get; set; }

        public string K5112 { get; set; }

        public string K5113 { get; set; }

        public string K8010 { get; set; }

        public string K8011 { get; set; }

        public string K8012 { get; set; }

        public string K8013 { get; set; }

        public string K8014 { get; set; }

        public string K8015 { get; set; }

        public string K8110 { get; set; }

        public string K8111 { get; set; }

        public string K8112 { get; set; }

        public string K8113 { get; set; }

        public string K8114 { get; set; }

        public string K8115 { get; set; }

        public string K8500 { get; set; }

        public string K8501 { get; set; }

        public string K8502 { get; set; }

        public string K8503 { get; set; }

        public string K8504 { get; set; }

        public string K8505 { get; set; }

        public string K8507 { get; set; }

        public string K8520 { get; set; }

        public string K8521 { get; set; }

        public string K8522 { get; set; }

        public string K8523 { get; set; }

        public string K8600 { get; set; }

        public string K8610 { get; set; }

        public string K8611 { get; set; }

        public string K8612 { get; set; }

        public string K8613 { get; set; }


        /// <summary>
        /// Writes one property chosen by name; unlike the part record, a null val is accepted and
        /// clears the property.
        /// </summary>
        public void SetPropertyValue(string propName, object val)
        {
            Type tProptype = this.GetType();
            // For null, new object[1] is a one-element array holding null, so InvokeMember still
            // receives exactly one argument and sets the property to null. For any other value the
            // text form is stored, so 3.5 becomes "3.5" formatted with the current culture.
            object[] oParams = val != null ? new object[] { val.ToString() } : new object[1];
            tProptype.InvokeMember(propName, BindingFlags.SetProperty, null, this, oParams);
        }

        /// <summary>
        /// Returns the named property's current string, or null if unset; the name must match
        /// exactly.
        /// </summary>
        public object GetPropertyValue(string propName)
        {
            Type tProptype = this.GetType();
            return tProptype.InvokeMember(propName, BindingFlags.GetProperty, null, this, null);
        }
    }

    /// <summary>
    /// Describes one study run: which study type is active, its name and program, and finished
    /// versus total counts for parts, operators, trials and reference measurements. Its static
    /// helpers translate study types to text and back and to six characteristic values.
    /// </summary>
    [Serializable]
    public class classStudy
    {
        /// <summary>
        /// The members take the integer values 0 to 18 in declaration order. StandardProduction is
        /// 0, which is also the default a new classStudy gets for StudyType.
        /// </summary>
        public enum EnumStudyTypes
        {
            StandardProduction,
            SpecialCheck,
            PreRunTest1Part,
            PreRunTest5Parts,
            ColdStartTest,
            ToolChange,
            Type1,
            Type2,
            Type3,
            Linearity,
            Stability,
            AttributeStudy,
            Ford4,
            Ford5,
            GM1,
            GM2,
            GM3,
            ProcessCapability,
            SpecialStudy
        }


        public string PartProgram { get; set; }
        public string OriginalPartProgram { get; set; }
        public string StudyName { get; set; }
        public EnumStudyTypes StudyType { get; set; }
        /// <summary>
        /// Each Current value pairs with the Total value named the same way, for example
        /// CurrentFinishedParts with TotalParts. The class itself neither checks nor updates these
        /// counters.
        /// </summary>
        public int CurrentFinishedParts { get; set; }
        public int TotalParts { get; set; }
        public string Date_Time { get; set; }
        public int CurrentFinishedOperators { get; set; }
        public int TotalOperators { get; set; }
        public int CurrentFinishedTrials { get; set; }
        public int TotalTrials { get; set; }
        public int CurrentFinishedRefMeas { get; set; }
        public int TotalRefMeas { get; set; }

        /// <summary>
        /// Overwrites all six ref strings with the values tied to the given study type, so whatever
        /// the caller passed in is ignored. Every named enum value has a case, and each case
        /// assigns all six before break. Example: Type2 gives k2202 "2", k2205 "X", k2213 "-",
        /// k2220 "X", k2221 "X", k2222 "-".
        /// </summary>
        public static void subSetCharacteristicDataForStudies(EnumStudyTypes activeStudyType, ref string k2202, ref string k2205,
            ref string k2213, ref string k2220, ref string k2221, ref string k2222)
        {
            switch (activeStudyType)
            {
                // StandardProduction, SpecialCheck, Ford4 and Ford5 all clear the six values to
                // empty strings rather than "-".
                case EnumStudyTypes.StandardProduction:
                    k2202 = "";
                    k2205 = "";
                    k2213 = "";
                    k2220 = "";
                    k2221 = "";
                    k2222 = "";
                    break;
                case EnumStudyTypes.SpecialCheck:
                    k2202 = "";
                    k2205 = "";
                    k2213 = "";
                    k2220 = "";
                    k2221 = "";
                    k2222 = "";
                    break;
                // The numbered study types (Type1 to Type3, Linearity "94", Stability "93",
                // AttributeStudy "95", GM1 "81", GM2 "72", GM3 "73") are the only cases that put a
                // number into k2202. Every case sets k2213 to "-" except the four empty-string
                // cases.
                case EnumStudyTypes.Type1:
                    k2202 = "1";
                    k2205 = "0";
                    k2213 = "-";
                    k2220 = "1";
                    k2221 = "1";
                    k2222 = "X";
                    break;
                case EnumStudyTypes.Type2:
                    k2202 = "2";
                    k2205 = "X";
                    k2213 = "-";
                    k2220 = "X";
                    k2221 = "X";
                    k2222 = "-";
                    break;
                case EnumStudyTypes.Type3:
                    k2202 = "3";
                    k2205 = "X";
                    k2213 = "-";
                    k2220 = "1";
                    k2221 = "X";
                    k2222 = "-";
                    break;
                case EnumStudyTypes.Linearity:
                    k2202 = "94";
                    k2205 = "X";
                    k2213 = "-";
                    k2220 = "1";
                    k2221 = "X";
                    k2222 = "X";
                    break;
                case EnumStudyTypes.Stability:
                    k2202 = "93";
                    k2205 = "-";
                    k2213 = "-";
                    k2220 = "1";
                    k2221 = "X";
                    k2222 = "-";
                    break;
                case EnumStudyTypes.AttributeStudy:
                    k2202 = "95";
                    k2205 = "X";
                    k2213 = "-";
                    k2220 = "X";
                    k2221 = "X";
                    k2222 = "X";
                    break;
                case EnumStudyTypes.GM1:
                    k2202 = "81";
                    k2205 = "X";
                    k2213 = "-";
                    k2220 = "-";
                    k2221 = "-";
                    k2222 = "1";
                    break;
                case EnumStudyTypes.GM2:
                    k2202 = "72";
                    k2205 = "X";
                    k2213 = "-";
                    k2220 = "X";
                    k2221 = "X";
                    k2222 = "X";
                    break;
                case EnumStudyTypes.GM3:
                    k2202 = "73";
                    k2205 = "X";
                    k2213 = "-";
                    k2220 = "1";
                    k2221 = "X";
                    k2222 = "X";
                    break;
                case EnumStudyTypes.Ford4:
                    k2202 = "";
                    k2205 = "";
                    k2213 = "";
                    k2220 = "";
                    k2221 = "";
                    k2222 = "";
                    break;
                case EnumStudyTypes.Ford5:
                    k2202 = "";
                    k2205 = "";
                    k2213 = "";
                    k2220 = "";
                    k2221 = "";
                    k2222 = "";
                    break;
                // Both pre-run tests set all six values to "-".
                case EnumStudyTypes.PreRunTest1Part:
                    k2202 = "-";
                    k2205 = "-";
                    k2213 = "-";
                    k2220 = "-";
                    k2221 = "-";
                    k2222 = "-";
                    break;
                case EnumStudyTypes.PreRunTest5Parts:
                    k2202 = "-";
                    k2205 = "-";
                    k2213 = "-";
                    k2220 = "-";
                    k2221 = "-";
                    k2222 = "-";
                    break;
                // ColdStartTest, ProcessCapability, ToolChange and SpecialStudy share one pattern:
                // "X" in k2205 and "-" in the other five.
                case EnumStudyTypes.ColdStartTest:
                    k2202 = "-";
                    k2205 = "X";
                    k2213 = "-";
                    k2220 = "-";
                    k2221 = "-";
                    k2222 = "-";
                    break;
                case EnumStudyTypes.ProcessCapability:
                    k2202 = "-";
                    k2205 = "X";
                    k2213 = "-";
                    k2220 = "-";
                    k2221 = "-";
                    k2222 = "-";
                    break;
                case EnumStudyTypes.ToolChange:
                    k2202 = "-";
                    k2205 = "X";
                    k2213 = "-";
                    k2220 = "-";
                    k2221 = "-";
                    k2222 = "-";
                    break;
                case EnumStudyTypes.SpecialStudy:
                    k2202 = "-";
                    k2205 = "X";
                    k2213 = "-";
                    k2220 = "-";
                    k2221 = "-";
                    k2222 = "-";
                    break;
                // Only reached by a value cast from an integer outside 0 to 18, since every named
                // member is handled above.
                default:
                    throw new ArgumentOutOfRangeException(nameof(activeStudyType), activeStudyType,null);
            }
        }
        /// <summary>
        /// Returns the member's own name as text for every study type except SpecialStudy, which
        /// returns an empty string. As a result, feeding that result to GetEnumStudyType yields
        /// StandardProduction, not SpecialStudy.
        /// </summary>
        public static string GetStudyName(EnumStudyTypes myStudyType)
        {
            switch (myStudyType)
            {
                case EnumStudyTypes.AttributeStudy:
                    return "AttributeStudy";
                case EnumStudyTypes.ColdStartTest:
                    return "ColdStartTest";
                case EnumStudyTypes.Ford4:
                    return "Ford4";
                case EnumStudyTypes.Ford5:
                    return "Ford5";
                case EnumStudyTypes.GM1:
                    return "GM1";
                case EnumStudyTypes.GM2:
                    return "GM2";
                case EnumStudyTypes.GM3:
                    return "GM3";
                case EnumStudyTypes.Linearity:
                    return "Linearity";
                case EnumStudyTypes.PreRunTest1Part:
                    return "PreRunTest1Part";
                case EnumStudyTypes.PreRunTest5Parts:
                    return "PreRunTest5Parts";
                case EnumStudyTypes.ProcessCapability:
                    return "ProcessCapability";
                case EnumStudyTypes.SpecialCheck:
                    return "SpecialCheck";
                case EnumStudyTypes.Stability:
                    return "Stability";
                case EnumStudyTypes.StandardProduction:
                    return "StandardProduction";
                case EnumStudyTypes.ToolChange:
                    return "ToolChange";
                case EnumStudyTypes.Type1:
                    return "Type1";
                case EnumStudyTypes.Type2:
                    return "Type2";
                case EnumStudyTypes.Type3:
                    return "Type3";
                case EnumStudyTypes.SpecialStudy:
                    return "";
                // As in the method above, only an integer cast outside the named members reaches
                // here and throws.
                default:
                    throw new ArgumentOutOfRangeException(nameof(myStudyType), myStudyType, null);
            }
        }

        /// <summary>
        /// Converts text back to a study type by exact, case-sensitive match, so "type1" or "
        /// Type1" do not match. Any unmatched text, including null and the empty string, returns
        /// StandardProduction rather than throwing.
        /// </summary>
        public static EnumStudyTypes GetEnumStudyType(string myStudyType)
        {
            // A switch on a null string does not throw; null matches no case label and falls to
            // default.
            switch (myStudyType)
            {
                case "AttributeStudy":
                    return EnumStudyTypes.AttributeStudy;
                case "ColdStartTest":
                    return EnumStudyTypes.ColdStartTest;
                case "Ford4":
                    return EnumStudyTypes.Ford4;
                case "Ford5":
                    return EnumStudyTypes.Ford5;
                case "GM1":
                    return EnumStudyTypes.GM1;
                case "GM2":
                    return EnumStudyTypes.GM2;
                case "GM3":
                    return EnumStudyTypes.GM3;
                case "Linearity":
                    return EnumStudyTypes.Linearity;
                case "PreRunTest1Part":
                    return EnumStudyTypes.PreRunTest1Part;
                case "PreRunTest5Parts":
                    return EnumStudyTypes.PreRunTest5Parts;
                case "ProcessCapability":
                    return EnumStudyTypes.ProcessCapability;
                case "SpecialStudy":
                    return EnumStudyTypes.SpecialStudy;
                case "SpecialCheck":
                    return EnumStudyTypes.SpecialCheck;
                case "Stability":
                    return EnumStudyTypes.Stability;
                // Because default also returns StandardProduction, a caller cannot tell a real
                // "StandardProduction" input from an unrecognised one by the result alone.
                case "StandardProduction":
                    return EnumStudyTypes.StandardProduction;
                case "ToolChange":
                    return EnumStudyTypes.ToolChange;
                case "Type1":
                    return EnumStudyTypes.Type1;
                case "Type2":
                    return EnumStudyTypes.Type2;
                case "Type3":
                    return EnumStudyTypes.Type3;
                default:
                    return EnumStudyTypes.StandardProduction;
            }
        }
    }


    /// <summary>
    /// Holds one string and five classKeyValues, one set per characteristic key. It saves itself to
    /// an XML file and restores itself from one, and the two methods use the same root type so a
    /// written file reads back into this class.
    /// </summary>
    [Serializable]
    public class classStudyKeySettings
    {
        /// <summary>
        /// XmlSerializer needs this public parameterless constructor both to build the serializer
        /// and to create the object when reading. Properties the file lacks stay null.
        /// </summary>
        public classStudyKeySettings()
        {
        }


        /// <summary>
        /// Stores the given references as they are, with no copying, so changing a passed
        /// classKeyValues later also changes this object.
        /// </summary>
        public classStudyKeySettings(string k2202, classKeyValues k2205, classKeyValues k2213, classKeyValues k2220,
            classKeyValues k2221, classKeyValues k2222)
        {
            K2202 = k2202;
            K2205 = k2205;
            K2213 = k2213;
            K2220 = k2220;
            K2221 = k2221;
            K2222 = k2222;
        }

        public string K2202 { get; set; }
        public classKeyValues K2205 { get; set; }
        public classKeyValues K2213 { get; set; }
        public classKeyValues K2220 { get; set; }
        public classKeyValues K2221 { get; set; }
        public classKeyValues K2222 { get; set; }

        /// <summary>
        ///     Serializes the specified object completely for later re-loading
        /// </summary>
        /// <param name="fileName">Name of the file.</param>
        public void XMLSerializeQdasData(string fileName)
        {
            // Serializing this class also walks its classKeyValues properties, which XmlSerializer
            // writes as nested child elements holding Def, Min, Max and Fix.
            XmlSerializer ser = new XmlSerializer(typeof(classStudyKeySettings));
            // This StreamWriter constructor creates the file or overwrites an existing one,
            // writing UTF-8 text.
            StreamWriter writer = new StreamWriter(fileName);

            // Null properties, such as a K2213 never assigned, are left out of the XML entirely;
            // after reading back they are null again.
            ser.Serialize(writer, this);
            writer.Flush();
            writer.Close();
        }

        /// <summary>
        ///     Desserializes the classStudyKeySettings
        /// </summary>
        /// <param name="fileName">Name of the file.</param>
        /// <returns></returns>
        public static classStudyKeySettings XmlDeserializeStudyKeySettings(string fileName)
        {
            // Any failure in this block, such as a missing file, XML that does not match this
            // class, or an unreadable path, is caught. The caller then receives an empty object
            // instead of an exception.
            try
            {
                XmlSerializer mySerializer = new XmlSerializer(typeof(classStudyKeySettings));

                // StreamReader detects the file's encoding, so a file written by
                // XMLSerializeQdasData above reads back without further settings.
                StreamReader myFileStream = new StreamReader(fileName);
                object myclass = mySerializer.Deserialize(myFileStream);
                myFileStream.Dispose();
                myFileStream.Close();
                return (classStudyKeySettings)myclass;
            }
            catch (Exception)
            {
                // The fallback has all six properties null, the same as a file whose child
                // elements were all missing, so a null check on them is needed after every load.
                return new classStudyKeySettings();
            }
        }
    }

    /// <summary>
    /// One value record with three strings and a flag, used for five of the six entries in
    /// classStudyKeySettings. The strings are text, so any numeric comparison between Min and Max
    /// must parse them first.
    /// </summary>
    [Serializable]
    public class classKeyValues
    {
        /// <summary>
        /// Required by XmlSerializer when it rebuilds nested instances during deserialization.
        /// </summary>
        public classKeyValues()
        {
        }

        public classKeyValues(string def, string min, string max, bool fix)
        {
            Def = def;
            Min = min;
            Max = max;
            Fix = fix;
        }

        public string Def { get; set; }
        public string Min { get; set; }
        public string Max { get; set; }
        /// <summary>
        /// Defaults to false when the XML omits it, and XmlSerializer writes it as "true" or
        /// "false".
        /// </summary>
        public bool Fix { get; set; }
    }

    /// <summary>
    /// Holds nine keys whose names also appear on QdasRuntimeCharacteristicData. A name read from
    /// one object can therefore be passed to the other's SetPropertyValue or GetPropertyValue to
    /// copy values across by name.
    /// </summary>
    public class SubCatalogKeys
    {
        public string K2060 { get; set; }
        public string K2061 { get; set; }
        public string K2062 { get; set; }
        public string K2063 { get; set; }
        public string K2064 { get; set; }
        public string K2065 { get; set; }
        public string K2066 { get; set; }
        public string K2067 { get; set; }
        public string K2068 { get; set; }



        /// <summary>
        /// Starting every key at "" instead of null means GetPropertyValue returns "" for keys
        /// never set, until SetPropertyValue is called with null.
        /// </summary>
        public SubCatalogKeys()
        {
            K2060 = "";
            K2061 = "";
            K2062 = "";
            K2063 = "";
            K2064 = "";
            K2065 = "";
            K2066 = "";
            K2067 = "";
            K2068 = "";
        }

        /// <summary>
        /// Same rules as the characteristic version: the text form of val is stored, and a null val
        /// clears the property to null.
        /// </summary>
        public void SetPropertyValue(string propName, object val)
        {
            Type tProptype = this.GetType();
            // The one-element array holding null keeps the argument count at one, which the
            // property setter needs.
            object[] oParams = val != null ? new object[] { val.ToString() } : new object[1];
            tProptype.InvokeMember(propName, BindingFlags.SetProperty, null, this, oParams);
        }

        /// <summary>
        /// Returns the named key's string; an exact name such as "K2060" is required and any other
        /// name throws.
        /// </summary>
        public object GetPropertyValue(string propName)
        {
            Type tProptype = this.GetType();
            return tProptype.InvokeMember(propName, BindingFlags.GetProperty, null, this, null);
        }
    }

    /// <summary>
    /// Unlike the other classes here, its values are public fields rather than properties, so the
    /// InvokeMember-based helpers pattern does not apply to it. XmlSerializer would still include
    /// both fields.
    /// </summary>
    public class VersionInfoFromJenkins
    {
        /// <summary>
        /// Starts at 1 and BuildName at "" when nothing assigns them.
        /// </summary>
        public int BuildNumber = 1;
        public string BuildName = "";
    }
}
