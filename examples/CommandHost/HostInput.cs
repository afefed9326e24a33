/*
 * Parses a line-based text file, filling the manager's part program as it goes and returning what
 * belongs to the run itself. Features, hits and dimensions are added to the manager. Settings,
 * controller replies, calibration figures and step time go into the program's settings and
 * execution. Saved values, dialog steps, earlier moves and the nodialog flag stay on the returned
 * HostInput. Load splits each line into words and dispatches on the first, while Rest keeps free
 * text with its inner spaces. Line order matters, since hit, deviations and dimension lines name
 * commands that an earlier line must have added.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.PartProgram;
using WAIToolkit.StandIn;

namespace CommandHost
{
    /// <summary>One dialog step: "set" a control's value or "click" it.</summary>
    public class DialogStep
    {
        /// <summary>
        /// Lower-cased by Load, so it is "set" or "click" whatever the case in the file.
        /// </summary>
        public string Action;
        public string Control;
        /// <summary>
        /// The text after the control name with its inner spaces kept; empty when the line has only
        /// two words.
        /// </summary>
        public string Value;
        /// <summary>
        /// 1-based line number in the input file, as Load stores n + 1.
        /// </summary>
        public int Line;
    }

    /// <summary>
    /// The host's input file (format in README.md): the part program's features and dimensions,
    /// settings, the controller's replies, calibration figures, the command's saved values and the
    /// dialog steps.
    /// </summary>
    public class HostInput
    {
        public List<DialogStep> Steps { get; } = new List<DialogStep>();
        public List<KeyValuePair<string, object>> StoredValues { get; } = new List<KeyValuePair<string, object>>();
        /// <summary>
        /// Stays true unless a nodialog line is read, so a HostInput made without a file opens the
        /// dialog.
        /// </summary>
        public bool OpenDialog { get; private set; } = true;
        /// <summary>Moves (point, speed) that earlier commands of the run leave queued on the machine.</summary>
        public List<KeyValuePair<Point3, double>> MovesBefore { get; } = new List<KeyValuePair<Point3, double>>();

        /// <summary>
        /// The invariant culture makes "1.5" parse the same on any machine locale; bad text throws
        /// FormatException, which Load rewraps with the line number.
        /// </summary>
        private static double D(string s) => double.Parse(s, NumberStyles.Float, CultureInfo.InvariantCulture);

        /// <summary>
        /// Reads three consecutive words from index i as X, Y, Z, e.g. "feature CIR1 1 2 3" gives
        /// P(t, 2) = (1, 2, 3); too few words throw IndexOutOfRangeException.
        /// </summary>
        private static Point3 P(string[] t, int i) => new Point3(D(t[i]), D(t[i + 1]), D(t[i + 2]));

        /// <summary>Reads the file into the part program of the manager.</summary>
        public static HostInput Load(string i_Path, HostCommandManager i_Manager)
        {
            HostInput input = new HostInput();
            // The full path is taken first so that a bare file name still yields a folder;
            // relative data-path settings are resolved against it.
            string folder = Path.GetDirectoryName(Path.GetFullPath(i_Path));
            HostPartProgramManager program = i_Manager.PartProgram;
            string[] lines = File.ReadAllLines(i_Path);
            for (int n = 0; n < lines.Length; ++n)
            {
                string line = lines[n].Trim();
                // Trimming first lets indented comments and whitespace-only lines be skipped too.
                if (line.Length == 0 || line.StartsWith("#"))
                {
                    continue;
                }
                string[] t = line.Split(new[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries);
                // The text after the keyword and its first argument, e.g. "reply MOVE X 1.0" gives
                // "X 1.0"; it is computed for every line but only some keywords read it.
                string rest2 = Rest(line, 2);
                try
                {
                    switch (t[0].ToLowerInvariant())
                    {
                        case "setting":
                            program.Settings.Set(t[1], SettingValue(t[1], rest2, folder));
                            break;
                        case "feature":
                            // The second vector is read only when the line has at least 8 words
                            // (keyword, name, 3 + 3 numbers); with 5 to 7 words it is null.
                            i_Manager.Add(new HostFeature(i_Manager, t[1], P(t, 2), t.Length >= 8 ? P(t, 5) : null));
                            break;
                        case "hit":
                            ((HostFeature)i_Manager.GetCommand(t[1])).DataPoints.Add(new HostPoint(P(t, 2), t.Length >= 8 ? P(t, 5) : null));
                            break;
                        case "dimension":
                            List<IToolkitCommand> features = new List<IToolkitCommand>();
                            // Words from index 5 onward name earlier commands; an unknown name
                            // throws FormatException, so the dimension is never added half-built.
                            for (int i = 5; i < t.Length; ++i)
                            {
                                features.Add(i_Manager.GetCommand(t[i]) ?? throw new FormatException("no feature " + t[i]));
                            }
                            i_Manager.Add(new HostDimension(i_Manager, t[1], int.Parse(t[2]), D(t[3]), D(t[4]), features.ToArray()));
                            break;
                        case "deviations":
                            // A name that is not a dimension throws InvalidCastException, and an
                            // unknown name leads to NullReferenceException on Add; Load rewraps
                            // both with the line number.
                            HostDimension dimension = (HostDimension)i_Manager.GetCommand(t[1]);
                            for (int i = 2; i < t.Length; ++i)
                            {
                                dimension.StoredDeviations.Add(D(t[i]));
                            }
                            break;
                        case "reply":
                            List<string> replies;
                            // Replies are grouped by the word after the keyword; repeated lines
                            // for the same key append in file order.
                            if (!program.Execution.ControllerReplies.TryGetValue(t[1], out replies))
                            {
                                program.Execution.ControllerReplies[t[1]] = replies = new List<string>();
                            }
                            replies.Add(rest2);
                            break;
                        case "calibration":
                            SetCalibration(program.Execution.Calibration, t[1], D(t[2]), D(t[3]));
                            break;
                        case "machine":
                            // Only the third word is read, as milliseconds.
                            program.Execution.StepTime = TimeSpan.FromMilliseconds(int.Parse(t[2]));
                            break;
                        case "stored":
                            // Word 1 is the key, word 2 the type, and the text after three words
                            // is the value, e.g. "stored Tags list a|b||c" stores a list of a, b,
                            // c.
                            input.StoredValues.Add(new KeyValuePair<string, object>(t[1], TypedValue(t[2], Rest(line, 3))));
                            break;
                        case "set":
                        case "click":
                            input.Steps.Add(new DialogStep { Action = t[0].ToLowerInvariant(), Control = t[1], Value = rest2, Line = n + 1 });
                            break;
                        case "before":
                            // The point is words 2 to 4 and the speed word 5; word 1 is not read.
                            input.MovesBefore.Add(new KeyValuePair<Point3, double>(P(t, 2), D(t[5])));
                            break;
                        case "nodialog":
                            input.OpenDialog = false;
                            break;
                        default:
                            throw new FormatException("unknown keyword " + t[0]);
                    }
                }
                catch (Exception e) when (e is FormatException || e is IndexOutOfRangeException || e is NullReferenceException || e is InvalidCastException)
                {
                    // Only these four exception types are rewrapped, as "path(line): message" with
                    // the original kept as inner exception; any other exception from the manager
                    // passes through unchanged.
                    throw new FormatException(string.Format("{0}({1}): {2}", i_Path, n + 1, e.Message), e);
                }
            }
            return input;
        }

        /// <summary>The text after the first i_Count words of the line.</summary>
        private static string Rest(string i_Line, int i_Count)
        {
            // Each pass skips leading whitespace, then drops one word and the single separator
            // after it. For example, Rest("set  Name  a b", 2) gives " Name  a b", then " a b",
            // trimmed to "a b"; with fewer words than i_Count the result is empty.
            string rest = i_Line;
            for (int i = 0; i < i_Count; ++i)
            {
                rest = rest.TrimStart();
                int space = rest.IndexOfAny(new[] { ' ', '\t' });
                rest = space < 0 ? string.Empty : rest.Substring(space + 1);
            }
            return rest.Trim();
        }

        /// <summary>
        /// Converts a setting's text to the type picked by its lower-cased name; any name not
        /// listed is passed on as plain text.
        /// </summary>
        private static object SettingValue(string i_Name, string i_Text, string i_Folder)
        {
            switch (i_Name.ToLowerInvariant())
            {
                case "units":
                    // Any text starting with "in" in any case gives inches; everything else,
                    // including empty text, gives millimetres.
                    return i_Text.ToLowerInvariant().StartsWith("in") ? MEASUREMENT_UNITS.UNITS_INCH : MEASUREMENT_UNITS.UNITS_MM;
                case "systemhiddendatapath":
                case "systemvisibledatapath":
                    // The host's data paths end with a separator; a relative one is taken from the input file's folder.
                    return Path.Combine(i_Folder, i_Text).TrimEnd(Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar;
                case "movespeed":
                    return D(i_Text);
                case "displayprecision":
                    return int.Parse(i_Text);
                case "createpathlines":
                    return bool.Parse(i_Text);
                default:
                    return i_Text;
            }
        }

        private static object TypedValue(string i_Type, string i_Text)
        {
            switch (i_Type.ToLowerInvariant())
            {
                case "int": return int.Parse(i_Text, CultureInfo.InvariantCulture);
                case "double": return D(i_Text);
                case "bool": return bool.Parse(i_Text);
                case "string": return i_Text;
                // Splits on '|' and drops empty entries, so "a||b" gives two items and empty text
                // gives an empty list.
                case "list": return new SerializableList<string>(i_Text.Split(new[] { '|' }, StringSplitOptions.RemoveEmptyEntries));
                default: throw new FormatException("unknown type " + i_Type);
            }
        }

        /// <summary>
        /// Each figure sets a value and its limit as a pair; an unknown figure throws
        /// FormatException, which Load reports with the line number.
        /// </summary>
        private static void SetCalibration(CalibrationFigures c, string i_Figure, double i_Value, double i_Limit)
        {
            switch (i_Figure.ToLowerInvariant())
            {
                case "age": c.AgeDays = i_Value; c.AgeLimitDays = i_Limit; break;
                case "tiptotip": c.TipToTipHours = i_Value; c.TipToTipLimitHours = i_Limit; break;
                case "stddev": c.StandardDeviation = i_Value; c.StandardDeviationLimit = i_Limit; break;
                case "diameter": c.DiameterError = i_Value; c.DiameterErrorLimit = i_Limit; break;
                default: throw new FormatException("unknown calibration figure " + i_Figure);
            }
        }
    }
}
