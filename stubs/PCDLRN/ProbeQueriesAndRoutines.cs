// Stand-in for the host automation members ExecutionTimeCalibrationTool uses: a field's value as
// the host's VARIANT (the command's default property, which ExecutionTimeCalibrationTool casts to numbers and enums).
using System.Globalization;

namespace PCDLRN
{
    public partial class Command
    {
        /// <summary>
        /// A field's text as the host's VARIANT gives it: a whole number (an int) for a toggle's option number or a count,
        /// a number (a double) for a numeric field, else the text.
        /// </summary>
        internal static object Variant(string text)
        {
            int i;
            if (int.TryParse(text, NumberStyles.Integer, CultureInfo.InvariantCulture, out i)) return i;
            double d;
            if (double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, out d)) return d;
            return text;
        }
    }
}

namespace PCDLRN
{
    public partial class PartProgram
    {
        /// <summary>The host's execution-time calibration: set while a timing routine runs (the stand-in keeps the flag).</summary>
        public bool ExecutionTimeCalibrationMode { get; set; }

        probe FindProbe(string ProbeFile)
        {
            string name = System.IO.Path.GetFileNameWithoutExtension(ProbeFile ?? "");
            foreach (probe p in Probes)
                if (string.Equals(p.Name, name, System.StringComparison.OrdinalIgnoreCase)) return p;
            return null;
        }

        /// <summary>Whether the probe of that name is an analog (scanning) probe: one of its connected components is.</summary>
        public bool IsProbeAnalogByName(string ProbeFile)
        {
            probe p = FindProbe(ProbeFile);
            if (p == null) return false;
            foreach (string c in p.Chain)
            {
                string u = c.ToUpperInvariant();
                if (u.Contains("ANALOG") || u.StartsWith("SP25") || u.StartsWith("SP600") || u.StartsWith("SP80")) return true;
            }
            return false;
        }

        /// <summary>
        /// The shank direction of each tip of the probe, four numbers a tip: I, J, K and 1 (the direction comes from the
        /// tip's definition, its A/B wrist angles: A0B0 points up, A tilts it away from +Z, B turns it about Z).
        /// </summary>
        public double[] GetAllTipShankVectors(string ProbeFile)
        {
            probe p = FindProbe(ProbeFile);
            var values = new System.Collections.Generic.List<double>();
            if (p == null) return values.ToArray();
            foreach (Tip t in p.Tips)
            {
                double a = t.a * System.Math.PI / 180, b = t.b * System.Math.PI / 180;
                values.Add(System.Math.Sin(a) * System.Math.Sin(b));
                values.Add(-System.Math.Sin(a) * System.Math.Cos(b));
                values.Add(System.Math.Cos(a));
                values.Add(1);
            }
            return values.ToArray();
        }
    }

    public partial class Application
    {
        /// <summary>A number from the host's settings: one written through the automation (Registry), else the default.</summary>
        public double GetRegistryDouble(string Section, string Entry, double Default)
        {
            object v;
            return registry.TryGetValue(Section + "\\" + Entry, out v) ? System.Convert.ToDouble(v, CultureInfo.InvariantCulture) : Default;
        }
    }
}

namespace PCDLRN
{
    public partial class PartPrograms
    {
        /// <summary>
        /// Makes a new routine at FileName (in millimetres) for the machine and probe, as the host starts one: it opens with
        /// a load-probe command for the probe and a tip command for the probe's first tip. PartName empty: the file's name.
        /// </summary>
        public PartProgram CreateRoutine(string FileName, string PartName, string MachineName, string ProbeName)
        {
            PartProgram p = Add(FileName, UNITTYPE.MM, MachineName, ProbeName);
            if (!string.IsNullOrEmpty(PartName)) p.PartName = PartName;
            if (string.IsNullOrEmpty(ProbeName)) return p;
            Command load = p.Commands.Add(OBTYPE.GET_PROBE_DATA, true);
            load.LoadProbeCommand.FileName = System.IO.Path.GetFileNameWithoutExtension(ProbeName);
            Tip first = p.Probes.Item(ProbeName).Tips.Item(1);
            p.Commands.Add(OBTYPE.SET_ACTIVE_TIP, true).ID = first != null ? first.ID : "";
            return p;
        }
    }

    public partial class PartProgramSettings
    {
        /// <summary>1 when the wrist's angles are adjusted to the shank direction of the features (auto-positioning), else 0.</summary>
        public int AutoAdjustPh9 { get; set; }
    }
}
