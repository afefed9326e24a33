/*
 * Holds the static tables that describe every plugin for controller setup and service work: its
 * name string, the controller it belongs to, the launch argument string it receives, its header
 * and tooltip, and where it sits under a parent with a position and a minimum access group.
 * Argument strings are built by Func<string> delegates, so controller address, FTP and SFTP
 * credentials and web page paths are read from SysConfigControllerCompatibilityManager each time a
 * delegate runs. Page paths fall back to WebPagesCfg when the controller version gives none.
 * PluginInstances ties the tables together, pairing each PluginDefTuple key with texts and a
 * delegate that mostly calls into PluginEnumToArgs. Access checks compare groups through the
 * weights in AccessGroupEnumToWeight.
 */
using BaseFramework;
using BaseFramework.Compatibility;

using System;
using System.Collections.Generic;

using static PluginBase.Cfg;

namespace PluginBase
{
    /// <summary>
    /// Static field initializers run once, in textual order, on first use of the class. Order
    /// matters here: PluginInstances indexes PluginEnumToTexts while it is being built, so
    /// PluginEnumToTexts must stay declared above it, or it would still be null then. Any exception
    /// thrown by an initializer, such as a duplicate dictionary key, surfaces as a
    /// TypeInitializationException and leaves Cfg unusable for the rest of the process. The
    /// readonly modifier only fixes each field's reference; the dictionaries' contents can still be
    /// changed by any code that reaches them.
    /// </summary>
    public static class Cfg
    {
        /// <summary>
        /// Members run from most to least privileged, and AccessGroupEnumToWeight gives them
        /// falling weights in the same order. Privilege is compared through those weights, not
        /// through the enum's numeric values, which rise the other way: Admin is 0 and Guest is 7.
        /// Comparing the raw enum values with &lt; or &gt; would therefore invert every access
        /// check.
        /// </summary>
        public enum AccessGroupEnum
        {
            /// <summary>
            /// Weight 10000, so IsGroupAccessGreaterOrEqual passes for an Admin against every
            /// requirement in this file.
            /// </summary>
            Admin,          // Admin     
            RandD_Advanced, // R&D Advanced     
            RandD,          // R&D    
            /// <summary>
            /// Weight 99, which ranks it above Service_Advanced (55) and both plain groups, but
            /// below RandD (555).
            /// </summary>
            Production_Advanced, // Production Advanced
            Service_Advanced, // Service Advanced
            /// <summary>
            /// Weight 9, so a Production user meets a Service requirement (9 &gt;= 5) but not the
            /// reverse.
            /// </summary>
            Production,     // Production
            Service,        // Service
            /// <summary>
            /// Weight 0, which is also the weight IsGroupAccessGreaterOrEqual uses for any group
            /// missing from the weight table.
            /// </summary>
            Guest           // Guest
        }

        /// <summary>
        /// Its text forms are in AccessTypeEnumToString, whose literals equal the member names.
        /// </summary>
        public enum AccessTypeEnum
        {
            Denied,          // Access denied    
            Read,            // Read only    
            ReadWrite        // Read and write    
        }

        /// <summary>
        /// Controller bzw. Produktnominierung
        /// </summary>
        public enum ControllerEnum
        {
            /// <summary>
            /// Maps to an empty string in ControllerEnumToString and marks plugins that are not
            /// tied to one controller in PluginEnumToControllerEnum and PluginInstances.
            /// </summary>
            ALL,
            B5,
            FDC,
            H3C
        }

        /// <summary>
        /// Every member is a key into the per-plugin tables below. A member may be a launchable
        /// tool, a parent that groups others in PluginInstances (Master, Controller, Sensors,
        /// CMMSetup and several B5 members that have position-0 children), or both. The indexer
        /// throws KeyNotFoundException for a key a table does not hold, so a new member needs an
        /// entry in each table that will be indexed with it.
        /// </summary>
        public enum PluginEnum
        {
            /// <summary>
            /// Its args are empty and its header carries a tooltip. In PluginInstances it sits
            /// under Controller at position 20 and needs RandD, the strictest requirement there: a
            /// Production_Advanced user fails because 99 &gt;= 555 is false.
            /// </summary>
            ApplicationLogs,

            /// <summary>
            /// These two demo members appear under Sensors at positions 2 and 3, for every
            /// controller, with empty args and Service access.
            /// </summary>
            PluginContract_Demo_MediatorSend,
            PluginContract_Demo_MediatorReceive,

            /// <summary>
            /// Args start an executable through AC_EXE, with WS_OPTIONS holding AC_SIZE_FILL and
            /// AC_CAPTION joined by a comma.
            /// </summary>
            B5Ampset,
            /// <summary>
            /// Under Controller it needs Service_Advanced (55). A Service user (5) or a Production
            /// user (9) is refused, while a Production_Advanced user (99) passes.
            /// </summary>
            B5ControlUnit,
            /// <summary>
            /// Args name two sub-plugins by their strings from PluginEnumToString: PLUAPP gets
            /// B5IBNTool and PLUWEB gets B5WebServer. PluginInstances gives it matching position-0
            /// children, where the B5WebServer child appends "?function=cfgE1P0Distance" to the web
            /// server URL.
            /// </summary>
            B5E1P0Distance,
            B5FwUpdate,
            /// <summary>
            /// Args put only GetWebPage(B5, "B5Fwweb") into URI_URL, with no scheme or controller
            /// address, because the WebPagesCfg fallback is already absolute. The B5Licensing child
            /// appends "machine_new.php" with no separator, so the page value has to end with its
            /// own slash.
            /// </summary>
            B5Fwweb,
            /// <summary>
            /// Args launch a shortcut file through AC_EXE with AC_SIZE_FILL. Under Controller it
            /// needs Production_Advanced. Under CMMSetup it needs only Service and is shown with
            /// the header "Pressure Counter Cylinder".
            /// </summary>
            B5IBNTool,
            /// <summary>
            /// Args are empty. It is listed under Controller for B5 at position 8.
            /// </summary>
            B5Info,
            /// <summary>
            /// Args name the machine interface plugin through PLUMIN and the B5Fwweb plugin through
            /// PLUWEB. Its ControllerMachineInterface child runs "SHOW INIFILE" with
            /// LMI_RUN_CMD_ALWAYS. Under CMMSetup, WS_DONE with CTRL_RESTART is appended.
            /// </summary>
            B5Inifile,
            /// <summary>
            /// Args only point PLUWEB at B5Fwweb. Its B5Fwweb child adds the page name to that
            /// plugin's URL.
            /// </summary>
            B5Licensing,
            /// <summary>
            /// Args pair the B5WebServer plugin (PLUWEB) with the Testsoft interface plugin
            /// (PLUMIN). Its Testsoft child reuses the Testsoft args as they stand. Under CMMSetup
            /// it is the last B5 entry that appends CTRL_RESTART.
            /// </summary>
            B5MachineCheck,
            /// <summary>
            /// Args send "SHOW CONFIG" through the generic machine interface plugin with
            /// LMI_RUN_CMD_ALWAYS. Its position-0 child returns this same parent string unchanged.
            /// </summary>
            B5MachineInterfaceConfig,
            /// <summary>
            /// Args route through the Testsoft plugin with a pipe-joined LMI_CMD sequence and a
            /// pipe-joined LMI_CMD_EXIT sequence. The values are literals, so they do not follow
            /// B5_TESTSOFT_CMD if that constant changes.
            /// </summary>
            B5MachineInterfaceGearFactor,
            /// <summary>
            /// Built like the gear factor args but with a shorter LMI_CMD sequence and the same
            /// exit sequence. Its Testsoft child returns these parent args.
            /// </summary>
            B5MachineInterfaceLimitSwitchCheck,
            /// <summary>
            /// Unlike the other interface checks, this one goes through the generic machine
            /// interface plugin and sets no LMI_CMD_EXIT, so only the single command is sent.
            /// </summary>
            B5MachineInterfaceMeasuringTapeCheck,
            /// <summary>
            /// Args send the literal "TESTSOFT" with exit "0". These equal B5_TESTSOFT_CMD and
            /// B5_TESTSOFT_EXIT_CMD in text but are not built from them.
            /// </summary>
            B5MachineInterfaceTestsoft,
            /// <summary>
            /// The URL is the controller address plus the page for "MachineTest", which falls back
            /// to the same page the web server, diagnostics and restore ids use.
            /// </summary>
            B5MachineTest,
            /// <summary>
            /// Args launch an executable by a relative path, so where it resolves depends on the
            /// working directory of whatever starts it. The tooltip holds a newline between its two
            /// parts.
            /// </summary>
            B5PlotMonitorData,
            B5ScopeTool,
            B5TempSensors,
            /// <summary>
            /// Args end with the URL, which lets PluginInstances append "?function=..." query
            /// strings straight onto it. CMMSetup holds four B5WebServer children (positions 3, 5,
            /// 7, 9) told apart only by position, and B5E1P0Distance holds one more. A trailing key
            /// added to these args would take the suffixes instead of the URL.
            /// </summary>
            B5WebServer,
            /// <summary>
            /// The URL uses page id "Diagnostics", which WebPagesCfg maps to the same fallback page
            /// as WebServer.
            /// </summary>
            B5Diagnostics,
            B5Restore,
            /// <summary>
            /// Args are empty; it sits at position 1 under Controller for B5.
            /// </summary>
            B5Report,
            B5Thermistor,
            /// <summary>
            /// AC_EXE gets the literal token "%RecoveryExecutable%"; nothing in this class expands
            /// it.
            /// </summary>
            B5Recovery,

            /// <summary>
            /// The Controller-prefixed members map to ControllerEnum.ALL, and most of them have
            /// empty args.
            /// </summary>
            ControllerDiagnostic,
            ControllerFwParameters,
            ControllerInfo,
            ControllerMachineInterface,
            ControllerRestore,
            /// <summary>
            /// Its name string is "ControllerSetupSave" and its header "Setup Save", not text
            /// derived from the member name.
            /// </summary>
            ControllerReport,
            /// <summary>
            /// Args start a file-transfer executable with AC_SIZE_FILL; no credentials are added to
            /// its string here.
            /// </summary>
            ControllerSftp,
            ControllerTerminal,
            ControllerThermistor,
            /// <summary>
            /// Args start a startup batch file as a child window with AC_MONITOR_POSITION, name the
            /// tool through TOOL and set WAIT_4_TOOL to "true". The TRAC-CHECK member below is
            /// built the same way with its own batch and tool name.
            /// </summary>
            ControllerEtalonTracCal,
            ControllerEtalonTracCheck,

