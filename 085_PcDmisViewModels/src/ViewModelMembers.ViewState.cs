// Members that the PcDmisViews views (and PcDmisViewFactory) read and write on the view models, written from those callers:
// state the view model keeps (window positions, selections, the password typed, parameter files).
namespace PcDmisViewModels
{
    using System;
    using System.Collections.Generic;
    using System.Windows.Input;

    public partial class CrossSectionFloatingBarViewModel
    {
        /// <summary>Where the user dragged the bar (device-independent units).</summary>
        public int MasterTopPosition { get; set; }

        public int MasterLeftPosition { get; set; }
    }

    public partial class MSESelectionModeLabelViewModel
    {
        public int MasterTopPosition { get; set; }

        public int MasterLeftPosition { get; set; }
    }

    public partial class PortableScanningWidgetViewModel
    {
        public int MasterTopPosition { get; set; }

        public int MasterLeftPosition { get; set; }
    }

    public partial class PeekWindowViewModel
    {
        public int TopPosition { get; set; }
    }

    public partial class MachineSetupViewModel
    {
        private string selectedComponent = "";

        /// <summary>The name of the exposed component chosen in the tree; empty when none.</summary>
        public string SelectedComponent
        {
            get { return selectedComponent; }
            set
            {
                selectedComponent = value;
                RaisePropertyChanged("SelectedComponent");
            }
        }
    }

    public partial class DynamicInspectionViewModel
    {
        private readonly Dictionary<string, Tuple<int, int>> commandIdToTypeDictionary = new Dictionary<string, Tuple<int, int>>();

        /// <summary>Command ID to (command type, vector type) of the routine's commands.</summary>
        public Dictionary<string, Tuple<int, int>> CommandIdToTypeDictionary => commandIdToTypeDictionary;
    }

    public partial class TeamcenterPasswordViewModel
    {
        private string passWord;

        /// <summary>The password typed in the prompt's PasswordBox.</summary>
        public string PassWord
        {
            get { return passWord; }
            set { passWord = value; }
        }
    }

    public partial class SummaryTreeViewModel
    {
        public void onMouseEnter(MouseEventArgs eventArgs)
        {
            SetMouseHoverItem(eventArgs);
        }
    }
}

namespace PcDmisViewModels.OfflineExecutionTime
{
    using System.Collections.ObjectModel;
    using System.IO;

    public partial class OfflineExecutionTimeViewModel
    {
        public ObservableCollection<ParameterFile> ParameterFiles
        {
            get
            {
                if (parameterFiles == null)
                {
                    parameterFiles = new ObservableCollection<ParameterFile>();
                }
                return parameterFiles;
            }
        }

        private void fillParameterFiles()
        {
            ParameterFiles.Clear();
            if (Directory.Exists(parameterFileFolder))
            {
                foreach (string file in Directory.GetFiles(parameterFileFolder))
                {
                    parameterFiles.Add(new ParameterFile { FileName = Path.GetFileName(file) });
                }
            }
            RaisePropertyChanged("ParameterFiles");
        }
    }
}
