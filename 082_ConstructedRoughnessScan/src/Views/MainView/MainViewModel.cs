/*
 * Holds the editing state of a constructed roughness scan command and moves it between the command
 * and the form. readFromCommand fills the properties from the command. The user then picks a data
 * source: a measured scan by reference name, or a data file via readFile. The loaded scan points
 * drive estimateScan, which selects the nearest standard roughness setting, and saveToCommand and
 * updateMeasuredValues write the results back. Properties keep their values through the base view
 * model's Get and Set, and several setters do follow-up work only when Set returns true.
 */
using ConstructedRoughnessScan.Behaviors;
using ConstructedRoughnessScan.Models;
using ConstructedRoughnessScan.Properties;
using ConstructedRoughnessScan.Services;
using ConstructedRoughnessScan.Views.MainView.Commands;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using RoughnessClassLibrary.Models;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Windows;
using CytaVik.CustomCommands;
using CytaVik.Toolkit.MathTools;

namespace ConstructedRoughnessScan.Views.MainView
{
    public partial class MainViewModel : NotifyPropertyViewModel
    {
        /// <summary>
        /// Id of command being displayed in the ui (editted)
        /// </summary>
        public string ID
        {
            get
            {
                return Get<string>();
            }
            set
            {
                // The ID is stored upper-case, matching the upper-cased text that the ID
                // validation rule looks up in ExistingCommmandsId; null stays null.
                value = value?.ToUpper();
                Set(value);
            }
        }

        /// <summary>
        /// RoughnessMeasurementSetting to save to command is UseCustomRoughnessSetting is true
        /// </summary>
        public RoughnessSetting RoughnessMeasurementSetting
        {
            get
            {
                return Get<RoughnessSetting>();
            }
            set
            {
                Set(value);
            }
        }

