/*
 * Loads catalog text files, where each line holds a five-character K4 key, a slash, a number and a
 * value, into an in-memory list of classQdasMainCatalog objects. It writes that list back out
 * either as lines or as one XML file per catalog. ReadFile first guesses the file encoding from
 * its bytes, then splits each line with parseQdasLine and routes it by the last character of the
 * key. SearchItemByKey finds the owning catalog through a key whose last character is replaced by
 * 'x'. Only K4xx0 lines create catalogs, so they must come before the other lines of their
 * catalog. The list catalogItems is the only state: ReadFile clears it, the Add, Remove and Clear
 * methods edit it, and WriteFile and the exports read it in insertion order.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;

namespace PcdQdas_ObjectLibrary
{
    /// <summary>
    /// This class reads the standard Qdas .kat main catalog files,
    /// writes them back in the Qdas line format and serializes the
    /// classQdasMainCatalog objects to XML files.
    /// </summary>
    public class QdasCatalogFileParser
    {
        /// <summary>
        /// Public property that serves as the counter of
        /// objects from the Qdas file.
        /// </summary>
        public int ItemCount { get { return catalogItems.Count; } }

        /// <summary>
        /// Catalogs in insertion order, which is also the order WriteFile and the exports emit
        /// them; entries created by ReadFile carry keys ending in 'x', e.g. K422x.
        /// </summary>
        private readonly List<classQdasMainCatalog> catalogItems = new List<classQdasMainCatalog>();

        /// <summary>
        /// Range bulk add utility
        /// </summary>
        public void AddRange(List<classQdasMainCatalog> items)
        {
            // Appends without a duplicate check; SearchItemByKey returns the first match, so a
            // later catalog of the same key family is never found by key, although WriteFile still
            // writes it.
            this.catalogItems.AddRange(items);
        }

        /// <summary>
        /// Add a single classQdasMainCatalog object
        /// </summary>
        public void AddItem(classQdasMainCatalog item)
        {
            // Same as AddRange for one item: no duplicate check, unlike the K4xx0 branch of
            // ReadFile.
            this.catalogItems.Add(item);
        }

        /// <summary>
        /// Remove a single classQdasMainCatalog object
        /// </summary>
        public void RemoveItem(classQdasMainCatalog item)
        {
            // List.Remove drops the first equal element; classQdasMainCatalog does not override
            // Equals, so this matches by reference and does nothing for an instance that is not in
            // the list.
            this.catalogItems.Remove(item);
        }

        /// <summary>
        /// Clear all catalogItem values
        /// </summary>
        public void Clear()
        {
            // ReadFile performs the same clear before loading, so loading a file replaces the list
            // rather than merging into it.
            this.catalogItems.Clear();
        }

        /// <summary>
        /// Search by classQdasMainCatalog index.
        /// </summary>
        /// <param name="index"></param>
        /// <returns></returns>
        public classQdasMainCatalog SearchItemByIndex(int index)
        {
            // The index is the insertion position; anything outside 0 to ItemCount - 1 makes the
            // list indexer throw ArgumentOutOfRangeException.
            return this.catalogItems[index];
        }

        /// <summary>
        /// Search by classQdasMainCatalog Key Name.
        /// </summary>
        /// <param name="keyName"></param>
        /// <returns></returns>
        public classQdasMainCatalog SearchItemByKey(string keyName)
        {
            // Only five-character keys containing K4 in any case get past here; e.g. 'K42201' or
            // 'K220' return null without scanning the list.
            if (!keyName.ToUpper().Contains("K4") || keyName.Length != 5)
            {
                return null;
            }

            // Replace last character with "x" and then compare
            string modifiedKeyName = keyName.Substring(0, (keyName.Length - 1)) + "x";
            // Example: 'k4223' becomes 'k422x', which matches a catalog stored as 'K422x' because
            // the comparison ignores case, so every key from K4220 to K4229 resolves to the same
            // catalog.
            foreach (classQdasMainCatalog item in this.catalogItems)
            {
                if (string.Compare(item.MainCatalogKey, modifiedKeyName, StringComparison.OrdinalIgnoreCase) == 0)
                {
                    return item;
                }
            }

            // Null means no catalog of that family exists yet; ReadFile then creates one for K4xx0
            // lines and skips lines of every other kind.
            return null;
        }

        #region Private Methods
        /// <summary>
        /// Key for classQdasMainCatalog and CatalogName
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        private static bool isK4xxx(string key)
        {
            // Gate for every line ReadFile handles; the comparison is ordinal, so a lower-case
            // 'k4220' line is ignored even though SearchItemByKey would accept that key.
            return (key.Length == 5 && key.IndexOf("K4", StringComparison.Ordinal) == 0);
        }

        /// <summary>
        /// Key for classQdasMainCatalog
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        private static bool isK4xx0(string key)
        {
            // Catalog name lines: number 0 carries the catalog name, and any other number names a
            // sub-catalog with that number, the same way ReadFile reads and WriteFile writes them.
            return (key.Length == 5 && key.IndexOf("K4", StringComparison.Ordinal) == 0 && key[4] == '0');
        }

        /// <summary>
        /// Key for SubCatalog
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        private static bool isK4xx1(string key)
        {
            // Sub-catalog member lines: the number selects the sub-catalog and the value is
            // appended to its item list, which getSubCatalogValues later parses as catalog value
            // numbers.
            return (key.Length == 5 && key.IndexOf("K4", StringComparison.Ordinal) == 0 && key[4] == '1');
        }

        /// <summary>
        /// Key for Number assignment
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        private static bool isK4xx2(string key)
        {
            // K4xx2, K4xx3 and K4xx4 lines share one branch in ReadFile and fill Kxxx2, Kxxx3 and
            // Kxxx4 of the catalog value carrying the line's number.
            return (key.Length == 5 && key.IndexOf("K4", StringComparison.Ordinal) == 0 && key[4] == '2');
        }

        /// <summary>
        /// Key for DataType
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        private static bool isK4xx3(string key)
        {
            return (key.Length == 5 && key.IndexOf("K4", StringComparison.Ordinal) == 0 && key[4] == '3');
        }

        /// <summary>
        /// Key for Value assignment
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        private static bool isK4xx4(string key)
        {
            return (key.Length == 5 && key.IndexOf("K4", StringComparison.Ordinal) == 0 && key[4] == '4');
        }

        /// <summary>
        /// Key for Process Parameter Name
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        private static bool isK4xx5(string key)
        {
            // K4xx5, K4xx6 and K4xx7 lines share one branch and fill a single process parameter
            // entry per number.
            return (key.Length == 5 && key.IndexOf("K4", StringComparison.Ordinal) == 0 && key[4] == '5');
        }

        /// <summary>
        /// Key for Process Parameter Input
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        private static bool isK4xx6(string key)
        {
            return (key.Length == 5 && key.IndexOf("K4", StringComparison.Ordinal) == 0 && key[4] == '6');
        }

        /// <summary>
        /// Key for Process Parameter Unit
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        private static bool isK4xx7(string key)
        {
            return (key.Length == 5 && key.IndexOf("K4", StringComparison.Ordinal) == 0 && key[4] == '7');
        }

        /// <summary>
        /// Key for Value Lists
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        private static bool isK4xx9(string key)
        {
            // Value-list lines. No matcher exists for a last character of '8' or a non-digit, so
            // such lines pass isK4xxx and then fall through every branch of ReadFile.
            return (key.Length == 5 && key.IndexOf("K4", StringComparison.Ordinal) == 0 && key[4] == '9');
        }

        /// <summary>
        /// Identifies the Key is the one to set Obsolete.
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        private static bool isKeyToMarkObsolete(string key)
        {
            // Exact, case-sensitive lookup on the raw key, e.g. 'K4501' matches and maps to
            // 'K4000'; every mapped key ends in '1', so these lines also satisfy isK4xx1.
            return classQdasMainCatalog.ObsoleteCatalogKeyMapping.ContainsKey(key);
        }

        /// <summary>
        /// Determines if an array of Bytes is encoded as UTF8
        /// </summary>
        /// <param name="data"></param>
        /// <returns></returns>
        private static bool isUtf8Bytes(IReadOnlyList<byte> data)
        {
            // Bytes the current character still needs, the current byte included; 1 means the next
            // byte must start a new character.
            int charByteCounter = 1; // Encoded Unicode char number.

            for (int i = 0; i < data.Count; i++) //check each byte
            {
                byte curByte = data[i];

                if (charByteCounter == 1)
                {
                    // Bytes below 0x80 are single-byte characters and leave the counter at 1, so a
                    // file of plain ASCII bytes counts as UTF-8.
                    if (curByte >= 0x80)
                    {
                        // First byte of a multibyte Character will match "11xxxxxx"
                        while (((curByte <<= 1) & 0x80) != 0)
                        {
                            // Example: lead byte 0xC3 (11000011) shifts to 0x86, whose top bit is
                            // set, so the counter becomes 2; the next shift gives 0x0C and ends
                            // the loop, so one continuation byte is expected.
                            charByteCounter++;
                        }

                        // 1 = There should be at least 2 characters in multibyte Character. (11______ 10______)
                        // 6 = UTF8 pattern has at most 6 bytes in 1 Possible UNICODE date
                        if (charByteCounter == 1 || charByteCounter > 6)
                        {
                            // A 10xxxxxx byte in lead position leaves the counter at 1, and 0xFF
                            // drives it to 8; so a UTF-16 little-endian BOM starting 0xFF fails
                            // here.
                            return false;
                        }
                    }
                }
                else
                {
                    // byte is expected to be 10xxxxxx
                    if ((curByte & 0xC0) != 0x80)
                    {
                        // A lead byte without enough following 10xxxxxx bytes, such as 0xC3
                        // followed by 0x41, rejects the whole data.
                        return false;
                    }

                    // After the last continuation byte the counter is back at 1, ready for a new
                    // character.
                    charByteCounter--;
                }
            }

            // Reaching the end inside a multibyte character means the data is not valid UTF-8.
            if (charByteCounter > 1)
            {
                return false;
            }

            // Empty data also returns true, because the loop never runs and the counter stays 1.
            return true;
        }

        /// <summary>
        /// Helper method to estimate the File Encoding
        /// </summary>
        /// <param name="filename"></param>
        /// <returns></returns>
        private static Encoding getFileEncodeType(string filename)
        {
            // Reads the whole file into memory and picks UTF-8 when the bytes form valid UTF-8 or
            // start with its BOM, then tries the two UTF-16 BOM patterns, comparing all three
            // bytes of each.
            using (FileStream fs = new FileStream(filename, FileMode.Open, FileAccess.Read))
            {
                // Bit Order in Two bytes
                byte[] UNICODE = new byte[] { 0xFF, 0xFE, 0x41 };
                byte[] UNICODEBIG = new byte[] { 0xFE, 0xFF, 0x00 };
                byte[] UTF8 = new byte[] { 0xEF, 0xBB, 0xBF }; // With BOM
                // Kept when neither the UTF-8 test nor either BOM pattern matches.
                Encoding nowEncoding = Encoding.Default; // Default Encoding

                // Find the bytes to compare
                BinaryReader r = new BinaryReader(fs);
                _ = int.TryParse(fs.Length.ToString(), out int filelength);
                byte[] ss = r.ReadBytes(filelength);

                // The UTF-8 test short-circuits first, so an empty or all-ASCII file yields UTF-8;
                // the BOM comparisons index the first three bytes and so need a file of at least
                // three bytes.
                if (isUtf8Bytes(ss) || (ss[0] == UTF8[0] && ss[1] == UTF8[1] && ss[2] == UTF8[2]))
                {
                    nowEncoding = Encoding.UTF8;
                }
                else if (ss[0] == UNICODEBIG[0] && ss[1] == UNICODEBIG[1] && ss[2] == UNICODEBIG[2])
                {
                    nowEncoding = Encoding.BigEndianUnicode;
                }
                else if (ss[0] == UNICODE[0] && ss[1] == UNICODE[1] && ss[2] == UNICODE[2])
                {
                    nowEncoding = Encoding.Unicode;
                }

                r.Close();
                return nowEncoding;
            }
        }

        /// <summary>
        /// Helper method parses the Qdas human readible format and returns the
        /// key name, the number (an identifier within the keyname), and the
        /// value.
        /// </summary>
        /// <param name="line"></param>
        /// <param name="key"></param>
        /// <param name="number"></param>
        /// <param name="value"></param>
        /// <returns></returns>
        private static bool parseQdasLine(string line, out string key, out int number, out string value)
        {
            try
            {
                // Example: '  K4220/3 Press line' trims to 'K4220/3 Press line'; its first space
                // is at index 7, so the left part is 'K4220/3' and the right part is ' Press
                // line'.
                int split = line.Trim().IndexOf(' ');
                var leftpart = line.Trim().Substring(0, split);
                var rightpart = line.Trim().Substring(split);
                // 'K4220/3' splits into 'K4220' and '3'; any parts after a second slash are
                // ignored.
                var leftpartSplit = leftpart.Split('/');
                key = leftpartSplit[0].Trim();
                number = Convert.ToInt32(leftpartSplit[1].Trim());
                // Inner spaces are kept, giving 'Press line'; because the line was trimmed before
                // the split, a successful parse never yields an empty value.
                value = rightpart.Trim();
                return true;
            }
            catch
            {
                // Any failure lands here: no space (IndexOf returns -1 and Substring throws), no
                // slash, or a non-numeric number. The outputs are blanked and ReadFile skips the
                // line, so blank lines and lines in other formats are passed over.
                key = "";
                number = 0;
                value = "";
                return false;
            }
        }
        #endregion

        /// <summary>
        /// Reads a Qdas main catalog database file and
        /// processes all items performing necessary steps
        /// to follow the Qdas database format.
        /// </summary>
        /// <param name="fileName"></param>
        /// <returns></returns>
        public bool ReadFile(string fileName)
        {
            // Encoding is used to tell the program what the file content will be (Unicode Characters). 
            Encoding encoding = getFileEncodeType(fileName);

            // Open the file and read it
            StreamReader sr = new StreamReader(new FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.None), encoding);
            // Obsolete-key lines are buffered here and applied only after the loop, once the
            // catalog values they point to exist.
            List<QdasLineData> items = new List<QdasLineData>();

            try
            {
                // The clear happens inside the try, so a read that fails later leaves the list
                // holding whatever was parsed before the exception.
                catalogItems.Clear();
                while (!sr.EndOfStream)
                {
                    string line = sr.ReadLine();
                    // Lines that fail to parse, or whose key is not K4 plus three characters, are
                    // skipped one by one without stopping the read.
                    if (parseQdasLine(line, out string key, out int number, out string value) && isK4xxx(key))
                    {
                        // Remember Obsolete items
                        if (isKeyToMarkObsolete(key))
                        {
                            // Stores the mapped key, e.g. 'K4501/7 1' is kept as K4000, number 7,
                            // value '1'; since that key ends in '1', the same line also continues
                            // into the K4xx1 branch under its own key.
                            items.Add(new QdasLineData
                            {
                                Key = classQdasMainCatalog.ObsoleteCatalogKeyMapping[key],
                                Number = number,
                                Value = value
                            });
                        }

                        if (isK4xx0(key))
                        {
                            // Every K4xx0 line creates its catalog if the family is new, so
                            // 'K4220/0 Machines' yields key 'K422x' named 'Machines'; if a
                            // numbered K4xx0 line comes first, its value becomes the catalog name
                            // instead.
                            if (SearchItemByKey(key) == null)
                            {
                                // Only add if the item does not already exist.
                                catalogItems.Add(new classQdasMainCatalog
                                {
                                    MainCatalogName = value,
                                    MainCatalogKey = key.Substring(0, 4) + "x",
                                    CatalogValues = new CollectionQdasCatalogValues(),
                                    SubCatalog = new CollectionQdasSubCatalogs(),
                                    ProcessParameterValue = new CollectionQdasCatalogProcessParameterValues()
                                });
                            }

                            // A nonzero number names a sub-catalog: 'K4220/3 Press' adds
                            // sub-catalog 3 named 'Press' unless one of that name already exists
                            // (ignoring case), so two numbers sharing a name keep only the first.
                            if (number != 0)
                            {
                                classQdasMainCatalog tmp = this.SearchItemByKey(key);

                                if (tmp != null)
                                {
                                    // Only add if the item does not already exist.
                                    if (tmp.SubCatalog.FirstOrDefault(subCatalogValue => string.Compare(subCatalogValue.CatalogName, value, StringComparison.OrdinalIgnoreCase) == 0) == null)
                                    {
                                        tmp.SubCatalog.Add(new classQdasSubCatalog
                                        {
                                            CatalogName = value,
                                            SubCatalogNumber = number
                                        });
                                    }
                                }
                            }
                        }
                        else if (isK4xx1(key))
                        {
                            classQdasMainCatalog tmp = this.SearchItemByKey(key);

                            if (tmp != null)
                            {
                                // Items go to the sub-catalog whose number equals the line's
                                // number; e.g. 'K4221/3 12' appends '12' to the item list of
                                // sub-catalog 3, creating the list on first use.
                                classQdasSubCatalog tmp2 = tmp.SubCatalog.FirstOrDefault(subCatalogValue => subCatalogValue.SubCatalogNumber == number);
                                if (tmp2 == null)
                                {
                                    tmp2 = new classQdasSubCatalog();
                                }

                                if (tmp2.SubCatalogItems == null)
                                {
                                    tmp2.SubCatalogItems = new List<string>();
                                }

                                tmp2.SubCatalogItems.Add(value);
                            }
                        }
                        else if (isK4xx2(key) || isK4xx3(key) || isK4xx4(key))
                        {
                            // Entries are keyed by number: the first K4xx2, K4xx3 or K4xx4 line
                            // for a number creates the entry and later ones fill it, so 'K4222/5
                            // float' followed by 'K4223/5 Length' gives one entry 5 with both
                            // fields set.
                            bool assignMentSet = false;
                            classQdasMainCatalog tmp = this.SearchItemByKey(key);

                            if (tmp != null)
                            {
                                foreach (classQdasCatalogValue item in tmp.CatalogValues)
                                {
                                    if (item.Number == number)
                                    {
                                        assignMentSet = true;
                                    }
                                }

                                if (!assignMentSet)
                                {
                                    tmp.CatalogValues.Add(new classQdasCatalogValue
                                    {
                                        Number = number,
                                    });
                                }

                                // If several entries share the number, the last one in the
                                // collection is the one updated.
                                classQdasCatalogValue selectedItem = null;
                                foreach (classQdasCatalogValue item in tmp.CatalogValues)
                                {
                                    if (item.Number == number)
                                    {
                                        selectedItem = item;
                                    }
                                }

                                if (selectedItem != null)
                                {
                                    selectedItem.Number = number;
                                    // A repeated key and number overwrites the earlier value
                                    // instead of adding a new entry.
                                    if (isK4xx2(key))
                                    {
                                        selectedItem.Kxxx2 = value;
                                    }

                                    if (isK4xx3(key))
                                    {
                                        selectedItem.Kxxx3 = value;
                                    }

                                    if (isK4xx4(key))
                                    {
                                        selectedItem.Kxxx4 = value;
                                    }
                                }
                            }
                        }
                        else if (isK4xx5(key) || isK4xx6(key) || isK4xx7(key))
                        {
                            // Find the correct Qdas Main Catalog 
                            classQdasMainCatalog tmp = this.SearchItemByKey(key);

                            // tmp is expected to not be null based on above, but just to be safe.
                            if (tmp != null)
                            {
                                // Looked up once before the three tests; the key's last character
                                // matches only one of them, so exactly one of the blocks below
                                // runs per line.
                                classQdasCatalogProcessParameterValue selectedItem = tmp.ProcessParameterValue.FirstOrDefault(subProcessParameterValue => subProcessParameterValue.Number == number);

                                if (isK4xx5(key))
                                {
                                    // The first line of any of the three kinds creates the entry
                                    // for its number; e.g. 'K4225/2 Speed' creates entry 2, and a
                                    // later 'K4227/2 rpm' sets its Kxxx7.
                                    if (selectedItem == null)
                                    {
                                        tmp.ProcessParameterValue.Add(new classQdasCatalogProcessParameterValue()
                                        {
                                            Number = number,
                                            Kxxx5 = value
                                        });
                                    }
                                    else
                                    {
                                        selectedItem.Kxxx5 = value;
                                    }
                                }

                                if (isK4xx6(key))
                                {
                                    if (selectedItem == null)
                                    {
                                        tmp.ProcessParameterValue.Add(new classQdasCatalogProcessParameterValue()
                                        {
                                            Number = number,
                                            Kxxx6 = value
                                        });
                                    }
                                    else
                                    {
                                        selectedItem.Kxxx6 = value;
                                    }
                                }

                                if (isK4xx7(key))
                                {
                                    if (selectedItem == null)
                                    {
                                        tmp.ProcessParameterValue.Add(new classQdasCatalogProcessParameterValue()
                                        {
                                            Number = number,
                                            Kxxx7 = value
                                        });
                                    }
                                    else
                                    {
                                        selectedItem.Kxxx7 = value;
                                    }
                                }
                            }
                        }
                        else if (isK4xx9(key))
                        {
                            // Find the correct Qdas Main Catalog
                            classQdasMainCatalog tmp = this.SearchItemByKey(key);

                            if (tmp != null)
                            {
                                // find the correct sub-item
                                classQdasCatalogValue tmp2 = null;
                                foreach (classQdasCatalogValue item in tmp.CatalogValues)
                                {
                                    if (item.Number == number)
                                    {
                                        tmp2 = item;
                                    }
                                }

                                // Value-list lines attach only to an existing catalog value, so a
                                // K4xx9 line read before any K4xx2 to K4xx4 line of its number is
                                // dropped; WriteFile emits value lists after those lines, so its
                                // output reads back.
                                if (tmp2 != null)
                                {
                                    if (tmp2.ValueList == null)
                                    {
                                        tmp2.ValueList = new List<string>();
                                    }

                                    // Each K4xx9 line adds one list entry, keeping file order.
                                    tmp2.ValueList.Add(value);
                                }
                            }
                        }

                    } // if K4xxx
                } // while

                // Only buffered lines whose value is exactly '1' mark anything; e.g. the buffered
                // K4000/7 line looks up catalog K400x and flags the catalog value that Search
                // returns for number 7.
                foreach(var item in items)
                {
                    if (item.Value == "1")
                    {
                        // If the mapped catalog does not exist, SearchItemByKey returns null and
                        // this dereference throws; the catch below then turns it into a false
                        // result.
                        this.SearchItemByKey(item.Key).CatalogValues.Search(item.Number).IsObsolete = true;
                    }
                }
            }
            catch
            {
                // Exceptions are not rethrown; callers only see false, and the list keeps whatever
                // was loaded up to that point.
                return false;
            }
            finally
            {
                // Runs on both paths, so the file, opened with FileShare.None, is released before
                // the method returns.
                sr.Close();
            }

            return true;
        }

        /// <summary>
        /// Writes a new Qdas catalog file based off the
        /// old Qdas file format (typically .kat file)
        /// </summary>
        /// <param name="fileName"></param>
        /// <returns></returns>
        public bool WriteFile(string fileName)
        {
            // This StreamWriter constructor creates or overwrites the file and writes UTF-8, which
            // getFileEncodeType detects when the file is read back.
            StreamWriter sw = new StreamWriter(fileName);
            try
            {
                foreach (classQdasMainCatalog item in this.catalogItems)
                {
                    // Swaps the key's last character for a digit: 'K422x' becomes 'K4220'. The
                    // name line 'K4220/0 Machines' is written first so that ReadFile creates the
                    // catalog before meeting its other lines.
                    string tmp = item.MainCatalogKey.Substring(0, item.MainCatalogKey.Length - 1) + "0";
                    string qdasNameString = tmp + "/0 " + item.MainCatalogName;
                    sw.WriteLine(qdasNameString);

                    foreach (classQdasCatalogValue item1 in item.CatalogValues)
                    {
                        // Null fields are skipped, so an entry filled only by a K4xx3 line
                        // reappears with just that line; IsObsolete is not written at all.
                        if (item1.Kxxx2 != null)
                        {
                            tmp = item.MainCatalogKey.Substring(0, item.MainCatalogKey.Length - 1) + "2";
                            sw.WriteLine(tmp + "/" + item1.Number + " " + item1.Kxxx2);
                        }

                        if (item1.Kxxx3 != null)
                        {
                            tmp = item.MainCatalogKey.Substring(0, item.MainCatalogKey.Length - 1) + "3";
                            sw.WriteLine(tmp + "/" + item1.Number + " " + item1.Kxxx3);
                        }

                        if (item1.Kxxx4 != null)
                        {
                            tmp = item.MainCatalogKey.Substring(0, item.MainCatalogKey.Length - 1) + "4";
                            sw.WriteLine(tmp + "/" + item1.Number + " " + item1.Kxxx4);
                        }
                    }

                    // Sub-catalog name lines reuse the K4xx0 key with the sub-catalog number, and
                    // each is followed by its K4xx1 item lines under the same number, e.g.
                    // 'K4220/3 Press' then 'K4221/3 12'.
                    if (item.SubCatalog != null)
                    {
                        tmp = item.MainCatalogKey.Substring(0, item.MainCatalogKey.Length - 1) + "0";
                        foreach (classQdasSubCatalog item1 in item.SubCatalog)
                        {
                            sw.WriteLine(tmp + "/" + item1.SubCatalogNumber + " " + item1.CatalogName);
                            if (item1.SubCatalogItems != null)
                            {
                                foreach (string item2 in item1.SubCatalogItems)
                                {
                                    string subItemKey = item.MainCatalogKey.Substring(0, item.MainCatalogKey.Length - 1) + "1";
                                    sw.WriteLine(subItemKey + "/" + item1.SubCatalogNumber + " " + item2);
                                }
                            }
                        }
                    }

                    // Process parameter lines and the K4xx9 value lists are both written inside
                    // this null check, so a catalog whose ProcessParameterValue is null emits
                    // neither.
                    if(item.ProcessParameterValue != null)
                    {
                        foreach(classQdasCatalogProcessParameterValue item1 in item.ProcessParameterValue)
                        {
                            if(item1.Kxxx5 != null)
                            {
                                tmp = item.MainCatalogKey.Substring(0, item.MainCatalogKey.Length - 1) + "5";
                                sw.WriteLine(tmp + "/" + item1.Number + " " + item1.Kxxx5);
                            }
                            if (item1.Kxxx6 != null)
                            {
                                tmp = item.MainCatalogKey.Substring(0, item.MainCatalogKey.Length - 1) + "6";
                                sw.WriteLine(tmp + "/" + item1.Number + " " + item1.Kxxx6);
                            }
                            if (item1.Kxxx7 != null)
                            {
                                tmp = item.MainCatalogKey.Substring(0, item.MainCatalogKey.Length - 1) + "7";
                                sw.WriteLine(tmp + "/" + item1.Number + " " + item1.Kxxx7);
                            }
                        }

                        // Value lists come after the K4xx2 to K4xx4 lines so that each K4xx9 line
                        // finds its entry when the file is read back.
                        foreach(classQdasCatalogValue item1 in item.CatalogValues)
                        {
                            if(item1.ValueList != null)
                            {
                                foreach (string item2 in item1.ValueList)
                                {
                                    tmp = item.MainCatalogKey.Substring(0, item.MainCatalogKey.Length - 1) + "9";
                                    sw.WriteLine(tmp + "/" + item1.Number + " " + item2);
                                }
                            }
                        }
                    }

                    // A blank line separates catalogs; on reading, parseQdasLine fails on it and
                    // the line is skipped.
                    sw.WriteLine("");
                }
            }
            catch (Exception)
            {
                // A failure, for example a catalog whose CatalogValues is null, stops writing and
                // returns false; lines already written stay in the file once the writer closes.
                return false;
            }
            finally
            {
                sw.Close();
            }

            return true;
        }

        /// <summary>
        /// Writes individual catalog entries to XML format.
        /// </summary>
        /// <param name="fileName"></param>
        /// <param name="catalogKeyName"></param>
        public void ExportItemToXmlFile(string fileName, string catalogKeyName)
        {
            // Unknown or malformed keys return without writing anything, giving the caller no
            // signal that nothing was exported.
            var item = this.SearchItemByKey(catalogKeyName);
            if (item == null)
            {
                return;
            }

            item.XMLSerializeclassQdasMainCatalog(fileName);
        }

        /// <summary>
        /// Utility function to export all items into XML format
        /// </summary>
        /// <param name="directoryName"></param>
        public void ExportAllItemsToXmlFiles(string directoryName)
        {
            if (!Directory.Exists(directoryName))
            {
                Directory.CreateDirectory(directoryName);
            }

            foreach (var item in catalogItems)
            {
                if (!string.IsNullOrEmpty(item.MainCatalogKey))
                {
                    // Example: key 'K422x' gives 'K4220.QdasCatalog.xml' in the directory. Each
                    // catalog is looked up again by key, so catalogs whose key is not five
                    // characters containing K4 are silently not exported.
                    string keyFileName = Path.Combine(directoryName, item.MainCatalogKey.Substring(0, item.MainCatalogKey.Length - 1) + "0.QdasCatalog.xml");
                    ExportItemToXmlFile(keyFileName, item.MainCatalogKey);
                }
            }
        }
        /// <summary>
        /// Utility function to export values into C# Initializer values
        /// </summary>
        /// <param name="fileName"></param>
        private void toCSharpeCode(string fileName)
        {
            // Writes collection-initializer text built from the current list. Only Kxxx2, Kxxx3,
            // Kxxx5 and Kxxx6 are emitted, and each value is placed between quotes exactly as
            // stored.
            StreamWriter sw = new StreamWriter(fileName);

            sw.WriteLine("var catalogKeys = new List<classQdasMainCatalog>");
            sw.WriteLine("{");

            foreach (var mainCatalog in catalogItems)
            {
                sw.WriteLine("new classQdasMainCatalog()");
                sw.WriteLine("{");
                sw.WriteLine(" MainCatalogKey = \"{0}\",", mainCatalog.MainCatalogKey);
                sw.WriteLine(" MainCatalogName = \"{0}\",", mainCatalog.MainCatalogName);

                if (mainCatalog.SubCatalog != null && mainCatalog.SubCatalog.Count > 0)
                {
                    sw.WriteLine(" SubCatalog= new CollectionQdasSubCatalogs()");
                    sw.WriteLine(" {");

                    foreach (classQdasSubCatalog subCatalog in mainCatalog.SubCatalog)
                    {
                    }

                    sw.WriteLine(" },");
                }

                sw.WriteLine(" CatalogValues = new CollectionQdasCatalogValues()");
                sw.WriteLine(" {");

                foreach (classQdasCatalogValue catalogValue in mainCatalog.CatalogValues)
                {
                    // Doubled braces in the format string produce literal braces; a null field
                    // prints as empty text between the quotes.
                    sw.WriteLine("  new classQdasCatalogValue() {{Number = {0}, Kxxx2 = \"{1}\", Kxxx3 = \"{2}\"}},", catalogValue.Number, catalogValue.Kxxx2, catalogValue.Kxxx3);

                }
                sw.WriteLine(" },");


                if (mainCatalog.ProcessParameterValue != null && mainCatalog.ProcessParameterValue.Count > 0)
                {
                    sw.WriteLine(" ProcessParameterValue= new CollectionQdasCatalogProcessParameterValues()");
                    sw.WriteLine(" {");

                    foreach (var processParameterValue in mainCatalog.ProcessParameterValue)
                    {
                        sw.WriteLine("new classQdasCatalogProcessParameterValue() {{ Number = {0}, Kxxx5 = \"{1}\", Kxxx6 = \"{2}\" }},", processParameterValue.Number, processParameterValue.Kxxx5, processParameterValue.Kxxx6);
                    }
                    sw.WriteLine(" },");
                }

                sw.WriteLine("},");               
            }

            sw.WriteLine("}");
            sw.Close();
        }
        /// <summary>
        /// Holds one obsolete-key line, with its key already replaced by the mapped key, until
        /// ReadFile applies it after the read loop.
        /// </summary>
        internal class QdasLineData
        {
            public string Key { get; set; }
            public int Number { get; set; }
            public string Value { get; set; }
        }
    }

}
