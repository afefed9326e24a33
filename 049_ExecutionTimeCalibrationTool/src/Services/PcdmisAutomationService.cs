/*
 * Wraps calls into the PCDLRN automation objects to start the application, read its option values
 * from the registry, list probe files and check a probe's tip shank vectors. GetProbeNames reads
 * the search-order flags and lists .prb files from the chosen folders through FileService, keeping
 * one entry per name regardless of case. VerifyProbeFile builds on GetTipShankIJK, which unpacks
 * the flat array that the part program returns. Both run on thread-pool tasks so that a caller can
 * await them.
 */
using ExecutionTimeCalibrationTool.Models;
using PCDLRN;
using PCDLRN.OpFields;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;

namespace ExecutionTimeCalibrationTool.Services
{
    public static class PcdmisAutomationService
    {
        public static Application ConnectToPcdmis()
        {
            try
            {
                // If the ProgID is not registered, the type is null and CreateInstance throws, so
                // the catch shows the message and null is returned; callers must handle a null
                // application.
                Type type = Type.GetTypeFromProgID("PCDLRN.Application");
                Application retApp = Activator.CreateInstance(type) as Application;
                if (retApp != null)
                    retApp.Visible = true;
                return retApp;
            }
            catch (Exception ex)
            {
                System.Windows.Forms.MessageBox.Show(ex.Message);
            }
            return null;
        }

        public static void SetCalibrationMode(PartProgram prg, Boolean flag)
        {
            prg.ExecutionTimeCalibrationMode = flag;
        }

        private static Boolean SearchSpecificProbeFolderEnabled(int searchOrder)
        {
            // Each helper isolates one bit of the search-order flags: 0x10 is bit 4 here, 0x08 is
            // bit 3 and 0x20 is bit 5 below, and the shift leaves 0 or 1.
            searchOrder = (searchOrder & 0x00000010) >> 4;
            return searchOrder == 1;
        }

        private static Boolean SearchCurrentDirectoryEnabled(int searchOrder)
        {
            searchOrder = (searchOrder & 0x00000008) >> 3;
            return searchOrder == 1;
        }

        private static Boolean SearchCurrentDirectoryFirstEnabled(int searchOrder)
        {
            searchOrder = (searchOrder & 0x00000020) >> 5;
            return searchOrder == 1;
        }

        public static int GetSearchOrder(Application pcdApp)
        {
            // When the value is missing, the default 0x92 is used. In binary this is 1001 0010,
            // which has bit 4 set and bits 3 and 5 clear, so only the specific probe folder is
            // searched.
            return pcdApp.GetRegistryInt("Option", "SearchOrder", 0x00000092);
        }

        public static String GetDefaultMeasurementRoutineFolder(Application pcdApp)
        {
            // The system documents folder serves both as the registry default and as the fallback
            // when the stored value is empty.
            String retVal = pcdApp.GetRegistryString("Option", "DefaultPartProgram", pcdApp.GetSystemDocuments(true));
            if (String.IsNullOrEmpty(retVal))
                retVal = pcdApp.GetSystemDocuments(true);
            return retVal;
        }

        public static String GetSpecifiedProbeFolder(Application pcdApp)
        {
            String probeUserSearchPath = pcdApp.GetRegistryString("Option", "LoadProbeUserSearchDirectory", "");
            return probeUserSearchPath;
        }

        public static List<String> GetProbeNames(Application pcdApp)
        {
            List<String> retVal = new List<string>();
            int searchOrder = GetSearchOrder(pcdApp);
            // The specific folder is searched first and then the default routine folder, so on a
            // clash the first spelling found is kept, and list order follows folder order.
            if (SearchSpecificProbeFolderEnabled(searchOrder))
            {
                String specifiedProbeFolder = GetSpecifiedProbeFolder(pcdApp);
                if (String.IsNullOrEmpty(specifiedProbeFolder))
                    specifiedProbeFolder = pcdApp.GetSystemDocuments(true);

                foreach (String probeName in FileService.GetFileNames(specifiedProbeFolder, "prb", true))
                {
                    if (!retVal.Contains(probeName, new StringCaseInSensitiveComparer()))
                    {
                        retVal.Add(probeName);
                    }
                }
            }

            if (SearchCurrentDirectoryEnabled(searchOrder))
            {
                String defaultMeasurementFolder = 
                    GetDefaultMeasurementRoutineFolder(pcdApp);
                foreach (String probeName in FileService.GetFileNames(defaultMeasurementFolder, "prb", true))
                {
                    if (!retVal.Contains(probeName, new StringCaseInSensitiveComparer()))
                    {
                        retVal.Add(probeName);
                    }
                }
            }
            return retVal;
        }