            /// <summary>
            /// Unlike FDCMachineTest, the URL here is the bare controller address with no scheme or
            /// page. FTP user and password are read at call time and placed in the string, with
            /// target directory "Install" and extension "fdc". CMMSetup appends CTRL_RESTART.
            /// </summary>
            FDCFwUpdate,
            FDCInfo,
            /// <summary>
            /// URI_URL comes from the absolute "Licensing" page, while FTP_ADDRESS carries the
            /// controller address next to FTP credentials, source "RamDisk" and target "Install".
            /// </summary>
            FDCLicensing,
            /// <summary>
            /// The options are AC_CAPTION and AC_CHILD without AC_SIZE_FILL. CMMSetup appends
            /// CTRL_RESTART.
            /// </summary>
            FDCMachineConfig,
            FDCMachineTest,
            FDCScaleTune,
            /// <summary>
            /// The only args here that add AC_SCROLLABLE to AC_CAPTION and AC_CHILD.
            /// </summary>
            FDCTempSensors,
            FDCTuning,
            FDCRTune,
            /// <summary>
            /// The executable path starts with Environment.GetFolderPath(ProgramFilesX86),
            /// evaluated on each call. That call returns an empty string when the folder does not
            /// exist, which would leave a path that starts at the root.
            /// </summary>
            FDCATReport,
            FDCWebServer,
            /// <summary>
            /// The URL uses page id "DiagnosticsMain", then adds FTP address, FTP credentials and
            /// source directory "RamDisk". FDCRestore is built the same way with id "Restore".
            /// </summary>
            FDCDiagnostics,
            FDCRestore,
            FDCReport,
            /// <summary>
            /// AC_EXE points at a batch file, with AC_SIZE_FILL.
            /// </summary>
            FDCFormatPCM3365,
            FDCThermistor,
            FDCHexGem,
            FDCControlPanel,
            /// <summary>
            /// The options add AC_DONT_USE_HOOK and AC_DONT_CHECK_CHILDPROCESSES to caption and
            /// fill. FDCHexCal uses the identical option list.
            /// </summary>
            FDCServiceUtilities,
            /// <summary>
            /// Its name string is "FDCServiceUtilitiesUSB", and KeyGen's is
            /// "FDCServiceUtilitiesKeyGen"; both have empty args.
            /// </summary>
            FDCSvcUtilsUSB,
            FDCSvcUtilsKeyGen,
            FDCHexCal,
            /// <summary>
            /// Declared among the FDC members but mapped to ControllerEnum.ALL.
            /// </summary>
            PluginDiagnostics,
            /// <summary>
            /// PluginEnumToControllerEnum gives it ALL, yet its PluginInstances entry sits under
            /// Controller with ControllerEnum.FDC at position 24.
            /// </summary>
            FDCThermalComp,
            FDCTuningForce,

            /// <summary>
            /// These members map to ALL, have empty args and appear in no PluginInstances entry.
            /// </summary>
            PluginAppControl,
            PluginConsoleControl,
            PluginChromiumWebControl,
            PluginCompositionControl,
            PluginFtpUpdate,
            PluginWebControl,
            PluginWorkflow,

            /// <summary>
            /// Controller, Sensors and CMMSetup are parents in PluginInstances with empty args.
            /// Controller itself is the single child of Master.
            /// </summary>
            Controller,
            Sensors,
            /// <summary>
            /// Its name string and header are both "Setup". It is the only key in
            /// PluginEnumToObject.
            /// </summary>
            CMMSetup,
            /// <summary>
            /// Appears only as the parent in PluginInstances; PluginEnumToArgs and
            /// PluginEnumToTexts hold no entry for it.
            /// </summary>
            Master
        }

        /// <summary>
        /// The B5 Testsoft args spell the same text as a literal instead of using this constant.
        /// </summary>
        public const string B5_TESTSOFT_CMD = "TESTSOFT";
        /// <summary>
        /// Matches the literal exit value in the B5MachineInterfaceTestsoft args.
        /// </summary>
        public const string B5_TESTSOFT_EXIT_CMD = "0";

        /// <summary>
        /// Check on B5 Testsoft command
        /// see...
        /// sControllerFwCompMgr.h: #define CMD_TESTSOFT   "TESTSOFT"
        /// sControllerFwCompMgr.cpp: void MainTestsoft( sInterfaceLine *pILD, char *pCmd, void *pUserData )
        /// </summary>
        /// <param name="cmd"></param>
        /// <returns></returns>
        public static bool IsB5TestsoftCommand(string cmd)
        {
            // The || short-circuits, so Length is read only when ArgsParser.IsNumeric rejects cmd.
            // Any one-character command such as "X" returns true whatever IsNumeric says;
            // "TESTSOFT" returns true only if IsNumeric accepts it.
            return ArgsParser.IsNumeric(cmd) || (1 == cmd.Length);
        }

        /// <summary>
        /// Larger weight means more privilege. IsGroupAccessGreaterOrEqual(RandD,
        /// Production_Advanced) compares 555 &gt;= 99 and returns true. Equal groups compare equal
        /// weights and return true. The steps between weights are not uniform, so only their order
        /// matters.
        /// </summary>
        public readonly static Dictionary<AccessGroupEnum, int> AccessGroupEnumToWeight = new()
        {
            { AccessGroupEnum.Admin,            10000 },
            { AccessGroupEnum.RandD_Advanced,   999 },
            { AccessGroupEnum.RandD,            555},
            { AccessGroupEnum.Production_Advanced,  99 },
            { AccessGroupEnum.Service_Advanced, 55 },
            { AccessGroupEnum.Production,       9},
            { AccessGroupEnum.Service,          5 },
            { AccessGroupEnum.Guest,            0}
        };

        /// <summary>
        /// Enum ToString yields member names such as "RandD_Advanced", not the display text in the
        /// enum comments such as "R&amp;D Advanced".
        /// </summary>
        public readonly static Dictionary<AccessGroupEnum, string> AccessGroupEnumToString = new()
        {
            { AccessGroupEnum.Admin,            AccessGroupEnum.Admin.ToString() },
            { AccessGroupEnum.RandD_Advanced,   AccessGroupEnum.RandD_Advanced.ToString()},
            { AccessGroupEnum.RandD,            AccessGroupEnum.RandD.ToString() },
            { AccessGroupEnum.Production_Advanced,  AccessGroupEnum.Production_Advanced.ToString()},
            { AccessGroupEnum.Service_Advanced, AccessGroupEnum.Service_Advanced.ToString() },
            { AccessGroupEnum.Production,       AccessGroupEnum.Production.ToString() },
            { AccessGroupEnum.Service,          AccessGroupEnum.Service.ToString() },
            { AccessGroupEnum.Guest,            AccessGroupEnum.Guest.ToString() }
        };

        /// <summary>
        /// The inverse of AccessGroupEnumToString, built from the same ToString names. It uses the
        /// default string comparer, which is ordinal and case-sensitive, so "admin" or "R&amp;D"
        /// finds no entry and the indexer throws KeyNotFoundException. TryGetValue avoids that.
        /// </summary>
        public readonly static Dictionary<string, AccessGroupEnum> AccessGroupStringToEnum = new()
        {
            { AccessGroupEnum.Admin.ToString(),AccessGroupEnum.Admin },
            { AccessGroupEnum.RandD_Advanced.ToString(),AccessGroupEnum.RandD_Advanced },
            { AccessGroupEnum.RandD.ToString(), AccessGroupEnum.RandD},
            { AccessGroupEnum.Production_Advanced.ToString(), AccessGroupEnum.Production_Advanced },
            { AccessGroupEnum.Service_Advanced.ToString(), AccessGroupEnum.Service_Advanced },
            { AccessGroupEnum.Production.ToString(),AccessGroupEnum.Production },
            { AccessGroupEnum.Service.ToString(), AccessGroupEnum.Service},
            { AccessGroupEnum.Guest.ToString(),AccessGroupEnum.Guest }
        };

        /// <summary>
        /// The literals match the member names exactly, so these agree with
        /// AccessTypeEnum.ToString().
        /// </summary>
        public readonly static Dictionary<AccessTypeEnum, string> AccessTypeEnumToString = new()
        {
            { AccessTypeEnum.Denied,    "Denied" },
            { AccessTypeEnum.Read,      "Read" },
            { AccessTypeEnum.ReadWrite, "ReadWrite"}
        };

        /// <summary>
        /// Its values are the keys handed to GetControllerVersionUsable by every getter below. ALL
        /// maps to an empty string. All four members are present, so looking up any declared
        /// ControllerEnum value never throws.
        /// </summary>
        public readonly static Dictionary<ControllerEnum, string> ControllerEnumToString = new()
        {
            { ControllerEnum.ALL,   "" },
            { ControllerEnum.B5,    "B5" },
            { ControllerEnum.FDC,   "FDC" },
            { ControllerEnum.H3C,   "H3C"}
        };

        /// <summary>
        /// The result comes only from the shared SysConfigControllerCompatibilityManager.Address,
        /// so callers for B5 and FDC get the same value.
        /// </summary>
        static public string GetControllerAddress(ControllerEnum controllerEnum)
        {
            if (!String.IsNullOrEmpty(SysConfigControllerCompatibilityManager.Address))
            {
                return SysConfigControllerCompatibilityManager.Address;
            }

            return string.Empty;
        }

        /// <summary>
        /// The Ftp user comes from the usable controller version found by the controller's string.
        /// Each null level (version, Ftp block) and an empty user all end in string.Empty, so the
        /// result is never null.
        /// </summary>
        static public string GetFtpUser(ControllerEnum controllerEnum)
        {
            // The lookup runs again on every call, so a version change in
            // SysConfigControllerCompatibilityManager shows up on the next call without any
            // caching here.
            ControllerVersion? controllerVersion = SysConfigControllerCompatibilityManager.GetControllerVersionUsable(ControllerEnumToString[controllerEnum]);
            if (controllerVersion is not null)
            {
                if (controllerVersion.Ftp is not null)
                {
                    // An empty configured user is treated the same as no user.
                    if (!String.IsNullOrEmpty(controllerVersion.Ftp.User))
                    {
                        return controllerVersion.Ftp.User;
                    }
                }
            }

            return string.Empty;
        }

        /// <summary>
        /// Reads the SFtp block, which is separate from the Ftp block. A version may define one,
        /// both or neither, and each getter falls back to string.Empty on its own.
        /// </summary>
        static public string GetSftpUser(ControllerEnum controllerEnum)
        {
            ControllerVersion? controllerVersion = SysConfigControllerCompatibilityManager.GetControllerVersionUsable(ControllerEnumToString[controllerEnum]);
            if (controllerVersion is not null)
            {
                if (controllerVersion.SFtp is not null)
                {
                    if (!String.IsNullOrEmpty(controllerVersion.SFtp.User))
                    {
                        return controllerVersion.SFtp.User;
                    }
                }
            }

            return string.Empty;
        }

        /// <summary>
        /// Walks the same chain as GetFtpUser but returns Ftp.Password. The FDC arg delegates call
        /// it each time they run and put the result into their strings.
        /// </summary>
        static public string GetFtpPassword(ControllerEnum controllerEnum)
        {
            ControllerVersion? controllerVersion = SysConfigControllerCompatibilityManager.GetControllerVersionUsable(ControllerEnumToString[controllerEnum]);
            if (controllerVersion is not null)
            {
                if (controllerVersion.Ftp is not null)
                {
                    if (!String.IsNullOrEmpty(controllerVersion.Ftp.Password))
                    {
                        return controllerVersion.Ftp.Password;
                    }
                }
            }

            return string.Empty;
        }

        /// <summary>
        /// The SFtp counterpart of GetFtpPassword, with the same empty-string fallback.
        /// </summary>
        static public string GetSftpPassword(ControllerEnum controllerEnum)
        {
            ControllerVersion? controllerVersion = SysConfigControllerCompatibilityManager.GetControllerVersionUsable(ControllerEnumToString[controllerEnum]);
            if (controllerVersion is not null)
            {
                if (controllerVersion.SFtp is not null)
                {
                    if (!String.IsNullOrEmpty(controllerVersion.SFtp.Password))
                    {
                        return controllerVersion.SFtp.Password;
                    }
                }
            }

            return string.Empty;
        }

