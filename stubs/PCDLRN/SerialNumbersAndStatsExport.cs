// Stand-in for the host automation members QdasConfigurator uses: the types PointData,
// DimensionCmd, Comment and ModalCmd (only declared there and set to Nothing), a command's default property (a field's value),
// a part program's serial and revision numbers and its statistics file export, and the application's hidden data
// folder and registry numbers (those written through the automation).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Xml.Linq;

namespace PCDLRN
{
    public partial class PointData { }
    public partial class DimensionCmd { }
    public partial class Comment { }
    public partial class ModalCmd { }

    public partial class Command
    {
        /// <summary>The command's default property: a field's value as a VARIANT (see Variant in ProbeQueriesAndRoutines.cs).</summary>
        public dynamic this[ENUM_FIELD_TYPES DataType, int TypeIndex]
        {
            get { return Variant(GetText(DataType, TypeIndex)); }
        }
    }

    public partial class PartProgram
    {
        public string SerialNumber { get; set; } = "";
        public string RevisionNumber { get; set; } = "";
    }

    public partial class Application
    {
        /// <summary>The host's hidden data folder (the common application data folder under $PUBLIC, as the shell32 stand-in has it).</summary>
        public string GetSystemHiddenFolder(bool WithVersion)
        {
            string folder = Path.Combine(Environment.GetEnvironmentVariable("PUBLIC") ?? "/tmp/public", "ProgramData", "Garrolor", "PC-DMIS");
            return WithVersion ? Path.Combine(folder, VersionString) : folder;
        }

        /// <summary>A number from the host's settings: one written through the automation (Registry), else the default.</summary>
        public int GetRegistryInt(string Section, string Entry, int Default)
        {
            object v;
            return registry.TryGetValue(Section + "\\" + Entry, out v) ? Convert.ToInt32(v, CultureInfo.InvariantCulture) : Default;
        }
    }

    public partial class PartProgram
    {
        /// <summary>The host's own numbers of its dimension commands, as its statistics file gives them.</summary>
        static readonly Dictionary<OBTYPE, int> StatsDimensionCodes = new Dictionary<OBTYPE, int>
        {
            { OBTYPE.FEATURE_CONTROL_FRAME, 184 }, { OBTYPE.DIMENSION_START_LOCATION, 1000 },
            { OBTYPE.DIMENSION_END_LOCATION, 1001 }, { OBTYPE.DIMENSION_X_LOCATION, 1002 },
            { OBTYPE.DIMENSION_Y_LOCATION, 1003 }, { OBTYPE.DIMENSION_Z_LOCATION, 1004 },
            { OBTYPE.DIMENSION_D_LOCATION, 1005 }, { OBTYPE.DIMENSION_R_LOCATION, 1006 },
            { OBTYPE.DIMENSION_A_LOCATION, 1007 }, { OBTYPE.DIMENSION_T_LOCATION, 1008 },
            { OBTYPE.DIMENSION_PR_LOCATION, 1009 }, { OBTYPE.DIMENSION_PA_LOCATION, 1010 },
            { OBTYPE.DIMENSION_V_LOCATION, 1011 }, { OBTYPE.DIMENSION_L_LOCATION, 1012 },
            { OBTYPE.DIMENSION_PD_LOCATION, 1013 }, { OBTYPE.DIMENSION_RT_LOCATION, 1014 },
            { OBTYPE.DIMENSION_S_LOCATION, 1015 }, { OBTYPE.DIMENSION_RS_LOCATION, 1016 },
            { OBTYPE.DIMENSION_H_LOCATION, 1017 }, { OBTYPE.DIMENSION_FLATNESS_LOCATION, 1018 },
            { OBTYPE.DIMENSION_ROUNDNESS_LOCATION, 1019 }, { OBTYPE.DIMENSION_STRAIGHTNESS_LOCATION, 1020 },
            { OBTYPE.DIMENSION_STRAIGHTNESS, 1100 }, { OBTYPE.DIMENSION_ROUNDNESS, 1101 },
            { OBTYPE.DIMENSION_FLATNESS, 1102 }, { OBTYPE.DIMENSION_PERPENDICULARITY, 1103 },
            { OBTYPE.DIMENSION_PARALLELISM, 1104 }, { OBTYPE.DIMENSION_PROFILE, 1105 },
            { OBTYPE.DIMENSION_3D_DISTANCE, 1106 }, { OBTYPE.DIMENSION_2D_DISTANCE, 1107 },
            { OBTYPE.DIMENSION_3D_ANGLE, 1108 }, { OBTYPE.DIMENSION_2D_ANGLE, 1109 },
            { OBTYPE.DIMENSION_CONCENTRICITY, 1111 }, { OBTYPE.DIMENSION_ANGULARITY, 1112 },
            { OBTYPE.DIMENSION_KEYIN, 1113 }, { OBTYPE.DIMENSION_COAXIALITY, 1114 },
            { OBTYPE.DIMENSION_SYMMETRY, 1115 }, { OBTYPE.DIMENSION_CYLINDRICITY, 1116 },
            { OBTYPE.DIMENSION_CIRCULAR_RUNOUT, 1117 }, { OBTYPE.DIMENSION_PROFILE_LINE, 1118 },
            { OBTYPE.DIMENSION_START_ROUGHNESS, 1120 }, { OBTYPE.DIMENSION_TRUE_START_POSITION, 1200 },
            { OBTYPE.DIMENSION_TRUE_END_POSITION, 1201 }, { OBTYPE.DIMENSION_TRUE_X_LOCATION, 1202 },
            { OBTYPE.DIMENSION_TRUE_Y_LOCATION, 1203 }, { OBTYPE.DIMENSION_TRUE_Z_LOCATION, 1204 },
            { OBTYPE.DIMENSION_TRUE_DD_LOCATION, 1205 }, { OBTYPE.DIMENSION_TRUE_DF_LOCATION, 1206 },
            { OBTYPE.DIMENSION_TRUE_PR_LOCATION, 1207 }, { OBTYPE.DIMENSION_TRUE_PA_LOCATION, 1208 },
            { OBTYPE.DIMENSION_TRUE_DIAM_LOCATION, 1209 }, { OBTYPE.DIMENSION_TRUE_LD_LOCATION, 1210 },
            { OBTYPE.DIMENSION_TRUE_WD_LOCATION, 1211 }, { OBTYPE.DIMENSION_TRUE_LF_LOCATION, 1212 },
            { OBTYPE.DIMENSION_TRUE_WF_LOCATION, 1213 }, { OBTYPE.DIMENSION_TRUE_D1_LOCATION, 1214 },
            { OBTYPE.DIMENSION_TRUE_D2_LOCATION, 1215 }, { OBTYPE.DIMENSION_TRUE_D3_LOCATION, 1216 },
            { OBTYPE.DIMENSION_TRUE_FLATNESS_LOCATION, 1217 }, { OBTYPE.DIMENSION_TRUE_ROUNDNESS_LOCATION, 1218 },
            { OBTYPE.DIMENSION_TRUE_STRAIGHTNESS_LOCATION, 1219 }, { OBTYPE.ISO_SIZE_COMMAND, 1320 },
            { OBTYPE.ASME_SIZE_COMMAND, 1321 }, { OBTYPE.SECTION_2DRADIUS, 2027 }, { OBTYPE.GAGE_FEATURE, 2121 }
        };

