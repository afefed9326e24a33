/*
 * Builds the fixed catalogue of K-key field definitions for dynamic inspection data and returns it
 * as a CollectionKeyFields. The single method first passes the requested culture to
 * setCurrentCulture. It then opens the BriveLix.strings resources of the running assembly, and
 * each entry looks up its description under its own key. Every classKeyField is otherwise made
 * from literal values, so only the culture and the resource files can change the result. Nothing
 * is cached or shared: every call rebuilds the whole list.
 */
using PcdQdas_ObjectLibrary;
using System.Reflection;
using System.Resources;
using System.Text;


namespace BriveLix
{
    public static partial class QdasFileService
    {
        /// <summary>
        /// The culture string goes unchanged to setCurrentCulture before anything else runs.
        /// ResourceManager.GetString(name) reads the thread's CurrentUICulture at the moment of
        /// each call, so any UI-culture change has to happen before the Add calls to reach the
        /// descriptions. GetString returns null for a name with no string in any fallback resource
        /// set, and that null is passed on as the description. If the BriveLix.strings resources
        /// cannot be found at all, it throws MissingManifestResourceException instead. A new
        /// ResourceManager and a new collection are created on every call.
        /// </summary>
        public static CollectionKeyFields CreateDynamicInspectionKeyFieldsList(string culture)
        {       
            //Ustawienie currentCulture
            setCurrentCulture(culture);
            
            //Przygotowanie obiektu przechowującego napisy z zasobów językowych
            ResourceManager rm = new ResourceManager("BriveLix.strings", Assembly.GetExecutingAssembly());

            //Inicjacja zwracanego obiektu
            CollectionKeyFields collectionKeyFields = new CollectionKeyFields();

            //Wypełnianie kolekcji obiektów classKeyField
            collectionKeyFields.Add(new classKeyField("K0001", "", "", rm.GetString("K0001"), "F", true, "22", "PCD_DIM", false, true));
            // Read from the entries, the arguments are: the key, a string that is empty in every
            // entry, an optional second K-code, the localized description, a type code, a first
            // flag, a length string, the data source tag, a middle flag and a last flag. For
            // integer type codes the length string repeats the digits of the code: "I5" gives "5"
            // here, and every I10 entry carries "10" and every I3 entry "3". Every "F" entry in
            // the list carries "22".
            collectionKeyFields.Add(new classKeyField("K0002", "", "", rm.GetString("K0002"), "I5", true, "5", "PCD_DIM", false, true));
            // K0004 has type "D" with "---" in place of a length. The later "D" entries K1343 and
            // K2411 carry "20" and "40", so code that reads the length string cannot assume "D"
            // always comes with "---". It is one of five SYST entries, with K0100, K2008, K2030
            // and K2031.
            collectionKeyFields.Add(new classKeyField("K0004", "", "", rm.GetString("K0004"), "D", true, "---", "SYST", false, true));
            // K0005 is the first entry with a non-empty third argument, here "K4220". Only K0005,
            // K0007, K0008, K0010, K0011, K0012, K0061, K0062 and K0063 fill that slot, all of
            // them from TRACE; every other entry passes an empty string there. Type "S" always
            // pairs with "---" as the length, as in K0011, K8010 and K8110.
            collectionKeyFields.Add(new classKeyField("K0005", "", "K4220", rm.GetString("K0005"), "S", false, "---", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K0006", "", "", rm.GetString("K0006"), "AN", false, "14", "TRACE", false, true));
            // K0007 and K0008 both pair type "I10" with "10" and differ only in key, description
            // and second code (K4250 and K4090).
            collectionKeyFields.Add(new classKeyField("K0007", "", "K4250", rm.GetString("K0007"), "I10", false, "10", "TRACE", false, true));
            collectionKeyFields.Add(new classKeyField("K0008", "", "K4090", rm.GetString("K0008"), "I10", false, "10", "TRACE", false, true));
            // K0009 is an AN field of length "255", the largest length string in the list. The
            // same value recurs in the K18x2 and K28x2 entries, K1900, K2900 and K2991.
            collectionKeyFields.Add(new classKeyField("K0009", "", "", rm.GetString("K0009"), "AN", false, "255", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K0010", "", "K4060", rm.GetString("K0010"), "I10", false, "10", "TRACE", false, true));
            collectionKeyFields.Add(new classKeyField("K0011", "", "K4240", rm.GetString("K0011"), "S", false, "---", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K0012", "", "K4070", rm.GetString("K0012"), "I10", false, "10", "TRACE", false, true));
            collectionKeyFields.Add(new classKeyField("K0013", "", "", rm.GetString("K0013"), "I5", false, "5", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K0014", "", "", rm.GetString("K0014"), "AN", false, "40", "TRACE", false, true));
            // K0015 is the first entry whose middle flag, the one after the data source tag, is
            // true. That flag is set on a scattered group from here through K1010, K2004 to K2009,
            // K28xx and K85xx. It is independent of the first flag: K0015 has its first flag
            // false.
            collectionKeyFields.Add(new classKeyField("K0015", "", "", rm.GetString("K0015"), "I5", false, "5", "TRACE", true, false));
            collectionKeyFields.Add(new classKeyField("K0016", "", "", rm.GetString("K0016"), "AN", false, "30", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K0017", "", "", rm.GetString("K0017"), "AN", false, "30", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K0020", "", "", rm.GetString("K0020"), "I5", false, "5", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K0021", "", "", rm.GetString("K0021"), "I5", false, "5", "TRACE", false, false));
            // Between K0053 and K0060 only those two end entries have the last flag true. The six
            // entries in between, K0054 to K0059, share identical values apart from key and
            // description.
            collectionKeyFields.Add(new classKeyField("K0053", "", "", rm.GetString("K0053"), "AN", false, "20", "TRACE", false, true));
            collectionKeyFields.Add(new classKeyField("K0054", "", "", rm.GetString("K0054"), "AN", false, "30", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K0055", "", "", rm.GetString("K0055"), "AN", false, "30", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K0056", "", "", rm.GetString("K0056"), "AN", false, "30", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K0057", "", "", rm.GetString("K0057"), "AN", false, "30", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K0058", "", "", rm.GetString("K0058"), "AN", false, "30", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K0059", "", "", rm.GetString("K0059"), "AN", false, "30", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K0060", "", "", rm.GetString("K0060"), "AN", false, "30", "TRACE", false, true));
            // K0061, K0062 and K0063 carry the consecutive second codes K4270, K4280 and K4290.
            // They are the last entries that fill the third argument.
            collectionKeyFields.Add(new classKeyField("K0061", "", "K4270", rm.GetString("K0061"), "I10", false, "10", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K0062", "", "K4280", rm.GetString("K0062"), "I10", false, "10", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K0063", "", "K4290", rm.GetString("K0063"), "I10", false, "10", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K0080", "", "", rm.GetString("K0080"), "AN", false, "64", "TRACE", false, false));
            // K0081 closes the K00xx block. The whole list is written in ascending key order with
            // each key once, so a new entry belongs at its numeric place. What Add does with a
            // repeated key depends on CollectionKeyFields.
            collectionKeyFields.Add(new classKeyField("K0081", "", "", rm.GetString("K0081"), "I5", false, "5", "TRACE", false, false));
            // The data source tag says where a value is taken from. This catalogue uses only
            // PCD_DIM, PCD_HEADER, SYST, TRACE, QDAS_CFG and RENVATEC. Any new tag must also be handled
            // by the code that reads the catalogue.
            collectionKeyFields.Add(new classKeyField("K0100", "", "", rm.GetString("K0100"), "I5", true, "5", "SYST", false, true));
            // K1001 and K1002 start the K1xxx block with the first flag true. K1001 is sourced
            // from TRACE and K1002 from PCD_HEADER, a tag used only by K1002 and K1004.
            collectionKeyFields.Add(new classKeyField("K1001", "", "", rm.GetString("K1001"), "AN", true, "30", "TRACE", false, true));
            collectionKeyFields.Add(new classKeyField("K1002", "", "", rm.GetString("K1002"), "AN", true, "80", "PCD_HEADER", false, true));
            collectionKeyFields.Add(new classKeyField("K1003", "", "", rm.GetString("K1003"), "AN", false, "20", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K1004", "", "", rm.GetString("K1004"), "AN", false, "20", "PCD_HEADER", false, true));
            collectionKeyFields.Add(new classKeyField("K1005", "", "", rm.GetString("K1005"), "AN", false, "40", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K1007", "", "", rm.GetString("K1007"), "AN", false, "20", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K1008", "", "", rm.GetString("K1008"), "AN", false, "20", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1009", "", "", rm.GetString("K1009"), "AN", false, "20", "TRACE", false, false));
            // K1010 is the only K1xxx entry with the middle flag true. Its type "I3" gives the
            // length "3".
            collectionKeyFields.Add(new classKeyField("K1010", "", "", rm.GetString("K1010"), "I3", false, "3", "QDAS_CFG", true, false));
            collectionKeyFields.Add(new classKeyField("K1011", "", "", rm.GetString("K1011"), "AN", false, "20", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K1014", "", "", rm.GetString("K1014"), "AN", false, "20", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1021", "", "", rm.GetString("K1021"), "AN", false, "20", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1022", "", "", rm.GetString("K1022"), "AN", false, "80", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K1031", "", "", rm.GetString("K1031"), "AN", false, "20", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1032", "", "", rm.GetString("K1032"), "AN", false, "80", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1041", "", "", rm.GetString("K1041"), "AN", false, "30", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K1042", "", "", rm.GetString("K1042"), "AN", false, "20", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K1043", "", "", rm.GetString("K1043"), "AN", false, "80", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1050", "", "", rm.GetString("K1050"), "I5", false, "5", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1051", "", "", rm.GetString("K1051"), "AN", false, "20", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1052", "", "", rm.GetString("K1052"), "AN", false, "80", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1053", "", "", rm.GetString("K1053"), "AN", false, "40", "TRACE", false, true));
            collectionKeyFields.Add(new classKeyField("K1054", "", "", rm.GetString("K1054"), "I10", false, "10", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1061", "", "", rm.GetString("K1061"), "AN", false, "20", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1062", "", "", rm.GetString("K1062"), "AN", false, "40", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1071", "", "", rm.GetString("K1071"), "AN", false, "20", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1072", "", "", rm.GetString("K1072"), "AN", false, "40", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1081", "", "", rm.GetString("K1081"), "AN", false, "24", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K1082", "", "", rm.GetString("K1082"), "AN", false, "40", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K1083", "", "", rm.GetString("K1083"), "I5", false, "5", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K1085", "", "", rm.GetString("K1085"), "AN", false, "40", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K1086", "", "", rm.GetString("K1086"), "AN", false, "40", "TRACE", false, true));
            collectionKeyFields.Add(new classKeyField("K1087", "", "", rm.GetString("K1087"), "AN", false, "40", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K1091", "", "", rm.GetString("K1091"), "AN", false, "20", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1092", "", "", rm.GetString("K1092"), "AN", false, "40", "TRACE", false, false));
            // K1100 and K1101 come from QDAS_CFG with the last flag true. K1102 and K1103 share
            // their type, length and source but have it false, so that flag is set entry by entry
            // and does not follow from the other values.
            collectionKeyFields.Add(new classKeyField("K1100", "", "", rm.GetString("K1100"), "AN", false, "40", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K1101", "", "", rm.GetString("K1101"), "AN", false, "40", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K1102", "", "", rm.GetString("K1102"), "AN", false, "40", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K1103", "", "", rm.GetString("K1103"), "AN", false, "40", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K1104", "", "", rm.GetString("K1104"), "AN", false, "20", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1110", "", "", rm.GetString("K1110"), "AN", false, "20", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K1111", "", "", rm.GetString("K1111"), "AN", false, "20", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1201", "", "", rm.GetString("K1201"), "AN", false, "24", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K1202", "", "", rm.GetString("K1202"), "AN", false, "40", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K1203", "", "", rm.GetString("K1203"), "AN", false, "80", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K1206", "", "", rm.GetString("K1206"), "AN", false, "40", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K1209", "", "", rm.GetString("K1209"), "AN", false, "20", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K1210", "", "", rm.GetString("K1210"), "I5", false, "5", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1221", "", "", rm.GetString("K1221"), "AN", false, "20", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1222", "", "", rm.GetString("K1222"), "AN", false, "40", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1230", "", "", rm.GetString("K1230"), "AN", false, "40", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K1231", "", "", rm.GetString("K1231"), "AN", false, "20", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K1232", "", "", rm.GetString("K1232"), "AN", false, "20", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K1302", "", "", rm.GetString("K1302"), "AN", false, "40", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1303", "", "", rm.GetString("K1303"), "AN", false, "40", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K1311", "", "", rm.GetString("K1311"), "AN", false, "40", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1341", "", "", rm.GetString("K1341"), "AN", false, "20", "TRACE", false, false));
            // K1343 is a "D" field with length "20", where K0004 uses "---". The length string of
            // a D field is therefore not fixed.
            collectionKeyFields.Add(new classKeyField("K1343", "", "", rm.GetString("K1343"), "D", false, "20", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K1344", "", "", rm.GetString("K1344"), "AN", false, "40", "QDAS_CFG", false, false));
            // K1800 to K1892 repeat a three-entry pattern for each decade: an AN field of length
            // "50", one of length "1", then one of length "255". Traced through K1810, K1811 and
            // K1812, this gives 50, 1 and 255, all from TRACE with all flags false. The first and
            // last K18x2 entries, K1802 and K1892, depart from it with QDAS_CFG as source and the
            // last flag true.
            collectionKeyFields.Add(new classKeyField("K1800", "", "", rm.GetString("K1800"), "AN", false, "50", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1801", "", "", rm.GetString("K1801"), "AN", false, "1", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1802", "", "", rm.GetString("K1802"), "AN", false, "255", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K1810", "", "", rm.GetString("K1810"), "AN", false, "50", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1811", "", "", rm.GetString("K1811"), "AN", false, "1", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1812", "", "", rm.GetString("K1812"), "AN", false, "255", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1820", "", "", rm.GetString("K1820"), "AN", false, "50", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1821", "", "", rm.GetString("K1821"), "AN", false, "1", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1822", "", "", rm.GetString("K1822"), "AN", false, "255", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1830", "", "", rm.GetString("K1830"), "AN", false, "50", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1831", "", "", rm.GetString("K1831"), "AN", false, "1", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1832", "", "", rm.GetString("K1832"), "AN", false, "255", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1840", "", "", rm.GetString("K1840"), "AN", false, "50", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1841", "", "", rm.GetString("K1841"), "AN", false, "1", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1842", "", "", rm.GetString("K1842"), "AN", false, "255", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1850", "", "", rm.GetString("K1850"), "AN", false, "50", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1851", "", "", rm.GetString("K1851"), "AN", false, "1", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1852", "", "", rm.GetString("K1852"), "AN", false, "255", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1860", "", "", rm.GetString("K1860"), "AN", false, "50", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1861", "", "", rm.GetString("K1861"), "AN", false, "1", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1862", "", "", rm.GetString("K1862"), "AN", false, "255", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1870", "", "", rm.GetString("K1870"), "AN", false, "50", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1871", "", "", rm.GetString("K1871"), "AN", false, "1", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1872", "", "", rm.GetString("K1872"), "AN", false, "255", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1880", "", "", rm.GetString("K1880"), "AN", false, "50", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1881", "", "", rm.GetString("K1881"), "AN", false, "1", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1882", "", "", rm.GetString("K1882"), "AN", false, "255", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1890", "", "", rm.GetString("K1890"), "AN", false, "50", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K1891", "", "", rm.GetString("K1891"), "AN", false, "1", "TRACE", false, false));
            // K1892 mirrors K1802 with QDAS_CFG and the last flag true, breaking the TRACE pattern
            // that K1812 to K1882 keep.
            collectionKeyFields.Add(new classKeyField("K1892", "", "", rm.GetString("K1892"), "AN", false, "255", "QDAS_CFG", false, true));
            // K1900 is an AN field of length "255" from TRACE with the last flag true, placed just
            // before K1997.
            collectionKeyFields.Add(new classKeyField("K1900", "", "", rm.GetString("K1900"), "AN", false, "255", "TRACE", false, true));
            // K1997 is the only entry with the RENVATEC data source. Its "AN" type also carries "---"
            // instead of a numeric length.
            collectionKeyFields.Add(new classKeyField("K1997", "", "", rm.GetString("K1997"), "AN", false, "---", "RENVATEC", false, true));
            // K2001 and K2002 set the first flag, and they and K2003 all have the last flag true;
            // all three come from QDAS_CFG.
            collectionKeyFields.Add(new classKeyField("K2001", "", "", rm.GetString("K2001"), "AN", true, "20", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K2002", "", "", rm.GetString("K2002"), "AN", true, "80", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K2003", "", "", rm.GetString("K2003"), "AN", false, "20", "QDAS_CFG", false, true));
            // K2004 to K2009 are I5 fields of length "5" with the middle flag true. K2008 is the
            // one among them sourced from SYST, and K2007 is the one with the last flag false.
            collectionKeyFields.Add(new classKeyField("K2004", "", "", rm.GetString("K2004"), "I5", false, "5", "QDAS_CFG", true, true));
            collectionKeyFields.Add(new classKeyField("K2005", "", "", rm.GetString("K2005"), "I5", false, "5", "QDAS_CFG", true, true));
            collectionKeyFields.Add(new classKeyField("K2006", "", "", rm.GetString("K2006"), "I5", false, "5", "QDAS_CFG", true, true));
            collectionKeyFields.Add(new classKeyField("K2007", "", "", rm.GetString("K2007"), "I5", false, "5", "QDAS_CFG", true, false));
            collectionKeyFields.Add(new classKeyField("K2008", "", "", rm.GetString("K2008"), "I5", false, "5", "SYST", true, true));
            collectionKeyFields.Add(new classKeyField("K2009", "", "", rm.GetString("K2009"), "I5", false, "5", "QDAS_CFG", true, true));
            // K2015, K2016 and K2020 are I3 fields of length "3" with the middle flag true; only
            // K2020 also has the last flag true.
            collectionKeyFields.Add(new classKeyField("K2015", "", "", rm.GetString("K2015"), "I3", false, "3", "QDAS_CFG", true, false));
            collectionKeyFields.Add(new classKeyField("K2016", "", "", rm.GetString("K2016"), "I3", false, "3", "QDAS_CFG", true, false));
            collectionKeyFields.Add(new classKeyField("K2020", "", "", rm.GetString("K2020"), "I3", false, "3", "QDAS_CFG", true, true));
            collectionKeyFields.Add(new classKeyField("K2022", "", "", rm.GetString("K2022"), "I5", false, "5", "QDAS_CFG", false, true));
            // K2030 and K2031 are SYST entries, both I5 with length "5" and the last flag true.
            collectionKeyFields.Add(new classKeyField("K2030", "", "", rm.GetString("K2030"), "I5", false, "5", "SYST", false, true));
            collectionKeyFields.Add(new classKeyField("K2031", "", "", rm.GetString("K2031"), "I5", false, "5", "SYST", false, true));
            collectionKeyFields.Add(new classKeyField("K2043", "", "", rm.GetString("K2043"), "AN", false, "40", "QDAS_CFG", false, false));
            // K2060 to K2068 form a run of nine identical definitions: I5, length "5", QDAS_CFG
            // and the last flag true. Only the key and its description differ.
            collectionKeyFields.Add(new classKeyField("K2060", "", "", rm.GetString("K2060"), "I5", false, "5", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K2061", "", "", rm.GetString("K2061"), "I5", false, "5", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K2062", "", "", rm.GetString("K2062"), "I5", false, "5", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K2063", "", "", rm.GetString("K2063"), "I5", false, "5", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K2064", "", "", rm.GetString("K2064"), "I5", false, "5", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K2065", "", "", rm.GetString("K2065"), "I5", false, "5", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K2066", "", "", rm.GetString("K2066"), "I5", false, "5", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K2067", "", "", rm.GetString("K2067"), "I5", false, "5", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K2068", "", "", rm.GetString("K2068"), "I5", false, "5", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K2092", "", "", rm.GetString("K2092"), "AN", false, "50", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K2093", "", "", rm.GetString("K2093"), "AN", false, "80", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K2095", "", "", rm.GetString("K2095"), "AN", false, "40", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K2096", "", "", rm.GetString("K2096"), "AN", false, "20", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K2097", "", "", rm.GetString("K2097"), "AN", false, "50", "TRACE", false, false));
            // K2100 to K2115 are "F" fields of length "22" with the first flag true. Within the
            // run the last flag is false for K2100, K2114 and K2115 and true for K2101 and K2110
            // to K2113.
            collectionKeyFields.Add(new classKeyField("K2100", "", "", rm.GetString("K2100"), "F", true, "22", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K2101", "", "", rm.GetString("K2101"), "F", true, "22", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K2110", "", "", rm.GetString("K2110"), "F", true, "22", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K2111", "", "", rm.GetString("K2111"), "F", true, "22", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K2112", "", "", rm.GetString("K2112"), "F", true, "22", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K2113", "", "", rm.GetString("K2113"), "F", true, "22", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K2114", "", "", rm.GetString("K2114"), "F", true, "22", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K2115", "", "", rm.GetString("K2115"), "F", true, "22", "QDAS_CFG", false, false));
            // K2120 and K2121 are I3 fields with both the middle flag and the last flag true.
            collectionKeyFields.Add(new classKeyField("K2120", "", "", rm.GetString("K2120"), "I3", false, "3", "QDAS_CFG", true, true));
            collectionKeyFields.Add(new classKeyField("K2121", "", "", rm.GetString("K2121"), "I3", false, "3", "QDAS_CFG", true, true));
            // K2130 and K2131 are "F" fields like K2100 but with the first flag false, so that
            // flag is not tied to the type code.
            collectionKeyFields.Add(new classKeyField("K2130", "", "", rm.GetString("K2130"), "F", false, "22", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K2131", "", "", rm.GetString("K2131"), "F", false, "22", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K2142", "", "", rm.GetString("K2142"), "AN", false, "20", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K2202", "", "", rm.GetString("K2202"), "I3", false, "3", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K2203", "", "", rm.GetString("K2203"), "I3", false, "3", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K2205", "", "", rm.GetString("K2205"), "I5", false, "5", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K2211", "", "", rm.GetString("K2211"), "AN", false, "40", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K2212", "", "", rm.GetString("K2212"), "AN", false, "40", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K2213", "", "", rm.GetString("K2213"), "F", false, "22", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K2216", "", "", rm.GetString("K2216"), "AN", false, "20", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K2220", "", "", rm.GetString("K2220"), "I5", false, "5", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K2221", "", "", rm.GetString("K2221"), "I5", false, "5", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K2222", "", "", rm.GetString("K2222"), "I5", false, "5", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K2243", "", "", rm.GetString("K2243"), "AN", false, "80", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K2244", "", "", rm.GetString("K2244"), "I5", false, "5", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K2245", "", "", rm.GetString("K2245"), "I5", false, "5", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K2246", "", "", rm.GetString("K2246"), "I5", false, "5", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K2281", "", "", rm.GetString("K2281"), "AN", false, "40", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K2301", "", "", rm.GetString("K2301"), "AN", false, "20", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K2302", "", "", rm.GetString("K2302"), "AN", false, "40", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K2303", "", "", rm.GetString("K2303"), "AN", false, "40", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K2311", "", "", rm.GetString("K2311"), "AN", false, "20", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K2312", "", "", rm.GetString("K2312"), "AN", false, "40", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K2320", "", "", rm.GetString("K2320"), "AN", false, "20", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K2401", "", "", rm.GetString("K2401"), "AN", false, "40", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K2402", "", "", rm.GetString("K2402"), "AN", false, "80", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K2403", "", "", rm.GetString("K2403"), "AN", false, "20", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K2404", "", "", rm.GetString("K2404"), "F", false, "22", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K2406", "", "", rm.GetString("K2406"), "AN", false, "40", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K2407", "", "", rm.GetString("K2407"), "AN", false, "20", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K2408", "", "", rm.GetString("K2408"), "AN", false, "20", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K2409", "", "", rm.GetString("K2409"), "AN", false, "20", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K2410", "", "", rm.GetString("K2410"), "AN", false, "40", "QDAS_CFG", false, false));
            // K2411 is the third "D" entry and carries "40". Together with K0004 ("---") and K1343
            // ("20"), it gives three different length strings for one type.
            collectionKeyFields.Add(new classKeyField("K2411", "", "", rm.GetString("K2411"), "D", false, "40", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K2415", "", "", rm.GetString("K2415"), "AN", false, "20", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K2434", "", "", rm.GetString("K2434"), "I5", false, "5", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K2440", "", "", rm.GetString("K2440"), "AN", false, "40", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K2505", "", "", rm.GetString("K2505"), "AN", false, "20", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K2506", "", "", rm.GetString("K2506"), "I3", false, "3", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K2630", "", "", rm.GetString("K2630"), "F", false, "22", "QDAS_CFG", false, true));
            // K2802 to K2892 pair an AN field of length "50" (K28x0) with one of length "255"
            // (K28x2), without the length-"1" middle entry of the K18xx block; K2802 has no K2800
            // partner. The flags vary inside the block. K2840, K2850, K2852 and K2860 have both
            // the first and middle flags true. K2830 and K2862 have only the middle flag, and
            // K2802 and K2872 only the first.
            collectionKeyFields.Add(new classKeyField("K2802", "", "", rm.GetString("K2802"), "AN", true, "255", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K2810", "", "", rm.GetString("K2810"), "AN", false, "50", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K2812", "", "", rm.GetString("K2812"), "AN", false, "255", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K2820", "", "", rm.GetString("K2820"), "AN", false, "50", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K2822", "", "", rm.GetString("K2822"), "AN", false, "255", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K2830", "", "", rm.GetString("K2830"), "AN", false, "50", "TRACE", true, false));
            collectionKeyFields.Add(new classKeyField("K2832", "", "", rm.GetString("K2832"), "AN", false, "255", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K2840", "", "", rm.GetString("K2840"), "AN", true, "50", "TRACE", true, false));
            collectionKeyFields.Add(new classKeyField("K2842", "", "", rm.GetString("K2842"), "AN", false, "255", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K2850", "", "", rm.GetString("K2850"), "AN", true, "50", "TRACE", true, false));
            collectionKeyFields.Add(new classKeyField("K2852", "", "", rm.GetString("K2852"), "AN", true, "255", "TRACE", true, false));
            collectionKeyFields.Add(new classKeyField("K2860", "", "", rm.GetString("K2860"), "AN", true, "50", "TRACE", true, false));
            collectionKeyFields.Add(new classKeyField("K2862", "", "", rm.GetString("K2862"), "AN", false, "255", "TRACE", true, false));
            collectionKeyFields.Add(new classKeyField("K2870", "", "", rm.GetString("K2870"), "AN", false, "50", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K2872", "", "", rm.GetString("K2872"), "AN", true, "255", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K2880", "", "", rm.GetString("K2880"), "AN", false, "50", "TRACE", false, false));
            // K2882 and K2892 switch the source to QDAS_CFG; only K2882 has the last flag true.
            collectionKeyFields.Add(new classKeyField("K2882", "", "", rm.GetString("K2882"), "AN", false, "255", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K2890", "", "", rm.GetString("K2890"), "AN", false, "50", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K2892", "", "", rm.GetString("K2892"), "AN", false, "255", "QDAS_CFG", false, false));
            // K2900 is a QDAS_CFG AN field of length "255" with the last flag true.
            collectionKeyFields.Add(new classKeyField("K2900", "", "", rm.GetString("K2900"), "AN", false, "255", "QDAS_CFG", false, true));
            // K2991 is tagged PCD_DIM, which only it, K0001 and K0002 use. Its length is "255".
            collectionKeyFields.Add(new classKeyField("K2991", "", "", rm.GetString("K2991"), "AN", false, "255", "PCD_DIM", false, true));
            // K5001 and K5002 are AN fields of lengths "30" and "80", sourced from TRACE and
            // QDAS_CFG respectively.
            collectionKeyFields.Add(new classKeyField("K5001", "", "", rm.GetString("K5001"), "AN", false, "30", "TRACE", false, false));
            collectionKeyFields.Add(new classKeyField("K5002", "", "", rm.GetString("K5002"), "AN", false, "80", "QDAS_CFG", false, false));
            // K5101 to K5103 and K5111 to K5113 are six identical I5 QDAS_CFG definitions with all
            // flags false; the keys skip K5104 to K5110.
            collectionKeyFields.Add(new classKeyField("K5101", "", "", rm.GetString("K5101"), "I5", false, "5", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K5102", "", "", rm.GetString("K5102"), "I5", false, "5", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K5103", "", "", rm.GetString("K5103"), "I5", false, "5", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K5111", "", "", rm.GetString("K5111"), "I5", false, "5", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K5112", "", "", rm.GetString("K5112"), "I5", false, "5", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K5113", "", "", rm.GetString("K5113"), "I5", false, "5", "QDAS_CFG", false, false));
            // K8010 is an "S" field with "---" and the middle flag true. It is followed by the
            // five "F" fields K8011 to K8015, each of length "22" with all flags false.
            collectionKeyFields.Add(new classKeyField("K8010", "", "", rm.GetString("K8010"), "S", false, "---", "QDAS_CFG", true, false));
            collectionKeyFields.Add(new classKeyField("K8011", "", "", rm.GetString("K8011"), "F", false, "22", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K8012", "", "", rm.GetString("K8012"), "F", false, "22", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K8013", "", "", rm.GetString("K8013"), "F", false, "22", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K8014", "", "", rm.GetString("K8014"), "F", false, "22", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K8015", "", "", rm.GetString("K8015"), "F", false, "22", "QDAS_CFG", false, false));
            // K8110 opens a second group of one "S" and five "F" entries. It matches K8010 to
            // K8015 value for value apart from keys and descriptions.
            collectionKeyFields.Add(new classKeyField("K8110", "", "", rm.GetString("K8110"), "S", false, "---", "QDAS_CFG", true, false));
            collectionKeyFields.Add(new classKeyField("K8111", "", "", rm.GetString("K8111"), "F", false, "22", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K8112", "", "", rm.GetString("K8112"), "F", false, "22", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K8113", "", "", rm.GetString("K8113"), "F", false, "22", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K8114", "", "", rm.GetString("K8114"), "F", false, "22", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K8115", "", "", rm.GetString("K8115"), "F", false, "22", "QDAS_CFG", false, false));
            // K8500 to K8507 mix I5 and I3 fields, and the keys skip K8506. The I3 entries K8501,
            // K8503 and K8507 carry the middle flag. K8500, K8501 and K8507 have the last flag
            // true.
            collectionKeyFields.Add(new classKeyField("K8500", "", "", rm.GetString("K8500"), "I5", false, "5", "QDAS_CFG", false, true));
            collectionKeyFields.Add(new classKeyField("K8501", "", "", rm.GetString("K8501"), "I3", false, "3", "QDAS_CFG", true, true));
            collectionKeyFields.Add(new classKeyField("K8502", "", "", rm.GetString("K8502"), "AN", false, "40", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K8503", "", "", rm.GetString("K8503"), "I3", false, "3", "QDAS_CFG", true, false));
            collectionKeyFields.Add(new classKeyField("K8504", "", "", rm.GetString("K8504"), "I5", false, "5", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K8505", "", "", rm.GetString("K8505"), "I5", false, "5", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K8507", "", "", rm.GetString("K8507"), "I3", false, "3", "QDAS_CFG", true, true));
            // K8520 to K8523 are four "F" QDAS_CFG fields of length "22" with all flags false.
            collectionKeyFields.Add(new classKeyField("K8520", "", "", rm.GetString("K8520"), "F", false, "22", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K8521", "", "", rm.GetString("K8521"), "F", false, "22", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K8522", "", "", rm.GetString("K8522"), "F", false, "22", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K8523", "", "", rm.GetString("K8523"), "F", false, "22", "QDAS_CFG", false, false));
            // K8600 and K8612 are I3 fields of length "3" placed among "F" fields of length "22".
            // Both keep all flags false, unlike the I3 entries of the K85xx group.
            collectionKeyFields.Add(new classKeyField("K8600", "", "", rm.GetString("K8600"), "I3", false, "3", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K8610", "", "", rm.GetString("K8610"), "F", false, "22", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K8611", "", "", rm.GetString("K8611"), "F", false, "22", "QDAS_CFG", false, false));
            collectionKeyFields.Add(new classKeyField("K8612", "", "", rm.GetString("K8612"), "I3", false, "3", "QDAS_CFG", false, false));
            // K8613 is the last entry added. The collection is returned right after it, and this
            // method neither removes nor reorders any entry.
            collectionKeyFields.Add(new classKeyField("K8613", "", "", rm.GetString("K8613"), "F", false, "22", "QDAS_CFG", false, false));

            //Zwraca obiekt wypełniony obiektami classKeyField
            return collectionKeyFields;
        }
    }
}
