/*
 * Base type for named drawable geometry. It stores the name, color, data type and line dash style
 * shared by circles, curves and lines, and its constructors fill in progressively more of these.
 */
namespace BladeScanRT.Controls.BladeNominalsSectionViewCtrl
{
    /// <summary>
    /// 几何元素
    /// </summary>
    public class Feature2D
    {
        public string Name { get; set; } = "";
        public System.Drawing.Color Color { get; set; } = System.Drawing.Color.Black;
        public DataType TypeOfData { get; set; } = DataType.MES;
        /// <summary>
        /// If left unset, this is DashStyle.Solid, the enum's zero value.
        /// </summary>
        public System.Drawing.Drawing2D.DashStyle PenDashStyle { get; set; }


        public Feature2D()
        {
        }
        public Feature2D(string strName)
        {
            this.Name = strName;
        }
        public Feature2D(string strName, System.Drawing.Color color)
        {
            this.Name = strName;
            this.Color = color;
        }
        public Feature2D(string strName, System.Drawing.Color color, System.Drawing.Drawing2D.DashStyle dashStyle)
        {
            this.Name = strName;
            this.Color = color;
            this.PenDashStyle = dashStyle;
        }


    }
}
