using System.Collections.Generic;
using System.IO;
using System.Xml.Serialization;

namespace PcdQdas_ObjectLibrary
{
    /// <summary>
    /// Key is stored in "K4xxx" form with a trailing "x"; ReadFile and SearchItemByKey depend on
    /// that form.
    /// </summary>
    public class classQdasMainCatalog
    {
        public enum EnumQdasCatalogNames
        {
            No_Catalog_Selected = 0,
            K4000,
            K4010,
            K4020,
            K4030,
            K4040,
            K4050,
            K4060,
            K4070,
            K4080,
            K4090,
            K4100,
            K4120,
            K4220,
            K4240,
            K4250,
            K4270,
            K4280,
            K4290
        }

        /// <summary>
        /// Mapping from obsolete Qdas Keys to new Qdas keys
        /// </summary>
        public static readonly Dictionary<string,string> ObsoleteCatalogKeyMapping = new Dictionary<string,string>
        {
            {"K4501", "K4000"},
            {"K4511", "K4010"},
            {"K4521", "K4020"},
            {"K4531", "K4030"},
            {"K4541", "K4040"},
            {"K4551", "K4050"},
            {"K4561", "K4060"},
            {"K4571", "K4070"},
            {"K4581", "K4080"},
            {"K4591", "K4090"},
            {"K4601", "K4100"},
            {"K4611", "K4110"},
            {"K4621", "K4120"},
            {"K4721", "K4220"},
            {"K4731", "K4230"},
            {"K4741", "K4240"},
            {"K4751", "K4250"},
            {"K4771", "K4270"},
            {"K4781", "K4280"},
            {"K4791", "K4290"},
        };

        /// <summary>
        /// Mapping from catalog keys to the
        /// sub-catalog keys K2060-K2068.
        /// </summary>
        public static readonly Dictionary<string, string> SubCatalogKeyMapping = new Dictionary<string, string>
        {
            { "K4220","K2060" },
            { "K4240", "K2061" },
            { "K4250", "K2062" },
            { "K4060", "K2063" },
            { "K4070", "K2064" },
            { "K4090", "K2065" },
            { "K4270", "K2066" },
            { "K4280", "K2067" },
            { "K4290", "K2068" }
        };

        /// <summary>
        /// K-system
        /// </summary>
        public string MainCatalogKey { get; set; }
        /// <summary>
        /// K4xx0
        /// </summary>
        public string MainCatalogName { get; set; }
        /// <summary>
        /// K4xx1
        /// </summary>
        public CollectionQdasSubCatalogs SubCatalog { get; set; }
        /// <summary>
        /// K4xx2, K4xx3, K4xx4
        /// </summary>
        public CollectionQdasCatalogValues CatalogValues { get; set; }
        /// <summary>
        /// K4xx5, K4xx6, K4xx7
        /// </summary>
        public CollectionQdasCatalogProcessParameterValues ProcessParameterValue { get; set; } 

        /// <summary>
        /// Blank Constructor
        /// </summary>
        public classQdasMainCatalog()
        {

        }

        /// <summary>
        /// Constructor with main catalog name and sub catalogs
        /// </summary>
        /// <param name="mainCatalogName"></param>
        /// <param name="catalog"></param>
        public classQdasMainCatalog(string mainCatalogName, CollectionQdasSubCatalogs catalog)
        {
            MainCatalogName = mainCatalogName;
            SubCatalog = catalog;
        }

        /// <summary>
        /// Convenience function to return the SubCatalog Values
        /// </summary>
        /// <param name="subCatalogNumber"></param>
        /// <returns></returns>
        public CollectionQdasCatalogValues getSubCatalogValues(int subCatalogNumber)
        {
            CollectionQdasCatalogValues valuesInSubCatalog = new CollectionQdasCatalogValues();
            if (this.SubCatalog != null)
            {
                // Find the subcatalog that has this id number.
                classQdasSubCatalog subCatalog = this.SubCatalog.Search(subCatalogNumber);

                // if the subcatalog is found, the user is looking for the sub items.
                if (subCatalog != null && subCatalog.SubCatalogItems != null)
                {
                    // A sub-catalog with no items yields an empty collection, since
                    // SubCatalogItems stays null until ReadFile adds one.
                    foreach (string subitem in subCatalog.SubCatalogItems)
                    {
                        int value;
                        if (int.TryParse(subitem, out value))
                        {
                            // this value must be found in the main catalog of values.
                            classQdasCatalogValue catalogValue = this.CatalogValues.Search(value);

                            // It's the catalogvalue that goes into the new collection.
                            if (catalogValue != null)
                            {
                                valuesInSubCatalog.Add(catalogValue);
                            }
                        }
                    }
                }
            }

            return valuesInSubCatalog;
        }

        /// <summary>
        /// Serialize this component to file.
        /// </summary>
        /// <param name="fileName"></param>
        public void XMLSerializeclassQdasMainCatalog(string fileName)
        {
            // XmlSerializer needs a public parameterless constructor, which is why the blank
            // constructor is kept.
            XmlSerializer serializer = new XmlSerializer(typeof(classQdasMainCatalog));
            StreamWriter file = new StreamWriter(fileName);
            try
            {
                serializer.Serialize(file, this);
                file.Flush();
                file.Dispose();
            }
            finally
            {
                file.Close();
            }
        }

        /// <summary>
        /// Deserialize the Qdas catalog
        /// </summary>
        /// <param name="fileName"></param>
        /// <returns></returns>
        public static classQdasMainCatalog XmlDeserializeclassQdasMainCatalog(string fileName)
        {
            XmlSerializer xmlDeserializer = new XmlSerializer(typeof(classQdasMainCatalog));
            StreamReader file = new StreamReader(fileName);
            try
            {
                object obj = xmlDeserializer.Deserialize(file);

                return (classQdasMainCatalog)obj;
            }
            catch (System.Exception)
            {
                // Deserialization failures return null, but a missing file throws from the
                // StreamReader constructor before the try.
                return null;
            }
            finally
            {
                file.Close();
            }
        }
    }

}
