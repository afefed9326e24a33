/*
 * Fixed colors for marking up a report template: black text, grey reference text, red error text,
 * white plain cells, green multi-run areas, yellow data areas, light grey non-data areas and cyan
 * footer table areas. Each property builds a new opaque Color value on every read, so callers
 * never share a value they could change.
 */
using ExcelFormReport.Properties;
using System.Windows.Media;

namespace ExcelFormReport.Models
{
    public static class TemplateColors
    {
        public static Color TextColor
        {
            get
            {
                return Color.FromRgb(0, 0, 0);
            }
        }

        public static Color ReferenceTextColor
        {
            get
            {
                return Color.FromRgb(128, 128, 128);
            }
        }

        public static Color ErrorTextColor
        {
            get
            {
                return Color.FromRgb(255, 0, 0);
            }
        }

        public static Color CellColor
        {
            get
            {
                return Color.FromRgb(255, 255, 255);
            }
        }

        public static Color MultiRunAreaCellColor
        {
            get
            {
                return Color.FromRgb(0, 255, 0);
            }
        }

        public static Color DataAreaCellColor
        {
            get
            {
                return Color.FromRgb(255, 255, 0);
            }
        }

        /// <summary>
        /// Light grey (228, 228, 228) sets non-data cells apart from the white CellColor.
        /// </summary>
        public static Color NonDataAreaCellColor
        {
            get
            {
                return Color.FromRgb(228, 228, 228);
            }
        }

        public static Color FooterTableAreaCellColor
        {
            get
            {
                return Color.FromRgb(128, 255, 255);
            }
        }
    }
}
