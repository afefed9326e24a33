// Stand-in for Telerik Document Processing: the cell layout box and the namespaces the callers import.
namespace Telerik.Windows.Documents.Spreadsheet.Layout
{
    /// <summary>A cell's box in a sheet's layout, in pixels.</summary>
    public class CellLayoutBox
    {
        public CellLayoutBox(double left, double top, double width, double height)
        {
            Left = left;
            Top = top;
            Width = width;
            Height = height;
        }

        public double Left { get; }

        public double Top { get; }

        public double Width { get; }

        public double Height { get; }
    }
}

namespace Telerik.Windows.Documents.Spreadsheet.Core
{
    internal static class CoreNamespace
    {
    }
}

namespace Telerik.Windows.Documents.Spreadsheet.Formatting
{
    internal static class FormattingNamespace
    {
    }
}
