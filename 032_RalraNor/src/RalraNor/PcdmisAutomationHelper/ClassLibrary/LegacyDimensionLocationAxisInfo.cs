using PCDLRN;
using System;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Axis for Dimension's Location output.
    /// </summary>
    public class LegacyDimensionLocationAxisInfo : IComparable, ICloneable
    {
        private string name = string.Empty;
        private LegacyDimensionLocationAxisTypeEnum type;
        private double nominal;
        private double plusTol;
        private double minusTol;
        private double measured;
        private double deviation;
        private double outTol;
        /// <summary>
        /// New axes are reported by default, in every constructor.
        /// </summary>
        private bool outputToReport = true;

        /// <summary>
        /// Output Axis Name.
        /// </summary>
        public string Name
        {
            get { return name; }
            set { name = value; }
        }
        /// <summary>
        /// Output Axis Type.
        /// </summary>
        public LegacyDimensionLocationAxisTypeEnum Type
        {
            get { return type; }
            set { type = value; }
        }
        /// <summary>
        /// Nominal.
        /// </summary>
        public double Nominal
        {
            get { return nominal; }
            set { nominal = value; }
        }
        /// <summary>
        /// Positive Tolerance.
        /// </summary>
        public double PlusTol
        {
            get { return plusTol; }
            set { plusTol = value; }
        }
        /// <summary>
        /// Negative Tolerance.
        /// </summary>
        public double MinusTol
        {
            get { return minusTol; }
            set { minusTol = value; }
        }
        /// <summary>
        /// Measurement.
        /// </summary>
        public double Measured
        {
            get { return measured; }
            set { measured = value; }
        }
        /// <summary>
        /// Deviation.
        /// </summary>
        public double Deviation
        {
            get { return deviation; }
            set { deviation = value; }
        }
        /// <summary>
        /// Output tolerance.
        /// </summary>
        public double OutTol
        {
            get { return outTol; }
            set { outTol = value; }
        }
        /// <summary>
        /// Output to Report.
        /// </summary>
        public bool OutputToReport
        {
            get { return outputToReport; }
            set { outputToReport = value; }
        }
        /// <summary>
        /// Gets a Positive Tolerance as String
        /// </summary>
        public string PlusExpr { get; set; }
        /// <summary>
        /// Negative Tolerance as String.
        /// </summary>
        public string MinusExpr { get; set; }
        /// <summary>
        /// Nominal Value as String.
        /// </summary>
        public string NominalExpr { get; set; }
        /// <summary>
        /// Default Constructor.
        /// </summary>
        public LegacyDimensionLocationAxisInfo()
        {
            this.name = String.Empty;
            this.type = LegacyDimensionLocationAxisTypeEnum.X;
            this.nominal = 0.0;
            this.plusTol = 0.0;
            this.minusTol = 0.0;
            this.measured = 0.0;
            this.deviation = 0.0;
            this.outTol = 0.0;
            this.outputToReport = true;

        }
        /// <summary>
        /// Contructor.
        /// </summary>
        /// <param name="_name">Axis Name</param>
        /// <param name="_type">Axis Type.</param>
        public LegacyDimensionLocationAxisInfo(string _name, LegacyDimensionLocationAxisTypeEnum _type)
        {
            this.name = _name;
            this.type = _type;
            this.plusTol = 0.0;
            this.minusTol = 0.0;
            this.nominal = 0.0;
            this.measured = 0.0;
            this.deviation = 0.0;
            this.outTol = 0.0;
            this.outputToReport = true;
        }
        /// <summary>
        /// Copy Constructor.
        /// </summary>
        /// <param name="axisInfo">Dimension Location Axis Info.</param>
        public LegacyDimensionLocationAxisInfo(LegacyDimensionLocationAxisInfo axisInfo)
        {
            // CompareTo ignores the three expression strings.
            this.name = axisInfo.Name;
            this.type = axisInfo.Type;
            this.nominal = axisInfo.Nominal;
            this.plusTol = axisInfo.PlusTol;
            this.minusTol = axisInfo.MinusTol;
            this.measured = axisInfo.Measured;
            this.deviation = axisInfo.Deviation;
            this.outTol = axisInfo.OutTol;
            this.outputToReport = axisInfo.OutputToReport;
            this.PlusExpr = axisInfo.PlusExpr;
            this.MinusExpr = axisInfo.MinusExpr;
            this.NominalExpr = axisInfo.NominalExpr;
        }
        #region IComparable Interface

        /// <summary>
        /// Compares the current instance with another object of the same type.
        /// </summary>
        /// <param name="obj">An object to compare with this instance.</param>
        /// <returns>0 if objects are equal, -1 if they are different.</returns>
        public int CompareTo(object obj)
        {
            if (!(obj is LegacyDimensionLocationAxisInfo))
            {
                return -1;
            }

            LegacyDimensionLocationAxisInfo axisInfo = obj as LegacyDimensionLocationAxisInfo;

            if (axisInfo.Name != this.Name ||
                axisInfo.Type != this.Type ||
                Math.Abs(axisInfo.Nominal - this.Nominal) > 1e-05 ||
                Math.Abs(axisInfo.PlusTol - this.PlusTol) > 1e-05 ||
                Math.Abs(axisInfo.MinusTol - this.MinusTol) > 1e-05 ||
                Math.Abs(axisInfo.Measured - this.Measured) > 1e-05 ||
                Math.Abs(axisInfo.Deviation - this.Deviation) > 1e-05 ||
                Math.Abs(axisInfo.OutTol - this.OutTol) > 1e-05 ||
                axisInfo.OutputToReport != this.OutputToReport)
            {
                return -1;
            }
            else
            {
                return 0;
            }
        }

        #endregion
        #region ICloneable Interface

        /// <summary>
        /// Creates a new object that is a copy of the current instance.
        /// </summary>
        /// <returns>A new object that is a copy of this instance.</returns>
        public object Clone()
        {
            return new LegacyDimensionLocationAxisInfo(this);
        }
        #endregion
    }
}
