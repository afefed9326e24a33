/*
 * Describes one listed file entry: a read-only icon, name, path, date text and default file type,
 * ten settable string attribute slots, and two read-only flags that turn file-type and
 * file-content filtering on or off.
 */
using System.Drawing;

namespace UserControls.DataIf
{
    public interface IDataModel
    {
        #region Mandatory Item
        Bitmap Icon { get; }
        string Name { get; }
        string FilePath { get; }
        string Date { get; }
        string FileTypeDefault { get; }
        #region Part has implemented
        string AdditionalAttribute_01 { get; set; }
        string AdditionalAttribute_02 { get; set; }
        string AdditionalAttribute_03 { get; set; }
        string AdditionalAttribute_04 { get; set; }
        string AdditionalAttribute_05 { get; set; }
        string AdditionalAttribute_06 { get; set; }
        string AdditionalAttribute_07 { get; set; }
        string AdditionalAttribute_08 { get; set; }
        string AdditionalAttribute_09 { get; set; }
        string AdditionalAttribute_10 { get; set; }
        #endregion
        #endregion

        bool EnableFileTypeFiltering { get; }

        bool EnableFileContentFiltering { get; }
    }
}
