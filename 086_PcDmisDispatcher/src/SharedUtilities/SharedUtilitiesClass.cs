using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using CruiserToPcDMis.Core;

namespace PcDmisDispatcher.SharedUtilities {
    /// <summary>
    /// Shared Utilities
    /// </summary>
    public class SharedUtilitiesClass {
        /// <summary>
        /// Double tolerance
        /// </summary>
        public const double epsilon = 0.00001;

        /// <summary>
        /// Restore probe search order?
        /// </summary>
        private bool needsToRestoreProbePath;

        /// <summary>
        /// Search order options
        /// </summary>
        [Flags]
        public enum SeachOrderOptions {
            /// <summary>
            /// Bit values are powers of two so options can be OR-ed together; three bits each for
            /// alignment, probe and subroutine search.
            /// </summary>
            SearchAlignmentInCurrentFolder = 1,
            SearchAlignmentInUserSpecifiedFolder = 2,
            SearchAlignmentInCurrentFolderFirst = 4,
            SearchProbeInCurrentFolder = 8,
            SearchProbeInUserSpecifiedFolder = 16,
            SearchProbeInCurrentFolderFirst = 32,
            SearchSubroutineInCurrentFolder = 64,
            SearchSubroutineInUserSpecifiedFolder = 128,
            SearchSubroutineInCurrentFolderFirst = 256
        }

        /// <summary>
        /// Search options
        /// </summary>
        public enum Searchfor {
            DefaultExportDirectory,
            DefaultImportDirectory,
            DefaultPartProgramDirectory,
            DefaultPartProgramDirectory2012,
            ProbeDirectory,
            RecallDirectory,
            SubroutineDirectory
        }

        /// <summary>
        /// Get PCD application
        /// </summary>
        /// <returns></returns>
        public PCDLRN.Application GetPCDApp() {
            // Stays null when the application is not running or cannot be attached to, so callers
            // must check for null.
            PCDLRN.Application pcdApp = null;

            // Checking the process list first avoids creating a new application instance through
            // COM when none is running.
            if (!IsProcessOpen("PCDLRN")) {
                return pcdApp;
            }

            try {
                var pcdType = Type.GetTypeFromProgID("PCDLRN.Application");
                if (pcdType != null) {
                    pcdApp = (PCDLRN.Application)Activator.CreateInstance(pcdType);
                }
            } catch (System.Runtime.InteropServices.COMException) {
                //will return null;
            } catch (ArgumentException) {
                //will return null;
            } catch (Exception) {
                //will return null;
            }

            return pcdApp;
        }

        /// <summary>
        /// Determine whether a process is open
        /// </summary>
        /// <param name="name">The name of the process</param>
        /// <returns>True, if a process with the given name is open; otherwise, False</returns>
        public bool IsProcessOpen(string name) {
            // Contains matches substrings, so any process whose name includes the given text
            // counts as a match. A process that ends while the list is read has no name any more
            // (ProcessName throws) and does not count.
            return Process.GetProcesses().Any(i_ClsProcess => {
                try { return i_ClsProcess.ProcessName.Contains(name); }
                catch (InvalidOperationException) { return false; }
            });
        }

        /// <summary>
        /// Get a process by name
        /// <para>This is used to provide a cleaner look for code that can return null as opposed to throwing a monumental error</para>
        /// </summary>
        /// <param name="name">The name of the process</param>
        /// <returns>Process class</returns>
        public Process GetProcessByName(string name) {
            // Returns the first process whose name contains the given text, or null when none
            // matches; order among several matches is not defined.
            var q = Process.GetProcesses().Cast<Process>().Where(clsProcess => clsProcess.ProcessName.Contains(name));
            foreach (Process t in q) {
                return t;
            }
            return null;
        }

