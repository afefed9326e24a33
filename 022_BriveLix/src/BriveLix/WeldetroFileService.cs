/*
 * Turns a field key into a file of its allowed values, each paired with a localized description.
 * The method records the thread's culture name and hands the requested culture to
 * setCurrentCulture. It then builds one hard-coded list, chosen by an exact match on keyName, and
 * resolves each Description through a ResourceManager as the entry is created. A built list goes
 * to the collection's own XMLSerializeDefinedFieldContents together with fileName, and the
 * recorded name is passed back to setCurrentCulture last. Because texts are fetched while the list
 * is built, the culture switch has to come before the switch statement and the restore after it.
 */
using PcdmisSettings;
using PcdQdas_ObjectLibrary;
using System.Resources;
using System.Xml.Serialization;

namespace BriveLix
{
    public static partial class QdasFileService
    {
        /// <summary>
        /// Writes the allowed values of one field key to fileName through
        /// XMLSerializeDefinedFieldContents. Each value carries a description read from the
        /// "BriveLix.strings" resources. The thread culture is switched to culture for the lookups
        /// and set back to the saved name at the end. A keyName that matches no case, including
        /// null, creates no file, and the culture is still set back.
        /// </summary>
        public static void CreateDefaultPredefinedValuesXmlFile(string fileName, string keyName, string culture)
        {
            // Only the culture's name is kept, and it is read before the culture is changed;
            // reading it afterwards would capture the requested culture, and the final call would
            // restore nothing. Example: on a thread running under "en-US", a call with culture
            // "fr-FR" stores "en-US" here and hands it back at the end. The value belongs to the
            // calling thread alone, so other threads play no part in what is saved or restored.
            string savedCulture = System.Threading.Thread.CurrentThread.CurrentCulture.Name;
            // The culture argument is forwarded unchecked, so what happens with an unknown or null
            // name is decided inside setCurrentCulture. This matters for the lookups below because
            // ResourceManager.GetString called with only a resource name resolves against the
            // thread's current UI culture. The language of the descriptions therefore follows
            // whatever this call leaves in CurrentUICulture.
            setCurrentCulture(culture);
            // Resources are looked up under the base name "BriveLix.strings" in this assembly and
            // its satellite assemblies. A name missing for the current culture falls back through
            // the parent cultures to the neutral resources. GetString returns null when none of
            // them has the name, so a mistyped item name gives an entry with a null Description
            // instead of an exception.
            ResourceManager rm = new ResourceManager("BriveLix.strings", System.Reflection.Assembly.GetExecutingAssembly());
            // Stays null unless one of the cases below assigns it, and that null is the only
            // signal the check after the switch uses to decide whether a file is written. Each
            // matching case creates a new collection, so no entries carry over from an earlier
            // call or from another key.
            CollectionDefinedFieldContents collectionDefinedFieldContents = null;
            // A C# switch on a string compares ordinally and case-sensitively, so only the exact
            // texts listed match. "k1010", or "K1010" with a trailing space, falls to default just
            // as an unlisted key does. A null keyName also lands in default rather than throwing.
            // The cases cover 24 keys, and each one builds a list of at least two entries.
            switch (keyName)
            {
                // Values are stored as text, so "10" is written as exactly these characters and is
                // never parsed or reformatted. For this key the resource suffix runs 1, 2, 3 in
                // list order: value "0" takes K0015ContentItem1 and value "20" takes
                // K0015ContentItem3.
                case "K0015":
                    collectionDefinedFieldContents = new CollectionDefinedFieldContents();
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "0", Description = rm.GetString("K0015ContentItem1") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "10", Description = rm.GetString("K0015ContentItem2") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "20", Description = rm.GetString("K0015ContentItem3") });
                    break;
                // Values run 0 to 6, then 10 to 20, then 22 to 28, so 7, 8, 9 and 21 get no entry;
                // that makes 7 + 11 + 7 = 25 entries. The suffix counts list position, not value:
                // "10" is the eighth entry and reads K1010ContentItem8, and "28" is the
                // twenty-fifth and reads K1010ContentItem25. The existing names are written out
                // and do not shift, so an entry inserted mid-list needs a resource name chosen for
                // it.
                case "K1010":
                    collectionDefinedFieldContents = new CollectionDefinedFieldContents();
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "0", Description = rm.GetString("K1010ContentItem1") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "1", Description = rm.GetString("K1010ContentItem2") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "2", Description = rm.GetString("K1010ContentItem3") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "3", Description = rm.GetString("K1010ContentItem4") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "4", Description = rm.GetString("K1010ContentItem5") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "5", Description = rm.GetString("K1010ContentItem6") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "6", Description = rm.GetString("K1010ContentItem7") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "10", Description = rm.GetString("K1010ContentItem8") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "11", Description = rm.GetString("K1010ContentItem9") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "12", Description = rm.GetString("K1010ContentItem10") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "13", Description = rm.GetString("K1010ContentItem11") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "14", Description = rm.GetString("K1010ContentItem12") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "15", Description = rm.GetString("K1010ContentItem13") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "16", Description = rm.GetString("K1010ContentItem14") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "17", Description = rm.GetString("K1010ContentItem15") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "18", Description = rm.GetString("K1010ContentItem16") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "19", Description = rm.GetString("K1010ContentItem17") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "20", Description = rm.GetString("K1010ContentItem18") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "22", Description = rm.GetString("K1010ContentItem19") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "23", Description = rm.GetString("K1010ContentItem20") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "24", Description = rm.GetString("K1010ContentItem21") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "25", Description = rm.GetString("K1010ContentItem22") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "26", Description = rm.GetString("K1010ContentItem23") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "27", Description = rm.GetString("K1010ContentItem24") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "28", Description = rm.GetString("K1010ContentItem25") });
                    break;
                // Here the suffix follows neither value nor position: values "3" and "4" read
                // items 6 and 7, while "5" and "6" read items 4 and 5. Each pairing is spelled out
                // on its own line. Swapping two of these lines changes only where the entries sit
                // in the list, never which text goes with which value.
                case "K2004":
                    collectionDefinedFieldContents = new CollectionDefinedFieldContents();
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "0", Description = rm.GetString("K2004ContentItem1") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "1", Description = rm.GetString("K2004ContentItem2") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "2", Description = rm.GetString("K2004ContentItem3") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "3", Description = rm.GetString("K2004ContentItem6") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "4", Description = rm.GetString("K2004ContentItem7") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "5", Description = rm.GetString("K2004ContentItem4") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "6", Description = rm.GetString("K2004ContentItem5") });
                    break;
                // Five entries, values 0 to 4, each with a suffix equal to its value plus one, so
                // value "3" reads K2005ContentItem4.
                case "K2005":
                    collectionDefinedFieldContents = new CollectionDefinedFieldContents();
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "0", Description = rm.GetString("K2005ContentItem1") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "1", Description = rm.GetString("K2005ContentItem2") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "2", Description = rm.GetString("K2005ContentItem3") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "3", Description = rm.GetString("K2005ContentItem4") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "4", Description = rm.GetString("K2005ContentItem5") });
                    break;
                // Two entries, values 0 and 1, reading items 1 and 2. This is the smallest list
                // size used by any case.
                case "K2006":
                    collectionDefinedFieldContents = new CollectionDefinedFieldContents();
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "0", Description = rm.GetString("K2006ContentItem1") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "1", Description = rm.GetString("K2006ContentItem2") });
                    break;
                // Four entries whose suffix is again the value plus one: "0" reads item 1 and "3"
                // reads item 4.
                case "K2007":
                    collectionDefinedFieldContents = new CollectionDefinedFieldContents();
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "0", Description = rm.GetString("K2007ContentItem1") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "1", Description = rm.GetString("K2007ContentItem2") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "2", Description = rm.GetString("K2007ContentItem3") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "3", Description = rm.GetString("K2007ContentItem4") });
                    break;
                // Twelve entries; values 3, 4 and 7 are not offered. The suffixes skip items 4, 5,
                // 8 and 9 and reverse two of the rest: value "8" reads K2008ContentItem11, while
                // "9" reads K2008ContentItem10. The list is laid out by ascending value, so the
                // item numbers are what must be checked against the resource file when an entry is
                // added or moved.
                case "K2008":
                    collectionDefinedFieldContents = new CollectionDefinedFieldContents();
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "0", Description = rm.GetString("K2008ContentItem1") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "1", Description = rm.GetString("K2008ContentItem2") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "2", Description = rm.GetString("K2008ContentItem3") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "5", Description = rm.GetString("K2008ContentItem6") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "6", Description = rm.GetString("K2008ContentItem7") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "8", Description = rm.GetString("K2008ContentItem11") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "9", Description = rm.GetString("K2008ContentItem10") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "10", Description = rm.GetString("K2008ContentItem12") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "11", Description = rm.GetString("K2008ContentItem13") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "12", Description = rm.GetString("K2008ContentItem14") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "13", Description = rm.GetString("K2008ContentItem15") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "14", Description = rm.GetString("K2008ContentItem16") });
                    break;
                // This is the largest list. Entries are added in ascending numeric value, grouped
                // by blank lines into runs that share leading digits. The suffixes do not follow
                // that order: they jump between blocks such as 1 to 19, 82 to 89 and 20 to 28.
                // Each lookup's suffix must therefore be read from its own line, never inferred
                // from a neighbour.
                case "K2009":
                    collectionDefinedFieldContents = new CollectionDefinedFieldContents();
                    // Value "0" is the only entry below 100; the next entry jumps straight to
                    // "100", which reads item 2.
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "0", Description = rm.GetString("K2009ContentItem1") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "100", Description = rm.GetString("K2009ContentItem2") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "101", Description = rm.GetString("K2009ContentItem3") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "102", Description = rm.GetString("K2009ContentItem4") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "103", Description = rm.GetString("K2009ContentItem5") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "104", Description = rm.GetString("K2009ContentItem6") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "105", Description = rm.GetString("K2009ContentItem7") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "106", Description = rm.GetString("K2009ContentItem8") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "107", Description = rm.GetString("K2009ContentItem9") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "108", Description = rm.GetString("K2009ContentItem10") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "109", Description = rm.GetString("K2009ContentItem11") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "110", Description = rm.GetString("K2009ContentItem12") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "111", Description = rm.GetString("K2009ContentItem13") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "112", Description = rm.GetString("K2009ContentItem14") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "113", Description = rm.GetString("K2009ContentItem15") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "114", Description = rm.GetString("K2009ContentItem16") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "115", Description = rm.GetString("K2009ContentItem17") });
                    // Value "116" has no entry, so the list goes from "115" with item 17 to "117"
                    // with item 18. "119" is likewise absent before the next run starts at "120".
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "117", Description = rm.GetString("K2009ContentItem18") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "118", Description = rm.GetString("K2009ContentItem19") });

                    // In this run the suffix leaves the 1-to-19 sequence and takes up 82 to 89,
                    // while the values, 120 to 149, keep rising; "125" reads K2009ContentItem85.
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "120", Description = rm.GetString("K2009ContentItem82") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "121", Description = rm.GetString("K2009ContentItem83") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "122", Description = rm.GetString("K2009ContentItem84") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "125", Description = rm.GetString("K2009ContentItem85") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "132", Description = rm.GetString("K2009ContentItem86") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "140", Description = rm.GetString("K2009ContentItem87") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "145", Description = rm.GetString("K2009ContentItem88") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "149", Description = rm.GetString("K2009ContentItem89") });

                    // The suffixes return to the lower sequence here, with items 20 to 28 for
                    // values 150 to 158. This picks up where "118" with item 19 left off.
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "150", Description = rm.GetString("K2009ContentItem20") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "151", Description = rm.GetString("K2009ContentItem21") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "152", Description = rm.GetString("K2009ContentItem22") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "153", Description = rm.GetString("K2009ContentItem23") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "154", Description = rm.GetString("K2009ContentItem24") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "155", Description = rm.GetString("K2009ContentItem25") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "156", Description = rm.GetString("K2009ContentItem26") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "157", Description = rm.GetString("K2009ContentItem27") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "158", Description = rm.GetString("K2009ContentItem28") });
                    // A single line inside the 150s run reads from the upper block: "159" takes
                    // item 90, and "160" resumes the lower sequence with item 29.
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "159", Description = rm.GetString("K2009ContentItem90") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "160", Description = rm.GetString("K2009ContentItem29") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "161", Description = rm.GetString("K2009ContentItem30") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "162", Description = rm.GetString("K2009ContentItem31") });

                    // Values 170 to 172, and the runs that follow through 194, read consecutive
                    // items from the upper block, 91 to 101, one per value in order.
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "170", Description = rm.GetString("K2009ContentItem91") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "171", Description = rm.GetString("K2009ContentItem92") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "172", Description = rm.GetString("K2009ContentItem93") });

                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "180", Description = rm.GetString("K2009ContentItem94") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "181", Description = rm.GetString("K2009ContentItem95") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "182", Description = rm.GetString("K2009ContentItem96") });

                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "190", Description = rm.GetString("K2009ContentItem97") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "191", Description = rm.GetString("K2009ContentItem98") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "192", Description = rm.GetString("K2009ContentItem99") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "193", Description = rm.GetString("K2009ContentItem100") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "194", Description = rm.GetString("K2009ContentItem101") });

                    // Values 200 to 206 read items 32 to 38 in step. Then "207" and "208" switch
                    // to the upper block with items 102 and 103.
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "200", Description = rm.GetString("K2009ContentItem32") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "201", Description = rm.GetString("K2009ContentItem33") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "202", Description = rm.GetString("K2009ContentItem34") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "203", Description = rm.GetString("K2009ContentItem35") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "204", Description = rm.GetString("K2009ContentItem36") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "205", Description = rm.GetString("K2009ContentItem37") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "206", Description = rm.GetString("K2009ContentItem38") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "207", Description = rm.GetString("K2009ContentItem102") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "208", Description = rm.GetString("K2009ContentItem103") });

                    // Value "213" is absent. "210" and "211" read items 39 and 40, and the rest of
                    // this run reads items 104 to 107.
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "210", Description = rm.GetString("K2009ContentItem39") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "211", Description = rm.GetString("K2009ContentItem40") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "212", Description = rm.GetString("K2009ContentItem104") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "214", Description = rm.GetString("K2009ContentItem105") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "215", Description = rm.GetString("K2009ContentItem106") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "216", Description = rm.GetString("K2009ContentItem107") });

                    // This run has a single entry: "220" reads item 41.
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "220", Description = rm.GetString("K2009ContentItem41") });

                    // Values 230 to 234 read items 108 to 112. The lower sequence skips this run
                    // and resumes at "250" with item 42.
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "230", Description = rm.GetString("K2009ContentItem108") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "231", Description = rm.GetString("K2009ContentItem109") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "232", Description = rm.GetString("K2009ContentItem110") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "233", Description = rm.GetString("K2009ContentItem111") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "234", Description = rm.GetString("K2009ContentItem112") });

                    // From here through "301" the lower sequence runs without a break, items 42 to
                    // 52, even though the values themselves jump in uneven steps from 250 to 301.
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "250", Description = rm.GetString("K2009ContentItem42") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "251", Description = rm.GetString("K2009ContentItem43") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "255", Description = rm.GetString("K2009ContentItem44") });

                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "260", Description = rm.GetString("K2009ContentItem45") });

                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "270", Description = rm.GetString("K2009ContentItem46") });

                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "280", Description = rm.GetString("K2009ContentItem47") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "282", Description = rm.GetString("K2009ContentItem48") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "285", Description = rm.GetString("K2009ContentItem49") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "290", Description = rm.GetString("K2009ContentItem50") });

                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "300", Description = rm.GetString("K2009ContentItem51") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "301", Description = rm.GetString("K2009ContentItem52") });
                    // "302" and "303" read items 113 and 114. The upper block then continues
                    // unbroken through "380", which reads item 124.
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "302", Description = rm.GetString("K2009ContentItem113") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "303", Description = rm.GetString("K2009ContentItem114") });

                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "310", Description = rm.GetString("K2009ContentItem115") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "311", Description = rm.GetString("K2009ContentItem116") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "320", Description = rm.GetString("K2009ContentItem117") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "350", Description = rm.GetString("K2009ContentItem118") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "360", Description = rm.GetString("K2009ContentItem119") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "362", Description = rm.GetString("K2009ContentItem120") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "364", Description = rm.GetString("K2009ContentItem121") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "370", Description = rm.GetString("K2009ContentItem122") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "372", Description = rm.GetString("K2009ContentItem123") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "380", Description = rm.GetString("K2009ContentItem124") });

                    // Values 501 to 509 map one to one onto items 53 to 61, so here the suffix
                    // equals the value minus 448: "505" reads item 57.
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "501", Description = rm.GetString("K2009ContentItem53") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "502", Description = rm.GetString("K2009ContentItem54") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "503", Description = rm.GetString("K2009ContentItem55") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "504", Description = rm.GetString("K2009ContentItem56") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "505", Description = rm.GetString("K2009ContentItem57") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "506", Description = rm.GetString("K2009ContentItem58") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "507", Description = rm.GetString("K2009ContentItem59") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "508", Description = rm.GetString("K2009ContentItem60") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "509", Description = rm.GetString("K2009ContentItem61") });

                    // The 600s mix both blocks. "606", "608", "609", "610", "612" and "617" read
                    // items 125 to 130, while the values around them continue the lower block from
                    // 62 up to 81 at "663". Value "603" is not offered.
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "601", Description = rm.GetString("K2009ContentItem62") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "602", Description = rm.GetString("K2009ContentItem63") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "604", Description = rm.GetString("K2009ContentItem64") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "605", Description = rm.GetString("K2009ContentItem65") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "606", Description = rm.GetString("K2009ContentItem125") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "607", Description = rm.GetString("K2009ContentItem66") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "608", Description = rm.GetString("K2009ContentItem126") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "609", Description = rm.GetString("K2009ContentItem127") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "610", Description = rm.GetString("K2009ContentItem128") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "612", Description = rm.GetString("K2009ContentItem129") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "617", Description = rm.GetString("K2009ContentItem130") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "620", Description = rm.GetString("K2009ContentItem67") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "621", Description = rm.GetString("K2009ContentItem68") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "630", Description = rm.GetString("K2009ContentItem69") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "631", Description = rm.GetString("K2009ContentItem70") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "632", Description = rm.GetString("K2009ContentItem71") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "633", Description = rm.GetString("K2009ContentItem72") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "640", Description = rm.GetString("K2009ContentItem73") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "641", Description = rm.GetString("K2009ContentItem74") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "642", Description = rm.GetString("K2009ContentItem75") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "643", Description = rm.GetString("K2009ContentItem76") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "651", Description = rm.GetString("K2009ContentItem77") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "652", Description = rm.GetString("K2009ContentItem78") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "660", Description = rm.GetString("K2009ContentItem79") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "662", Description = rm.GetString("K2009ContentItem80") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "663", Description = rm.GetString("K2009ContentItem81") });
                    // Values 670 to 676 read items 131 to 137, one to one in order, so the suffix
                    // equals the value minus 539: "673" reads item 134.
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "670", Description = rm.GetString("K2009ContentItem131") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "671", Description = rm.GetString("K2009ContentItem132") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "672", Description = rm.GetString("K2009ContentItem133") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "673", Description = rm.GetString("K2009ContentItem134") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "674", Description = rm.GetString("K2009ContentItem135") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "675", Description = rm.GetString("K2009ContentItem136") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "676", Description = rm.GetString("K2009ContentItem137") });

                    // The last runs, from 800 up to 955, all read the upper block, items 138 to
                    // 143; "955" with item 143 closes the list.
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "800", Description = rm.GetString("K2009ContentItem138") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "805", Description = rm.GetString("K2009ContentItem139") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "820", Description = rm.GetString("K2009ContentItem140") });

                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "910", Description = rm.GetString("K2009ContentItem141") });

                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "950", Description = rm.GetString("K2009ContentItem142") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "955", Description = rm.GetString("K2009ContentItem143") });
                    break;
                // Three entries with a suffix of value plus one. Each text comes from this key's
                // own resource names, even where another key offers the same values.
                case "K2015":
                    collectionDefinedFieldContents = new CollectionDefinedFieldContents();
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "0", Description = rm.GetString("K2015ContentItem1") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "1", Description = rm.GetString("K2015ContentItem2") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "2", Description = rm.GetString("K2015ContentItem3") });
                    break;
                case "K2016":
                    collectionDefinedFieldContents = new CollectionDefinedFieldContents();
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "0", Description = rm.GetString("K2016ContentItem1") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "1", Description = rm.GetString("K2016ContentItem2") });
                    break;
                // Values 0 to 6 are followed directly by 101 to 103, while the suffix keeps
                // counting by position: "101" is the eighth entry and reads K2020ContentItem8, and
                // "103" reads item 10.
                case "K2020":
                    collectionDefinedFieldContents = new CollectionDefinedFieldContents();
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "0", Description = rm.GetString("K2020ContentItem1") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "1", Description = rm.GetString("K2020ContentItem2") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "2", Description = rm.GetString("K2020ContentItem3") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "3", Description = rm.GetString("K2020ContentItem4") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "4", Description = rm.GetString("K2020ContentItem5") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "5", Description = rm.GetString("K2020ContentItem6") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "6", Description = rm.GetString("K2020ContentItem7") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "101", Description = rm.GetString("K2020ContentItem8") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "102", Description = rm.GetString("K2020ContentItem9") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "103", Description = rm.GetString("K2020ContentItem10") });
                    break;
                // K2120 and K2121 offer the same three values but read separate resource names, so
                // each key can carry its own wording for identical numbers.
                case "K2120":
                    collectionDefinedFieldContents = new CollectionDefinedFieldContents();
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "0", Description = rm.GetString("K2120ContentItem1") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "1", Description = rm.GetString("K2120ContentItem2") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "2", Description = rm.GetString("K2120ContentItem3") });
                    break;
                case "K2121":
                    collectionDefinedFieldContents = new CollectionDefinedFieldContents();
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "0", Description = rm.GetString("K2121ContentItem1") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "1", Description = rm.GetString("K2121ContentItem2") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "2", Description = rm.GetString("K2121ContentItem3") });
                    break;
                // The lists from here through K2852 start at value 1 instead of 0, so the suffix
                // equals the value itself: "3" reads K2830ContentItem3.
                case "K2830":
                    collectionDefinedFieldContents = new CollectionDefinedFieldContents();
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "1", Description = rm.GetString("K2830ContentItem1") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "2", Description = rm.GetString("K2830ContentItem2") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "3", Description = rm.GetString("K2830ContentItem3") });
                    break;
                case "K2840":
                    collectionDefinedFieldContents = new CollectionDefinedFieldContents();
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "1", Description = rm.GetString("K2840ContentItem1") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "2", Description = rm.GetString("K2840ContentItem2") });
                    break;
                // Five entries, values 1 to 5, each reading the item of the same number.
                case "K2850":
                    collectionDefinedFieldContents = new CollectionDefinedFieldContents();
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "1", Description = rm.GetString("K2850ContentItem1") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "2", Description = rm.GetString("K2850ContentItem2") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "3", Description = rm.GetString("K2850ContentItem3") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "4", Description = rm.GetString("K2850ContentItem4") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "5", Description = rm.GetString("K2850ContentItem5") });
                    break;
                case "K2852":
                    collectionDefinedFieldContents = new CollectionDefinedFieldContents();
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "1", Description = rm.GetString("K2852ContentItem1") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "2", Description = rm.GetString("K2852ContentItem2") });
                    break;
                // K2860 and K2862 go back to values starting at 0, with a suffix of value plus
                // one. K2862 extends the same pattern to four entries.
                case "K2860":
                    collectionDefinedFieldContents = new CollectionDefinedFieldContents();
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "0", Description = rm.GetString("K2860ContentItem1") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "1", Description = rm.GetString("K2860ContentItem2") });
                    break;
                case "K2862":
                    collectionDefinedFieldContents = new CollectionDefinedFieldContents();
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "0", Description = rm.GetString("K2862ContentItem1") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "1", Description = rm.GetString("K2862ContentItem2") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "2", Description = rm.GetString("K2862ContentItem3") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "3", Description = rm.GetString("K2862ContentItem4") });
                    break;
                // Each of these values holds two numbers separated by one space, kept as a single
                // string. Nothing here splits or checks them, so "33 1" reaches the collection
                // exactly as typed. Unlike the other lists, these entries are added in descending
                // order of the first number, and that is the order the collection receives.
                case "K8010":
                    collectionDefinedFieldContents = new CollectionDefinedFieldContents();
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "33 1", Description = rm.GetString("K8010ContentItem1") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "23 1", Description = rm.GetString("K8010ContentItem2") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "13 1", Description = rm.GetString("K8010ContentItem3") });
                    break;
                // Same two-part form as K8010, but added in ascending order: "53 1" reads item 1
                // and "63 1" reads item 2.
                case "K8110":
                    collectionDefinedFieldContents = new CollectionDefinedFieldContents();
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "53 1", Description = rm.GetString("K8110ContentItem1") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "63 1", Description = rm.GetString("K8110ContentItem2") });
                    break;
                // K8501, K8503 and K8507 each offer values 0 and 1 under their own resource names,
                // so the three lists differ only in the descriptions they pull.
                case "K8501":
                    collectionDefinedFieldContents = new CollectionDefinedFieldContents();
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "0", Description = rm.GetString("K8501ContentItem1") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "1", Description = rm.GetString("K8501ContentItem2") });
                    break;
                case "K8503":
                    collectionDefinedFieldContents = new CollectionDefinedFieldContents();
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "0", Description = rm.GetString("K8503ContentItem1") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "1", Description = rm.GetString("K8503ContentItem2") });
                    break;
                case "K8507":
                    collectionDefinedFieldContents = new CollectionDefinedFieldContents();
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "0", Description = rm.GetString("K8507ContentItem1") });
                    collectionDefinedFieldContents.Add(new classDefinedFieldContent { Value = "1", Description = rm.GetString("K8507ContentItem2") });

                    break;
                // Reached for null and for any text not listed above. No resource lookup happens,
                // and the collection stays null, which sends control past the write and straight
                // to the culture restore.
                default:
                    break;
            }
            // Skips the write when no case matched. A matched key never yields an empty list,
            // because every case adds at least two entries before breaking.
            if (collectionDefinedFieldContents != null)
            {
                // Every Description has already been resolved by this point, so the written texts
                // are the ones fetched under the requested culture. The write also runs before the
                // restore, while that culture is still in place. fileName is passed through
                // unchanged, with no check here on its form or on whether the file already exists.
                collectionDefinedFieldContents.XMLSerializeDefinedFieldContents(fileName);
            }
            // Runs on both paths, matched and unmatched, and hands back the name captured at the
            // start. Example: with "en-US" saved and "de-DE" requested, the lookups ran under the
            // culture set for "de-DE", and the thread is set back to "en-US" here.
            setCurrentCulture(savedCulture);
        }
    }
}
