// Stand-in for the host automation members CalFileCreator uses: a command's kind (a DCC feature,
// a basic scan), its measurement strategies (the current strategy's type number), a feature's data (the tip radius
// of its hits) and its rows of hits, and the strategy numbers (ES_STRATEGIES).
//
// File format additions (".<name> <text>" lines of a command):
//   .Strategy <number>     the type of the feature's current strategy (none: -1)
//   .TipRadius <number>    the radius of the tip the feature's hits were taken with
//   .NumRows <number>      the rows the feature's hits are spread over (none: 1)
using System;
using System.Globalization;

namespace PCDLRN
{
    /// <summary>Numbers of the host's measurement strategies (those 025 names).</summary>
    public enum ES_STRATEGIES
    {
        ES_NOMINALDATA_SCANNING = 3,
        ES_POINTS_SCANNING_AUTOSPACING = 4,
        ES_POINTS_SCANNING_FIXEDSPACING = 5,
    }

    public partial class Command
    {
        /// <summary>A basic scan (BASIC_SCAN_OBJECT).</summary>
        public bool IsBasicScan
        {
            get { return Type == OBTYPE.BASIC_SCAN_OBJECT; }
        }

        /// <summary>A feature the machine measures by itself: a feature that is no measured (learned) feature.</summary>
        public bool IsDCCFeature
        {
            get { return IsFeature() && !IsMeasuredFeature; }
        }

        /// <summary>The strategies of a feature, else null.</summary>
        public Strategies Strategies
        {
            get { return IsFeature() ? new Strategies(this) : null; }
        }
    }

    public partial class Strategies
    {
        readonly Command command;

        internal Strategies(Command command)
        {
            this.command = command;
        }

        /// <summary>The strategy the feature is measured with.</summary>
        public Strategy CurrentStrategy
        {
            get { return new Strategy(int.Parse(command.GetProperty("Strategy", "-1"), CultureInfo.InvariantCulture)); }
        }
    }

    public partial class Strategy
    {
        internal Strategy(int type)
        {
            Type = type;
        }

        /// <summary>The strategy's type number (-1: none chosen).</summary>
        public int Type { get; private set; }
    }

    public partial class FeatCmd
    {
        /// <summary>The rows the hits are spread over.</summary>
        public int NumRows
        {
            get { return int.Parse(Get("NumRows", "1"), CultureInfo.InvariantCulture); }
        }

        /// <summary>A value of the feature into Data: for FDATA_TIPRADIUS, the tip radius of its hits in X.</summary>
        public bool GetData(ref PointData Data, FDATA_TYPES DataType, FDATA_DATASET DataSet, FDATA_COORDSYS CoordSystem, string AlignID, ENUM_PLANE_TYPE WorkPlane)
        {
            if (Data == null) Data = new PointData();
            if (DataType != FDATA_TYPES.FDATA_TIPRADIUS) return false;
            Data.X = GetDouble("TipRadius");
            return true;
        }
    }
}