        /// <summary>
        /// This will overload the probe search order and search directory if needed and specified 
        /// </summary>
        /// <param name="probeSearchOrder">Search order</param>
        /// <param name="probeSearchPath">The search path</param>
        /// <returns></returns>
        public bool overloadProbeSearchOrderAndPath(SeachOrderOptions probeSearchOrder, string probeSearchPath) {
            var pcdApp = GetPCDApp();

            if (pcdApp == null) {
                return false;
            }

            // Default is 1 | 8 | 64 = 73, used when the registry holds no search order.
            int defaultSearchOrder = (int)(SeachOrderOptions.SearchAlignmentInCurrentFolder | SeachOrderOptions.SearchProbeInCurrentFolder | SeachOrderOptions.SearchSubroutineInCurrentFolder);

            // reading default/current search order
            globalSearchOrder = (SeachOrderOptions)pcdApp.GetRegistryInt(this.SectionName, this.SearchOrderEntryName, defaultSearchOrder);

            // Only the first overload saves the original values, so repeated overloads still
            // restore the settings from before the first change.
            if (!needsToRestoreProbePath) {
                // save default loadProbeUserSearchDirectory path and search order
                saveGlobalSearchOrder = globalSearchOrder;
                saveLoadProbeUserSearchDirectoryEntryName = pcdApp.GetRegistryString(this.SectionName, this.LoadProbeUserSearchDirectoryEntryName, "");
                needsToRestoreProbePath = true;
            }

            // Clears only the probe bits (8, 16, 32) and keeps alignment and subroutine bits.
            // Example: stored 73 with requested 16 gives 73 & ~56 = 65, then 65 | 16 = 81.
            globalSearchOrder &= ~probeMask;
            globalSearchOrder |= probeSearchOrder & probeMask; // only set the specified mask

            //writing the changed search order to the registry
            pcdApp.WriteRegistryInt(this.SectionName, this.SearchOrderEntryName, (int)globalSearchOrder, true);

            // to overload loadProbeUserSearchDirectoryEntryName, we only need to write to the registry for SearchUserSpecified On
            // This matches the GUI operation - auto select search in specified folder enables change folder near probe 
            if ((probeSearchOrder & SeachOrderOptions.SearchProbeInUserSpecifiedFolder) != 0)
                if (probeSearchPath != null && probeSearchPath != "") {
                    // The directory is written only when user-specified folder search is requested
                    // and a non-empty path is given; otherwise the stored directory stays as it
                    // was.
                    pcdApp.WriteRegistryString(this.SectionName, this.LoadProbeUserSearchDirectoryEntryName, probeSearchPath, true);
                }

            return true;
        }

        /// <summary>
        /// Restores probe search order and search path
        /// </summary>
        /// <param name="theApp">PcDmis application; used when stratup is not a member attribute, defaulting to null.</param>
        /// <returns></returns>
        public bool restoreOverloadProbeSearchOrderAndPath(PCDLRN.Application theApp = null) {
            // Returns false when nothing was overloaded, so calling this more than once is
            // harmless.
            if (!needsToRestoreProbePath) {
                return false;
            }

            var pcdApp = theApp ?? GetPCDApp();

            if (pcdApp == null) {
                return false;
            }

            // The flag is cleared only after an application is found, so a failed attempt can be
            // retried later.
            needsToRestoreProbePath = false;

            // restore loadProbeUserSearchDirectoryEntryName
            pcdApp.WriteRegistryString(this.SectionName, this.LoadProbeUserSearchDirectoryEntryName, saveLoadProbeUserSearchDirectoryEntryName, true);

            // restore search order
            pcdApp.WriteRegistryInt(this.SectionName, this.SearchOrderEntryName, (int)saveGlobalSearchOrder, true);

            return true;
        }

        /// <summary>
        /// This is a specific formatting to insure equality comparisons for doubles
        /// </summary>
        /// <param name="decimals">Number of decimals to format the double</param>
        /// <returns></returns>
        public string getFormatStringForDoubles(int decimals) {
            // Builds a format such as "{0:0.##}" for 2 decimals; '#' drops trailing zeros, and 0
            // decimals gives "{0:0.}".
            string formatString = "{0:0.";

            for (int index = 0; index < decimals; index++) {
                formatString += "#";
            }

            formatString += "}";

            return formatString;
        }