        public bool IsInUnitInch
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                Set(value);
            }
        }

        /// <summary>
        /// Referencable scan names for source data
        /// </summary>
        public ObservableCollection<string> ScanNames
        {
            get
            {
                return Get<ObservableCollection<string>>();
            }
            set
            {
                Set(value);
            }
        }
        /// <summary>
        /// Resolves scan names, source info and scan points for the chosen source. The
        /// ReferenceName and DataSourceType setters and the loading methods all go through it.
        /// </summary>
        private RoughnessScanPathManager scanPathManager;

        /// <summary>
        /// Name of selected scan entities in the current display
        /// </summary>
        public string ReferenceName
        {
            get
            {
                return Get<string>();
            }
            set
            {
                // The path manager is told of every change, including an empty name. Scan points
                // are fetched and a standard estimated only for a non-empty name, which needs
                // RoughnessSettingsList to be set already.
                if (Set(value))
                {
                    scanPathManager.updateSourceInfo(value);
                    if (!string.IsNullOrEmpty(value))
                    {
                        scanPoints = scanPathManager.getScanPoints();
                        estimateScan();
                    }
                }
            }
        }

        public RoughnessStandard LookupTable
        {
            get
            {
                return Get<RoughnessStandard>();
            }
            set
            {
                Set(value);
            }
        }

        public RoughnessParameterSet ParameterSet
        {
            get
            {
                return Get<RoughnessParameterSet>();
            }
            set
            {
                Set(value);
            }
        }

        public List<RoughnessSetting> RoughnessSettingsList
        {
            get
            {
                return Get<List<RoughnessSetting>>();
            }
            set
            {
                Set(value);
            }
        }

        public RoughnessSetting SelectedRoughnessSetting
        {
            get
            {
                return Get<RoughnessSetting>();
            }
            set
            {
                if (!Set(value))
                {
                    return;
                }

                // A chosen standard is copied into the working setting; clearing the selection
                // restores the command's own values instead. The 1000 and 1e6 factors turn mm into
                // µm and inch into µin, e.g. a PointDistance of 0.0005 mm shows as 0.5.
                if (value != null)
                {
                    RoughnessMeasurementSetting.copyFrom(value);
                }
                else
                {
                    RoughnessMeasurementSetting.LambdaC = OwnerCommand.LambdaC;
                    RoughnessMeasurementSetting.LambdaS = IsInUnitInch ? (OwnerCommand.LambdaS * 1e6) : (OwnerCommand.LambdaS * 1000.0);
                    RoughnessMeasurementSetting.Ln = OwnerCommand.Ln;
                    RoughnessMeasurementSetting.Lt = OwnerCommand.Lt;
                    RoughnessMeasurementSetting.PointDistance = IsInUnitInch ? (OwnerCommand.PointDistance * 1e6) : (OwnerCommand.PointDistance * 1000.0);
                    RoughnessMeasurementSetting.NumberOfSections = OwnerCommand.NumberOfSections;
                    RoughnessMeasurementSetting.PreTravel = OwnerCommand.PreTravel;
                    RoughnessMeasurementSetting.PostTravel = OwnerCommand.PostTravel;
                    // Sync is derived rather than stored: it is true only when the command's
                    // pre-travel and post-travel are equal.
                    RoughnessMeasurementSetting.SyncPreAndPostTravel = OwnerCommand.PostTravel == OwnerCommand.PreTravel;
                }
            }
        }

        public bool UseCustomRoughnessSetting
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                if (!Set(value))
                {
                    return;
                }

                // Switching custom mode off discards edits to the working setting. It is reloaded
                // from the selected standard or, with none selected, from the command. Switching
                // custom mode on keeps the current values for editing.
                if (!value && RoughnessMeasurementSetting != null)
                {
                    if (SelectedRoughnessSetting != null)
                    {
                        RoughnessMeasurementSetting.copyFrom(SelectedRoughnessSetting);
                    }
                    else
                    {
                        RoughnessMeasurementSetting.LambdaC = OwnerCommand.LambdaC;
                        RoughnessMeasurementSetting.LambdaS = IsInUnitInch ? (OwnerCommand.LambdaS * 1e6) : (OwnerCommand.LambdaS * 1000.0);
                        RoughnessMeasurementSetting.Ln = OwnerCommand.Ln;
                        RoughnessMeasurementSetting.Lt = OwnerCommand.Lt;
                        RoughnessMeasurementSetting.PointDistance = IsInUnitInch ? (OwnerCommand.PointDistance * 1e6) : (OwnerCommand.PointDistance * 1000.0);
                        RoughnessMeasurementSetting.NumberOfSections = OwnerCommand.NumberOfSections;
                        RoughnessMeasurementSetting.PreTravel = OwnerCommand.PreTravel;
                        RoughnessMeasurementSetting.PostTravel = OwnerCommand.PostTravel;
                        RoughnessMeasurementSetting.SyncPreAndPostTravel = OwnerCommand.PostTravel == OwnerCommand.PreTravel;
                    }
                }
            }
        }

        public bool IsEdit
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                Set(value);
            }
        }

        public int DisplayPrecision
        {
            get
            {
                return Get<int>();
            }
            set
            {
                Set(value);
            }
        }

        public HelpTopicClass HelpTopic
        {
            get
            {
                return Get<HelpTopicClass>();
            }
            set
            {
                Set(value);
            }
        }

        /// <summary>
        /// Reference measured values from
        /// </summary>
        public DataSourceTypeEnum DataSourceType
        {
            get
            {
                return Get<DataSourceTypeEnum>();
            }
            set
            {
                // A new source type clears the source info and replaces ScanNames with the names
                // the path manager returns for that type.
                if (Set(value))
                {
                    ScanNames = scanPathManager.updateSource(string.Empty, value).ToObservableStringCollection();
                }
            }
        }

        public string FilePath
        {
            get
            {
                return Get<string>();
            }
            set
            {
                Set(value);
            }
        }
    }

    public partial class MainViewModel
    {
        /// <summary>
        /// readFile and the ReferenceName setter fill these points; estimateScan, verifyScanData
        /// and updateMeasuredValues read them.
        /// </summary>
        private List<VectorPoint> scanPoints = new List<VectorPoint>();
        /// <summary>
        /// Only readFile writes this, so for a measured source it keeps the type of the last file
        /// read, or its default.
        /// </summary>
        private InputFileTypeEnum inputFileType;

        public MainView MainWindow { get; set; }

        public CytaVik.CustomCommands.ConstructedRoughnessScan OwnerCommand { get; }

        /// <summary>
        /// OpenDataFile Command
        /// </summary>
        public IRelayCommand OpenDataFileCommand { get; set; }

        /// <summary>
        /// List of command ids used for verification when editting an instance of the command
        /// </summary>
        public readonly List<string> ExistingCommmandsId = new List<string>();

        public MainViewModel(CytaVik.CustomCommands.ConstructedRoughnessScan command)
        {
            OwnerCommand = command;
            HelpTopic = new HelpTopicClass()
            {
                Topic = 91040,
                HelpManager = OwnerCommand.CommandManager.PartProgramManager.HelpManager
            };

            // The path manager is built before ReferenceName is assigned, because that setter
            // calls it.
            scanPathManager = new RoughnessScanPathManager(OwnerCommand);
            ScanNames = new ObservableCollection<string>();
            ReferenceName = string.Empty;

            OpenDataFileCommand = new Commands.OpenDataFileCommand().Wire(this);
            
            // readFromCommand later replaces this starting value with the part program's display
            // precision.
            DisplayPrecision = 6;     // 6 significant figures

            OwnerCommand = command; 
            // The working setting must exist before SelectedRoughnessSetting or
            // UseCustomRoughnessSetting change, because both setters write into it.
            RoughnessMeasurementSetting = new RoughnessSetting();
            IsInUnitInch = command.isPartProgramInUnitInch();
            // readFromCommand takes this table's metric or English parameter set, chosen by
            // IsInUnitInch, as the list of standards.
            LookupTable = LookupTableService.CreateLookupTable(LookupTableService.RoughnessStandardEnum.ISO_4288);
        }

        public void CheckInEditMode()
        {
            // IsEdit stays false when there is no command; otherwise it mirrors the command's edit
            // mode.
            IsEdit = false;

            if (OwnerCommand != null)
            {
                IsEdit = OwnerCommand.isInEditMode();
            }
        }

        public void updateScanNames()
        {
            // The collection is refilled in place, so ScanNames keeps the same instance.
            ScanNames.Clear();
            foreach (string name in scanPathManager.getScanNames())
            {
                ScanNames.Add(name); 
            }

            if (!OwnerCommand.isInEditMode() && ScanNames.Count > 0)
            {
                // The first scan is selected when scan names exist. In edit mode the stored
                // reference name is kept instead of the first scan.
                ReferenceName = ScanNames[0];
            }
        }

        public void readFromCommand()
        {
            if (OwnerCommand == null) { return; }

            DisplayPrecision = OwnerCommand.CommandManager.PartProgramManager.CurrentSettings.DisplayPrecision;

            ID = OwnerCommand.ID;
            // ParameterSet.RoughnessSettings and RoughnessSettingsList are the same list for the
            // current unit system, and the stored SelectedIndexOfStandard indexes it.
            ParameterSet = IsInUnitInch ? LookupTable?.ParameterSetInEnglishSystem : LookupTable?.ParameterSetInMetricSystem;

            if (LookupTable != null)
            {
                RoughnessSettingsList = IsInUnitInch ? LookupTable.ParameterSetInEnglishSystem.RoughnessSettings : LookupTable.ParameterSetInMetricSystem.RoughnessSettings;
            }

            // Setting the source type first refreshes ScanNames. For a measured source, the
            // reference name assigned next fetches its points and runs estimateScan, which needs
            // the settings list from above. A data file's path is only recorded here; the file is
            // not read.
            DataSourceType = OwnerCommand.DataSourceType;
            if (DataSourceType == DataSourceTypeEnum.DataFile)
            {
                FilePath = OwnerCommand.DataSourceInfo;
            }
            else if (DataSourceType == DataSourceTypeEnum.Measured)
            {
                ReferenceName = OwnerCommand.DataSourceInfo;
            }

            // Values stored on the command override the estimate. The saved standard index is
            // applied when in range (saveToCommand writes -1 when nothing was selected), then the
            // custom flag is set, and in custom mode the stored values overwrite the working
            // setting.
            if (ParameterSet != null && 
                OwnerCommand.SelectedIndexOfStandard >= 0 && 
                OwnerCommand.SelectedIndexOfStandard < ParameterSet.RoughnessSettings.Count)
            {
                SelectedRoughnessSetting = ParameterSet.RoughnessSettings[OwnerCommand.SelectedIndexOfStandard];
            }

            UseCustomRoughnessSetting = OwnerCommand.UseCustomRoughnessSetting;
            if (UseCustomRoughnessSetting)
            {
                RoughnessMeasurementSetting.LambdaC = OwnerCommand.LambdaC;
                RoughnessMeasurementSetting.LambdaS = IsInUnitInch ? (OwnerCommand.LambdaS * 1e6) : (OwnerCommand.LambdaS * 1000.0);
                RoughnessMeasurementSetting.Ln = OwnerCommand.Ln;
                RoughnessMeasurementSetting.Lt = OwnerCommand.Lt;
                RoughnessMeasurementSetting.PointDistance = IsInUnitInch ? (OwnerCommand.PointDistance * 1e6) : (OwnerCommand.PointDistance * 1000.0);
                RoughnessMeasurementSetting.NumberOfSections = OwnerCommand.NumberOfSections;
                RoughnessMeasurementSetting.PreTravel = OwnerCommand.PreTravel;
                RoughnessMeasurementSetting.PostTravel = OwnerCommand.PostTravel;
            }
        }

        public bool verifyScanData()
        {
            // Only a measured scan or a vector point file is checked; other data file types pass
            // unchecked. The check uses the selected standard's Lt and point count.
            if (DataSourceType != DataSourceTypeEnum.Measured && inputFileType != InputFileTypeEnum.VectorPointValues)
            {
                return true;
            }
            return OwnerCommand.verifyScanData(scanPoints, SelectedRoughnessSetting.Lt, SelectedRoughnessSetting.pointCount());
        }

        public void updateMeasuredValues()
        {
            // For other data file types, the command receives the points directly. Measured scans
            // and vector point files are first turned into deviation magnitudes over Lt at the
            // selected point distance, scaled back from µm or µin, e.g. 0.5 / 1000 = 0.0005 mm.
            if (DataSourceType == DataSourceTypeEnum.DataFile && inputFileType != InputFileTypeEnum.VectorPointValues)
            {
                OwnerCommand.updateMeasuredValuesFromVectorPoints(scanPoints);
            }
            else
            {
                List<double> magnitudes = scanPathManager.calculateMeasuredValues(scanPoints, SelectedRoughnessSetting.Lt, IsInUnitInch ? (SelectedRoughnessSetting.PointDistance / 1e6) : (SelectedRoughnessSetting.PointDistance / 1000.0));
                OwnerCommand.updateMeasuredValuesFromDeviations(magnitudes);
            }
        }

        public void saveToCommand()
        {
            if (OwnerCommand == null) { return; }

            OwnerCommand.ID = ID;
            // IndexOf gives -1 when no standard is selected, and readFromCommand's range check
            // then skips it.
            OwnerCommand.SelectedIndexOfStandard = ParameterSet.RoughnessSettings.IndexOf(SelectedRoughnessSetting);
            OwnerCommand.UseCustomRoughnessSetting = UseCustomRoughnessSetting;
            OwnerCommand.LambdaC = RoughnessMeasurementSetting.LambdaC;
            // This reverses the display scaling: 0.5 µm × 0.001 stores 0.0005 mm, and a µin value
            // × 1e-6 stores inch.
            OwnerCommand.LambdaS = IsInUnitInch ? (RoughnessMeasurementSetting.LambdaS * 1E-6) : (RoughnessMeasurementSetting.LambdaS * 0.001);
            OwnerCommand.Ln = RoughnessMeasurementSetting.Ln;
            OwnerCommand.Lt = RoughnessMeasurementSetting.Lt; 
            OwnerCommand.PointDistance = IsInUnitInch ? (RoughnessMeasurementSetting.PointDistance * 1E-6) : (RoughnessMeasurementSetting.PointDistance * 0.001);
            OwnerCommand.NumberOfSections = RoughnessMeasurementSetting.NumberOfSections;
            OwnerCommand.PreTravel = RoughnessMeasurementSetting.PreTravel;
            OwnerCommand.PostTravel = RoughnessMeasurementSetting.PostTravel;

            // Any source other than Measured gets the data file label, and the label is stored
            // upper-case.
            OwnerCommand.DataSource = DataSourceType == DataSourceTypeEnum.Measured ? Resources.DataSourceScan : Resources.DataSourceDataFile;
            OwnerCommand.DataSource = OwnerCommand.DataSource.ToUpper();

            // DataSourceInfo holds the file path or the scan reference name, which is what
            // readFromCommand reads back.
            if (DataSourceType == DataSourceTypeEnum.DataFile)
            {
                OwnerCommand.DataSourceInfo = FilePath;
            }
            else if (DataSourceType == DataSourceTypeEnum.Measured)
            {
                OwnerCommand.DataSourceInfo = ReferenceName;
            }
        }

        public void readFile(string fullFilePath)
        {
            FilePath = fullFilePath;
            // The path manager needs the path and the current source type before readFile runs.
            // The returned pair gives the points and the detected file type, and the estimate uses
            // both.
            scanPathManager.updateSource(fullFilePath, DataSourceType);

            Tuple<List<VectorPoint>, InputFileTypeEnum> dataFile = scanPathManager.readFile();
            scanPoints = dataFile.Item1;
            inputFileType = dataFile.Item2;
            estimateScan();
        }
    }

    /// <summary>
    /// Internal logics
    /// </summary>
    public partial class MainViewModel
    {
        private void estimateScan()
        {
            if(scanPoints?.Count <= 0) { return; }

            // Clearing the flag and the selection first reloads the working setting from the
            // command, so an earlier estimate leaves nothing behind.
            UseCustomRoughnessSetting = false;
            SelectedRoughnessSetting = null;
            int i = -1;
            // Both starting bests lie far above the expected differences. The strict comparisons
            // below keep the earliest of tied settings.
            int minDifference = 1000000000;

            double previousLength = 1.0E6;
            double measuredLn = 0.0;
            if (inputFileType == InputFileTypeEnum.VectorPointValues)
            {
                // vector point data file does not have lt/pt info, use ln
                VectorPoint firstPoint = scanPoints[0];
                VectorPoint lastPoint = scanPoints[scanPoints.Count - 1];
                // The straight-line distance between the first and last point serves as the
                // measured length.
                measuredLn = firstPoint.getPoint().DistanceTo(lastPoint.getPoint());
            }

            for (int j = 0; j < RoughnessSettingsList.Count; j++)
            {
                RoughnessSetting s = RoughnessSettingsList[j];
                // Non-vector files match by point count and stop at an exact count. Vector files
                // match by how close the length is to each setting's Ln. Example: 4000 points
                // against settings of 1500 and 4800 points picks 4800 (diff 800 versus 2500).
                if (inputFileType != InputFileTypeEnum.VectorPointValues)
                {
                    var diff = Math.Abs(scanPoints.Count - s.pointCount());
                    if (minDifference > diff)
                    {
                        minDifference = diff;
                        i = j;
                        if(minDifference == 0) { break; }
                    }
                }
                else if(inputFileType == InputFileTypeEnum.VectorPointValues)
                {
                    var diff = Math.Abs(measuredLn - s.Ln);
                    if (previousLength > diff)
                    {
                        previousLength = diff;
                        i = j;
                        if (previousLength == 0.0) { break; }
                    }
                }
            }

            RoughnessSetting currentStd = RoughnessSettingsList[i];
            if (inputFileType == InputFileTypeEnum.VectorPointValues)
            {
                // If the length is nearer Lt + LambdaC than Lt, the chosen list entry itself gets
                // PreTravel 2 and synced travel, and custom mode is turned on. Example: Lt 4.8,
                // LambdaC 0.8, length 5.5 is 0.7 from Lt but 0.1 from 5.6.
                double full_Ln = currentStd.Lt + currentStd.LambdaC;
                if (Math.Abs(measuredLn - currentStd.Lt) > Math.Abs(measuredLn - full_Ln))
                {
                    currentStd.PreTravel = 2;
                    currentStd.SyncPreAndPostTravel = true;
                    UseCustomRoughnessSetting = true;
                }
            }

            // Assigning the selection last copies the entry, including any travel changes, into
            // the working setting.
            SelectedRoughnessSetting = currentStd;
        }
    }
}
