/*
 * Carries one characteristic: command data read from the database, selection and execution flags,
 * and a large set of K-field strings. Every K-field is a public string property named by its key.
 * Callers can read and write any property by name through GetPropertyValue and SetPropertyValue,
 * which use reflection on the runtime type. The class is marked serializable, so formatters that
 * honor that attribute write all its auto-property backing fields, Tag included.
 */
using System;
using System.Reflection;

namespace PcdQdas_ObjectLibrary
{
    [Serializable()]
    public class classCharacteristicData
    {
        /// <summary>
        /// Because these are const, their values are compiled into every assembly that uses them.
        /// Changing one means rebuilding those assemblies.
        /// </summary>
        public const string FileNumberNone = "NONE";
        public const string FileNumberAll = "ALL";

        #region PCD data from Database
        public string PcdId {get;set;}
        public string LastUID { get; set; }
        public string UID { get; set; }
        /// <summary>
        /// CmdCounter is the only int among the database fields. SetPropertyValue always passes a
        /// string or null, so setting this property by name does not bind and throws.
        /// </summary>
        public int CmdCounter { get; set; }
        public string UTol { get; set; }
        public string LTol { get; set; }
        public string Nominal { get; set; }
        public string CmdType { get; set; }
        public string Axis { get; set; }
        public string Feat1 { get; set; }
        public string Feat2 { get; set; }
        public string Feat3 { get; set; }
        public string FileNumber{get;set;}
        public string OrderInFile{get;set;}
        public string DimensionID{get;set;}
        public string PcdFeatureID { get; set; }
        #endregion
    
        /// <summary>
        /// Defaults to true, so a new instance counts as selected until a caller clears it.
        /// </summary>
        public bool Selected { get; set; } = true;
        public bool Executed{get;set;}
        public bool FromFCFCommand{get;set;}
        /// <summary>
        /// Tag can hold any object. When an instance is serialized with a formatter that honors
        /// [Serializable], the object stored here must be serializable too, or serialization fails.
        /// </summary>
        public object Tag { get; set; }

        //define for every report
        #region Q-DAs data
        public CharacteristicTypeEnum CharacteristicType { get; set; }
        /// <summary>
        /// Each K property starts as null and stays null until it is set. GetPropertyValue returns
        /// null for it until then.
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
        #endregion

        /// <summary>
        /// Leaves every string property null, CmdCounter at zero, Selected true and the other flags
        /// false.
        /// </summary>
        public classCharacteristicData()
        {
        }
        /// <summary>
        /// Converts val with ToString before the call, so only string or object properties accept
        /// it. For CmdCounter, Selected or CharacteristicType the argument does not bind and
        /// InvokeMember throws. The name is matched case-sensitively against public properties, and
        /// an unknown name throws MissingMethodException. For example, SetPropertyValue("K2001",
        /// 42) stores "42".
        /// </summary>
        public void SetPropertyValue(string propName, object val)
        {
            // GetType returns the runtime type, so properties that a subclass adds can be reached
            // as well.
            Type type = this.GetType();
            // For a null val, new object[1] holds a single null slot. The setter still receives
            // exactly one argument, and the property is cleared to null.
            object[] objPara = val == null ? new object[1] : new object[1] { val.ToString() };
            type.InvokeMember(propName, BindingFlags.SetProperty, null, this, objPara);
        }
        /// <summary>
        /// Returns the property value as object. String fields come back as a string or null, and
        /// CmdCounter comes back as a boxed int. Names are matched by the same rules as in
        /// SetPropertyValue, and an unknown name throws.
        /// </summary>
        public object GetPropertyValue(string propName)
        {
            Type type = this.GetType();
            return type.InvokeMember(propName, BindingFlags.GetProperty, null, this, null);
        }
    }
}