        /// <summary>
        /// This makes the values comparable by ensuring the number of decimal places are reduced to be equal on both
        /// </summary>
        /// <param name="value1">double reference pointer; updated to take the decimal length of the next variable</param>
        /// <param name="value2">second double reference pointer; updated to take the decimal length of the first</param>
        /// <param name="decimals1">Number of decimals in the first variable</param>
        /// <param name="decimals2">Number of decimals in the second variable</param>
        public void makeValuesComparable(ref double value1, ref double value2, int decimals1, int decimals2) {
            string format = "";
            double value = 0;

            if (decimals1 != decimals2) {
                // The value with more decimals is rounded down to the shorter length; the other
                // value stays unchanged.
                value = (decimals1 > decimals2) ? value1 : value2;
                int length = (decimals1 > decimals2) ? decimals2 : decimals1;

                // Invariant culture is used both to format and to parse, so the decimal separator
                // matches on both sides.
                format = string.Format(System.Globalization.CultureInfo.InvariantCulture, getFormatStringForDoubles(length), value);

                if (decimals1 > decimals2) {
                    value1 = Convert.ToDouble(format, System.Globalization.CultureInfo.InvariantCulture);
                } else {
                    value2 = Convert.ToDouble(format, System.Globalization.CultureInfo.InvariantCulture);
                }
            }
        }

        /// <summary>
        /// Finalize
        /// <para>This is done to insure the probe path is set back at the end of the session</para>
        /// </summary>
        ~SharedUtilitiesClass() {
            // Runs on the finalizer thread at a time the garbage collector picks, and also needs
            // the application to still be open to restore anything.
            restoreOverloadProbeSearchOrderAndPath();
        }

        /// <summary>
        /// Opening mode
        /// </summary>
        public enum OpeningMode {
            OFFLINE,
            PORTABLE,
            LASER,
            PORTABLELASER,
            LMS,
            NOCRASHDUMP
        }

        /// <summary>
        /// Portable interface
        /// </summary>
        public enum PortableInterface {
            NONE,
            ROMER,
            AXILA,
            ROMERRDS,
            FARO,
            ALRINOR,
            LEICARIO,
            LEICATPS,
            SMXLASER
        }

        /// <summary>
        /// Laser interface
        /// </summary>
        public enum LaserInterface {
            NONE,
            PERCEPTRON,
            CMS,
            ROMERINTEGRATED
        }

        /// <summary>
        /// Portable laser interface
        /// </summary>
        public enum PortableLaserInterface {
            NONE,
			ROMERRDS_ROMERINTEGRATED,
			ROMERRDS_CMS
        }

        /// <summary>
        /// startPCDMIS (bUsePath)
        /// </summary>
        /// <param name="bUsePath"></param>
        /// <param name="openingMode"></param>
        /// <returns></returns>
        public PCDLRN.Application StartPCDMIS(bool bUsePath = true, OpeningMode openingMode = OpeningMode.OFFLINE) {
            // Every path ends with some application object: a null result or one not ready within
            // the wait falls back to a new instance.
            PCDLRN.Application pcdApp = null;

            if (bUsePath) {
                if (!string.IsNullOrEmpty(ApplicationSettings.PcDmisExecutablePathFolder)) {
                    pcdApp = StartPCDMISFromPath(ApplicationSettings.PcDmisExecutablePathFolder, openingMode);
                } else {
                    // Fall back to the system environment variable
                    string envPath = Environment.GetEnvironmentVariable("ATPPcdmisExePath");
                    if (!string.IsNullOrEmpty(envPath)) {
                        pcdApp = StartPCDMISFromPath(envPath, openingMode);

                        // Save the valid path from the environment variable to ATP.json
                        ApplicationSettings.PcDmisExecutablePathFolder = envPath;
                        ApplicationSettings.WriteApplicationInfo();
                    } else {
                        // No path
                        pcdApp = new PCDLRN.ApplicationClass();
                    }
                }
            } else {
                pcdApp = new PCDLRN.ApplicationClass();
            }

            // A fresh instance replaces an application that is missing or not ready in time.
            if (pcdApp == null || !pcdApp.WaitUntilReady(30)) {
                pcdApp = new PCDLRN.ApplicationClass();
            }

            return pcdApp;
        }