        /// <summary>
        /// A port of 0 counts as unset. Port 21 returns 21, while port 0, a missing Ftp block or no
        /// usable version returns -1. Callers must check for -1 before opening a connection.
        /// </summary>
        static public int GetFtpPortNumber(ControllerEnum controllerEnum)
        {
            ControllerVersion? controllerVersion = SysConfigControllerCompatibilityManager.GetControllerVersionUsable(ControllerEnumToString[controllerEnum]);
            if (controllerVersion is not null)
            {
                if (controllerVersion.Ftp is not null)
                {
                    if (0 != controllerVersion.Ftp.Port)
                    {
                        return controllerVersion.Ftp.Port;
                    }
                }
            }

            // -1 is outside the valid TCP port range, so it cannot be mistaken for a configured
            // port.
            return -1;
        }

        /// <summary>
        /// The SFtp port works like GetFtpPortNumber: 0, a missing block or no version all give -1.
        /// </summary>
        static public int GetSftpPortNumber(ControllerEnum controllerEnum)
        {
            ControllerVersion? controllerVersion = SysConfigControllerCompatibilityManager.GetControllerVersionUsable(ControllerEnumToString[controllerEnum]);
            if (controllerVersion is not null)
            {
                if (controllerVersion.SFtp is not null)
                {
                    if(0 != controllerVersion.SFtp.Port)
                    {
                        return controllerVersion.SFtp.Port;
                    }
                }
            }
            
            return -1;
        }

        /// <summary>
        /// Plugin names used in composed args, for example the PLUWEB and PLUMIN values. They do
        /// not always equal the member name: ControllerReport maps to "ControllerSetupSave",
        /// CMMSetup to "Setup", and FDCSvcUtilsUSB to "FDCServiceUtilitiesUSB". Replacing a lookup
        /// with ToString() would change those strings.
        /// </summary>
        public readonly static Dictionary<PluginEnum, string> PluginEnumToString = new()
        {
            { PluginEnum.ApplicationLogs,               "ApplicationLogs"},
            { PluginEnum.PluginContract_Demo_MediatorSend, "PluginContract_Demo_MediatorSend"},
            { PluginEnum.PluginContract_Demo_MediatorReceive, "PluginContract_Demo_MediatorReceive"},
            { PluginEnum.B5Ampset,                      "B5Ampset"},
            { PluginEnum.B5ControlUnit,                 "B5ControlUnit"},
            { PluginEnum.B5E1P0Distance,                "B5E1P0Distance"},
            { PluginEnum.B5FwUpdate,                    "B5FwUpdate"},
            { PluginEnum.B5Fwweb,                       "B5Fwweb"},
            { PluginEnum.B5IBNTool,                     "B5IBNTool"},
            { PluginEnum.B5Info,                        "B5Info"},
            { PluginEnum.B5Inifile,                     "B5Inifile"},
            { PluginEnum.B5Licensing,                   "B5Licensing"},
            { PluginEnum.B5MachineCheck,                "B5MachineCheck"},
            { PluginEnum.B5MachineInterfaceConfig,      "B5MachineInterfaceConfig"},
            { PluginEnum.B5MachineInterfaceGearFactor,  "B5MachineInterfaceGearFactor"},
            { PluginEnum.B5MachineInterfaceLimitSwitchCheck, "B5MachineInterfaceLimitSwitchCheck"},
            { PluginEnum.B5MachineInterfaceMeasuringTapeCheck, "B5MachineInterfaceMeasuringTapeCheck"},
            { PluginEnum.B5MachineInterfaceTestsoft,    "B5MachineInterfaceTestsoft"},
            { PluginEnum.B5MachineTest,                 "B5MachineTest"},
            { PluginEnum.B5PlotMonitorData,             "B5PloteMonitorData"},
            { PluginEnum.B5ScopeTool,                   "B5ScopeTool"},
            { PluginEnum.B5TempSensors,                 "B5TempSensors"},
            { PluginEnum.B5WebServer,                   "B5WebServer"},
            { PluginEnum.B5Diagnostics,                 "B5Diagnostics"},
            { PluginEnum.B5Restore,                     "B5Restore"},
            { PluginEnum.B5Report,                      "B5Report"},
            { PluginEnum.B5Thermistor,                  "B5Thermistor"},
            { PluginEnum.B5Recovery,                    "B5Recovery"},

            { PluginEnum.ControllerDiagnostic,          "ControllerDiagnostic"},
            { PluginEnum.ControllerFwParameters,        "ControllerFwParameters"},
            { PluginEnum.ControllerInfo,                "ControllerInfo"},
            { PluginEnum.ControllerRestore,             "ControllerRestore"},
            { PluginEnum.ControllerReport,              "ControllerSetupSave"},
            { PluginEnum.ControllerSftp,                "ControllerSftp"},
            { PluginEnum.ControllerTerminal,            "ControllerTerminal"},
            { PluginEnum.ControllerThermistor,          "ControllerThermistor"},
            { PluginEnum.ControllerEtalonTracCal,       "ControllerEtalonTracCal"},
            { PluginEnum.ControllerEtalonTracCheck,     "ControllerEtalonTracCheck"},

            { PluginEnum.FDCFwUpdate,                   "FDCFwUpdate"},
            { PluginEnum.FDCInfo,                       "FDCInfo"},
            { PluginEnum.FDCLicensing,                  "FDCLicensing"},
            { PluginEnum.FDCMachineConfig,              "FDCMachineConfig"},
            { PluginEnum.FDCMachineTest,                "FDCMachineTest"},
            { PluginEnum.FDCScaleTune,                  "FDCScaleTune"},
            { PluginEnum.FDCTempSensors,                "FDCTempSensors"},
            { PluginEnum.FDCTuning,                     "FDCTuning"},
            { PluginEnum.FDCRTune,                      "FDCRTune"},
            { PluginEnum.FDCATReport,                   "FDCATReport"},
            { PluginEnum.FDCWebServer,                  "FDCWebServer"},
            { PluginEnum.FDCDiagnostics,                "FDCDiagnostics"},
            { PluginEnum.FDCRestore,                    "FDCRestore"},
            { PluginEnum.FDCReport,                     "FDCReport"},
            { PluginEnum.FDCFormatPCM3365,              "FDCFormatPCM3365"},
            { PluginEnum.FDCThermistor,                 "FDCThermistor"},
            { PluginEnum.FDCHexGem,                     "FDCHexGem"},
            { PluginEnum.FDCTuningForce,                "FDCTuningForce"},
            { PluginEnum.FDCServiceUtilities,           "FDCServiceUtilities" },
            { PluginEnum.FDCSvcUtilsUSB,                "FDCServiceUtilitiesUSB"},
            { PluginEnum.FDCSvcUtilsKeyGen,             "FDCServiceUtilitiesKeyGen"},
            { PluginEnum.FDCControlPanel,               "FDCControlPanel" },
            { PluginEnum.FDCHexCal,                     "FDCHexCal"},

            { PluginEnum.PluginDiagnostics,             "PluginDiagnostics"},
            { PluginEnum.PluginAppControl,              "PluginAppControl"},
            { PluginEnum.PluginConsoleControl,          "PluginConsoleControl"},
            { PluginEnum.PluginChromiumWebControl,      "PluginChromiumWebControl"},
            { PluginEnum.FDCThermalComp,                "FDCThermalComp"},
            { PluginEnum.PluginCompositionControl,      "PluginCompositionControl"},
            { PluginEnum.PluginFtpUpdate,               "PluginFtpUpdate"},
            { PluginEnum.ControllerMachineInterface,    "ControllerMachineInterface"},
            { PluginEnum.PluginWebControl,              "PluginWebControl"},
            { PluginEnum.PluginWorkflow,                "PluginWorkflow"},

            { PluginEnum.Controller,                    "Controller"},
            { PluginEnum.Sensors,                       "Sensors"},
            { PluginEnum.CMMSetup,                      "Setup"},
            { PluginEnum.Master,                        "Master"},
        };

        /// <summary>
        /// Assigns each plugin to the controller family it serves, with ALL for plugins used on
        /// every controller. Reading a key with no entry through the indexer throws
        /// KeyNotFoundException.
        /// </summary>
        public readonly static Dictionary<PluginEnum, ControllerEnum> PluginEnumToControllerEnum = new()
        {
            { PluginEnum.ApplicationLogs,               ControllerEnum.ALL},
            { PluginEnum.PluginContract_Demo_MediatorSend,ControllerEnum.ALL},
            { PluginEnum.PluginContract_Demo_MediatorReceive, ControllerEnum.ALL},
            { PluginEnum.B5Ampset,                      ControllerEnum.B5},
            { PluginEnum.B5ControlUnit,                 ControllerEnum.B5},
            { PluginEnum.B5E1P0Distance,                ControllerEnum.B5},
            { PluginEnum.B5FwUpdate,                    ControllerEnum.B5},
            { PluginEnum.B5Fwweb,                       ControllerEnum.B5},
            { PluginEnum.B5Info,                        ControllerEnum.B5},
            { PluginEnum.B5IBNTool,                     ControllerEnum.B5},
            { PluginEnum.B5Inifile,                     ControllerEnum.B5},
            { PluginEnum.B5Licensing,                   ControllerEnum.B5},
            { PluginEnum.B5MachineCheck,                ControllerEnum.B5},
            { PluginEnum.B5MachineInterfaceConfig,      ControllerEnum.B5},
            { PluginEnum.B5MachineInterfaceGearFactor,  ControllerEnum.B5},
            { PluginEnum.B5MachineInterfaceLimitSwitchCheck, ControllerEnum.B5},
            { PluginEnum.B5MachineInterfaceMeasuringTapeCheck, ControllerEnum.B5},
            { PluginEnum.B5MachineInterfaceTestsoft,    ControllerEnum.B5},
            { PluginEnum.B5MachineTest,                 ControllerEnum.B5},
            { PluginEnum.B5PlotMonitorData,             ControllerEnum.B5},
            { PluginEnum.B5ScopeTool,                   ControllerEnum.B5},
            { PluginEnum.B5TempSensors,                 ControllerEnum.B5},
            { PluginEnum.B5WebServer,                   ControllerEnum.B5},
            { PluginEnum.B5Restore,                     ControllerEnum.B5},
            { PluginEnum.B5Report,                      ControllerEnum.B5},
            { PluginEnum.B5Thermistor,                  ControllerEnum.B5},
            { PluginEnum.B5Recovery,                    ControllerEnum.B5},

            { PluginEnum.ControllerDiagnostic,          ControllerEnum.ALL},
            { PluginEnum.ControllerFwParameters,        ControllerEnum.ALL},
            { PluginEnum.ControllerInfo,                ControllerEnum.ALL},
            { PluginEnum.ControllerMachineInterface,    ControllerEnum.ALL},
            { PluginEnum.ControllerRestore,             ControllerEnum.ALL},
            { PluginEnum.ControllerReport,              ControllerEnum.ALL},
            { PluginEnum.ControllerSftp,                ControllerEnum.ALL},
            { PluginEnum.ControllerTerminal,            ControllerEnum.ALL},
            { PluginEnum.ControllerThermistor,          ControllerEnum.ALL},
            { PluginEnum.ControllerEtalonTracCal,       ControllerEnum.ALL},
            { PluginEnum.ControllerEtalonTracCheck,     ControllerEnum.ALL},

            { PluginEnum.FDCFwUpdate,                   ControllerEnum.FDC},
            { PluginEnum.FDCInfo,                       ControllerEnum.FDC},
            { PluginEnum.FDCLicensing,                  ControllerEnum.FDC},
            { PluginEnum.FDCMachineConfig,              ControllerEnum.FDC},
            { PluginEnum.FDCMachineTest,                ControllerEnum.FDC},
            { PluginEnum.FDCScaleTune,                  ControllerEnum.FDC},
            { PluginEnum.FDCTempSensors,                ControllerEnum.FDC},
            { PluginEnum.FDCTuning,                     ControllerEnum.FDC},
            { PluginEnum.FDCRTune,                      ControllerEnum.FDC},
            { PluginEnum.FDCATReport,                   ControllerEnum.FDC},
            { PluginEnum.FDCWebServer,                  ControllerEnum.FDC},
            { PluginEnum.FDCDiagnostics,                ControllerEnum.FDC},
            { PluginEnum.FDCRestore,                    ControllerEnum.FDC},
            { PluginEnum.FDCReport,                     ControllerEnum.FDC},
            { PluginEnum.FDCFormatPCM3365,              ControllerEnum.FDC},
            { PluginEnum.FDCThermistor,                 ControllerEnum.FDC},
            { PluginEnum.FDCHexGem,                     ControllerEnum.FDC},
            { PluginEnum.FDCTuningForce,                ControllerEnum.FDC},
            { PluginEnum.FDCServiceUtilities,           ControllerEnum.FDC },
            { PluginEnum.FDCSvcUtilsUSB,                ControllerEnum.FDC},
            { PluginEnum.FDCSvcUtilsKeyGen,             ControllerEnum.FDC },
            { PluginEnum.FDCControlPanel,               ControllerEnum.FDC },
            { PluginEnum.FDCHexCal,                     ControllerEnum.FDC},

            { PluginEnum.PluginDiagnostics,             ControllerEnum.ALL},
            { PluginEnum.PluginAppControl,              ControllerEnum.ALL},
            { PluginEnum.PluginConsoleControl,          ControllerEnum.ALL},
            { PluginEnum.PluginChromiumWebControl,      ControllerEnum.ALL},
            { PluginEnum.FDCThermalComp,                ControllerEnum.ALL},
            { PluginEnum.PluginCompositionControl,      ControllerEnum.ALL},
            { PluginEnum.PluginFtpUpdate,               ControllerEnum.ALL},
            { PluginEnum.PluginWebControl,              ControllerEnum.ALL},
            { PluginEnum.PluginWorkflow,                ControllerEnum.ALL},
        };

