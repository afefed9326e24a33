using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;

namespace PluginBase
{
    /// <summary>Parser for args, that could use from plugin to parse parameters.</summary>
    public class ArgsParser
    {
        #region Definitions

        #region Private Definitions

        /// <summary>
        /// Keys are case-sensitive (default comparer); a repeated key keeps the last value seen.
        /// </summary>
        private Dictionary<string, string> argsDictionary = new Dictionary<string, string>();

        #endregion Private Definitions

        #region Public Definitions

        /// <summary>Constructor for parameter-parser for plugin..</summary>
        /// <param name="args">The args.</param>
        public ArgsParser(string args)
        {
            if (args == null) return;
            // Each character of ParserKeySplitter is a separator, so "a=1;;b=2" yields an empty
            // entry between the two pairs.
            string[] keyvaluesArray = args.Split(ParserKeySplitter.ToCharArray());
            if (keyvaluesArray == null) return;
            foreach (var keyvalueStr in keyvaluesArray)
            {
                // Empty entries from doubled or trailing separators are skipped, so "a=1;" parses
                // like "a=1".
                if (!string.IsNullOrEmpty(keyvalueStr))
                {
                    string[] keyvalueArray = keyvalueStr.Split(ParserKeyKeyValue.ToCharArray(), 2);

                    // An entry without "=" stops parsing altogether (break, not continue): in
                    // "a=1;junk;b=2" only "a" is stored.
                    if (keyvalueArray == null || keyvalueArray.Length < 2) break;
                    // Duplicates overwrite instead of throwing, so "Exe=a;Exe=b" stores "b".
                    if (argsDictionary.ContainsKey(keyvalueArray[0]))
                    {
                        argsDictionary[keyvalueArray[0]] = keyvalueArray[1];
                    }
                    else
                    {
                        argsDictionary.Add(keyvalueArray[0], keyvalueArray[1]);
                    }
                }
            }
        }

        /// <summary>Gets a value from the key.</summary>
        /// <param name="key">The key.</param>
        public string GetValueFromKey(string key)
        {
            string value = "";
            // TryGetValue sets value to null on a miss, so the explicit empty return below is what
            // keeps callers from ever getting null.
            if (argsDictionary.TryGetValue(key, out value))
            {
                return value;
            }

            return string.Empty;
        }

        /// <summary>Gets an array of values from the key.</summary>
        /// <param name="key">The key.</param>
        /// <param name="Values">The Out-Values.</param>
        public void GetValuesFromKey(string key, out string[] Values)
        {
            string values;
            // On a missing key values stays null and falls into the empty-array branch, the same
            // as for a present but empty value.
            argsDictionary.TryGetValue(key, out values);
            if (!string.IsNullOrEmpty(values))
            {
                // "a|b||c" splits into four items, including the empty one; no trimming or removal
                // is done.
                Values = values.Split(ParserKeyValueSequence.ToCharArray());
            }
            else
            {
                // Callers always get a non-null array, with length 0 when the key is absent or
                // empty.
                Values = new string[0];
            }
        }

        /// <summary>Gets a value from the key.</summary>
        /// <typeparam name="T">Type to convert.</typeparam>
        /// <param name="key">The key.</param>
        public T GetValueFromKey<T>(string key)
        {
            // GetConverter returns a TypeConverter for any type, but one without string support
            // throws on conversion and is caught below.
            TypeConverter conv = TypeDescriptor.GetConverter(typeof(T));
            T val = default(T);
            string str;
            // A missing key and a failed conversion both give default(T), so 0 or false cannot
            // tell "absent" from "invalid".
            if (argsDictionary.TryGetValue(key, out str))
            {
                try
                {
                    // Invariant culture makes "1.5" parse as a number whatever the machine locale
                    // is.
                    val = (T)conv.ConvertFromString(null, System.Globalization.CultureInfo.InvariantCulture, str);
                }
                catch
                {
                    val = default(T);
                }
            }

            return val;
        }

        /// <summary>Tests if a string is a numeric value.</summary>
        /// <param name="s">The string.</param>
        public static bool IsNumeric(string s) => float.TryParse(s, out _);

        /// <summary>Tests if a string is a numeric value.</summary>
        /// <param name="s">The string.</param>
        public static bool IsNumericInt(string s) => int.TryParse(s, out _);

        #endregion Public Definitions

        #region Enums

        /// <summary>Enum representing all possible parser keys available.</summary>
        public enum ParserKey
        {
            /// <summary>Refers to the executable path of the target application.</summary>
            AC_EXE,

            /// <summary>Refers to Additional Arguments for the executables.</summary>
            AC_EXE_ARGS,

            /// <summary>Refers to a Filter on file extensions.</summary>
            FILE_EXT,

            /// <summary>Refers to a Sourcedirectory where from files will be copied or moved.</summary>
            FILE_SOURCE_DIR,

            /// <summary>Refers to a Targetdirectory where files will be copied or moved into.</summary>
            FILE_TARGET_DIR,

            /// <summary>Refers to the ftp url for network actions.</summary>
            FTP_ADDRESS,

            /// <summary>Refers to the Commandline Interface that should be executed.</summary>
            LMI_CMD,

            /// <summary>Refers to the Command that should be executed at the end of the application.</summary>
            LMI_CMD_EXIT,

