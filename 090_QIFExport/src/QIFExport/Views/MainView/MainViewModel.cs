/*
 * Holds the editable settings of a QIF export command and copies them between the command and the
 * dialog. The constructor builds the fixed list of file-name segment choices and then calls
 * readFromCommand, which maps the command's stored format code and segment indices onto
 * properties. saveToCommand maps them back. The five NamePart properties pick segments from
 * FileNameOptions by position, and ExampleName joins them into a preview name through
 * createExampleFileName. With a null command, as in the design-time model, reading and saving do
 * nothing.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Controls;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using QIFExport.Behaviors;
using QIFExport.Models;
using ExcelFormReport.Models;
using QIFExport.Views.MainView.Commands;
using CytaVik.CustomCommands;
using CytaVik.Toolkit.Managers;

namespace QIFExport.Views.MainView
{
    public class MainViewModel : NotifyPropertyViewModel
    {
        /// <summary>
        /// Set by MainView's constructor to the view that shows this model.
        /// </summary>
        public MainView MainWindow
        {
            get;
            set;
        }

        public CytaVik.CustomCommands.QIFExport OwnerCommand
        {
            get;
        }

        #region Properties

        public string ID
        {
            get { return Get<string>(); }
            set
            {
                // Stored in upper case; a null value stays null.
                value = value?.ToUpper();
                Set(value);
            }
        }

        public bool IsEdit
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        public int DisplayPrecision
        {
            get { return Get<int>(); }
            set { Set(value); }
        }

        public HelpTopicClass HelpTopic
        {
            get { return Get<HelpTopicClass>(); }
            set { Set(value); }
        }

        public string QifMbdFullFileName
        {
            get { return Get<string>(); }
            set { Set(value); }
        }

        public string QifResultFullFileName
        {
            get { return Get<string>(); }
            set { Set(value); }
        }

        public string QifResultFileLocation
        {
            get { return Get<string>(); }
            set { Set(value); }
        }

        /// <summary>
        /// Holds an EnuQifFileType value as an int. readFromCommand and saveToCommand convert it,
        /// together with ExcludeCad, to and from the command's single format code.
        /// </summary>
        public int QifFileType
        {
            get { return Get<int>(); }
            set { Set(value); }
        }

        /// <summary>
        /// A fixed list built in the constructor; the NamePart properties hold entries of it.
        /// </summary>
        public List<FileNameSegment> FileNameOptions
        {
            get { return Get<List<FileNameSegment>>(); }
            set { Set(value); }
        }

        public FileNameSegment NamePart1
        {
            get { return Get<FileNameSegment>(); }
            set 
            {
                // Only when Set reports a change are the other four parts and ExampleName raised,
                // so bindings on them read again and the preview reflects the new choice.
                if (Set(value))
                {
                    RaisePropertyChanged("NamePart2");
                    RaisePropertyChanged("NamePart3");
                    RaisePropertyChanged("NamePart4");
                    RaisePropertyChanged("NamePart5");
                    RaisePropertyChanged("ExampleName");
                }
            }
        }

        public FileNameSegment NamePart2
        {
            get { return Get<FileNameSegment>(); }
            set 
            {
                if (Set(value))
                {
                    RaisePropertyChanged("NamePart1");
                    RaisePropertyChanged("NamePart3");
                    RaisePropertyChanged("NamePart4");
                    RaisePropertyChanged("NamePart5");
                    RaisePropertyChanged("ExampleName");
                }
            }
        }

        public FileNameSegment NamePart3
        {
            get { return Get<FileNameSegment>(); }
            set 
            {
                if (Set(value))
                {
                    RaisePropertyChanged("NamePart1");
                    RaisePropertyChanged("NamePart2");
                    RaisePropertyChanged("NamePart4");
                    RaisePropertyChanged("NamePart5");
                    RaisePropertyChanged("ExampleName");
                }
            }
        }

        public FileNameSegment NamePart4
        {
            get { return Get<FileNameSegment>(); }
            set 
            {
                if (Set(value))
                {
                    RaisePropertyChanged("NamePart1");
                    RaisePropertyChanged("NamePart2");
                    RaisePropertyChanged("NamePart3");
                    RaisePropertyChanged("NamePart5");
                    RaisePropertyChanged("ExampleName");
                }
            }
        }

        public FileNameSegment NamePart5
        {
            get { return Get<FileNameSegment>(); }
            set 
            {
                if (Set(value))
                {
                    RaisePropertyChanged("NamePart1");
                    RaisePropertyChanged("NamePart2");
                    RaisePropertyChanged("NamePart3");
                    RaisePropertyChanged("NamePart4");
                    RaisePropertyChanged("ExampleName");
                }
            }
        }

        public string ExampleName
        {
            get 
            {
                // With no options built there is nothing to preview, so an empty string is
                // returned instead of calling createExampleFileName.
                if (FileNameOptions == null || FileNameOptions.Count <= 0)
                {
                    return string.Empty;
                }
                return createExampleFileName(); 
            }
        }

        public bool ExcludeCad
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        public bool IncludeFeatureHitPoints
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }


        
        #endregion

        #region Commands

        /// <summary>
        /// Each command is created in the constructor and passed this model through Wire.
        /// </summary>
        public IRelayCommand BrowseQifMbdFileCommand { get; set; }
        public IRelayCommand BrowseQifOutputFileCommand { get; set; }
        public IRelayCommand BrowseQifFileLocationCommand { get; set; }

        #endregion

        public MainViewModel(CytaVik.CustomCommands.QIFExport command)
        {
            OwnerCommand = command;
            // With a null command, the null-conditional chain leaves HelpManager null, and
            // HelpContext then opens no help.
            HelpTopic = new HelpTopicClass
                        {
                            Topic = 91054,
                            HelpManager = ((IToolkitManager)OwnerCommand?.CommandManager)?.PartProgramManager.HelpManager
                        };

            // Defaults to 6; readFromCommand replaces it with the part program's current display
            // precision when a command exists.
            DisplayPrecision = 6;
            OwnerCommand = command;
            QifFileType = 0;

            BrowseQifMbdFileCommand = new BrowseQifMbdFileCommand().Wire(this);
            BrowseQifOutputFileCommand = new BrowseQifOutputFileCommand().Wire(this);
            BrowseQifFileLocationCommand = new BrowseQifFileLocationCommand().Wire(this);

            // Order matters because the command stores each name part as an index into this list:
            // index 0 is Empty, 1 is PartName, and so on up to 5 for Time. Reordering or inserting
            // entries changes what saved indices mean.
            FileNameOptions = new List<FileNameSegment>() 
                {
                    new FileNameSegment(EnumFileName.Empty, FileNameSegment.EmptyFileName),
                    new FileNameSegment(EnumFileName.PartName, Properties.Resources.FileNamingPartName),
                    new FileNameSegment(EnumFileName.SerialNumber, Properties.Resources.FileNameingSerialNumber),
                    new FileNameSegment(EnumFileName.RevisionNumber, Properties.Resources.FileNamingRevisionNumber),
                    new FileNameSegment(EnumFileName.Date, Properties.Resources.FileNamingDate),
                    new FileNameSegment(EnumFileName.Time, Properties.Resources.FileNamingTime)
                };
            // Called last because it indexes FileNameOptions, which must already exist.
            readFromCommand();
        }

        public void readFromCommand()
        {
            // The design-time model passes null, so nothing is read and the defaults set above
            // remain.
            if (OwnerCommand == null) return;
            ID = OwnerCommand.ID;
            DisplayPrecision = ((IToolkitManager)OwnerCommand.CommandManager).PartProgramManager.CurrentSettings.DisplayPrecision;
            QifMbdFullFileName = OwnerCommand.OriginalMBDFullFileName;
            QifResultFileLocation = OwnerCommand.QIFOutputLocation;
            IncludeFeatureHitPoints = OwnerCommand.IncludeFeatureHitPoints;

            // Format code 0 is QIF with CAD, 1 is QIF with CAD but with ExcludeCad set, and 2 is
            // external CAD. Any other code leaves QifFileType and ExcludeCad as they were.
            switch (OwnerCommand.QIFFileFormat)
            {
                case 0:
                    QifFileType = (int)EnuQifFileType.QIFWITHCAD;
                    ExcludeCad = false;
                    break;
                case 1:
                    QifFileType = (int)EnuQifFileType.QIFWITHCAD;
                    ExcludeCad = true;
                    break;
                case 2:
                    QifFileType = (int)EnuQifFileType.QIFEXTERNALCAD;
                    ExcludeCad = false;
                    break;
            }
 
            // Each stored index selects an entry of FileNameOptions; for example, 1 selects the
            // PartName segment. An index outside 0 to 5 makes the list indexer throw
            // ArgumentOutOfRangeException.
            NamePart1 = FileNameOptions[OwnerCommand.FileNamePart1];
            NamePart2 = FileNameOptions[OwnerCommand.FileNamePart2];
            NamePart3 = FileNameOptions[OwnerCommand.FileNamePart3];
            NamePart4 = FileNameOptions[OwnerCommand.FileNamePart4];
            NamePart5 = FileNameOptions[OwnerCommand.FileNamePart5];
        }

        public void saveToCommand()
        {
            if (OwnerCommand == null) return;
            OwnerCommand.ID = ID;
            OwnerCommand.OriginalMBDFullFileName = QifMbdFullFileName;
            OwnerCommand.QIFOutputLocation = QifResultFileLocation;
            OwnerCommand.IncludeFeatureHitPoints = IncludeFeatureHitPoints;

            // This is the inverse of the switch in readFromCommand. QIF with CAD becomes 0, or 1
            // when ExcludeCad is set, and any other file type becomes 2, so a command read with
            // code 1 saves back as 1.
            if (QifFileType == (int)EnuQifFileType.QIFWITHCAD)
            {
                OwnerCommand.QIFFileFormat = ExcludeCad ? 1 : 0;
            }
            else
            {
                OwnerCommand.QIFFileFormat = 2;
            }

            // Segments are matched by KeyName, not by reference, and stored as list positions; a
            // part whose key is not in the list saves as -1.
            OwnerCommand.FileNamePart1 = FileNameOptions.FindIndex(part => part.KeyName == NamePart1.KeyName);
            OwnerCommand.FileNamePart2 = FileNameOptions.FindIndex(part => part.KeyName == NamePart2.KeyName);
            OwnerCommand.FileNamePart3 = FileNameOptions.FindIndex(part => part.KeyName == NamePart3.KeyName);
            OwnerCommand.FileNamePart4 = FileNameOptions.FindIndex(part => part.KeyName == NamePart4.KeyName);
            OwnerCommand.FileNamePart5 = FileNameOptions.FindIndex(part => part.KeyName == NamePart5.KeyName);
        }

        public string createExampleFileName()
        {
            // Needs a non-null OwnerCommand and non-null parts; each segment's text comes from the
            // command's getFileNameSegment.
            var part1 = OwnerCommand.getFileNameSegment(NamePart1.Type);
            var part2 = OwnerCommand.getFileNameSegment(NamePart2.Type);
            var part3 = OwnerCommand.getFileNameSegment(NamePart3.Type);
            var part4 = OwnerCommand.getFileNameSegment(NamePart4.Type);
            var part5 = OwnerCommand.getFileNameSegment(NamePart5.Type);
            // Non-empty segments are joined in order, with an underscore only between them, so
            // empty choices leave no doubled or trailing separators. For example, segments PartA,
            // empty, S1, empty, empty give PartA_S1.
            var fileName = string.Empty;
            if (!string.IsNullOrEmpty(part1))
            {
                fileName += part1;
            }
            if (!string.IsNullOrEmpty(part2))
            {
                if(!string.IsNullOrEmpty(fileName))
                {
                    fileName += "_";
                }
                fileName += part2;
            }
            if (!string.IsNullOrEmpty(part3))
            {
                if(!string.IsNullOrEmpty(fileName))
                {
                    fileName += "_";
                }
                fileName += part3;
             }
            if (!string.IsNullOrEmpty(part4))
            {
                if(!string.IsNullOrEmpty(fileName))
                {
                    fileName += "_";
                }
                fileName += part4;
            }
            if (!string.IsNullOrEmpty(part5))
            {
                if(!string.IsNullOrEmpty(fileName))
                {
                    fileName += "_";
                }
                fileName += part5;
            }

            // When every segment is empty, or the joined name has a character not allowed in file
            // names, a fallback name is used instead. It is Untitled, the current date as
            // yyyy-MM-dd and the current time as HH-mm-ss, joined by underscores.
            if (string.IsNullOrEmpty(fileName) || (fileName.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) != -1))
            {
                fileName = string.Format("Untitled{0}{1:yyyy-MM-dd}{2}{3:HH-mm-ss}", "_", DateTime.Now.Date, "_", DateTime.Now);
            }
            // The .qif extension is always appended, including to the fallback name.
            return fileName + ".qif";
        }
    }
}
