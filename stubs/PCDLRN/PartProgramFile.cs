// Stand-in for the measuring host's part program files: the stand-in's own plain text format (not the
// host's), so a run has input and shows its result. Layout:
//   PCDLRN STAND-IN PART PROGRAM            first line, always
//   # ...                                   comment lines, blank lines are skipped
//   NAME <part name> | UNITS MM|INCH | MACHINE <name> | EXECUTIONS <runs so far>
//   COMPONENT <name> (a probe component the host knows)
//   PROBE <name>, then CONNECTION <component> and TIP <id> [A=<a> B=<b> TOOL=<tool> DATE=<date>] lines of that
//   probe;  TOOL <name>
//   COMMAND <OBTYPE name> [MARKED], then one line per data field "<ENUM_FIELD_TYPES name> <type index> <text>"
//   (text to the end of the line, \n for a line break, \\ for a backslash), and ".<property> <text>" lines
//   for the named values of the command's views (AlignCmnd, FeatCmd, LoadProbe...), then END.
using System;
using System.Globalization;
using System.IO;
using System.Text;

namespace PCDLRN
{
    public static partial class PartProgramFile
    {
        public const string FirstLine = "PCDLRN STAND-IN PART PROGRAM";
        public const string Extension = ".prg";

        /// <summary>
        /// Any bad line is rethrown as an InvalidDataException that names the file and the 1-based
        /// line number. Changed is cleared at the end because the Add calls made while parsing set
        /// it.
        /// </summary>
        public static PartProgram Load(string fileName)
        {
            string[] lines = File.ReadAllLines(fileName);
            if (lines.Length == 0 || lines[0].Trim() != FirstLine)
                throw new InvalidDataException(fileName + ": not a part program file of the PCDLRN stand-in (first line must be \"" + FirstLine + "\")");
            PartProgram p = new PartProgram();
            p.SetFile(fileName);
            p.PartName = Path.GetFileNameWithoutExtension(fileName);
            Command cmd = null;
            probe probe = null;
            for (int n = 1; n < lines.Length; n++)
            {
                string line = lines[n].TrimStart();
                if (line.Trim().Length == 0 || line.StartsWith("#")) continue;
                string key = Word(line, out string rest);
                // Inside a command block, only key and END lines are trimmed, so a field's text
                // keeps its trailing spaces.
                if (cmd == null || key == "END") rest = rest.Trim();
                try
                {
                    if (cmd != null)
                    {
                        if (key == "END") { cmd = null; continue; }
                        // The name is taken from the line rather than from key, because Word
                        // upper-cases key; this way a property keeps its case.
                        if (key.StartsWith(".")) { cmd.Properties[line.Substring(1, key.Length - 1)] = Unescape(rest); continue; }
                        string index = Word(rest, out string text);
                        ENUM_FIELD_TYPES ft = (ENUM_FIELD_TYPES)Enum.Parse(typeof(ENUM_FIELD_TYPES), key, true);
                        cmd.Fields.Add(new Command.Field { Type = ft, TypeIndex = int.Parse(index, CultureInfo.InvariantCulture), Text = Unescape(text) });
                        continue;
                    }
                    switch (key)
                    {
                        case "NAME": p.PartName = rest; break;
                        case "UNITS": p.Units = (UNITTYPE)Enum.Parse(typeof(UNITTYPE), rest, true); break;
                        case "MACHINE": p.MachineName = rest; break;
                        case "EXECUTIONS": p.ExecutionCount = int.Parse(rest, CultureInfo.InvariantCulture); break;
                        case "PROBE": probe = p.Probes.Add(rest); break;
                        case "COMPONENT": p.Probes.Components.Add(rest); break;
                        case "CONNECTION": probe.Chain.Add(rest); break;
                        case "TIP": ReadTip(probe, rest); break;
                        case "TOOL": p.Tools.Add(rest); break;
                        case "COMMAND":
                            string type = Word(rest, out string flags);
                            cmd = new Command(p, (OBTYPE)Enum.Parse(typeof(OBTYPE), type, true));
                            cmd.Marked = flags.Trim().Equals("MARKED", StringComparison.OrdinalIgnoreCase);
                            p.Commands.Load(cmd);
                            break;
                        default: throw new FormatException("unknown line");
                    }
                }
                catch (Exception e) when (!(e is InvalidDataException))
                {
                    throw new InvalidDataException(fileName + " line " + (n + 1) + ": " + e.Message + ": " + line, e);
                }
            }
            // The probes as read become the state that CancelChanges goes back to when no
            // SaveChanges came first.
            p.Probes.Loaded = p.Probes.Snapshot();
            p.Changed = false;
            return p;
        }

