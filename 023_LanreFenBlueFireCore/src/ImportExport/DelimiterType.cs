/*
 * Field delimiter choices for import and export: comma, space, tab or semicolon.
 */
namespace LanreFen.BlueFire.Core.ImportExport
{
    public enum DelimiterType
    {
        Comma,
        Space,
        Tab,
        Semicolon
    }
}