        /// <summary>
        /// Resolves a page path in two steps. The usable controller version gets first say through
        /// GetWebPagePath(id). When that yields null or empty, or no version exists, WebPagesCfg is
        /// checked under (controllerEnum, id). For example, (FDC, "ScaleTune") with no version path
        /// returns "main2.html?currPg=ScaleTune.html". When neither source has the id, the result
        /// is string.Empty.
        /// </summary>
        static public string GetWebPage(ControllerEnum controllerEnum, string id)
        {
            // Starts as null so the IsNullOrEmpty test below also covers the case where no
            // controller version was found.
            string? uriPath = null;
            ControllerVersion? controllerVersion = SysConfigControllerCompatibilityManager.GetControllerVersionUsable(ControllerEnumToString[controllerEnum]);
            if (controllerVersion is not null)
            {
                // A non-empty path from the controller version wins over the static table, so a
                // version can redirect any id.
                uriPath = controllerVersion.GetWebPagePath(id);
            }

            if (!string.IsNullOrEmpty(uriPath))
            {
                return uriPath;
            }

            // The tuple key compares both parts, and the string part is matched case-sensitively,
            // so "webserver" does not find "WebServer".
            if (WebPagesCfg.TryGetValue((controllerEnum, id), out string? value))
            {
                return value;
            }

            return string.Empty;
        }

