/*
 * Declares the dispatcher contract: starting a PC-DMIS part program with an optional deployment
 * name and visibility, choosing a probe, importing metil and analysis input, closing or saving,
 * and appending Element commands to the end of the measurement routine.
 */
using System;
using System.Collections.Generic;
using System.IO;
using PCDLRN;
using PcDmisDispatcher.SharedUtilities;
using PcDmisDispatcher.Features;
using BelleZa.SdcSchema.lanrefen.metr.analysis.v1_0_0;

namespace PcDmisDispatcher
{
    public interface IMainDispatcher
    {
        bool InitializePcDmisPartProgram(bool isVisible);
        bool InitializePcDmisPartProgram(String deployName, bool isVisible);
        bool InitProbe(string probeName);

        void Dispose();
        void QuitApplication();
        void QuitPartProgram();
        void SaveAndQuitPartProgram();

        bool ImportFromFile(string fileName, string metilStream, string analysisStream);
        bool ImportAnalysisFromFile(SdcAnalysisDocument analysisDocument, string analysisStream);

        bool ImportMetilAndAnalysisFromFile(String fileName, String analysisStream);

        String Probe { get; set; }
        Dictionary<string, string> ProbeList { get; set; }
        bool DispatchingInProgress { get; set; }
        String DeploymentFileName { get; set; }
        CommonSharedUtilities Utilities { get; set; }

        DirectoryInfo RootDir { get; set; }

        /// <summary>
        /// The single-element overload returns the PCDLRN Command it produced, while the list
        /// overload returns nothing and takes a status message format.
        /// </summary>
        Command AddToTheEndOfMeasurementRoutine(Element command);
        void AddToTheEndOfMeasurementRoutine(List<Element> commands, string statusMessageFormat);
    }
}
