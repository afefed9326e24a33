/*
 * Holds a feature's geometry: center, three direction vectors, optional sizes, an inner or outer
 * flag, and nominal and measured formula strings. The constructors make a fresh instance or a
 * copy. toUnitInch rescales lengths from millimetres to inches in place, and reverseVectors flips
 * all three directions.
 */
using CalypsoConverter.Services;
using CalypsoConverter.Extensions;
using System.CodeDom;
using System.Collections.Generic;
using CalypsoConverter.Helpers;
using Point = CalypsoConverter.Models.Point;
using CoordinateTypeEnum = RalraNor.PcdmisAutomationHelper.ClassLibrary.CoordinateTypeEnum;


namespace CalypsoConverter.Models.Features
{
    public class Geo
    {
        public string RecallCsy { get; set; }

        public CoordinateTypeEnum CoordinateType { get; set; }

        public Point Center { get; set; }

        public string NomXFormula { get; set; }

        public string NomYFormula { get; set; }

        public string NomZFormula { get; set; }

        public string MeasXFormula { get; set; }

        public string MeasYFormula { get; set; }

        public string MeasZFormula { get; set; }

        public string NomDFormula { get; set; }

        public string MeasDFormula { get; set; }

        public Vector vx { get; set; }

        public Vector vy { get; set; }

        public Vector vz { get; set; }

        public List<string> NominalVectorFormula { get; set; }

        public List<string> MeasuredVectorFormula { get; set; }

        public double? diameter { get; set; }

        public double? length { get; set; }

        public double? length1 { get; set; }

        public double? width { get; set; }

        public double? majorDiameter { get; set; }

        public double? minorDiameter { get; set; }

        public double? coneAngle { get; set; }

        public InOut? io { get; set; }   // inner or outer

        /// <summary>
        /// Center must be non-null. Unset nullable sizes stay null, and set ones are divided by
        /// 25.4, so a diameter of 12.7 becomes 0.5. Direction vectors and coneAngle are left
        /// unchanged, and calling this twice divides twice.
        /// </summary>
        public void toUnitInch()
        {
            Center.X = Center.X.MMToInch();
            Center.Y = Center.Y.MMToInch();
            Center.Z = Center.Z.MMToInch();
            diameter = diameter.MMToInch();
            length = length.MMToInch();
            length1 = length1.MMToInch();
            width = width.MMToInch();
            majorDiameter = majorDiameter.MMToInch();
            minorDiameter = minorDiameter.MMToInch();
        }

        /// <summary>
        /// Allocates Center, the vectors and NominalVectorFormula so callers can set members
        /// directly; MeasuredVectorFormula stays null.
        /// </summary>
        public Geo()
        {
            Center = new Point();
            vx = new Vector();
            vy = new Vector();
            vz = new Vector();
            NominalVectorFormula = new List<string>();
        }

        /// <summary>
        /// geo must be non-null. Center gets a new Point. NominalVectorFormula is the same List
        /// instance as the source's, so edits to it show in both. Only the nominal formula strings
        /// are assigned.
        /// </summary>
        public Geo(Geo geo)
        {
            RecallCsy = geo.RecallCsy;
            this.CoordinateType = geo.CoordinateType;
            
            this.Center = new Point(geo.Center);
            this.Center.X = geo.Center.X;
            this.Center.Y = geo.Center.Y;
            this.Center.Z = geo.Center.Z;
            
            this.vx = geo.vx;
            this.vy = geo.vy;
            this.vz = geo.vz;
            
            this.diameter = geo.diameter;
            this.length = geo.length;
            this.width = geo.width;
            this.length1 = geo.length1;
            this.io = geo.io;
            this.coneAngle = geo.coneAngle;
            this.majorDiameter = geo.majorDiameter;
            this.minorDiameter = geo.minorDiameter;
            this.NominalVectorFormula = geo.NominalVectorFormula;
            NomXFormula = geo.NomXFormula;
            NomYFormula = geo.NomYFormula;
            NomZFormula = geo.NomZFormula;
            NomDFormula = geo.NomDFormula;
        }

        public void reverseVectors()
        {
            vx.reverse();
            vy.reverse();
            vz.reverse();
        }
    }
}
