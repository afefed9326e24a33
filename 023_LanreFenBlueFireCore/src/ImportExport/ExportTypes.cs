/*
 * Export formats Txt, Csv, Xyz and Excel, numbered 0 to 3.
 */
namespace LanreFen.BlueFire.Core.ImportExport
{
    public enum ExportTypes
    {
        Txt,
        Csv,
        Xyz,
        Excel
    }
}