        /// <summary>
        /// startPCDMIS from path
        /// </summary>
        /// <param name="strPath"></param>
        /// <param name="strOpeningMode"></param>
        /// <param name="portableInterface"></param>
        /// <param name="laserInterface"></param>
        /// <param name="portLaserInterface"></param>
        /// <returns></returns>
        public PCDLRN.Application StartPCDMISFromPath(string strPath, OpeningMode strOpeningMode, PortableInterface portableInterface = PortableInterface.NONE, LaserInterface laserInterface = LaserInterface.NONE, PortableLaserInterface portLaserInterface = PortableLaserInterface.NONE) {
            try {
                PCDLRN.Application pcdApp = null;
                bool isPcdmisPathValid = false;

                // The folder is expected without a trailing separator, since the executable name
                // is appended with a backslash.
                strPath += "\\PCDLRN.exe";

                // Verify Execution path valid
                if (File.Exists(strPath)) {
                    isPcdmisPathValid = true;
                } else {
                    return pcdApp;
                }

                // startPCDMIS (path, mode)
                if (isPcdmisPathValid) {
                    ProcessStartInfo pcdmisProcess = new ProcessStartInfo();
                    pcdmisProcess.FileName = strPath;

                    // Processing startupMode
                    switch (strOpeningMode.ToString().ToLower()) {
                        case "operator":
                            pcdmisProcess.Arguments = "/o";
                            break;
                        case "offline":
                            pcdmisProcess.Arguments = "/f";
                            break;
                        case "nocrashdump":
                            pcdmisProcess.Arguments = "/nocrashdump";
                            break;
                        case "portable":
                            // An enum name is never empty, so this branch always sets arguments,
                            // NONE included.
                            if (!string.IsNullOrEmpty(portableInterface.ToString())) {
                                pcdmisProcess.Arguments = "/f /portable:" + portableInterface.ToString().ToUpper();
                            } else {
                                return pcdApp;
                            }
                            break;
                        case "laser":
                            if (!string.IsNullOrEmpty(laserInterface.ToString())) {
                                pcdmisProcess.Arguments = "/f /laser:" + laserInterface.ToString().ToUpper();
                            } else {
                                return pcdApp;
                            }
                            break;
                        case "portablelaser":
                            if (!string.IsNullOrEmpty(portLaserInterface.ToString())) {
                                // The enum name is split at '_': the first part becomes the
                                // portable interface and the second part the laser interface, e.g.
                                // ROMERRDS_CMS gives "/portable:ROMERRDS /laser:CMS".
                                pcdmisProcess.Arguments = "/f /portable:" + portLaserInterface.ToString().Split('_')[0].ToUpper() +
                                                          " /laser:" + portLaserInterface.ToString().Split('_')[1].ToUpper();
                            } else {
                                return pcdApp;
                            }
                            break;
                    }

                    Process.Start(pcdmisProcess);

                    if (strOpeningMode.ToString().ToLower() == "offline") {
                        // Fixed waits give the application time to start and register itself
                        // before it is looked up through COM.
                        Thread.Sleep(13000);
                    } else {
                        Thread.Sleep(15000);
                    }
                }

                return this.GetPCDApp();
            } catch (Exception) {
                return null;
            }
        }

        /// <summary>
        /// Determine whether the specified environment is running in a privileged environment (i.e. administrator)
        /// </summary>
        /// <returns>True, if the specified context is privileged; otherwise, False</returns>
        public bool IsAdministrator() {
            System.Security.Principal.WindowsIdentity identity = System.Security.Principal.WindowsIdentity.GetCurrent();
            System.Security.Principal.WindowsPrincipal principal = new System.Security.Principal.WindowsPrincipal(identity);
            return principal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator);
        }