        public static double ConvertToPercentageValue(double speed, double topSpeed)
        {
            // For example, a speed of 50 with a top speed of 200 gives 25, while a top speed of 0
            // gives infinity or NaN rather than an exception.
            return (speed / topSpeed) * 100.0;
        }

        public static Boolean UseAbsoluteSpeeds(Application pcdApp)
        {
            return pcdApp.GetRegistryBool("Option", "AbsoluteSpeeds", true);
        }

        public static Double GetTopSpeed(Application pcdApp)
        {
            return pcdApp.GetRegistryDouble("Option", "TopSpeed", 100.0);
        }

        public static bool IsAnalogProbe(PartProgram prg, string probeFile)
        {
            return prg.IsProbeAnalogByName(probeFile);
        }

        public static async Task<List<(Vector, Boolean)>> GetTipShankIJK(PartProgram prg, string probeFile)
        {
            return await Task.Run(() =>
            {
                List<(Vector, Boolean)> shankIJKList = new List<(Vector, bool)>();
                // The result is a flat array in groups of four, holding I, J and K of one shank
                // followed by a flag, so a length of 8 gives two entries. The flag counts as true
                // only when it equals 1.
                dynamic res = prg.GetAllTipShankVectors(probeFile);

                int k = 0;
                while (k < res.Length)
                {
                    Vector shankIJK = new Vector(res[k], res[k + 1], res[k + 2]);

                    Boolean a4IsFromTipDef = res[k + 3] == 1;

                    shankIJKList.Add((shankIJK, a4IsFromTipDef));
                    k += 4;
                }
                return shankIJKList;
            });
        }

        public static async Task<Boolean> VerifyProbeFile(PartProgram prg, String probeFile,
        List<Vector> validTipShankijk, 
        Boolean useToolChanger, String toolChangerProbeFile, 
        double angleTolerance
        )
        {
            return await Task.Run(async () =>
            {
                List<(Vector, Boolean)> shankIJKList = await PcdmisAutomationService.GetTipShankIJK(
                    prg, probeFile);
                foreach(Vector vec in validTipShankijk)
                {
                    // Every required vector must match some shank within angleTolerance, meaning
                    // CompareTo returns 0, and that shank's flag must be set. An empty required
                    // list passes this stage.
                    Boolean found = shankIJKList.Any(item => vec.CompareTo(item.Item1, angleTolerance) == 0);
                    Boolean analogTabEnabled = false;
                    if (found)
                    {
                        // Find takes the first matching shank, so its flag decides the result even
                        // if a later match has the flag set.
                        analogTabEnabled = shankIJKList.Find(item => vec.CompareTo(item.Item1, angleTolerance) == 0).Item2;
                    }

                    if(!found || !analogTabEnabled)
                        return false;
                }
                // With a tool changer, its probe file must also yield at least one shank whose
                // flag is set.
                if (useToolChanger)
                {
                    shankIJKList = await PcdmisAutomationService.GetTipShankIJK(prg, toolChangerProbeFile);
                    if (shankIJKList.Count == 0 || !shankIJKList.Any(shankIJK => shankIJK.Item2))
                        return false;
                }

                return true;
            });
        }

        public static void RemoveTipCommand(PartProgram prg)
        {
            // The command collection is indexed from 1. Only the first SET_ACTIVE_TIP command is
            // removed, and the loop stops because the removal shifts the indices.
            for (int j = 1; j <= prg.Commands.Count; ++j)
            {
                Command cmd = prg.Commands.Item(j);
                if (cmd.Type == OBTYPE.SET_ACTIVE_TIP)
                {
                    cmd.Remove();
                    break;
                }
            }
        }
    }

    public class StringCaseInSensitiveComparer : IEqualityComparer<string>
    {
        public bool Equals(string x, string y)
        {
            // Lower-casing both sides makes the match case-insensitive, and GetHashCode lowers the
            // same way so that equal strings hash alike. A null argument throws.
            return x.ToLower().Equals(y.ToLower());
        }

        public int GetHashCode(string obj)
        {
            return obj.ToLower().GetHashCode();
        }
    }
}
