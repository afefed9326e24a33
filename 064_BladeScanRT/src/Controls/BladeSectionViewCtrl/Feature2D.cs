/*
 * Base class for the 2D shapes here, carrying a name, line color, pen dash style and a visibility
 * flag. Each constructor fills what it is not given with an empty name, black, a solid dash, and
 * always sets visible.
 */
using BladeScanRT.DataModels;

namespace BladeScanRT.Controls.BladeSectionViewCtrl
{
    /// <summary>
    ///  2维图形基类
    /// </summary>
    public class Feature2D
    {
        /// <summary>
        /// Derived constructors that name no base call reach this one, as Circle2D(center, radius)
        /// and Line2D(start, end) do.
        /// </summary>
        public Feature2D()
        {
            Name = "";
            Color = System.Drawing.Color.Black;
            PenDashStyle = System.Drawing.Drawing2D.DashStyle.Solid;
            Visible = true;
        }

        public Feature2D(string strName)
        {
            Name = strName;
            Color = System.Drawing.Color.Black;
            PenDashStyle = System.Drawing.Drawing2D.DashStyle.Solid;
            Visible = true;
        }

        public Feature2D(string strName, System.Drawing.Color color)
        {
            Name = strName;
            Color = color;
            PenDashStyle = System.Drawing.Drawing2D.DashStyle.Solid;
            Visible = true;
        }

        public Feature2D(string strName, System.Drawing.Color color, System.Drawing.Drawing2D.DashStyle dashStyle)
        {
            Name = strName;
            Color = color;
            PenDashStyle = dashStyle;
            Visible = true;
        }

        public string Name { get; set; }

        public System.Drawing.Color Color { get; set; }

        public System.Drawing.Drawing2D.DashStyle PenDashStyle { get; set; }

        public bool Visible { get; set; }
    }
}