        /// <summary>
        /// verifyPCDMISClosed: This will insure PCDMIS is closed prior to returning to the calling method of the utility.
        /// </summary>
        public void VerifyPCDMISClosed() {
            var processName = "PCDLRN";

            Process[] localByName = Process.GetProcessesByName(processName);
            if (localByName.Length != 0) {
                // Wait for PcDmis to close on its own
                Thread.Sleep(30 * 100);
            } else {
                return; // PcDmis closed
            }

            localByName = Process.GetProcessesByName(processName);
            if (localByName.Length != 0) {
                // 50 * 100 = 5000 ms second wait, so about 8 seconds in all before processes are
                // killed.
                Thread.Sleep(50 * 100);
            } else {
                return; // PcDmis closed
            }

            // Failed to exit, kill it...
            localByName = Process.GetProcessesByName(processName);
            if (localByName.Length > 0) {
                for (int i = 0; i < localByName.Length; i++) {
                    // WaitForExit blocks until each killed process has actually ended, so the
                    // method only returns once none remain.
                    localByName[i].Kill();
                    localByName[i].WaitForExit();
                }
            }
        }

        /// <summary>
        /// MakeEditWindowVisible: This will insure PCDMIS Edit Window is visible.
        /// </summary>
        /// <param name="prg"></param>
        public void MakeEditWindowVisible(PCDLRN.PartProgram prg) {
            if (prg != null) {
                prg.EditWindow.Visible = true;
                Thread.Sleep(800); // Without this the edit window does not properly refresh for comparison.
            }
        }

        /// <summary>
        /// KillCrashDump is a helper method to kill Crash Dump
        /// </summary>
        public void KillCrashDump() {
            Process[] p = Process.GetProcesses();
            foreach (Process clsProcess in p) {
                // Exact name match, unlike the Contains match used for the measuring application.
                if (clsProcess.ProcessName.Equals("CrashSender1403")) {
                    clsProcess.Kill();
                }
            }
        }

        /// <summary>
        /// This method will wait a specified amount of time. 
        /// </summary>
        /// <param name="millisecondsTimeout"></param>
        public void WaitTime(int millisecondsTimeout) {
            Thread.Sleep(millisecondsTimeout);
        }

        #region SearchOrder
        //this is the registry key that holds the Search Order Registry value
        private string SectionName = "Option";
        private string SearchOrderEntryName = "SearchOrder";
        //this is the registry key that holds the Probe Path Registry value
        private string LoadProbeUserSearchDirectoryEntryName = "LoadProbeUserSearchDirectory";
        //this holds the search order
        private SeachOrderOptions globalSearchOrder;
        //this holds the save of the search order
        private SeachOrderOptions saveGlobalSearchOrder;
        //this holds the saved Load Probe User Search Directory Entry Name
        private string saveLoadProbeUserSearchDirectoryEntryName;
        //This defines which fields are related to probe file search (mask)
        private SeachOrderOptions probeMask = SeachOrderOptions.SearchProbeInCurrentFolder | SeachOrderOptions.SearchProbeInUserSpecifiedFolder | SeachOrderOptions.SearchProbeInCurrentFolderFirst;

        #endregion

        /// <summary>
        /// Reads the search order from the registry.
        /// </summary>
        /// <param name="pcdApp"></param>
        /// <returns></returns>
        public static int getSearchOrder(PCDLRN.Application pcdApp) {
            // 146 = 2 | 16 | 128, the user-specified-folder bits, used when the value is absent;
            // this differs from the 73 default in the overload method.
            return pcdApp.GetRegistryInt("Option", "SearchOrder", 146);
        }

        /// <summary>
        /// Determines whether the search order is enabled for the user defined specific probe folder.
        /// </summary>
        /// <param name="searchOrder">Previously calculated search order.</param>
        private static bool searchSpecificProbeFolderEnabled(int searchOrder) {
            // Tests bit 16; e.g. 146 & 16 = 16, shifted right by 4 gives 1, so it is enabled.
            return (((searchOrder = searchOrder & 16) >> 4) == 1);
        }