        /// <summary>
        /// Writes the part program's statistics file (ExecutionTransaction XML: part data, trace fields and one
        /// DimensionCmd per dimension command with its ID, AXIS, NOMINAL, DIM_MEASURED, F_PLUS_TOL, F_MINUS_TOL
        /// and OUTPUT_TYPE fields). With LastExecution only the commands that ran in the last execution are written.
        /// </summary>
        public bool ExportStatsFile(string FileName, bool LastExecution)
        {
            var inv = CultureInfo.InvariantCulture;
            var root = new XElement("ExecutionTransaction",
                new XAttribute("DateTime", DateTime.Now.ToFileTime().ToString(inv)),
                new XAttribute("ExecutionMode", "NORMAL"), new XAttribute("MiniRoutine", "0"),
                new XElement("PartData", new XAttribute("PartName", PartName ?? ""), new XAttribute("RevisionNumber", RevisionNumber ?? ""),
                    new XAttribute("SerialNumber", SerialNumber ?? ""), new XAttribute("Units", Units == UNITTYPE.INCH ? "INCH" : "MM"),
                    new XAttribute("StatsCount", ExecutionCount), new XAttribute("MeasurementRoutine", FullName ?? "")));
            foreach (Command c in Commands.List)
            {
                if (LastExecution && !c.Executed) continue;
                if (c.Type == OBTYPE.TRACEFIELD)
                    root.Add(new XElement("TraceFieldCmd", new XAttribute("Name", c.GetText(ENUM_FIELD_TYPES.ID, 0)),
                        new XAttribute("Value", c.GetText(ENUM_FIELD_TYPES.TRACE_VALUE, 0))));
                else if (StatsDimensionCodes.TryGetValue(c.Type, out int code))
                {
                    string output = c.GetText(ENUM_FIELD_TYPES.OUTPUT_TYPE, 0);
                    output = output == "" ? "BOTH" : ((ENUM_DIM_OUTPUTTYPE)int.Parse(output, inv)).ToString().Substring("DIMOUTPUT_".Length);
                    root.Add(new XElement("DimensionCmd", new XAttribute("OutputMode", output),
                        new XAttribute("DimensionID", c.GetText(ENUM_FIELD_TYPES.ID, 0)), new XAttribute("Type", code),
                        new XAttribute("FeatureID", c.GetText(ENUM_FIELD_TYPES.REF_ID, 0)), new XAttribute("Axis", c.GetText(ENUM_FIELD_TYPES.AXIS, 0)),
                        new XAttribute("Nominal", Number(c, ENUM_FIELD_TYPES.NOMINAL)), new XAttribute("Measured", Number(c, ENUM_FIELD_TYPES.DIM_MEASURED)),
                        new XAttribute("PlusTol", Number(c, ENUM_FIELD_TYPES.F_PLUS_TOL)), new XAttribute("MinusTol", Number(c, ENUM_FIELD_TYPES.F_MINUS_TOL)),
                        new XAttribute("Units", Units == UNITTYPE.INCH ? "INCH" : "MM")));
                }
            }
            try
            {
                root.Save(FileName);
                return true;
            }
            catch (IOException)
            {
                return false;
            }
        }

        static double Number(Command c, ENUM_FIELD_TYPES field)
        {
            double.TryParse(c.GetText(field, 0), NumberStyles.Float, CultureInfo.InvariantCulture, out double value);
            return value;
        }
    }
}
