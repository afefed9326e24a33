/*
 * Holds a part's descriptive values as string properties, each named by its key. Other code can
 * read or write any of them by passing that name as text. SetPropertyValue and GetPropertyValue
 * resolve the name through reflection at run time, so a key read as text can be mapped onto its
 * property without a switch over every name.
 */
using System;

namespace PcdQdas_ObjectLibrary
{
    [Serializable]
    public class classPartData
    {
        /// <summary>
        /// The parameterless constructor leaves every property null until it is assigned.
        /// </summary>
        public classPartData()
        {
        }

        /// <summary>
        /// The numbering has gaps: there is no K1006, so SetPropertyValue("K1006", ...) finds no
        /// property and InvokeMember throws. Only names declared here can be set or read by name.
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
        /// The value is stored as val.ToString(), so any object becomes text. A double 12.5 is
        /// stored as "12.5" or "12,5" depending on the current culture. A null val throws before
        /// InvokeMember is reached.
        /// </summary>
        public void SetPropertyValue(string propName, object val)
        {
            Type thisType = this.GetType();
            // The name must match a declared property exactly, for example "K1001"; InvokeMember
            // raises an exception for a name with no matching property.
            thisType.InvokeMember(propName, System.Reflection.BindingFlags.SetProperty, null, this, new object[] { val.ToString() });
        }

        /// <summary>
        /// Returns the property's current string boxed as object, or null if it was never set; cast
        /// the result to string to use it as text.
        /// </summary>
        public object GetPropertyValue(string propName)
        {
            Type thisType = this.GetType();
            return thisType.InvokeMember(propName, System.Reflection.BindingFlags.GetProperty, null, this, null);
        }
    }
}