        /// <summary>
        /// Each delegate builds a launch string of key, ArgsParser.ParserKeyKeyValue and value
        /// items, joined by ArgsParser.ParserKeySplitter. Several option values within one item are
        /// joined by ",". For example, B5ControlUnit yields AC_EXE, separator, executable,
        /// splitter, WS_OPTIONS, separator, AC_SIZE_FILL. Delegates are evaluated per call, so the
        /// address, credentials and pages they read reflect current configuration. An empty string
        /// means the plugin takes no args.
        /// </summary>
        public readonly static Dictionary<PluginEnum, Func<string>> PluginEnumToArgs = new()
        {
            { PluginEnum.ApplicationLogs,    () => { return ""; } },
            { PluginEnum.PluginContract_Demo_MediatorSend,    () => { return ""; } },
            { PluginEnum.PluginContract_Demo_MediatorReceive,    () => { return ""; } },
            { PluginEnum.B5Ampset,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.AC_EXE] + ArgsParser.ParserKeyKeyValue + "DB Browser for SQLite.exe" + ArgsParser.ParserKeySplitter + ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_OPTIONS] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_SIZE_FILL] + "," + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_CAPTION]; } },
            { PluginEnum.B5ControlUnit,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.AC_EXE] + ArgsParser.ParserKeyKeyValue + "Control Unit.vxe" + ArgsParser.ParserKeySplitter + ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_OPTIONS] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_SIZE_FILL]; } },
            { PluginEnum.B5E1P0Distance,    () => { return ArgsParser.PluginParserKeyEnumToString[ArgsParser.PluginParserKey.PLUAPP] + ArgsParser.ParserKeyKeyValue + PluginEnumToString[PluginEnum.B5IBNTool] + ArgsParser.ParserKeySplitter + 
                                                 ArgsParser.PluginParserKeyEnumToString[ArgsParser.PluginParserKey.PLUWEB] + ArgsParser.ParserKeyKeyValue + PluginEnumToString[PluginEnum.B5WebServer] ; } },
            { PluginEnum.B5FwUpdate,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.URI_URL] + ArgsParser.ParserKeyKeyValue + "http://" + GetControllerAddress(ControllerEnum.B5) + "/" + GetWebPage(ControllerEnum.B5,"FwUpdate"); } },
            { PluginEnum.B5Fwweb,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.URI_URL] + ArgsParser.ParserKeyKeyValue + GetWebPage(ControllerEnum.B5, "B5Fwweb"); } },
            { PluginEnum.B5IBNTool,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.AC_EXE] + ArgsParser.ParserKeyKeyValue + @"W:\ADMIN\Produktion\Global, Micra\Vorlagen\Tools\IBN_TOOL.lnk" + ArgsParser.ParserKeySplitter + ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_OPTIONS] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_SIZE_FILL]; } },
            { PluginEnum.B5Info,    () => { return ""; } },
            { PluginEnum.B5Inifile,    () => { return ArgsParser.PluginParserKeyEnumToString[ArgsParser.PluginParserKey.PLUMIN] + ArgsParser.ParserKeyKeyValue + PluginEnumToString[PluginEnum.ControllerMachineInterface] + ArgsParser.ParserKeySplitter
                                                + ArgsParser.PluginParserKeyEnumToString[ArgsParser.PluginParserKey.PLUWEB] + ArgsParser.ParserKeyKeyValue + PluginEnumToString[PluginEnum.B5Fwweb]; } },
            { PluginEnum.B5Licensing,    () => { return ArgsParser.PluginParserKeyEnumToString[ArgsParser.PluginParserKey.PLUWEB] + ArgsParser.ParserKeyKeyValue + PluginEnumToString[PluginEnum.B5Fwweb]; } },
            { PluginEnum.B5MachineCheck,    () => { return ArgsParser.PluginParserKeyEnumToString[ArgsParser.PluginParserKey.PLUWEB] + ArgsParser.ParserKeyKeyValue + PluginEnumToString[PluginEnum.B5WebServer] + ArgsParser.ParserKeySplitter
                                                + ArgsParser.PluginParserKeyEnumToString[ArgsParser.PluginParserKey.PLUMIN] + ArgsParser.ParserKeyKeyValue + PluginEnumToString[PluginEnum.B5MachineInterfaceTestsoft]; } },
            { PluginEnum.B5MachineInterfaceConfig,    () => { return ArgsParser.PluginParserKeyEnumToString[ArgsParser.PluginParserKey.PLUMIN] + ArgsParser.ParserKeyKeyValue + PluginEnumToString[PluginEnum.ControllerMachineInterface] + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.LMI_CMD] + ArgsParser.ParserKeyKeyValue + "SHOW CONFIG" + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_OPTIONS] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.LMI_RUN_CMD_ALWAYS]; } },
            { PluginEnum.B5MachineInterfaceGearFactor,    () => { return ArgsParser.PluginParserKeyEnumToString[ArgsParser.PluginParserKey.PLUMIN] + ArgsParser.ParserKeyKeyValue + PluginEnumToString[PluginEnum.B5MachineInterfaceTestsoft] + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.LMI_CMD] + ArgsParser.ParserKeyKeyValue + "TESTSOFT|3|3|1" + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.LMI_CMD_EXIT] + ArgsParser.ParserKeyKeyValue + "0|0|0" + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_OPTIONS] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.LMI_RUN_CMD_ALWAYS]; } },
            { PluginEnum.B5MachineInterfaceLimitSwitchCheck,    () => { return ArgsParser.PluginParserKeyEnumToString[ArgsParser.PluginParserKey.PLUMIN] + ArgsParser.ParserKeyKeyValue + PluginEnumToString[PluginEnum.B5MachineInterfaceTestsoft] + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.LMI_CMD] + ArgsParser.ParserKeyKeyValue + "TESTSOFT|1|1" + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.LMI_CMD_EXIT] + ArgsParser.ParserKeyKeyValue + "0|0|0" + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_OPTIONS] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.LMI_RUN_CMD_ALWAYS]; } },
            { PluginEnum.B5MachineInterfaceMeasuringTapeCheck,    () => { return ArgsParser.PluginParserKeyEnumToString[ArgsParser.PluginParserKey.PLUMIN] + ArgsParser.ParserKeyKeyValue + PluginEnumToString[PluginEnum.ControllerMachineInterface] + ArgsParser.ParserKeySplitter +
                                                   ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.LMI_CMD] + ArgsParser.ParserKeyKeyValue + "AUTZER 0,0,0" + ArgsParser.ParserKeySplitter +
                                                   ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_OPTIONS] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.LMI_RUN_CMD_ALWAYS]; } },
            { PluginEnum.B5MachineInterfaceTestsoft,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.LMI_CMD] + ArgsParser.ParserKeyKeyValue + "TESTSOFT" + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.LMI_CMD_EXIT] + ArgsParser.ParserKeyKeyValue + "0" + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_OPTIONS] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.LMI_RUN_CMD_ALWAYS]; } },
            { PluginEnum.B5MachineTest,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.URI_URL] + ArgsParser.ParserKeyKeyValue + "http://" + GetControllerAddress(ControllerEnum.B5) + "/" + GetWebPage(ControllerEnum.B5,"MachineTest"); } },
            { PluginEnum.B5PlotMonitorData,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.AC_EXE] + ArgsParser.ParserKeyKeyValue + "PMD/PMD.exe" + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_OPTIONS] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_SIZE_FILL]; } },
            { PluginEnum.B5ScopeTool,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.AC_EXE] + ArgsParser.ParserKeyKeyValue + "ScopeTool.exe" + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_OPTIONS] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_SIZE_FILL]; } },
            { PluginEnum.B5TempSensors,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.AC_EXE] + ArgsParser.ParserKeyKeyValue + "CMMTempMonitor.exe" + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_OPTIONS] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_SIZE_FILL]; } },
            { PluginEnum.B5WebServer,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.URI_URL] + ArgsParser.ParserKeyKeyValue + "http://" + GetControllerAddress(ControllerEnum.B5) + "/" + GetWebPage(ControllerEnum.B5,"WebServer"); } },
            { PluginEnum.B5Diagnostics,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.URI_URL] + ArgsParser.ParserKeyKeyValue + "http://" + GetControllerAddress(ControllerEnum.B5) + "/" + GetWebPage(ControllerEnum.B5,"Diagnostics"); } },
            { PluginEnum.B5Restore,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.URI_URL] + ArgsParser.ParserKeyKeyValue + "http://" + GetControllerAddress(ControllerEnum.B5) + "/" + GetWebPage(ControllerEnum.B5,"Restore"); } },
            { PluginEnum.B5Report,    () => { return ""; } },
            { PluginEnum.B5Thermistor,    () => { return ""; } },
            { PluginEnum.B5Recovery,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.AC_EXE] + ArgsParser.ParserKeyKeyValue + @"%RecoveryExecutable%" + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_OPTIONS] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_SIZE_FILL]; } },

            { PluginEnum.ControllerDiagnostic,    () => { return ""; } },
            { PluginEnum.ControllerFwParameters,    () => { return ""; } },
            { PluginEnum.ControllerInfo,    () => { return ""; } },
            { PluginEnum.ControllerMachineInterface,    () => { return ""; } },
            { PluginEnum.ControllerRestore,    () => { return ""; } },
            { PluginEnum.ControllerReport,    () => { return ""; } },
            { PluginEnum.ControllerSftp,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.AC_EXE] + ArgsParser.ParserKeyKeyValue + "WinSCP.exe" + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_OPTIONS] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_SIZE_FILL]; } },
            { PluginEnum.ControllerTerminal,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.AC_EXE] + ArgsParser.ParserKeyKeyValue + "hypertrm.exe" + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_OPTIONS] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_SIZE_FILL]; } },
            { PluginEnum.ControllerThermistor,    () => { return ""; } },
            { PluginEnum.ControllerEtalonTracCal,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.AC_EXE] + ArgsParser.ParserKeyKeyValue + @"C:\Program Files (x86)\ETALON\TRAC-CAL\4.8\traccal_startup.bat" + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_OPTIONS] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_SIZE_FILL] + "," + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_CHILD] + "," + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_MONITOR_POSITION] + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.TOOL] + ArgsParser.ParserKeyKeyValue + "traccal" + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WAIT_4_TOOL] + ArgsParser.ParserKeyKeyValue + "true"; } },
            { PluginEnum.ControllerEtalonTracCheck,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.AC_EXE] + ArgsParser.ParserKeyKeyValue + @"C:\Program Files (x86)\ETALON\TRAC-CHECK\4.8\traccheck_startup.bat" + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_OPTIONS] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_SIZE_FILL] + "," + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_CHILD] + "," + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_MONITOR_POSITION] + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.TOOL] + ArgsParser.ParserKeyKeyValue + "traccheck" + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WAIT_4_TOOL] + ArgsParser.ParserKeyKeyValue + "true"; } },

            { PluginEnum.FDCFwUpdate,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.URI_URL] +ArgsParser.ParserKeyKeyValue + GetControllerAddress(ControllerEnum.FDC) + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.UI_USR] + ArgsParser.ParserKeyKeyValue + GetFtpUser(ControllerEnum.FDC) + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.UI_PWD] + ArgsParser.ParserKeyKeyValue + GetFtpPassword(ControllerEnum.FDC) + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.FILE_TARGET_DIR] + ArgsParser.ParserKeyKeyValue + "Install" + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.FILE_EXT] + ArgsParser.ParserKeyKeyValue + "fdc"; } },
            { PluginEnum.FDCInfo,    () => { return ""; } },
            { PluginEnum.FDCLicensing,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.URI_URL] +ArgsParser.ParserKeyKeyValue + GetWebPage(ControllerEnum.FDC, "Licensing") + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.FTP_ADDRESS] + ArgsParser.ParserKeyKeyValue + GetControllerAddress(ControllerEnum.FDC) + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.UI_USR] + ArgsParser.ParserKeyKeyValue + GetFtpUser(ControllerEnum.FDC) + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.UI_PWD] + ArgsParser.ParserKeyKeyValue + GetFtpPassword(ControllerEnum.FDC) + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.FILE_SOURCE_DIR] + ArgsParser.ParserKeyKeyValue + "RamDisk" + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.FILE_TARGET_DIR] + ArgsParser.ParserKeyKeyValue + "Install"; } },
            { PluginEnum.FDCMachineConfig,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.AC_EXE] + ArgsParser.ParserKeyKeyValue + @"C:/AutotuneDC/Creacos.exe" + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_OPTIONS] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_CAPTION] + "," + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_CHILD]; } },
            { PluginEnum.FDCMachineTest,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.URI_URL] + ArgsParser.ParserKeyKeyValue + "http://" + GetControllerAddress(ControllerEnum.FDC) + "/" + GetWebPage(ControllerEnum.FDC, "MachineTest"); } },
            { PluginEnum.FDCScaleTune,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.URI_URL] + ArgsParser.ParserKeyKeyValue + "http://" + GetControllerAddress(ControllerEnum.FDC) + "/" + GetWebPage(ControllerEnum.FDC, "ScaleTune"); } },
            { PluginEnum.FDCTempSensors,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.AC_EXE] + ArgsParser.ParserKeyKeyValue + @"C:/AutotuneDC/TempLoad.exe" + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_OPTIONS] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_CAPTION] + "," + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_CHILD] + "," + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_SCROLLABLE]; } },
            { PluginEnum.FDCTuning,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.AC_EXE] + ArgsParser.ParserKeyKeyValue + @"C:/AutotuneDC/Autadj.exe" + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_OPTIONS] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_CAPTION] + "," + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_CHILD]; } },
            { PluginEnum.FDCATReport,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.AC_EXE] + ArgsParser.ParserKeyKeyValue + Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) +@"/DeaReport/ATReport50.exe" + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_OPTIONS] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_SIZE_FILL] + "," + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_CHILD]; } },
            { PluginEnum.FDCRTune,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.AC_EXE] + ArgsParser.ParserKeyKeyValue + @"C:/AutotuneDC/R_Tune.exe" + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_OPTIONS] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_CAPTION] + "," + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_CHILD]; } },
            { PluginEnum.FDCWebServer,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.URI_URL] + ArgsParser.ParserKeyKeyValue + "http://" + GetControllerAddress(ControllerEnum.FDC) + "/" + GetWebPage(ControllerEnum.FDC, "WebServer"); } },
            { PluginEnum.FDCDiagnostics,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.URI_URL] + ArgsParser.ParserKeyKeyValue + "http://" + GetControllerAddress(ControllerEnum.FDC) + "/" + GetWebPage(ControllerEnum.FDC, "DiagnosticsMain") + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.FTP_ADDRESS] + ArgsParser.ParserKeyKeyValue + GetControllerAddress(ControllerEnum.FDC) + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.UI_USR] + ArgsParser.ParserKeyKeyValue + GetFtpUser(ControllerEnum.FDC) + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.UI_PWD] + ArgsParser.ParserKeyKeyValue + GetFtpPassword(ControllerEnum.FDC) + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.FILE_SOURCE_DIR] + ArgsParser.ParserKeyKeyValue + "RamDisk"; } },
            { PluginEnum.FDCRestore,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.URI_URL] + ArgsParser.ParserKeyKeyValue + "http://" + GetControllerAddress(ControllerEnum.FDC) + "/" + GetWebPage(ControllerEnum.FDC, "Restore") + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.FTP_ADDRESS] + ArgsParser.ParserKeyKeyValue + GetControllerAddress(ControllerEnum.FDC) + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.UI_USR] + ArgsParser.ParserKeyKeyValue + GetFtpUser(ControllerEnum.FDC) + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.UI_PWD] + ArgsParser.ParserKeyKeyValue + GetFtpPassword(ControllerEnum.FDC) + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.FILE_SOURCE_DIR] + ArgsParser.ParserKeyKeyValue + "RamDisk"; } },
            { PluginEnum.FDCReport,    () => { return ""; } },
            { PluginEnum.FDCThermistor,    () => { return ""; } },
            { PluginEnum.FDCHexGem,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.AC_EXE] + ArgsParser.ParserKeyKeyValue + @"C:/Program Files/Contoso Instruments/HexGem/HexGemGUI.exe" + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_OPTIONS] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_SIZE_FILL] + "," + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_CHILD]; } },
            { PluginEnum.FDCControlPanel,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.AC_EXE] + ArgsParser.ParserKeyKeyValue + @"C:\AutotuneDC\FDCPanelApp.exe" + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_OPTIONS] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_SIZE_FILL] + "," + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_CHILD]; } },
            { PluginEnum.FDCFormatPCM3365,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.AC_EXE] + ArgsParser.ParserKeyKeyValue + "C:/PCM_3365_RECOVERY/recovery3365.bat" + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_OPTIONS] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_SIZE_FILL]; } },
            { PluginEnum.FDCServiceUtilities,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.AC_EXE] + ArgsParser.ParserKeyKeyValue + @"C:/SvcUtils/ServicePrograms.exe" + ArgsParser.ParserKeySplitter +
                                                     ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_OPTIONS] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_CAPTION] + "," + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_SIZE_FILL] + "," + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_DONT_USE_HOOK] + "," + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_DONT_CHECK_CHILDPROCESSES]; } },
            { PluginEnum.FDCSvcUtilsUSB,    () => { return ""; } },
            { PluginEnum.FDCSvcUtilsKeyGen,    () => { return ""; } },
            { PluginEnum.FDCHexCal,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.AC_EXE] + ArgsParser.ParserKeyKeyValue + @"C:/Program Files (x86)/ServiceUtils/HexCal/Hexcal.exe" + ArgsParser.ParserKeySplitter +
                                                     ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_OPTIONS] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_CAPTION] + "," + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_SIZE_FILL] + "," + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_DONT_USE_HOOK] + "," + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_DONT_CHECK_CHILDPROCESSES]; } },
            { PluginEnum.FDCTuningForce,    () => { return ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.AC_EXE] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_OPTIONS] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_CAPTION] + "," + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.AC_CHILD]; } },

            { PluginEnum.PluginDiagnostics,    () => { return ""; } },
            { PluginEnum.PluginAppControl,    () => { return ""; } },
            { PluginEnum.PluginConsoleControl,    () => { return ""; } },
            { PluginEnum.PluginChromiumWebControl,    () => { return ""; } },
            { PluginEnum.FDCThermalComp,    () => { return ""; } },
            { PluginEnum.PluginCompositionControl,    () => { return ""; } },
            { PluginEnum.PluginFtpUpdate,    () => { return ""; } },
            { PluginEnum.PluginWebControl,    () => { return ""; } },
            { PluginEnum.PluginWorkflow,    () => { return ""; } },

            { PluginEnum.Controller,    () => { return ""; } },
            { PluginEnum.Sensors,    () => { return ""; } },
            { PluginEnum.CMMSetup,    () => { return ""; } },
        };

        /// <summary>
        /// Entries built with new(){Header=...} keep Tooltip null, because the field initializer
        /// sets null and no constructor assigns it. The constructor form PluginTexts("x") sets
        /// Tooltip to "". Consumers may therefore see either null or empty for "no tooltip".
        /// </summary>
        public readonly static Dictionary<PluginEnum, PluginTexts> PluginEnumToTexts = new()
        {
            { PluginEnum.ApplicationLogs,               new(){Header="SetupTool Logs",Tooltip="View the sCMMSetupTool log files"}},
            { PluginEnum.PluginContract_Demo_MediatorSend, new(){Header="Mediator Send"}},
            { PluginEnum.PluginContract_Demo_MediatorReceive,  new(){Header="Mediator Receive"}},
            { PluginEnum.B5Ampset,                      new(){Header="Ampset DB"}},
            { PluginEnum.B5ControlUnit,                 new(){Header="Control Unit"} },
            { PluginEnum.B5E1P0Distance,                new(){Header="E1P0 Distance"} },
            { PluginEnum.B5FwUpdate,                    new(){Header="Fw Update"} },
            { PluginEnum.B5Fwweb,                       new(){Header="Fwweb"} },
            { PluginEnum.B5Info,                        new(){Header="Info"} },
            { PluginEnum.B5IBNTool,                     new(){Header="IBN Tool"} },
            { PluginEnum.B5Inifile,                     new(){Header="Inifile"} },
            { PluginEnum.B5Licensing,                   new(){Header="License Setup"} },
            { PluginEnum.B5MachineCheck,                new(){Header="Machine Check"} },
            { PluginEnum.B5MachineInterfaceConfig,      new(){Header="Config"} },
            { PluginEnum.B5MachineInterfaceGearFactor,  new(){Header="Gear Factor"} },
            { PluginEnum.B5MachineInterfaceLimitSwitchCheck, new(){Header="Limit Switch Check"} },
            { PluginEnum.B5MachineInterfaceMeasuringTapeCheck, new(){Header="Measuring Tape Check"} },
            { PluginEnum.B5MachineInterfaceTestsoft,    new(){Header="Testsoft"} },
            { PluginEnum.B5MachineTest,                 new(){Header="Machine Test"} },
            { PluginEnum.B5PlotMonitorData,             new(){Header="PMD Tool", Tooltip="Plot Monitor Data\nScope Tool"} },
            { PluginEnum.B5ScopeTool,                   new(){Header="Scope Tool"} },
            { PluginEnum.B5TempSensors,                 new(){Header="Temp Sensors"} },
            { PluginEnum.B5WebServer,                   new(){Header="Web Server"} },
            { PluginEnum.B5Diagnostics,                 new(){Header="Diagnostics"} },
            { PluginEnum.B5Restore,                     new(){Header="Restore"} },
            { PluginEnum.B5Report,                      new(){Header="Report"} },
            { PluginEnum.B5Thermistor,                  new(){Header="Thermistor"} },
            { PluginEnum.B5Recovery,                    new(){Header="Recovery"} },

            { PluginEnum.ControllerDiagnostic,          new(){Header="Diagnostic"} },
            { PluginEnum.ControllerFwParameters,        new(){Header="Fw Parameters"} },
            { PluginEnum.ControllerInfo,                new(){Header="Info"} },
            { PluginEnum.ControllerMachineInterface,    new(){Header="Machine Interface"} },
            { PluginEnum.ControllerRestore,             new(){Header="Restore"} },
            { PluginEnum.ControllerReport,              new(){Header="Setup Save"} },
            { PluginEnum.ControllerSftp,                new(){Header="File Transfer"} },
            { PluginEnum.ControllerTerminal,            new(){Header="Terminal"} },
            { PluginEnum.ControllerThermistor,          new(){Header="Thermistor"} },
            { PluginEnum.ControllerEtalonTracCal,       new(){Header="TRAC-CAL",Tooltip="Etalon TRAC-CAL"} },
            { PluginEnum.ControllerEtalonTracCheck,     new(){Header="TRAC-CHECK", Tooltip="Etalon TRAC-CHECK"} },

            { PluginEnum.FDCFwUpdate,                   new(){Header="Fw Update"} },
            { PluginEnum.FDCInfo,                       new(){Header="Info"} },
            { PluginEnum.FDCLicensing,                  new(){Header="Licensing"} },
            { PluginEnum.FDCMachineConfig,              new(){Header="Machine Config"} },
            { PluginEnum.FDCMachineTest,                new(){Header="Machine Test"} },
            { PluginEnum.FDCScaleTune,                  new(){Header="Scale Tune"} },
            { PluginEnum.FDCTempSensors,                new(){Header="Temp Sensors"} },
            { PluginEnum.FDCTuning,                     new(){Header="Tuning"} },
            { PluginEnum.FDCRTune,                      new(){Header="Retrofit Tune"} },
            { PluginEnum.FDCATReport,                   new(){Header="Acceptance report", Tooltip="Acceptance test report" } },
            { PluginEnum.FDCWebServer,                  new(){Header="WebServer"} },
            { PluginEnum.FDCDiagnostics,                new(){Header="Diagnostics"} },
            { PluginEnum.FDCRestore,                    new(){Header="Restore"} },
            { PluginEnum.FDCReport,                     new(){Header="Report"} },
            { PluginEnum.FDCFormatPCM3365,              new(){Header="Format PCM3365"} },
            { PluginEnum.FDCThermistor,                 new(){Header="Thermistor"} },
            { PluginEnum.FDCHexGem,                     new(){Header="HexGem"} },
            { PluginEnum.FDCControlPanel,               new(){Header="FDC Control"} },
            { PluginEnum.FDCServiceUtilities,           new(){Header="Service Utilities"} },
            { PluginEnum.FDCSvcUtilsUSB,                new(){Header="Service Utilities USB"} },
            { PluginEnum.FDCSvcUtilsKeyGen,             new(){Header="Service Utilities KeyGen"} },
            { PluginEnum.FDCHexCal,                     new(){Header="HexCal"} },
            { PluginEnum.FDCTuningForce,                new(){Header="Tuning force"} },

            { PluginEnum.PluginDiagnostics,             new(){Header="Diagnostics Control"}},
            { PluginEnum.PluginAppControl,              new(){Header="App Control"} },
            { PluginEnum.PluginConsoleControl,          new(){Header="Console Control"} },
            { PluginEnum.PluginChromiumWebControl,      new(){Header="Chromium Web Control"} },
            { PluginEnum.FDCThermalComp,                new(){Header="Thermal Comp"} },
            { PluginEnum.PluginCompositionControl,      new(){Header="Composition Control"} },
            { PluginEnum.PluginFtpUpdate,               new(){Header="Ftp Update"} },
            { PluginEnum.PluginWebControl,              new(){Header="Web Control"} },
            { PluginEnum.PluginWorkflow,                new(){Header="Workflow"} },

            { PluginEnum.Controller,                    new(){Header="Controller"} },
            { PluginEnum.Sensors,                       new(){Header="Sensors"} },
            { PluginEnum.CMMSetup,                      new(){Header="Setup"} }
        };

        /// <summary>
        /// Each key is a PluginDefTuple (parent, controller, plugin, position, access group). The
        /// value pairs header texts with a delegate that returns the args, most often by calling
        /// the PluginEnumToArgs entry and sometimes appending a query string or WS_DONE with
        /// CTRL_RESTART. Keys compare on all five parts, so one plugin may appear several times
        /// under one parent if positions differ. An exact duplicate would throw during type
        /// initialization. Listing order does not follow position; position travels in the key.
        /// Texts are read now, while args are built only when a delegate is invoked.
        /// </summary>
        public readonly static Dictionary<PluginDefTuple, Tuple<PluginTexts, Func<string>>> PluginInstances = new()
        {
            {new(PluginEnum.Master, ControllerEnum.ALL, PluginEnum.Controller, 1, AccessGroupEnum.Service   ), new(PluginEnumToTexts[PluginEnum.Controller],   () => { return PluginEnumToArgs[PluginEnum.Controller](); }) },
            {new(PluginEnum.Sensors, ControllerEnum.ALL, PluginEnum.PluginContract_Demo_MediatorSend, 2, AccessGroupEnum.Service ), new(PluginEnumToTexts[PluginEnum.PluginContract_Demo_MediatorSend], () => { return PluginEnumToArgs[PluginEnum.PluginContract_Demo_MediatorSend](); }) },
            {new(PluginEnum.Sensors, ControllerEnum.ALL, PluginEnum.PluginContract_Demo_MediatorReceive, 3, AccessGroupEnum.Service ), new(PluginEnumToTexts[PluginEnum.PluginContract_Demo_MediatorReceive], () => { return PluginEnumToArgs[PluginEnum.PluginContract_Demo_MediatorReceive](); }) },

            {new(PluginEnum.Controller, ControllerEnum.B5, PluginEnum.B5Report, 1, AccessGroupEnum.Service       ), new(PluginEnumToTexts[PluginEnum.B5Report],                      () => { return PluginEnumToArgs[PluginEnum.B5Report](); }) },
            {new(PluginEnum.Controller, ControllerEnum.ALL, PluginEnum.CMMSetup, 2, AccessGroupEnum.Service       ), new(PluginEnumToTexts[PluginEnum.CMMSetup],                      () => { return PluginEnumToArgs[PluginEnum.CMMSetup](); }) },
            {new(PluginEnum.Controller, ControllerEnum.ALL, PluginEnum.ControllerMachineInterface, 4, AccessGroupEnum.Service       ), new(PluginEnumToTexts[PluginEnum.ControllerMachineInterface],    () => { return PluginEnumToArgs[PluginEnum.ControllerMachineInterface](); }) },
            {new(PluginEnum.Controller, ControllerEnum.B5, PluginEnum.B5WebServer, 4, AccessGroupEnum.Service    ), new(PluginEnumToTexts[PluginEnum.B5WebServer],                   () => { return PluginEnumToArgs[PluginEnum.B5WebServer](); }) },
            {new(PluginEnum.Controller, ControllerEnum.B5, PluginEnum.B5MachineInterfaceTestsoft, 5, AccessGroupEnum.Service ), new(PluginEnumToTexts[PluginEnum.B5MachineInterfaceTestsoft],    () => { return PluginEnumToArgs[PluginEnum.B5MachineInterfaceTestsoft](); }) },
            {new(PluginEnum.Controller, ControllerEnum.B5, PluginEnum.B5FwUpdate,    6, AccessGroupEnum.Service  ), new(PluginEnumToTexts[PluginEnum.B5FwUpdate],                      () => { return PluginEnumToArgs[PluginEnum.B5FwUpdate](); }) },
            {new(PluginEnum.Controller, ControllerEnum.B5, PluginEnum.B5Diagnostics, 7, AccessGroupEnum.Service  ), new(PluginEnumToTexts[PluginEnum.B5Diagnostics],                    () => { return PluginEnumToArgs[PluginEnum.B5Diagnostics](); }) },
            {new(PluginEnum.Controller, ControllerEnum.B5, PluginEnum.B5Info, 8, AccessGroupEnum.Service),         new(PluginEnumToTexts[PluginEnum.B5Info],                           () => { return PluginEnumToArgs[PluginEnum.B5Info](); }) },
            {new(PluginEnum.Controller, ControllerEnum.B5, PluginEnum.B5Restore,     9, AccessGroupEnum.Service  ), new(PluginEnumToTexts[PluginEnum.B5Restore],                         () => { return PluginEnumToArgs[PluginEnum.B5Restore](); }) },
            {new(PluginEnum.Controller, ControllerEnum.B5, PluginEnum.B5Fwweb,        10, AccessGroupEnum.Service ), new(PluginEnumToTexts[PluginEnum.B5Fwweb],                         () => { return PluginEnumToArgs[PluginEnum.B5Fwweb](); }) },
            {new(PluginEnum.Controller, ControllerEnum.B5, PluginEnum.B5IBNTool,      11, AccessGroupEnum.Production_Advanced), new(PluginEnumToTexts[PluginEnum.B5IBNTool],                       () => { return PluginEnumToArgs[PluginEnum.B5IBNTool](); }) },
            {new(PluginEnum.Controller, ControllerEnum.B5, PluginEnum.B5ControlUnit,  12, AccessGroupEnum.Service_Advanced), new(PluginEnumToTexts[PluginEnum.B5ControlUnit],                   () => { return PluginEnumToArgs[PluginEnum.B5ControlUnit](); }) },

            {new(PluginEnum.Controller, ControllerEnum.B5, PluginEnum.B5PlotMonitorData, 14, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.B5PlotMonitorData],                   () => { return PluginEnumToArgs[PluginEnum.B5PlotMonitorData](); }) },
            {new(PluginEnum.Controller, ControllerEnum.B5, PluginEnum.B5TempSensors, 15, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.B5TempSensors],                   () => { return PluginEnumToArgs[PluginEnum.B5TempSensors](); }) },
            {new(PluginEnum.Controller, ControllerEnum.B5, PluginEnum.B5Thermistor, 16, AccessGroupEnum.Service) { }, new(PluginEnumToTexts[PluginEnum.B5Thermistor],                   () => { return PluginEnumToArgs[PluginEnum.B5Thermistor](); }) },
            {new(PluginEnum.Controller, ControllerEnum.B5, PluginEnum.B5Recovery, 17, AccessGroupEnum.Service)    { }, new(PluginEnumToTexts[PluginEnum.B5Recovery],                    () => { return PluginEnumToArgs[PluginEnum.B5Recovery](); }) },

            {new(PluginEnum.Controller, ControllerEnum.ALL, PluginEnum.ControllerEtalonTracCal, 18, AccessGroupEnum.Service),    new(PluginEnumToTexts[PluginEnum.ControllerEtalonTracCal],                    () => { return PluginEnumToArgs[PluginEnum.ControllerEtalonTracCal](); }) },
            {new(PluginEnum.Controller, ControllerEnum.ALL, PluginEnum.ControllerEtalonTracCheck, 19, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.ControllerEtalonTracCheck],                    () => { return PluginEnumToArgs[PluginEnum.ControllerEtalonTracCheck](); }) },

            {new(PluginEnum.Controller, ControllerEnum.ALL, PluginEnum.ApplicationLogs, 20, AccessGroupEnum.RandD    ), new(PluginEnumToTexts[PluginEnum.ApplicationLogs],  () => { return PluginEnumToArgs[PluginEnum.ApplicationLogs](); }) },

            {new(PluginEnum.Controller, ControllerEnum.FDC, PluginEnum.FDCReport,           1, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.FDCReport],           () => { return PluginEnumToArgs[PluginEnum.FDCReport](); }) },
            {new(PluginEnum.Controller, ControllerEnum.FDC, PluginEnum.FDCFwUpdate,         5, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.FDCFwUpdate],         () => { return PluginEnumToArgs[PluginEnum.FDCFwUpdate](); }) },
            {new(PluginEnum.Controller, ControllerEnum.FDC, PluginEnum.FDCWebServer,        4, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.FDCWebServer],        () => { return PluginEnumToArgs[PluginEnum.FDCWebServer](); }) },
            {new(PluginEnum.Controller, ControllerEnum.FDC, PluginEnum.FDCDiagnostics,      6, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.FDCDiagnostics],      () => { return PluginEnumToArgs[PluginEnum.FDCDiagnostics](); }) },
            {new(PluginEnum.Controller, ControllerEnum.FDC, PluginEnum.FDCInfo,             7, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.FDCInfo],             () => { return PluginEnumToArgs[PluginEnum.FDCInfo](); }) },
            {new(PluginEnum.Controller, ControllerEnum.FDC, PluginEnum.FDCRestore,          8, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.FDCRestore],          () => { return PluginEnumToArgs[PluginEnum.FDCRestore](); }) },
            {new(PluginEnum.Controller, ControllerEnum.FDC, PluginEnum.FDCFormatPCM3365,    9, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.FDCFormatPCM3365],    () => { return PluginEnumToArgs[PluginEnum.FDCFormatPCM3365](); }) },
            {new(PluginEnum.Controller, ControllerEnum.FDC, PluginEnum.FDCThermistor,       10, AccessGroupEnum.Service) { }, new(PluginEnumToTexts[PluginEnum.FDCThermistor],       () => { return PluginEnumToArgs[PluginEnum.FDCThermistor](); }) },

            {new(PluginEnum.Controller, ControllerEnum.FDC, PluginEnum.FDCServiceUtilities, 11, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.FDCServiceUtilities],   () => { return PluginEnumToArgs[PluginEnum.FDCServiceUtilities](); }) },
            {new(PluginEnum.Controller, ControllerEnum.FDC, PluginEnum.FDCSvcUtilsUSB,      12, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.FDCSvcUtilsUSB],        () => { return PluginEnumToArgs[PluginEnum.FDCSvcUtilsUSB](); }) },
            {new(PluginEnum.Controller, ControllerEnum.FDC, PluginEnum.FDCSvcUtilsKeyGen,   13, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.FDCSvcUtilsKeyGen],     () => { return PluginEnumToArgs[PluginEnum.FDCSvcUtilsKeyGen](); }) },
            {new(PluginEnum.Controller, ControllerEnum.FDC, PluginEnum.FDCHexGem,           14, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.FDCHexGem],             () => { return PluginEnumToArgs[PluginEnum.FDCHexGem](); }) },
            {new(PluginEnum.Controller, ControllerEnum.FDC, PluginEnum.FDCHexCal,           15, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.FDCHexCal],      () => { return PluginEnumToArgs[PluginEnum.FDCHexCal](); }) },

            {new(PluginEnum.Controller, ControllerEnum.FDC, PluginEnum.FDCATReport,         23, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.FDCATReport],         () => { return PluginEnumToArgs[PluginEnum.FDCATReport](); }) },
            {new(PluginEnum.Controller, ControllerEnum.FDC, PluginEnum.FDCThermalComp,      24, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.FDCThermalComp],      () => { return PluginEnumToArgs[PluginEnum.FDCThermalComp](); }) },

            {new(PluginEnum.CMMSetup, ControllerEnum.B5, PluginEnum.B5FwUpdate,         1, AccessGroupEnum.Service),  new(PluginEnumToTexts[PluginEnum.B5FwUpdate],         () => { return PluginEnumToArgs[PluginEnum.B5FwUpdate]()                    + ArgsParser.ParserKeySplitter + ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_DONE] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.CTRL_RESTART] ; }) },
            {new(PluginEnum.CMMSetup, ControllerEnum.B5, PluginEnum.B5MachineInterfaceConfig, 2, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.B5MachineInterfaceConfig], () => { return PluginEnumToArgs[PluginEnum.B5MachineInterfaceConfig](); }) },
            {new(PluginEnum.CMMSetup, ControllerEnum.B5, PluginEnum.B5WebServer,3, AccessGroupEnum.Service), new(new("Machine Number"),() => { return PluginEnumToArgs[PluginEnum.B5WebServer]() + "?function=cfgMachineNumber" + ArgsParser.ParserKeySplitter + ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_DONE] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.CTRL_RESTART] ; }) },
            {new(PluginEnum.CMMSetup, ControllerEnum.B5, PluginEnum.B5Licensing,        4, AccessGroupEnum.Service),  new(PluginEnumToTexts[PluginEnum.B5Licensing],        () => { return PluginEnumToArgs[PluginEnum.B5Licensing]() ; }) },
            {new(PluginEnum.CMMSetup, ControllerEnum.B5, PluginEnum.B5WebServer,        5, AccessGroupEnum.Service),  new(new("License Download"),     () => { return PluginEnumToArgs[PluginEnum.B5WebServer]()   + "?function=cfgLicense" + ArgsParser.ParserKeySplitter + ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_DONE] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.CTRL_RESTART] ; }) },
            {new(PluginEnum.CMMSetup, ControllerEnum.B5, PluginEnum.B5Inifile,          6, AccessGroupEnum.Service),  new(PluginEnumToTexts[PluginEnum.B5Inifile],          () => { return PluginEnumToArgs[PluginEnum.B5Inifile]()                     + ArgsParser.ParserKeySplitter + ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_DONE] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.CTRL_RESTART] ; }) },
            {new(PluginEnum.CMMSetup, ControllerEnum.B5, PluginEnum.B5WebServer,        7, AccessGroupEnum.Service),  new(new("CPLD Setup"),             () => { return PluginEnumToArgs[PluginEnum.B5WebServer]()   + "?function=cfgSafetyDevice" + ArgsParser.ParserKeySplitter + ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_DONE] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.CTRL_RESTART] ; }) },
            {new(PluginEnum.CMMSetup, ControllerEnum.B5, PluginEnum.B5IBNTool,          8, AccessGroupEnum.Service),  new(new("Pressure Counter Cylinder"), () => { return PluginEnumToArgs[PluginEnum.B5IBNTool]() ; }) },
            {new(PluginEnum.CMMSetup, ControllerEnum.B5, PluginEnum.B5WebServer,        9, AccessGroupEnum.Service),  new(new("Temperature Sensor File Donwload"),     () => { return  PluginEnumToArgs[PluginEnum.B5WebServer]()  + "?function=cfgSensorFile" ; }) },            
            {new(PluginEnum.CMMSetup, ControllerEnum.B5, PluginEnum.B5MachineInterfaceLimitSwitchCheck,10, AccessGroupEnum.Service),  new(PluginEnumToTexts[PluginEnum.B5MachineInterfaceLimitSwitchCheck], () => { return PluginEnumToArgs[PluginEnum.B5MachineInterfaceLimitSwitchCheck](); }) },
            {new(PluginEnum.CMMSetup, ControllerEnum.B5, PluginEnum.B5PlotMonitorData,  11, AccessGroupEnum.Service),  new(PluginEnumToTexts[PluginEnum.B5PlotMonitorData],  () => { return PluginEnumToArgs[PluginEnum.B5PlotMonitorData](); }) },
            {new(PluginEnum.CMMSetup, ControllerEnum.B5, PluginEnum.B5E1P0Distance,     12, AccessGroupEnum.Service),  new(PluginEnumToTexts[PluginEnum.B5E1P0Distance],     () => { return PluginEnumToArgs[PluginEnum.B5E1P0Distance](); }) },
            {new(PluginEnum.CMMSetup, ControllerEnum.B5, PluginEnum.B5MachineInterfaceGearFactor,13, AccessGroupEnum.Service),  new(PluginEnumToTexts[PluginEnum.B5MachineInterfaceGearFactor], () => { return PluginEnumToArgs[PluginEnum.B5MachineInterfaceGearFactor](); }) },
            {new(PluginEnum.CMMSetup, ControllerEnum.B5, PluginEnum.B5MachineInterfaceMeasuringTapeCheck, 14, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.B5MachineInterfaceMeasuringTapeCheck], () => { return PluginEnumToArgs[PluginEnum.B5MachineInterfaceMeasuringTapeCheck](); }) },
            {new(PluginEnum.CMMSetup, ControllerEnum.B5, PluginEnum.B5MachineCheck,15, AccessGroupEnum.Service),         new(PluginEnumToTexts[PluginEnum.B5MachineCheck], () => { return PluginEnumToArgs[PluginEnum.B5MachineCheck]() + ArgsParser.ParserKeySplitter + ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_DONE] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.CTRL_RESTART] ; }) },
            {new(PluginEnum.CMMSetup, ControllerEnum.B5, PluginEnum.B5MachineTest, 16, AccessGroupEnum.Service),         new(PluginEnumToTexts[PluginEnum.B5MachineTest],  () => { return PluginEnumToArgs[PluginEnum.B5MachineTest](); }) },


            {new(PluginEnum.CMMSetup, ControllerEnum.FDC, PluginEnum.FDCFwUpdate,       1, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.FDCFwUpdate],       () => { return PluginEnumToArgs[PluginEnum.FDCFwUpdate]()                   + ArgsParser.ParserKeySplitter + ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_DONE] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.CTRL_RESTART] ; }) },
            {new(PluginEnum.CMMSetup, ControllerEnum.FDC, PluginEnum.FDCMachineConfig,  2, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.FDCMachineConfig],  () => { return PluginEnumToArgs[PluginEnum.FDCMachineConfig]()             + ArgsParser.ParserKeySplitter + ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_DONE] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.CTRL_RESTART] ; }) },
            {new(PluginEnum.CMMSetup, ControllerEnum.FDC, PluginEnum.FDCScaleTune,      3, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.FDCScaleTune],      () => { return PluginEnumToArgs[PluginEnum.FDCScaleTune](); }) },
            {new(PluginEnum.CMMSetup, ControllerEnum.FDC, PluginEnum.FDCTuning,         4, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.FDCTuning],         () => { return PluginEnumToArgs[PluginEnum.FDCTuning](); }) },
            {new(PluginEnum.CMMSetup, ControllerEnum.FDC, PluginEnum.FDCTempSensors,    5, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.FDCTempSensors],    () => { return PluginEnumToArgs[PluginEnum.FDCTempSensors]()                + ArgsParser.ParserKeySplitter + ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_DONE] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.CTRL_RESTART] ; }) },
            {new(PluginEnum.CMMSetup, ControllerEnum.FDC, PluginEnum.FDCMachineTest,    6, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.FDCMachineTest],    () => { return PluginEnumToArgs[PluginEnum.FDCMachineTest](); }) },
            {new(PluginEnum.CMMSetup, ControllerEnum.FDC, PluginEnum.FDCLicensing,      7, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.FDCLicensing],      () => { return PluginEnumToArgs[PluginEnum.FDCLicensing]()                  + ArgsParser.ParserKeySplitter + ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_DONE] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.CTRL_RESTART] ; }) },
            {new(PluginEnum.CMMSetup, ControllerEnum.FDC, PluginEnum.FDCRTune,          8, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.FDCRTune],          () => { return PluginEnumToArgs[PluginEnum.FDCRTune](); }) },
            {new(PluginEnum.CMMSetup, ControllerEnum.FDC, PluginEnum.FDCServiceUtilities,   9, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.FDCServiceUtilities], () => { return PluginEnumToArgs[PluginEnum.FDCServiceUtilities](); }) },
            {new(PluginEnum.CMMSetup, ControllerEnum.FDC, PluginEnum.FDCSvcUtilsUSB,        10, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.FDCSvcUtilsUSB],        () => { return PluginEnumToArgs[PluginEnum.FDCSvcUtilsUSB](); }) },
            {new(PluginEnum.CMMSetup, ControllerEnum.FDC, PluginEnum.FDCSvcUtilsKeyGen,     11, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.FDCSvcUtilsKeyGen],     () => { return PluginEnumToArgs[PluginEnum.FDCSvcUtilsKeyGen](); }) },
            {new(PluginEnum.CMMSetup, ControllerEnum.FDC, PluginEnum.FDCHexCal,             12, AccessGroupEnum.Service), new(PluginEnumToTexts[PluginEnum.FDCHexCal],             () => { return PluginEnumToArgs[PluginEnum.FDCHexCal](); }) },

            {new(PluginEnum.B5MachineInterfaceConfig, ControllerEnum.B5, PluginEnum.ControllerMachineInterface, 0, AccessGroupEnum.Service), new(new(""), () => { return PluginEnumToArgs[PluginEnum.B5MachineInterfaceConfig](); }) },
            {new(PluginEnum.B5Licensing, ControllerEnum.B5, PluginEnum.B5Fwweb, 0, AccessGroupEnum.Service), new(new(""), () => { return PluginEnumToArgs[PluginEnum.B5Fwweb]() + "machine_new.php"; }) },
            {new(PluginEnum.B5Inifile, ControllerEnum.B5, PluginEnum.ControllerMachineInterface, 0, AccessGroupEnum.Service), new( new(""), () => { return PluginEnumToArgs[PluginEnum.ControllerMachineInterface]() + ArgsParser.ParserKeySplitter
                                                + ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.LMI_CMD] + ArgsParser.ParserKeyKeyValue + "SHOW INIFILE" + ArgsParser.ParserKeySplitter +
                                                    ArgsParser.ParserKeyEnumToString[ArgsParser.ParserKey.WS_OPTIONS] + ArgsParser.ParserKeyKeyValue + ArgsParser.ParserValueEnumToString[ArgsParser.ParserValue.LMI_RUN_CMD_ALWAYS]; }) },
            {new(PluginEnum.B5MachineInterfaceLimitSwitchCheck, ControllerEnum.B5, PluginEnum.B5MachineInterfaceTestsoft, 0, AccessGroupEnum.Service), new(new(""), () => { return PluginEnumToArgs[PluginEnum.B5MachineInterfaceLimitSwitchCheck](); }) },
            {new(PluginEnum.B5E1P0Distance, ControllerEnum.B5, PluginEnum.B5IBNTool, 0, AccessGroupEnum.Service), new(new(""), () => { return PluginEnumToArgs[PluginEnum.B5IBNTool](); }) },
            {new(PluginEnum.B5E1P0Distance, ControllerEnum.B5, PluginEnum.B5WebServer, 0, AccessGroupEnum.Service), new(new(""), () => { return PluginEnumToArgs[PluginEnum.B5WebServer]()+ "?function=cfgE1P0Distance"; }) },
            {new(PluginEnum.B5MachineInterfaceGearFactor, ControllerEnum.B5, PluginEnum.B5MachineInterfaceTestsoft, 0, AccessGroupEnum.Service), new(new(""), () => { return PluginEnumToArgs[PluginEnum.B5MachineInterfaceGearFactor](); }) },
            {new(PluginEnum.B5MachineInterfaceMeasuringTapeCheck, ControllerEnum.B5, PluginEnum.ControllerMachineInterface, 0, AccessGroupEnum.Service), new(new(""), () => { return PluginEnumToArgs[PluginEnum.B5MachineInterfaceMeasuringTapeCheck](); }) },
            {new(PluginEnum.B5MachineCheck, ControllerEnum.B5, PluginEnum.B5MachineInterfaceTestsoft, 0, AccessGroupEnum.Service), new(new(""), () => { return PluginEnumToArgs[PluginEnum.B5MachineInterfaceTestsoft](); }) },
        };

        /// <summary>
        /// Holds the header and tooltip for one plugin entry. Instances stored in the shared tables
        /// are shared by every lookup, and the fields are public and writable, so a change to one
        /// is seen by all readers.
        /// </summary>
        public class PluginTexts {
            /// <summary>
            /// Stays null when built with the parameterless constructor and no initializer value.
            /// </summary>
            public string Header = null;
            /// <summary>
            /// null under the parameterless constructor, "" when the two-argument constructor is
            /// called without a tip.
            /// </summary>
            public string Tooltip = null;

            /// <summary>
            /// Used by the object-initializer entries in PluginEnumToTexts, which set only the
            /// fields they name.
            /// </summary>
            public PluginTexts() { }

            /// <summary>
            /// Used for custom headers in PluginInstances, such as "Machine Number", and with ""
            /// for position-0 child entries that show no header text.
            /// </summary>
            public PluginTexts(string hdr, string tip = "")
            {
                this.Header = hdr;
                this.Tooltip = tip;
            }
        }


        /// <summary>
        /// Holds a pair of strings for CMMSetup only. Any other plugin has no entry here.
        /// </summary>
        public readonly static Dictionary<PluginEnum, Tuple<string, string>> PluginEnumToObject = new()
        {
            { PluginEnum.CMMSetup,      new("Workflow","wrench")}
        };

        public readonly static Dictionary<(ControllerEnum, string), string> WebPagesCfg = new()
        {
            { (ControllerEnum.B5, "FwUpdate"),  "systemUpdates.php" },
            { (ControllerEnum.B5, "B5Fwweb"),  "https://fwweb.example/" },
            { (ControllerEnum.B5, "MachineTest"), "WebDaemon.php" },
            { (ControllerEnum.B5, "WebServer"), "WebDaemon.php" },
            { (ControllerEnum.B5, "Diagnostics"), "WebDaemon.php" },
            { (ControllerEnum.B5, "Restore"), "WebDaemon.php" },

            { (ControllerEnum.FDC, "Licensing"), "https://weblm.example" },
            { (ControllerEnum.FDC, "MachineTest"), "main2.html?currPg=InternalCycles1.html" },
            { (ControllerEnum.FDC, "ScaleTune"), "main2.html?currPg=ScaleTune.html" },
            { (ControllerEnum.FDC, "WebServer"), "main.html" },
            { (ControllerEnum.FDC, "DiagnosticsMain"), "main2.html" },
            { (ControllerEnum.FDC, "DiagnosticsErrHistoryPage"), "?currPg=ErrorsHistory.html" },
            { (ControllerEnum.FDC, "Restore"), "main2.html" }
        };

        /// <summary>
        /// Names the five Tuple slots through its constructor; readers use Item1 to Item5 for
        /// parent, controller, plugin, position and access group. Equality and hashing come from
        /// System.Tuple and compare all five items structurally, which is what makes it usable as a
        /// dictionary key.
        /// </summary>
        public class PluginDefTuple : System.Tuple<PluginEnum, ControllerEnum, PluginEnum, int, AccessGroupEnum>
        {
            /// <summary>
            /// The body is empty because base Tuple stores the values; the parameter names only
            /// document the slot order.
            /// </summary>
            public PluginDefTuple(PluginEnum parent, ControllerEnum controller, PluginEnum plugin, int position, AccessGroupEnum accessGroup) : base(parent, controller, plugin, position, accessGroup)
            {

            }
        }

        /// <summary>
        /// Holds only a static method and keeps no state.
        /// </summary>
        public class GroupAccessComparer
        {
            /// <summary>
            /// Returns whether greaterGroup's weight is at least lowerGroup's, so the first
            /// argument is the group being checked and the second is the requirement.
            /// (Service_Advanced, Production) gives 55 &gt;= 9, true; (Production,
            /// Service_Advanced) gives false.
            /// </summary>
            static public bool IsGroupAccessGreaterOrEqual(AccessGroupEnum greaterGroup, AccessGroupEnum lowerGroup)
            {
                // TryGetValue leaves the out value at 0 when the group has no weight entry, which
                // is also Guest's weight. An enum value cast from an undeclared number therefore
                // counts like Guest on either side.
                AccessGroupEnumToWeight.TryGetValue(greaterGroup, out int greaterWeight);
                AccessGroupEnumToWeight.TryGetValue(lowerGroup, out int lowerWeight);

                // Equal weights return true, so a user exactly at the required group is allowed.
                return (greaterWeight >= lowerWeight) ? true : false;
            }
        }
    }
}
