/*
 * Writes a fixed-width text table describing a list of key fields, one row per field under a
 * header and a separator line. A helper sets the calling thread's culture with "." as the decimal
 * separator and "," as the group separator.
 */
namespace BriveLix
{
    public static partial class QdasFileService
    {
        /// <summary>
        /// Only the calling thread's formatting and UI cultures change. The named culture keeps its
        /// other settings, but its separators are overridden.
        /// </summary>
        static void setCurrentCulture(string culture)
        {
            System.Globalization.CultureInfo aCultureInfo = new System.Globalization.CultureInfo(culture);
            aCultureInfo.NumberFormat.NumberDecimalSeparator = ".";
            aCultureInfo.NumberFormat.NumberGroupSeparator = ",";
            System.Threading.Thread.CurrentThread.CurrentCulture = aCultureInfo;
            System.Threading.Thread.CurrentThread.CurrentUICulture = aCultureInfo;
        }

        static void PrintDefaultKeyFieldListToFile(string fileName, string culture)
        {
            var list = CreateDefaultKeyFieldsList(culture);

            var outputFile = new System.IO.StreamWriter(fileName);
            try
            {
                // Each of the first seven columns is left-aligned and padded to 16 characters, and
                // the field name is written last without padding. For example, a key "K1001" is
                // followed by 11 spaces.
                outputFile.WriteLine("{0,-16}{1,-16}{2,-16}{3,-16}{4,-16}{5,-16}{6,-16}{7}", "Key", "Type", "Length", "Mandatory", "Predefined", "Catalog", "Selected", "Field Name");
                outputFile.WriteLine("====================================================================================================================================================");

                foreach (var firstTestKeyfield in list)
                {
                    // A null or empty catalog prints as "---" so the column is never blank.
                    outputFile.WriteLine("{0,-16}{1,-16}{2,-16}{3,-16}{4,-16}{5,-16}{6,-16}{7}", firstTestKeyfield.Key,
                                                                                                firstTestKeyfield.FieldType,
                                                                                                firstTestKeyfield.MaxLength,
                                                                                                firstTestKeyfield.Mandatory,
                                                                                                firstTestKeyfield.PredefinedValue,
                                                                                                (string.IsNullOrEmpty(firstTestKeyfield.Catalog) ? "---" : firstTestKeyfield.Catalog),
                                                                                                firstTestKeyfield.Status,
                                                                                                firstTestKeyfield.FieldName);
                }
            }
            catch (System.Exception) { }
            finally
            {
                // Closing in finally releases the file even when writing throws.
                outputFile.Close();
            }
        }
    }
}
