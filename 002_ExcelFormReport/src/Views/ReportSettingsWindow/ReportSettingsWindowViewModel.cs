using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using ExcelFormReport.Behaviors;
using ExcelFormReport.Models;
using ExcelFormReport.Views.ReportSettingsWindow.Commands;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;

namespace ExcelFormReport.Views.ReportSettingsWindow
{
    /// <summary>
    /// Configuration for File Name String
    /// </summary>
    public partial class ReportSettingsWindowViewModel : NotifyPropertyViewModel
    {
        /// <summary>
        /// Segment types with a numeric value below this are matched on type alone; types at or
        /// above it also need a matching KeyName.
        /// </summary>
        private const int FirstKeyedNameType = 6;

        /// <summary>
        /// This flag stays false until the constructor has finished, so the naming rule is not
        /// checked while the parts are first assigned.
        /// </summary>
        private bool isLoaded = false;


        #region Properties

        /// <summary>
        /// Gets or sets the output folder.
        /// </summary>
        /// <value>The output folder.</value>
        public string OutputFolder
        {
            get { return Get<string>(nameof(OutputFolder)); }
            set { Set(value, nameof(OutputFolder)); }
        }

        /// <summary>
        /// Gets or sets the type of the file.
        /// </summary>
        /// <value>The type of the file.</value>
        public int FileType
        {
            get { return Get<int>(nameof(FileType)); }
            set 
            { 
                // The follow-up runs only when Set reports a real change.
                if( Set(value, nameof(FileType)))
                {
                    // Each change of file type overwrites the user's control-frame choice: it
                    // becomes true for Xlsx and false for any other type.
                    this.UseControlFrameForRequirementOfFcfAndSizeCommand = value == (int) OutputFileTypeEnum.EXCEL;
                    // The sample name ends with the file type as an extension, so it must be
                    // refreshed.
                    RaisePropertyChanged(nameof(ExampleName));
                }

            }
        }

        /// <summary>
        /// Gets or sets the file name part1.
        /// </summary>
        /// <value>The file name part1.</value>
        public FileNameSegment NamePart1
        {
            get { return Get<FileNameSegment>(nameof(NamePart1)); }
            set
            {
                // The other four parts are raised as well so that every part combo box refreshes
                // after one of them changes.
                if(Set(value, nameof(NamePart1)))
                {
                    RaisePropertyChanged(nameof(NamePart2));
                    RaisePropertyChanged(nameof(NamePart3));
                    RaisePropertyChanged(nameof(NamePart4));
                    RaisePropertyChanged(nameof(NamePart5));
                    RaisePropertyChanged(nameof(ExampleName));
                    // Validation runs after the value is stored, so a failed check leaves the
                    // change in place and only reports the error through ValidatesOnExceptions.
                    ValidateNamingRule();
                }
            }
        }

        /// <summary>
        /// Gets or sets the file name part2.
        /// </summary>
        /// <value>The file name part2.</value>
        public FileNameSegment NamePart2
        {
            get { return Get<FileNameSegment>(nameof(NamePart2)); }
            set
            {
                if (Set(value, nameof(NamePart2)))
                {
                    RaisePropertyChanged(nameof(NamePart1));
                    RaisePropertyChanged(nameof(NamePart3));
                    RaisePropertyChanged(nameof(NamePart4));
                    RaisePropertyChanged(nameof(NamePart5));
                    RaisePropertyChanged(nameof(ExampleName));
                    ValidateNamingRule();
                }
            }
        }

        /// <summary>
        /// Gets or sets the file name part3.
        /// </summary>
        /// <value>The file name part3.</value>
        public FileNameSegment NamePart3
        {
            get { return Get<FileNameSegment>(nameof(NamePart3)); }
            set
            {
                if (Set(value, nameof(NamePart3)))
                {
                    RaisePropertyChanged(nameof(NamePart1));
                    RaisePropertyChanged(nameof(NamePart2));
                    RaisePropertyChanged(nameof(NamePart4));
                    RaisePropertyChanged(nameof(NamePart5));
                    RaisePropertyChanged(nameof(ExampleName));
                    ValidateNamingRule();
                }
            }
        }

