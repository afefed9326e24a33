/*
 * Holds a catalog file location as separate name and directory strings, with a combined full name
 * that can be read or set.
 */
using System;

namespace PcdQdas_ObjectLibrary
{
    [Serializable()]
    public class classCatalogFile
    {
        public string CatalogFileName { get; set; }
        public string CatalogFilePath { get; set; }
        public string CatalogFullFileName
        {
            get
            {
                // Joins with a backslash, so an unset path yields a backslash followed by the
                // name.
                return CatalogFilePath + @"\" + CatalogFileName;
            }
            set
            {
                // FileInfo resolves the value against the current directory, so the stored path
                // becomes absolute.
                System.IO.FileInfo fi = new System.IO.FileInfo(value);
                CatalogFilePath = fi.DirectoryName;
                CatalogFileName = fi.Name;
            }
        }
        public classCatalogFile()
        {
        }
        public classCatalogFile(string catalogFullFileName)
        {
            CatalogFullFileName = catalogFullFileName;
            // These lines overwrite the parts set just above, so a relative input keeps its
            // relative directory.
            CatalogFileName = System.IO.Path.GetFileName(catalogFullFileName);
            CatalogFilePath = System.IO.Path.GetDirectoryName(catalogFullFileName);
        }
        public classCatalogFile(string catalogFileName, string catalogFilePath)
        {
            CatalogFileName = catalogFileName;
            CatalogFilePath = catalogFilePath;
            CatalogFullFileName = System.IO.Path.Combine(CatalogFilePath, CatalogFileName);
        }
    }
}