            /// <summary>Refers to a Commandline-Tool and its command Arguments that could be called from application.</summary>
            TOOL,

            /// <summary>Refers to the password used for TCP connections etc.</summary>
            UI_PWD,

            /// <summary>Refers to the username used for TCP connections etc.</summary>
            UI_USR,

            /// <summary>Refers to a url used for Apps etc.</summary>
            URI_URL,

            /// <summary>Refers to a keyword for control flows used for next-process-strings.</summary>
            WS_DONE,

            /// <summary>Refers to options that can be entered for webservice next-process-strings.</summary>
            WS_OPTIONS,

            XML_CONFIG,

            WAIT_4_TOOL
        }

        /// <summary>Enum representing all possible parser values for Plugins. </summary>
        public enum ParserValue
        {
            /// <summary>Reference value for PluginArgument AC_CAPTION - AC_CAPION=thisCaptionWillBeShown.</summary>
            AC_CAPTION,

            AC_NONE,

            AC_SIZE_FILL,

            AC_SYS_MENU,

            AC_CHILD,

            CTRL_RESTART,

            LMI_RUN_CMD_ALWAYS,

            AC_SCROLLABLE,

            /// <summary>Dont use the hook in case of gaming window will close (not supported by monitor Windows).</summary>
            AC_DONT_USE_HOOK,

            /// <summary>Dont use the recursive call to all child ProcessIds to the StartProcessPID . Sometime happen a link to the clients mainwindow that could cause a faulty visibility of a clients window.</summary>
            AC_DONT_CHECK_CHILDPROCESSES,

            /// <summary>Recover the window after disconnection to the right display.</summary>
            AC_MONITOR_POSITION
        }

        /// <summary>Enum representing all possible parser keys for own plugins.</summary>
        public enum PluginParserKey
        {
            /// <summary>Refers to a Plubricon-App; could be a plugin.</summary>
            PLUAPP,

            /// <summary>Refers to a Plubricon-Minimap; could be a plugin.</summary>
            PLUMIN,

            /// <summary>Refers to a Plubricon Webservice Plugin; must be a plugin.</summary>
            PLUWEB
        }

        #endregion Enums

        #region Static Members

        /// <summary>Maps PluginParser-key enumeration to string.</summary>
        public static readonly Dictionary<ParserKey, string> ParserKeyEnumToString = new Dictionary<ParserKey, string>{
            { ParserKey.AC_EXE, "Exe" },
            { ParserKey.AC_EXE_ARGS, "Exe_Args" },
            { ParserKey.FILE_EXT, "Ext" },
            { ParserKey.FILE_SOURCE_DIR, "SourceDir" },
            { ParserKey.FILE_TARGET_DIR, "TargetDir" },
            { ParserKey.FTP_ADDRESS, "Ftp" },
            { ParserKey.LMI_CMD, "Cmd" },
            { ParserKey.LMI_CMD_EXIT, "CmdExit" },
            { ParserKey.TOOL, "Tool" },
            { ParserKey.UI_PWD, "Psw" },
            { ParserKey.UI_USR, "User" },
            { ParserKey.URI_URL, "Url" },
            { ParserKey.WS_DONE, "Done" },
            { ParserKey.WS_OPTIONS, "Options" },
            { ParserKey.XML_CONFIG, "XmlConfig" },
            { ParserKey.WAIT_4_TOOL, "Wait4Tool" },
        };

        /// <summary>Maps PluginParser-value enumeration to string.</summary>
        public static readonly Dictionary<ParserValue, string> ParserValueEnumToString = new Dictionary<ParserValue, string>{
            { ParserValue.AC_CAPTION, "Caption" },
            { ParserValue.AC_NONE, "None" },
            { ParserValue.AC_SIZE_FILL, "SizeFill" },
            { ParserValue.AC_SYS_MENU, "SysMenu" },
            { ParserValue.AC_CHILD, "Child" },
            { ParserValue.CTRL_RESTART, "Restart" },
            { ParserValue.LMI_RUN_CMD_ALWAYS, "RunCmdAlways" },
            { ParserValue.AC_SCROLLABLE, "Scrollable" },
            { ParserValue.AC_DONT_USE_HOOK, "DontUseHook" },
            { ParserValue.AC_DONT_CHECK_CHILDPROCESSES, "DontCheckChildProcesses" },
            { ParserValue.AC_MONITOR_POSITION, "MonitorPosition" },
          };

        /// <summary>Maps PluginParser-Only-key enumeration to string.</summary>
        public static readonly Dictionary<PluginParserKey, string> PluginParserKeyEnumToString =
            new Dictionary<PluginParserKey, string>{
                { PluginParserKey.PLUAPP, "PluApp" },
                { PluginParserKey.PLUMIN, "PluMin" },
                { PluginParserKey.PLUWEB, "PluWeb" }
                          };

        /// <summary>
        /// A string, but used as a set of separator characters through ToCharArray.
        /// </summary>
        public static readonly string ParserKeySplitter = ";";

        public static readonly string ParserKeyKeyValue = "=";

        /// <summary>
        /// Separates the items of a list value read by GetValuesFromKey, e.g. "Ext=txt|log".
        /// </summary>
        public static readonly string ParserKeyValueSequence = "|";

        #endregion Static Members

        #endregion Definitions
    }
}