        /// <summary>
        /// Gets or sets the file name part4.
        /// </summary>
        /// <value>The file name part4.</value>
        public FileNameSegment NamePart4
        {
            get { return Get<FileNameSegment>(nameof(NamePart4)); }
            set
            {
                if (Set(value, nameof(NamePart4)))
                {
                    RaisePropertyChanged(nameof(NamePart1));
                    RaisePropertyChanged(nameof(NamePart2));
                    RaisePropertyChanged(nameof(NamePart3));
                    RaisePropertyChanged(nameof(NamePart5));
                    RaisePropertyChanged(nameof(ExampleName));
                    ValidateNamingRule();
                }
            }
        }

        /// <summary>
        /// Gets or sets the file name part5.
        /// </summary>
        /// <value>The file name part5.</value>
        public FileNameSegment NamePart5
        {
            get { return Get<FileNameSegment>(nameof(NamePart5)); }
            set
            {
                if (Set(value, nameof(NamePart5)))
                {
                    RaisePropertyChanged(nameof(NamePart1));
                    RaisePropertyChanged(nameof(NamePart2));
                    RaisePropertyChanged(nameof(NamePart3));
                    RaisePropertyChanged(nameof(NamePart4));
                    RaisePropertyChanged(nameof(ExampleName));
                    ValidateNamingRule();
                }
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether true position tolerances are used for axes.
        /// </summary>
        /// <value><c>true</c> if [use true position tolerances for axes]; otherwise, <c>false</c>.</value>
        public bool UseTruePositionTolerancesForAxes
        {
            get { return Get<bool>(nameof(UseTruePositionTolerancesForAxes)); }
            set { Set(value, nameof(UseTruePositionTolerancesForAxes)); }
        }

        /// <summary>
        /// Gets or sets Use Control Frame for Requirement of the FCF and the Size Command.
        /// </summary>
        /// <value><c>true</c> if [use True Position Tolerances For FCF and Size Command]; otherwise, <c>false</c>.</value>
        public bool UseControlFrameForRequirementOfFcfAndSizeCommand
        {
            get { return Get<bool>(nameof(UseControlFrameForRequirementOfFcfAndSizeCommand)); }
            set { Set(value, nameof(UseControlFrameForRequirementOfFcfAndSizeCommand)); }
        }

        /// <summary>
        /// Gets or sets the name of the example.
        /// </summary>
        /// <value>The name of the example.</value>
        public string ExampleName
        {
            get
            {
                // Without options the sample name is empty, and the part properties are not
                // touched.
                if ( FileNameOptions != null && FileNameOptions.Count > 0)
                {
                    string samplePart = string.Empty;
                    // Every part must be non-null here; findNameSegment always returns a value, so
                    // after the constructor this holds.
                    if (NamePart1.Type != EnumFileName.Empty)
                    {
                        samplePart = NamePart1.DisplayName;
                    }

                    if (NamePart2.Type != EnumFileName.Empty)
                    {
                        if (!string.IsNullOrEmpty(samplePart))
                        {
                            // Only non-empty parts are joined, with a double underscore between
                            // them. For example, parts A, Empty and B give "A__B".
                            samplePart = samplePart + @"__";
                        }
                        samplePart = samplePart + NamePart2.DisplayName;
                    }

                    if (NamePart3.Type != EnumFileName.Empty)
                    {
                        if (!string.IsNullOrEmpty(samplePart))
                        {
                            samplePart = samplePart + @"__";
                        }
                        samplePart = samplePart + NamePart3.DisplayName;
                    }

                    if (NamePart4.Type != EnumFileName.Empty)
                    {
                        if (!string.IsNullOrEmpty(samplePart))
                        {
                            samplePart = samplePart + @"__";
                        }

                        samplePart = samplePart + NamePart4.DisplayName;
                    }

                    if (NamePart5.Type != EnumFileName.Empty)
                    {
                        if (!string.IsNullOrEmpty(samplePart))
                        {
                            samplePart = samplePart + @"__";
                        }
                        samplePart = samplePart + NamePart5.DisplayName;
                    }

                    if (!string.IsNullOrEmpty(samplePart))
                    {
                        // The extension is the lower-case enum name, for example Xlsx gives
                        // "A__B.xlsx". When every part is Empty no extension is added and the
                        // result is empty.
                        string fileExtension = ((OutputFileTypeEnum)FileType).ToString().ToLower();
                        
                        samplePart = samplePart + "." + fileExtension;
                    }
                    return samplePart;
                }
                
                return string.Empty;
            }
        }

        /// <summary>
        /// Gets or sets the help topic.
        /// </summary>
        /// <value>The help topic.</value>
        public HelpTopicClass HelpTopic
        {
            get { return Get<HelpTopicClass>(nameof(HelpTopic)); }
            set { Set(value, nameof(HelpTopic)); }
        }

        /// <summary>
        /// Gets or sets the file name options.
        /// </summary>
        /// <value>The file name options.</value>
        public ObservableCollection<FileNameSegment> FileNameOptions
        {
            get { return Get<ObservableCollection<FileNameSegment>>(nameof(FileNameOptions)); }
            set { Set(value, nameof(FileNameOptions)); }
        }


        /// <summary>
        /// Gets or sets a value indicating whether the report is shown.
        /// </summary>
        /// <value><c>true</c> if the report is shown; otherwise, <c>false</c>.</value>
        public bool ShowReport
        {
            get { return Get<bool>(nameof(ShowReport)); }
            set { Set(value, nameof(ShowReport)); }
        }


        /// <summary>
        /// Gets or sets the result folder browser command.
        /// </summary>
        /// <value>The result folder browser command.</value>
        public IRelayCommand ResultFolderBrowserCommand { get; set; }
        #endregion // Properties

        /// <summary>
        /// Initializes a new instance of the <see cref="ReportSettingsWindowViewModel"/> class.
        /// </summary>
        /// <param name="reportSettings">The model.</param>
        public ReportSettingsWindowViewModel(ReportSettings reportSettings)
        {
            // The command is wired before any property is set, so it holds this view model from
            // the start.
            this.ResultFolderBrowserCommand = new ResultFolderBrowserCommand().Wire(this);

            OutputFolder = reportSettings.OutputFolder;
            // FileType is set before the control-frame flag on the next line, so the stored flag
            // wins over the value that the FileType setter derives.
            FileType = (int) reportSettings.OutputFileType;
            UseTruePositionTolerancesForAxes = reportSettings.UseTruePositionTolForAxes;
            this.UseControlFrameForRequirementOfFcfAndSizeCommand = reportSettings.UseControlFrameForRequirementOfFcfAndSizeCommand;

            // The options must exist before the name parts are resolved, because findNameSegment
            // searches this collection.
            FileNameOptions =  reportSettings.FileNameOptions.ToObservableCollection();
            NamePart1 = findNameSegment(reportSettings.FileNameSegment1);
            NamePart2 = findNameSegment(reportSettings.FileNameSegment2);
            NamePart3 = findNameSegment(reportSettings.FileNameSegment3);
            NamePart4 = findNameSegment(reportSettings.FileNameSegment4);
            NamePart5 = findNameSegment(reportSettings.FileNameSegment5);
            
            ShowReport = reportSettings.ShowReport;
            // The naming rule only applies after this point; a model that arrives with all parts
            // empty is accepted without error.
            this.isLoaded = true;
        }

        /// <summary>
        /// Creates a new object of type <see cref="ReportSettingsWindowViewModel"/>
        /// </summary>
        public ReportSettingsWindowViewModel()
        {
        }

        /// <summary>
        /// Find the exact matched name sessiong with type and name.
        /// </summary>
        private FileNameSegment findNameSegment(FileNameSegment nameSegment)
        {
            // The stored segment is swapped for the matching instance from FileNameOptions, so the
            // combo box's SelectedItem finds it in its ItemsSource.
            FileNameSegment result = nameSegment;
            if( (int)nameSegment.Type < FirstKeyedNameType )
            {
                result = FileNameOptions.FirstOrDefault(option => option.Type == nameSegment.Type);
            }
            else
            {
                result = FileNameOptions.FirstOrDefault(option => option.Type == nameSegment.Type && option.KeyName == nameSegment.KeyName);
            }

            if( result == null ) 
            {
                // An unmatched segment falls back to an Empty part rather than null, so
                // ExampleName can read Type without a null check.
                result = new FileNameSegment(EnumFileName.Empty, FileNameSegment.EmptyFileName);
            }
            return result;
        }

        /// <summary>
        /// Validates the naming rule.
        /// </summary>
        private void ValidateNamingRule()
        {
            if( !isLoaded ) return;

            // At least one of the five parts must be non-Empty.
            if (NamePart1.Type == EnumFileName.Empty && NamePart2.Type == EnumFileName.Empty && NamePart3.Type == EnumFileName.Empty && 
                NamePart4.Type == EnumFileName.Empty && NamePart5.Type == EnumFileName.Empty )
            {
                // The exception surfaces as a validation error on the combo box binding because it
                // uses ValidatesOnExceptions.
                throw new System.ArgumentException("Make sure at least one name part is defined");
            }
        }
    }
}