        public static void Save(PartProgram p, string fileName)
        {
            StringBuilder sb = new StringBuilder();
            sb.AppendLine(FirstLine);
            sb.AppendLine("# Plain text part program of the PCDLRN stand-in (stubs/PCDLRN), not a file of the measuring host.");
            sb.AppendLine("NAME " + p.PartName);
            sb.AppendLine("UNITS " + p.Units);
            if (!string.IsNullOrEmpty(p.MachineName)) sb.AppendLine("MACHINE " + p.MachineName);
            sb.AppendLine("EXECUTIONS " + p.ExecutionCount.ToString(CultureInfo.InvariantCulture));
            foreach (string c in p.Probes.Components) sb.AppendLine("COMPONENT " + c);
            foreach (probe pr in p.Probes.List)
            {
                sb.AppendLine("PROBE " + pr.Name);
                foreach (string c in pr.Chain) sb.AppendLine("CONNECTION " + c);
                foreach (Tip t in pr.Tips.List)
                    sb.AppendLine("TIP " + t.ID + " A=" + t.a.ToString(CultureInfo.InvariantCulture) + " B=" + t.b.ToString(CultureInfo.InvariantCulture) +
                        (t.Tool.Length > 0 ? " TOOL=" + t.Tool : "") + (t.Date.Length > 0 ? " DATE=" + t.Date : ""));
            }
            foreach (Tool t in p.Tools.List) sb.AppendLine("TOOL " + t.ID);
            foreach (Command c in p.Commands.List)
            {
                sb.AppendLine("COMMAND " + c.Type + (c.Marked ? " MARKED" : ""));
                foreach (Command.Field f in c.Fields)
                    sb.AppendLine(f.Type + " " + f.TypeIndex.ToString(CultureInfo.InvariantCulture) + " " + Escape(f.Text));
                foreach (var v in c.Properties)
                    sb.AppendLine("." + v.Key + " " + Escape(v.Value));
                sb.AppendLine("END");
            }
            File.WriteAllText(fileName, sb.ToString());
        }

        static void ReadTip(probe probe, string s)
        {
            // DATE is split off before the other parts because a saved date contains a space
            // ("yyyy-MM-dd HH:mm"), so Save always writes it last.
            int date = s.IndexOf(" DATE=", StringComparison.Ordinal);
            string[] parts = (date < 0 ? s : s.Substring(0, date)).Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
            Tip t = probe.Tips.Add(parts[0]);
            if (date >= 0) t.Date = s.Substring(date + 6);
            for (int i = 1; i < parts.Length; i++)
            {
                string v = parts[i].Substring(parts[i].IndexOf('=') + 1);
                if (parts[i].StartsWith("A=")) t.a = double.Parse(v, CultureInfo.InvariantCulture);
                else if (parts[i].StartsWith("B=")) t.b = double.Parse(v, CultureInfo.InvariantCulture);
                else if (parts[i].StartsWith("TOOL=")) t.Tool = v;
            }
        }

        static string Word(string s, out string rest)
        {
            int sp = s.IndexOf(' ');
            rest = sp < 0 ? "" : s.Substring(sp + 1);
            return (sp < 0 ? s : s.Substring(0, sp)).ToUpperInvariant();
        }

        static string Escape(string s)
        {
            // Carriage returns are dropped, so a "\r\n" break comes back from Load as "\n" alone.
            return s.Replace("\\", "\\\\").Replace("\r", "").Replace("\n", "\\n");
        }

        static string Unescape(string s)
        {
            StringBuilder sb = new StringBuilder();
            for (int i = 0; i < s.Length; i++)
            {
                if (s[i] == '\\' && i + 1 < s.Length)
                {
                    i++;
                    // A backslash followed by any other character gives that character, so "\\"
                    // gives one backslash; a lone backslash at the end is kept.
                    sb.Append(s[i] == 'n' ? '\n' : s[i]);
                }
                else sb.Append(s[i]);
            }
            return sb.ToString();
        }
    }
}
