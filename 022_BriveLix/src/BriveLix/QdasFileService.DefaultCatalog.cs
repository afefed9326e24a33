/*
 * Builds a fixed set of sixteen default main catalogs in memory, hands them to a new
 * QdasCatalogFileParser, and then calls WriteFile on that parser with the path the caller
 * supplies. Each main catalog pairs a key string and a display name with numbered entries. Three
 * of them also hold sub-catalogs whose items are lists of number strings, and two hold
 * process-parameter entries. Nothing is read from disk or from shared static state, and each call
 * builds a new parser and a new list. Repeated calls therefore give WriteFile identical input. The
 * one ordering the code imposes is that AddRange on the parser runs before WriteFile.
 */
using System.Collections.Generic;

using PcdQdas_ObjectLibrary;
using System.IO;
using System.Xml.Serialization;

namespace BriveLix
{
    public static partial class QdasFileService
    {
        /// <summary>
        /// Create default Catalog file for just down loaded version of PC-DMIS
        /// </summary>
        /// <param name="fileName">File name for saved catalog</param>
        public static void CreateDefaultCatalogFile(string fileName)
        {
            // A fresh parser is created on every call and lives only in this local, so separate
            // calls never share it through this method. Only two of its members are used here:
            // AddRange, which receives the finished list, and WriteFile, which receives the
            // caller's path. Everything between this line and AddRange builds plain data and does
            // not touch the parser.
            QdasCatalogFileParser catalog = new QdasCatalogFileParser();

            // The collection initializer calls List.Add once per main catalog, in the order
            // written, so the list order is exactly the source order. That order runs K400x
            // through K411x ascending and then K425x, K422x, K424x and K423x, which is not key
            // order. This method does no sorting before handing the list on. All sixteen
            // MainCatalogKey strings in the list are distinct.
            List<classQdasMainCatalog> _defaultCatalogList = new List<classQdasMainCatalog>()
            {
                new classQdasMainCatalog()
                {
                    // Every main catalog in this list is built the same way: an object initializer
                    // sets MainCatalogKey, MainCatalogName and a CatalogValues collection. Object
                    // initializers assign properties after the constructor has run, so any
                    // property not set here keeps whatever the constructor leaves. That applies to
                    // SubCatalog and ProcessParameterValue in this catalog and in most of the
                    // others. The key strings are stored as given and nothing here parses them.
                    MainCatalogKey = "K400x",
                    MainCatalogName = "Customer Catalog",
                    CatalogValues = new CollectionQdasCatalogValues()
                    {
                        new classQdasCatalogValue()
                        {
                            // Each entry sets an integer Number and the strings Kxxx2 and Kxxx3.
                            // Numbers run 1 to 5 and restart at 1 in every main catalog. Kxxx2 is
                            // free text and need not follow one pattern: the first three entries
                            // use a letter-and-digit code, while entries 4 and 5 hold bare digit
                            // strings. Both kinds are stored unchanged, because nothing in this
                            // method validates or formats them.
                            Number = 1,
                            Kxxx2 = "Kd001",
                            Kxxx3 = "Customer name 1"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 2,
                            Kxxx2 = "Kd002",
                            Kxxx3 = "Customer name 2"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 3,
                            Kxxx2 = "Kd003",
                            Kxxx3 = "Customer name 3"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 4,
                            Kxxx2 = "3845",
                            Kxxx3 = "Customer name 4"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 5,
                            Kxxx2 = "5031",
                            Kxxx3 = "Customer name 5"
                        }
                    }

                },

                new classQdasMainCatalog()
                {
                    MainCatalogKey = "K401x",
                    MainCatalogName = "Manufacturer Catalog",
                    CatalogValues = new CollectionQdasCatalogValues()
                    {
                        new classQdasCatalogValue()
                        {
                            // The same five-entry shape repeats here, with Kxxx2 codes H001 to
                            // H005 paired with placeholder names. Within every main catalog of
                            // this list the Number values are distinct, but nothing in this method
                            // checks that. A maintainer adding entries has to keep the numbering
                            // consistent by hand. CatalogValues is filled through its collection
                            // initializer, which means one Add call per entry in source order.
                            Number = 1,
                            Kxxx2 = "H001",
                            Kxxx3 = "Manufacturer name 1"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 2,
                            Kxxx2 = "H002",
                            Kxxx3 = "Manufacturer name 2"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 3,
                            Kxxx2 = "H003",
                            Kxxx3 = "Manufacturer name 3"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 4,
                            Kxxx2 = "H004",
                            Kxxx3 = "Manufacturer name 4"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 5,
                            Kxxx2 = "H005",
                            Kxxx3 = "Manufacturer name 5"
                        }
                    }

                },

                new classQdasMainCatalog()
                {
                    MainCatalogKey = "K402x",
                    MainCatalogName = "Supplier Catalog",
                    CatalogValues = new CollectionQdasCatalogValues()
                    {
                        new classQdasCatalogValue()
                        {
                            // This is another five-entry catalog, with codes L001 to L005 and
                            // Numbers 1 to 5. To extend it, add one more classQdasCatalogValue
                            // initializer inside these braces with the next Number. No count or
                            // maximum is enforced here: the K408x catalog holds twelve entries and
                            // K410x holds two, and both pass through the same AddRange call
                            // unchanged.
                            Number = 1,
                            Kxxx2 = "L001",
                            Kxxx3 = "Supplier 1"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 2,
                            Kxxx2 = "L002",
                            Kxxx3 = "Supplier 2"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 3,
                            Kxxx2 = "L003",
                            Kxxx3 = "Supplier 3"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 4,
                            Kxxx2 = "L004",
                            Kxxx3 = "Supplier 4"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 5,
                            Kxxx2 = "L005",
                            Kxxx3 = "Supplier 5"
                        }
                    }

                },

                new classQdasMainCatalog()
                {
                    MainCatalogKey = "K403x",
                    MainCatalogName = "Job Catalog",
                    CatalogValues = new CollectionQdasCatalogValues()
                    {
                        new classQdasCatalogValue()
                        {
                            // Kxxx2 here holds text with an embedded space, such as "Job 1",
                            // rather than a compact code. The same appears in the K410x entries
                            // ("C 1") and in the K422x cause entries ("C 20001"). Since Kxxx2 is a
                            // plain string property, spaces are kept exactly as written. Kxxx3
                            // carries the longer description for each Number from 1 to 5.
                            Number = 1,
                            Kxxx2 = "Job 1",
                            Kxxx3 = "Job Instruction 1"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 2,
                            Kxxx2 = "Job 2",
                            Kxxx3 = "Job Instruction 2"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 3,
                            Kxxx2 = "Job 3",
                            Kxxx3 = "Job Instruction 3"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 4,
                            Kxxx2 = "Job 4",
                            Kxxx3 = "Job Instruction 4"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 5,
                            Kxxx2 = "Job 5",
                            Kxxx3 = "Job Instruction 5"
                        }
                    }

                },

                new classQdasMainCatalog()
                {
                    MainCatalogKey = "K404x",
                    MainCatalogName = "Material Catalog",
                    CatalogValues = new CollectionQdasCatalogValues()
                    {
                        new classQdasCatalogValue()
                        {
                            // This catalog has five entries with Kxxx2 codes W001 to W005 and
                            // Kxxx3 text "Material 1" to "Material 5". Like the catalogs before
                            // it, it sets only CatalogValues. Its SubCatalog and
                            // ProcessParameterValue properties are left at their constructor
                            // state.
                            Number = 1,
                            Kxxx2 = "W001",
                            Kxxx3 = "Material 1"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 2,
                            Kxxx2 = "W002",
                            Kxxx3 = "Material 2"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 3,
                            Kxxx2 = "W003",
                            Kxxx3 = "Material 3"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 4,
                            Kxxx2 = "W004",
                            Kxxx3 = "Material 4"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 5,
                            Kxxx2 = "W005",
                            Kxxx3 = "Material 5"
                        }
                    }

                },

                new classQdasMainCatalog()
                {
                    MainCatalogKey = "K405x",
                    MainCatalogName = "Drawing Catalog",
                    CatalogValues = new CollectionQdasCatalogValues()
                    {
                        new classQdasCatalogValue()
                        {
                            // Five entries pair codes Z001 to Z005 with descriptions "Drawing Rev.
                            // 1" to "Drawing Rev. 5". The trailing digit in each Kxxx2 code and in
                            // each Kxxx3 text matches that entry's Number. That correspondence is
                            // only in the data; no code derives one value from another.
                            Number = 1,
                            Kxxx2 = "Z001",
                            Kxxx3 = "Drawing Rev. 1"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 2,
                            Kxxx2 = "Z002",
                            Kxxx3 = "Drawing Rev. 2"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 3,
                            Kxxx2 = "Z003",
                            Kxxx3 = "Drawing Rev. 3"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 4,
                            Kxxx2 = "Z004",
                            Kxxx3 = "Drawing Rev. 4"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 5,
                            Kxxx2 = "Z005",
                            Kxxx3 = "Drawing Rev. 5"
                        }
                    }

                },

                new classQdasMainCatalog()
                {
                    MainCatalogKey = "K406x",
                    MainCatalogName = "Machine Catalog",
                    CatalogValues = new CollectionQdasCatalogValues()
                    {
                        new classQdasCatalogValue()
                        {
                            // The key is K406x, with codes M001 to M005. Kxxx2 codes are not
                            // coordinated across main catalogs. For example, the K422x entries
                            // further down use "M1001" to "M1005", so two catalogs can use
                            // similar-looking codes. Number 1 likewise appears in nearly every
                            // catalog, so Number identifies an entry only together with its main
                            // catalog.
                            Number = 1,
                            Kxxx2 = "M001",
                            Kxxx3 = "Machine 1"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 2,
                            Kxxx2 = "M002",
                            Kxxx3 = "Machine 2"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 3,
                            Kxxx2 = "M003",
                            Kxxx3 = "Machine 3"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 4,
                            Kxxx2 = "M004",
                            Kxxx3 = "Machine 4"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 5,
                            Kxxx2 = "M005",
                            Kxxx3 = "Machine 5"
                        }
                    }

                },

                new classQdasMainCatalog()
                {
                    MainCatalogKey = "K407x",
                    MainCatalogName = "Gage/CMM Catalog",
                    CatalogValues = new CollectionQdasCatalogValues()
                    {
                        new classQdasCatalogValue()
                        {
                            // These entries also set Kxxx4, here a group label such as "CMM Grp.
                            // 1" beside the machine name in Kxxx3. Among K400x to K411x this is
                            // the only catalog that sets Kxxx4. Every other entry in that range
                            // leaves Kxxx4 at its constructor value. Numbers again run 1 to 5.
                            Number = 1,
                            Kxxx2 = "PM001",
                            Kxxx3 = "CMM 1",
                            Kxxx4 = "CMM Grp. 1"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 2,
                            Kxxx2 = "PM002",
                            Kxxx3 = "CMM 2",
                            Kxxx4 = "CMM Grp. 2"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 3,
                            Kxxx2 = "PM003",
                            Kxxx3 = "CMM 3",
                            Kxxx4 = "CMM Grp. 3"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 4,
                            Kxxx2 = "PM004",
                            Kxxx3 = "CMM 4",
                            Kxxx4 = "CMM Grp. 4"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 5,
                            Kxxx2 = "PM005",
                            Kxxx3 = "CMM 5",
                            Kxxx4 = "CMM Grp. 5"
                        }
                    }

                },

                new classQdasMainCatalog()
                {
                    MainCatalogKey = "K408x",
                    MainCatalogName = "SI Units",
                    CatalogValues = new CollectionQdasCatalogValues()
                    {
                        new classQdasCatalogValue()
                        {
                            // These twelve entries, numbered 1 to 12, set only Number and Kxxx3,
                            // and Kxxx2 is never assigned for any of them. Kxxx3 holds short unit
                            // symbols. Two of them, the micro sign in entry 1 and the degree sign
                            // in entry 6, are non-ASCII characters written directly in the source.
                            // How they appear in the saved output depends on how WriteFile encodes
                            // its text.
                            Number = 1,
                            Kxxx3 = "µm"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 2,
                            Kxxx3 = "mm"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 3,
                            Kxxx3 = "cm"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 4,
                            Kxxx3 = "m"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 5,
                            Kxxx3 = "km"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 6,
                            Kxxx3 = "°"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 7,
                            Kxxx3 = "A"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 8,
                            Kxxx3 = "V"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 9,
                            Kxxx3 = "Ohm"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 10,
                            Kxxx3 = "Ah"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 11,
                            Kxxx3 = "F"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 12,
                            Kxxx3 = "H"
                        }
                    }

                },

                new classQdasMainCatalog()
                {
                    MainCatalogKey = "K409x",
                    MainCatalogName = "Operator Catalog",
                    CatalogValues = new CollectionQdasCatalogValues()
                    {
                        new classQdasCatalogValue()
                        {
                            // This is a five-entry catalog with codes P001 to P005. The
                            // process-parameter catalog K424x below uses codes P1001 to P1005 in
                            // the same Kxxx2 property. The two sets differ only by their digits,
                            // and nothing here keeps codes unique across main catalogs.
                            Number = 1,
                            Kxxx2 = "P001",
                            Kxxx3 = "Operator 1"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 2,
                            Kxxx2 = "P002",
                            Kxxx3 = "Operator 2"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 3,
                            Kxxx2 = "P003",
                            Kxxx3 = "Operator 3"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 4,
                            Kxxx2 = "P004",
                            Kxxx3 = "Operator 4"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 5,
                            Kxxx2 = "P005",
                            Kxxx3 = "Operator 5"
                        }
                    }

                },

                new classQdasMainCatalog()
                {
                    MainCatalogKey = "K410x",
                    MainCatalogName = "Contractor Catalog",
                    CatalogValues = new CollectionQdasCatalogValues()
                    {
                        new classQdasCatalogValue()
                        {
                            // Only two entries are defined here, Numbers 1 and 2, with
                            // space-containing codes "C 1" and "C 2". The K411x catalog that
                            // follows is added with an empty CatalogValues initializer, so it
                            // carries a key and a name but no entries. An empty collection is
                            // still created for it, so its CatalogValues is assigned rather than
                            // left at the constructor state.
                            Number = 1,
                            Kxxx2 = "C 1",
                            Kxxx3 = "Contractor 1"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 2,
                            Kxxx2 = "C 2",
                            Kxxx3 = "Contractor 2"
                        }
                    }

                },

                new classQdasMainCatalog()
                {
                    MainCatalogKey = "K411x",
                    MainCatalogName = "Product Catalog",
                    CatalogValues = new CollectionQdasCatalogValues()
                    {

                    }

                },

                new classQdasMainCatalog()
                {
                    MainCatalogKey = "K425x",
                    MainCatalogName = "Cavity/Group Catalog",
                    CatalogValues = new CollectionQdasCatalogValues()
                    {
                        new classQdasCatalogValue()
                        {
                            // K425x sits after K411x and before K422x in the list, so the list is
                            // not ordered by key. Its five entries use codes N1001 to N1005 and
                            // group names. This is the last catalog that sets only CatalogValues.
                            // Those that follow add SubCatalog, and for two of them
                            // ProcessParameterValue as well.
                            Number = 1,
                            Kxxx2 = "N1001",
                            Kxxx3 = "Group 1"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 2,
                            Kxxx2 = "N1002",
                            Kxxx3 = "Group 2"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 3,
                            Kxxx2 = "N1003",
                            Kxxx3 = "Group 3"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 4,
                            Kxxx2 = "N1004",
                            Kxxx3 = "Group 4"
                        },

                        new classQdasCatalogValue()
                        {
                            Number = 5,
                            Kxxx2 = "N1005",
                            Kxxx3 = "Group 5"
                        }
                    }

                },

                new classQdasMainCatalog()
                {
                    MainCatalogKey = "K422x",
                    MainCatalogName = "Event Catalog",
                    SubCatalog = new CollectionQdasSubCatalogs()
                    {
                        new classQdasSubCatalog()
                        {
                            // Each sub-catalog has a CatalogName, an integer SubCatalogNumber and
                            // SubCatalogItems, a list of strings. For example, this first one
                            // lists "1", "2" and "3", which as text equal the Numbers of Tool
                            // Breakage, Tool Wear and Scheduled Tool Change below. The items are
                            // strings while Number is an int, so any link between them is by text
                            // only. The same item can appear in several sub-catalogs, as "1" does
                            // here and in Event Catalog 3.
                            CatalogName = "Event Catalog 1",
                            SubCatalogNumber = 1,
                            SubCatalogItems = new List<string>()
                                {
                                    "1", "2", "3"
                                }
                        },
                        new classQdasSubCatalog()
                        {
                            CatalogName = "Event Catalog 2",
                            SubCatalogNumber = 2,
                            SubCatalogItems = new List<string>()
                                {
                                    "4", "5"
                                }
                        },
                        new classQdasSubCatalog()
                        {
                            CatalogName = "Event Catalog 3",
                            SubCatalogNumber = 3,
                            SubCatalogItems = new List<string>()
                                {
                                    "1", "3", "5", "6", "7", "8", "9"
                                }
                        },
                        new classQdasSubCatalog()
                        {
                            CatalogName = "Measure Catalog",
                            SubCatalogNumber = 10000,
                            SubCatalogItems = new List<string>()
                                {
                                    "10001", "10002", "10003", "10004", "10005"
                                }
                        },
                        new classQdasSubCatalog()
                        {
                            CatalogName = "Measure Catalog 1",
                            SubCatalogNumber = 10001,
                            SubCatalogItems = new List<string>()
                                {
                                    "10001", "10002"
                                }
                        },
                        new classQdasSubCatalog()
                        {
                            CatalogName = "Measure Catalog 2",
                            SubCatalogNumber = 10002,
                            SubCatalogItems = new List<string>()
                                {
                                    "10004", "10005"
                                }
                        },
                        new classQdasSubCatalog()
                        {
                            CatalogName = "Cause Catalog",
                            SubCatalogNumber = 20000,
                            SubCatalogItems = new List<string>()
                                {
                                    "20001", "20002", "20003", "20004", "20005"
                                }
                        },
                        new classQdasSubCatalog()
                        {
                            CatalogName = "Cause Catalog 1",
                            SubCatalogNumber = 20001,
                            SubCatalogItems = new List<string>()
                                {
                                    "20001", "20002"
                                }
                        },
                        new classQdasSubCatalog()
                        {
                            CatalogName = "Cause Catalog 2",
                            SubCatalogNumber = 20002,
                            SubCatalogItems = new List<string>()
                                {
                                    "20004", "20005"
                                }
                        }
                    },
                    CatalogValues = new CollectionQdasCatalogValues()
                    {
                        new classQdasCatalogValue()
                        {
                            // The entries in this catalog fall into three Number bands: 1 to 5,
                            // 10001 to 10005 and 20001 to 20005. The sub-catalogs above draw their
                            // items from these bands. For example, sub-catalog 10001 lists "10001"
                            // and "10002", the text of the Numbers for M1001 "Measure 1" and M1002
                            // "Measure 2". Sub-catalog 10000 lists all five measure numbers, while
                            // 10001 and 10002 split them into pairs. That leaves "10003" only in
                            // 10000, and the cause band follows the same layout.
                            Number = 1,
                            Kxxx2 = "E1001",
                            Kxxx3 = "Tool Breakage"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 2,
                            Kxxx2 = "E1002",
                            Kxxx3 = "Tool Wear"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 3,
                            Kxxx2 = "E1003",
                            Kxxx3 = "Scheduled Tool Change"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 4,
                            Kxxx2 = "E1004",
                            Kxxx3 = "Machine Adjustment"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 5,
                            Kxxx2 = "E1005",
                            Kxxx3 = "Shift Change"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 10001,
                            Kxxx2 = "M1001",
                            Kxxx3 = "Measure 1"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 10002,
                            Kxxx2 = "M1002",
                            Kxxx3 = "Measure 2"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 10003,
                            Kxxx2 = "M1003",
                            Kxxx3 = "Measure 3"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 10004,
                            Kxxx2 = "M1004",
                            Kxxx3 = "Measure 4"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 10005,
                            Kxxx2 = "M1005",
                            Kxxx3 = "Measure 5"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 20001,
                            Kxxx2 = "C 20001",
                            Kxxx3 = "Cause 1"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 20002,
                            Kxxx2 = "C 20002",
                            Kxxx3 = "Cause 2"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 20003,
                            Kxxx2 = "C 20003",
                            Kxxx3 = "Cause 3"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 20004,
                            Kxxx2 = "C 20004",
                            Kxxx3 = "Cause 4"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 20005,
                            Kxxx2 = "C 20005",
                            Kxxx3 = "Cause 5"
                        }
                    }

                },

                new classQdasMainCatalog()
                {
                    MainCatalogKey = "K424x",
                    MainCatalogName = "Process Parameter Catalog",
                    SubCatalog = new CollectionQdasSubCatalogs()
                    {
                        new classQdasSubCatalog()
                        {
                            // These three sub-catalogs hold two or three items each. As text, each
                            // item equals a Number from the five entries below. For example,
                            // sub-catalog 3 lists "1", "3" and "5", which pick P1001, P1003 and
                            // P1005. Item "1" appears in both sub-catalog 1 and sub-catalog 3, so
                            // one entry may belong to more than one sub-catalog.
                            CatalogName = "Process Parameter Sub-Catalog 1",
                            SubCatalogNumber = 1,
                            SubCatalogItems = new List<string>()
                                {
                                    "1", "2", "3"
                                }
                        },
                        new classQdasSubCatalog()
                        {
                            CatalogName = "Process Parameter Sub-Catalog 2",
                            SubCatalogNumber = 2,
                            SubCatalogItems = new List<string>()
                                {
                                    "4", "5"
                                }
                        },
                        new classQdasSubCatalog()
                        {
                            CatalogName = "Process Parameter Sub-Catalog 3",
                            SubCatalogNumber = 3,
                            SubCatalogItems = new List<string>()
                                {
                                    "1", "3", "5"
                                }
                        }
                    },
                    CatalogValues = new CollectionQdasCatalogValues()
                    {
                        new classQdasCatalogValue()
                        {
                            // Each entry here also sets Kxxx4 and a ValueList of three strings.
                            // Across the five entries the lists cover "1" to "15" in consecutive,
                            // non-overlapping groups of three. That is the same range as the
                            // Numbers of the ProcessParameterValue entries below. For example,
                            // entry 4 (P1004) lists "10", "11" and "12", which as text equal the
                            // Numbers of the last three entries in the second group of five below.
                            Number = 1,
                            Kxxx2 = "P1001",
                            Kxxx3 = "Process param. 1",
                            Kxxx4 = "PP1",
                            ValueList = new List<string>()
                                {
                                    "1", "2", "3"
                                }
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 2,
                            Kxxx2 = "P1002",
                            Kxxx3 = "Process param. 2",
                            Kxxx4 = "PP2",
                            ValueList = new List<string>()
                                {
                                    "4", "5", "6"
                                }
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 3,
                            Kxxx2 = "P1003",
                            Kxxx3 = "Process param. 3",
                            Kxxx4 = "PP3",
                            ValueList = new List<string>()
                                {
                                    "7", "8", "9"
                                }
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 4,
                            Kxxx2 = "P1004",
                            Kxxx3 = "Process param. 4",
                            Kxxx4 = "PP4",
                            ValueList = new List<string>()
                                {
                                    "10", "11", "12"
                                }
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 5,
                            Kxxx2 = "P1005",
                            Kxxx3 = "Process param. 5",
                            Kxxx4 = "PP5",
                            ValueList = new List<string>()
                                {
                                    "13", "14", "15"
                                }
                        }
                    },
                    ProcessParameterValue = new CollectionQdasCatalogProcessParameterValues()
                    {
                        new classQdasCatalogProcessParameterValue()
                        {
                            // Process-parameter entries use a separate type holding Number, Kxxx5
                            // and Kxxx6. Their Numbers run 1 to 15 with no gaps. Tracing one
                            // value: Number 2, with Kxxx5 "PW001-2", appears as the string "2" in
                            // the ValueList of catalog entry 1 (P1001). Kxxx5 and Kxxx6 are plain
                            // strings stored as written, and nothing here checks them against the
                            // ValueList texts.
                            Number=1,
                            Kxxx5="PW001-1",
                            Kxxx6="Tool Parameter 1.1"
                        },
                        new classQdasCatalogProcessParameterValue()
                        {
                            Number=2,
                            Kxxx5="PW001-2",
                            Kxxx6="Tool Parameter 1.2"
                        },
                        new classQdasCatalogProcessParameterValue()
                        {
                            Number=3,
                            Kxxx5="PW001-3",
                            Kxxx6="Tool Parameter 1.3"
                        },
                        new classQdasCatalogProcessParameterValue()
                        {
                            Number=4,
                            Kxxx5="PW002-1",
                            Kxxx6="Tool Parameter 2.1"
                        },
                        new classQdasCatalogProcessParameterValue()
                        {
                            Number=5,
                            Kxxx5="PW002-2",
                            Kxxx6="Tool Parameter 2.2"
                        },
                        new classQdasCatalogProcessParameterValue()
                        {
                            Number=6,
                            Kxxx5="PW002-3",
                            Kxxx6="Tool Parameter 2.3"
                        },
                        new classQdasCatalogProcessParameterValue()
                        {
                            Number=7,
                            Kxxx5="PW003-1",
                            Kxxx6="Tool Parameter 3.1"
                        },
                        new classQdasCatalogProcessParameterValue()
                        {
                            Number=8,
                            Kxxx5="PW003-2",
                            Kxxx6="Tool Parameter 3.2"
                        },
                        new classQdasCatalogProcessParameterValue()
                        {
                            Number=9,
                            Kxxx5="PW003-3",
                            Kxxx6="Tool Parameter 3.3"
                        },
                        new classQdasCatalogProcessParameterValue()
                        {
                            Number=10,
                            Kxxx5="Tool Parameter-1",
                            Kxxx6="P-Wert 4.1"
                        },
                        new classQdasCatalogProcessParameterValue()
                        {
                            Number=11,
                            Kxxx5="Tool Parameter-2",
                            Kxxx6="P-Wert 4.2"
                        },
                        new classQdasCatalogProcessParameterValue()
                        {
                            Number=12,
                            Kxxx5="Tool Parameter-3",
                            Kxxx6="P-Wert 4.3"
                        },
                        new classQdasCatalogProcessParameterValue()
                        {
                            Number=13,
                            Kxxx5="PW005-1",
                            Kxxx6="Tool Parameter 5.1"
                        },
                        new classQdasCatalogProcessParameterValue()
                        {
                            Number=14,
                            Kxxx5="PW005-2",
                            Kxxx6="Tool Parameter 5.2"
                        },
                        new classQdasCatalogProcessParameterValue()
                        {
                            Number=15,
                            Kxxx5="PW005-3",
                            Kxxx6="P-Wert 5.3"
                        }
                    }

                },

                new classQdasMainCatalog()
                {
                    MainCatalogKey = "K423x",
                    MainCatalogName = "Ordinal Classes Catalog",
                    SubCatalog = new CollectionQdasSubCatalogs()
                    {
                        new classQdasSubCatalog()
                        {
                            // The CatalogName values here are the strings "2.0", "3.0" and "5.0",
                            // not numbers, and are stored exactly as written. These sub-catalogs
                            // hold two, three and five items respectively. Tracing "3.0": its
                            // items "1", "3" and "4" match the entries "not OK", "rework" and "OK"
                            // below. Item "1" is shared with "2.0", whose items "1" and "2" give
                            // "not OK" and "OK".
                            CatalogName = "2.0",
                            SubCatalogNumber = 1,
                            SubCatalogItems = new List<string>()
                                        {
                                            "1", "2"
                                        }
                        },
                        new classQdasSubCatalog()
                        {
                            CatalogName = "3.0",
                            SubCatalogNumber = 2,
                            SubCatalogItems = new List<string>()
                                        {
                                            "1", "3", "4"
                                        }
                        },
                        new classQdasSubCatalog()
                        {
                            CatalogName = "5.0",
                            SubCatalogNumber = 3,
                            SubCatalogItems = new List<string>()
                                        {
                                            "5", "6", "7", "8", "9"
                                        }
                        }
                    },
                    CatalogValues = new CollectionQdasCatalogValues()
                    {
                        new classQdasCatalogValue()
                        {
                            // There are nine entries, numbered 1 to 9, and their Kxxx2 digit
                            // strings repeat. "1" is used by Numbers 2, 3 and 6, and "0" by
                            // Numbers 1 and 5, so within this catalog only Number is distinct.
                            // Inside sub-catalog "5.0", items 5 to 9 carry Kxxx2 "0" through "4"
                            // in ascending order, running from "very bad" to "very good".
                            Number = 1,
                            Kxxx2 = "0",
                            Kxxx3 = "not OK"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 2,
                            Kxxx2 = "1",
                            Kxxx3 = "OK"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 3,
                            Kxxx2 = "1",
                            Kxxx3 = "rework"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 4,
                            Kxxx2 = "2",
                            Kxxx3 = "OK"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 5,
                            Kxxx2 = "0",
                            Kxxx3 = "very bad"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 6,
                            Kxxx2 = "1",
                            Kxxx3 = "bad"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 7,
                            Kxxx2 = "2",
                            Kxxx3 = "borderline"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 8,
                            Kxxx2 = "3",
                            Kxxx3 = "good"
                        },
                        new classQdasCatalogValue()
                        {
                            Number = 9,
                            Kxxx2 = "4",
                            Kxxx3 = "very good"
                        }
                    },
                    ProcessParameterValue = new CollectionQdasCatalogProcessParameterValues()
                    {
                        new classQdasCatalogProcessParameterValue()
                        {
                            // These nine process-parameter entries take Numbers 1 to 9, the same
                            // range as the catalog entries above. Unlike K424x, which uses
                            // ValueList links, nothing here ties an entry to another except equal
                            // Number values. Each entry sets three strings. Kxxx5 and Kxxx7 are
                            // "0" in every entry, while Kxxx6 varies among "0", "1" and "2". The
                            // values are stored as given without interpretation.
                            Number = 1,
                            Kxxx5 = "0",
                            Kxxx6 = "2",
                            Kxxx7 = "0"
                        },
                        new classQdasCatalogProcessParameterValue()
                        {
                            Number = 2,
                            Kxxx5 = "0",
                            Kxxx6 = "1",
                            Kxxx7 = "0"
                        },
                        new classQdasCatalogProcessParameterValue()
                        {
                            Number = 3,
                            Kxxx5 = "0",
                            Kxxx6 = "0",
                            Kxxx7 = "0"
                        },
                        new classQdasCatalogProcessParameterValue()
                        {
                            Number = 4,
                            Kxxx5 = "0",
                            Kxxx6 = "1",
                            Kxxx7 = "0"
                        },
                        new classQdasCatalogProcessParameterValue()
                        {
                            Number = 5,
                            Kxxx5 = "0",
                            Kxxx6 = "2",
                            Kxxx7 = "0"
                        },
                        new classQdasCatalogProcessParameterValue()
                        {
                            Number = 6,
                            Kxxx5 = "0",
                            Kxxx6 = "2",
                            Kxxx7 = "0"
                        },
                        new classQdasCatalogProcessParameterValue()
                        {
                            Number = 7,
                            Kxxx5 = "0",
                            Kxxx6 = "0",
                            Kxxx7 = "0"
                        },
                        new classQdasCatalogProcessParameterValue()
                        {
                            Number = 8,
                            Kxxx5 = "0",
                            Kxxx6 = "1",
                            Kxxx7 = "0"
                        },
                        new classQdasCatalogProcessParameterValue()
                        {
                            Number = 9,
                            Kxxx5 = "0",
                            Kxxx6 = "1",
                            Kxxx7 = "0"
                        }
                    }

                }
            };

            // All sixteen main catalogs are handed to the parser in list order, in one AddRange
            // call. The list is built fresh on every call and is not used again in this method.
            // This call comes before WriteFile, so the parser has already received the catalogs
            // when it is asked to write.
            catalog.AddRange(_defaultCatalogList);
            // The caller's fileName is passed through unchanged, and this method does no null,
            // empty or path check of its own. There is no try or catch here, so any exception
            // raised by WriteFile or by AddRange reaches the caller directly. The method returns
            // nothing, so a caller learns of a failure only through such an exception.
            catalog.WriteFile(fileName);
        }
    }
}