        /// <summary>
        /// Determines whether the search order is enabled for the current directory probe folder.
        /// </summary>
        /// <param name="searchOrder">Previously calculated search order.</param>
        private static bool searchCurrentDirectoryEnabled(int searchOrder) {
            return (((searchOrder = searchOrder & 8) >> 3) == 1);
        }    
        
        /// <summary>
        /// Determines whether the search order is enabled for the current directory first probe folder.
        /// </summary>
        /// <param name="searchOrder">Previously calculated search order.</param>        
        private static bool searchCurrentDirectoryFirstEnabled(int searchOrder) {
            return (((searchOrder = searchOrder & 32) >> 5) == 1);
        }

        /// <summary>
        /// If there is a probe name in the list or the pcdApp is available, it will be used to determine if the file exists.
        /// </summary>
        /// <param name="pcdApp"></param>
        /// <param name="validProbeList"></param>
        /// <param name="probeFileName"></param>
        /// <returns></returns>
        public static bool doesProbeFileExists(PCDLRN.Application pcdApp, List<string> validProbeList, string probeFileName) {
            // validProbeList must not be null; with an empty list and no application the answer is
            // false.
            if (pcdApp == null && validProbeList.Count <= 0) {
                return false;
            }

            if (validProbeList.Count > 0) {
                // The list takes priority over the application; the name is lower-cased, so the
                // list must hold lower-case names.
                return validProbeList.Contains(probeFileName.ToLower());
            } else {
                return pcdApp.DoesProbeExist(probeFileName);
            }
        }
    
        /// <summary>
        /// This method retrieves the PcDmis extracted folder path from the registry. It returns the "documents" folder if null or empty
        /// </summary>
        /// <param name="pcdApp"></param>
        /// <returns></returns>
        
        public static string getDefaultMeasurementRoutineFolder(PCDLRN.Application pcdApp) {
            // The documents folder is used both as the registry default and when the stored value
            // is empty.
            var path = pcdApp.GetRegistryString("Option", "DefaultPartProgram", pcdApp.GetSystemDocuments(true));
            if (String.IsNullOrEmpty(path))
                path = pcdApp.GetSystemDocuments(true);
            return path;
        }

        /// <summary>
        /// This method retrieves the PcDmis extracted folder path from the registry. It returns an empty string if not set.
        /// </summary>
        /// <param name="pcdApp"></param>
        /// <returns></returns>
        public static string getSpecifiedProbeFolder(PCDLRN.Application pcdApp) {
            // Reads from "USER_Option", while the overload methods write to "Option".
            return pcdApp.GetRegistryString("USER_Option", "LoadProbeUserSearchDirectory", "");
        }

        /// <summary>
        /// Uses all relevant PcDmis recent values to find all the probe name possibilities. 
        /// </summary>
        /// <param name="pcdApp"></param>
        /// <returns></returns>
        public static List<string> getProbeNames(PCDLRN.Application pcdApp) {
            var probeNames = new List<string>();

            // get the global search order
            var searchOrder = getSearchOrder(pcdApp);

            // The user folder is searched before the default routine folder; names found in both
            // are kept once, in first-seen order.
            if (searchSpecificProbeFolderEnabled(searchOrder)) {
                var path = getSpecifiedProbeFolder(pcdApp);

                // Falls back to the documents folder when no probe folder is stored.
                if (string.IsNullOrEmpty(path)) {
                    path = pcdApp.GetSystemDocuments(true);
                }

                foreach (var probeName in FileService.GetFileNames(path, "prb", true)) {
                    if (!probeNames.Contains(probeName)) {
                        probeNames.Add(probeName);
                    }
                }
            }

            if (searchCurrentDirectoryEnabled(searchOrder)) {
                var path = getDefaultMeasurementRoutineFolder(pcdApp);

                foreach (var probeName in FileService.GetFileNames(path, "prb", true)) {
                    if (!probeNames.Contains(probeName)) {
                        probeNames.Add(probeName);
                    }
                }
            }

            return probeNames;
        }
    }
}
