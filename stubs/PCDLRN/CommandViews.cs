// Stand-in for the measuring host's typed views of a command (PCDLRN.AlignCmnd, FeatCmd, LoadProbe): each
// reads and writes its command's data fields, or named values kept with the command and saved in its file.
using System;
using System.Collections.Generic;
using System.Globalization;

namespace PCDLRN
{
    public partial class Command
    {
        public bool IsFeature()
        {
            return Feature != ENUM_FEATURE_TYPES.F_NONE;
        }

        public bool IsAlignment()
        {
            string n = Type.ToString();
            return n.EndsWith("_ALIGN");
        }

        /// <summary>The feature view of the command, null when it is no feature.</summary>
        public FeatCmd FeatureCommand
        {
            get { return IsFeature() ? new FeatCmd(this) : null; }
        }

        /// <summary>The alignment view of the command, null when it is no alignment.</summary>
        public AlignCmnd AlignmentCommand
        {
            get { return IsAlignment() ? new AlignCmnd(this) : null; }
        }

        /// <summary>The load probe view of a GET_PROBE_DATA command, else null.</summary>
        public LoadProbe LoadProbeCommand
        {
            get { return Type == OBTYPE.GET_PROBE_DATA ? new LoadProbe(this) : null; }
        }

        internal string GetProperty(string name, string otherwise)
        {
            return Properties.TryGetValue(name, out string v) ? v : otherwise;
        }

        internal void SetProperty(string name, string value)
        {
            Properties[name] = value ?? "";
            part.Changed = true;
        }

        internal double GetNumber(ENUM_FIELD_TYPES type)
        {
            double.TryParse(GetText(type, 0), NumberStyles.Float, CultureInfo.InvariantCulture, out double v);
            return v;
        }
    }

    /// <summary>Base of the command views: named values kept with the command.</summary>
    public abstract partial class CommandView
    {
        internal CommandView(Command command)
        {
            Command = command;
        }

        /// <summary>The command this view shows.</summary>
        public Command Command { get; private set; }

        protected string Get(string name, string otherwise = "")
        {
            return Command.GetProperty(name, otherwise);
        }

        protected void Set(string name, object value)
        {
            Command.SetProperty(name, Convert.ToString(value, CultureInfo.InvariantCulture));
        }

        protected double GetDouble(string name)
        {
            double.TryParse(Get(name, "0"), NumberStyles.Float, CultureInfo.InvariantCulture, out double v);
            return v;
        }

        protected T GetEnum<T>(string name, T otherwise) where T : struct
        {
            return Enum.TryParse(Get(name, otherwise.ToString()), true, out T v) ? v : otherwise;
        }

        /// <summary>A list of names kept as one value, separated by commas.</summary>
        protected List<string> GetList(string name)
        {
            string s = Get(name);
            return s.Length == 0 ? new List<string>() : new List<string>(s.Split(','));
        }

        protected void AddToList(string name, string item)
        {
            List<string> l = GetList(name);
            l.Add(item);
            Set(name, string.Join(",", l));
        }
    }

    /// <summary>An alignment command's view.</summary>
    public partial class AlignCmnd : CommandView
    {
        internal AlignCmnd(Command command) : base(command)
        {
        }

        public bool AddLevelFeat(string ID) { AddToList("LevelFeatures", ID); return true; }
        public bool AddRotateFeat(string ID) { AddToList("RotateFeatures", ID); return true; }
        public bool AddOriginFeat(string ID) { AddToList("OriginFeatures", ID); return true; }

        public PAXISTYPE IterativeLevelAxis
        {
            get { return GetEnum("IterativeLevelAxis", PAXISTYPE.PCD_ZAXIS); }
            set { Set("IterativeLevelAxis", value); }
        }

        public PAXISTYPE IterativeRotateAxis
        {
            get { return GetEnum("IterativeRotateAxis", PAXISTYPE.PCD_XAXIS); }
            set { Set("IterativeRotateAxis", value); }
        }

        public PAXISTYPE IterativeOriginAxis
        {
            get { return GetEnum("IterativeOriginAxis", PAXISTYPE.PCD_XAXIS); }
            set { Set("IterativeOriginAxis", value); }
        }

        public double PointTolerance
        {
            get { return GetDouble("PointTolerance"); }
            set { Set("PointTolerance", value); }
        }

        public int UseBodyAxis
        {
            get { return (int)GetDouble("UseBodyAxis"); }
            set { Set("UseBodyAxis", value); }
        }

        public int AverageError
        {
            get { return (int)GetDouble("AverageError"); }
            set { Set("AverageError", value); }
        }

        public int MeasAllFeat
        {
            get { return (int)GetDouble("MeasAllFeat"); }
            set { Set("MeasAllFeat", value); }
        }

        public int MeasAllFeatAlways
        {
            get { return (int)GetDouble("MeasAllFeatAlways"); }
            set { Set("MeasAllFeatAlways", value); }
        }

        /// <summary>The feature the alignment step uses (ID), and a second one where it takes two.</summary>
        public string FeatID
        {
            get { return Get("FeatID"); }
            set { Set("FeatID", value); }
        }

        public string FeatID2
        {
            get { return Get("FeatID2"); }
            set { Set("FeatID2", value); }
        }

        /// <summary>The axis the step sets (level, translate).</summary>
        public ENUM_AXIS_TYPE AXIS
        {
            get { return GetEnum("AXIS", ENUM_AXIS_TYPE.AXIS_ZPLUS); }
            set { Set("AXIS", value); }
        }

        /// <summary>The axis a rotation turns about.</summary>
        public ENUM_AXIS_TYPE AboutAxis
        {
            get { return GetEnum("AboutAxis", ENUM_AXIS_TYPE.AXIS_ZPLUS); }
            set { Set("AboutAxis", value); }
        }

        public ENUM_PLANE_TYPE Workplane
        {
            get { return GetEnum("Workplane", ENUM_PLANE_TYPE.PLANE_TOP); }
            set { Set("Workplane", value); }
        }

        /// <summary>Marks the alignment's matrices as due to be computed (the stand-in computes none).</summary>
        public bool CalculateMatrices()
        {
            Set("MatricesCalculated", true);
            return true;
        }
    }

    /// <summary>A feature command's view over its THEO_/MEAS_ fields.</summary>
    public partial class FeatCmd : CommandView
    {
        internal FeatCmd(Command command) : base(command)
        {
        }

        /// <summary>The feature's vector (I, J, K) of the data set: THEO_I.. or MEAS_I.. fields.</summary>
        public bool GetVector(FVECTOR_TYPES VectorType, FDATA_DATASET DataSet, ref double I, ref double J, ref double K)
        {
            bool meas = DataSet == FDATA_DATASET.FDATA_MEAS;
            I = Command.GetNumber(meas ? ENUM_FIELD_TYPES.MEAS_I : ENUM_FIELD_TYPES.THEO_I);
            J = Command.GetNumber(meas ? ENUM_FIELD_TYPES.MEAS_J : ENUM_FIELD_TYPES.THEO_J);
            K = Command.GetNumber(meas ? ENUM_FIELD_TYPES.MEAS_K : ENUM_FIELD_TYPES.THEO_K);
            return true;
        }

        /// <summary>The feature's point (X, Y, Z) of the data set: THEO_X.. or MEAS_X.. fields.</summary>
        public bool GetPoint(FPOINT_TYPES PointType, FDATA_DATASET DataSet, ref double X, ref double Y, ref double Z)
        {
            bool meas = DataSet == FDATA_DATASET.FDATA_MEAS;
            X = Command.GetNumber(meas ? ENUM_FIELD_TYPES.MEAS_X : ENUM_FIELD_TYPES.THEO_X);
            Y = Command.GetNumber(meas ? ENUM_FIELD_TYPES.MEAS_Y : ENUM_FIELD_TYPES.THEO_Y);
            Z = Command.GetNumber(meas ? ENUM_FIELD_TYPES.MEAS_Z : ENUM_FIELD_TYPES.THEO_Z);
            return true;
        }
    }

    /// <summary>A GET_PROBE_DATA (load probe) command's view: the probe file it loads.</summary>
    public partial class LoadProbe : CommandView
    {
        internal LoadProbe(Command command) : base(command)
        {
        }

        public string FileName
        {
            get { return Command.GetText(ENUM_FIELD_TYPES.FILE_NAME, 0); }
            set { Command.PutText(value, ENUM_FIELD_TYPES.FILE_NAME, 0); }
        }
    }
}
