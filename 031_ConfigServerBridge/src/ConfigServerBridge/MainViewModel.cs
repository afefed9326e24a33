using CommonResources.Properties;
using ConfigServerBridge.Helpers;
using Models;
using Services;
using ConfigServerInterface;
using Core;
using RootWindow.Models;
using StrategyEditorMainView.Views.ParameterRuleWindow;
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using Cannoli.v5_0.Base.Utilities;
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using Cannoli.v5_0.Commands;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0.Interfaces.Commands;

namespace ConfigServerBridge
{
    public class MainViewModel : ViewModelBase
    {
        private readonly IMediator _mediator;
        protected StrategyRepositoryWrapper _repo;
        private bool _updatingGroupNames;
        #region Properties
        public ObservableCollection<FeatureTypeIndicator> FeatureTypeIndicators
        {
            get => Get<ObservableCollection<FeatureTypeIndicator>>();
            set => Set(value);
        }

        public IRelayCommand SaveCommand { get; set; }
        public IRelayCommand SaveAsCommand { get; set; }
        public IRelayCommand CancelCommand { get; set; }
        public IRelayCommand DeleteGroupCommand { get; set; }
        public IRelayCommand SetAsDefaultStrategyCommand { get; set; }
        public IRelayCommand SetAsDefaultGroupCommand { get; set; }
        public IRelayCommand RestoreDefaultCommand { get; set; }
        public IRelayCommand NewStrategyCommand { get; set; }
        public IRelayCommand DeleteStrategyCommand { get; set; }
        public IRelayCommand AdvancedSettings { get; set; }
        public FeatureTypeIndicator SelectedFeatureType
        {
            get => Get<FeatureTypeIndicator>();
            set
            {
                if (!Set(value) || IsInDesignMode)
                {
                    return;
                }
                InitializeStrategies(value);
            }
        }

        public ObservableCollection<DisplayParameter> DisplayParameters { get; set; }


        public GroupNameOptions GroupNameOptions
        {
            get { return Get<GroupNameOptions>(); }
            set { Set(value); }
        }

        public bool IsUserNameFocused
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        public bool ApplyConvertToStrategy
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        public EnumOptions<EnumTypes.MachineModeEnum> MachineModeOptions
        {
            get { return Get<EnumOptions<EnumTypes.MachineModeEnum>>(); }
            set { Set(value); }
        }

        public EnumOptions<EnumTypes.SensorTypeEnum> SensorOptions
        {
            get { return Get<EnumOptions<EnumTypes.SensorTypeEnum>>(); }
            set { Set(value); }
        }

        public ObservableCollection<StrategyData> AvailableStrategies
        {
            get { return Get<ObservableCollection<StrategyData>>(); }
            set { Set(value); }
        }

        public ObservableCollection<StrategyDataTemplate> AvailableProbingPathStrategies
        {
            get { return Get<ObservableCollection<StrategyDataTemplate>>(); }
            set { Set(value); }
        }

        [DependsUpon("AvailableStrategies")]
        [DependsUpon("SelectedStrategy")]
        [DependsUpon("MachineModeOptions.SelectedOption")]
        [DependsUpon("SensorOptions.SelectedOption")]
        public bool HasMultipleStrategies
        {
            get { return AvailableStrategies != null && AvailableStrategies.Count > 1; }
        }

        public StrategyDataTemplate SelectedProbingPathStrategy
        {
            get { return Get<StrategyDataTemplate>(); }
            set
            {
                if (!Set(value) || (IsInDesignMode || value == null))
                {
                    return;
                }

                if (ApplyConvertToStrategy)
                {
                    ConvertSelectedStrategy();
                }
            }
        }
        public StrategyData SelectedStrategy
        {
            get { return Get<StrategyData>(); }
            set
            {
                if (!Set(value)) return;
                OnProbingPathStrategyListUpdated();

                if (IsInDesignMode) return;

                CreateDisplayParameters();
            }
        }

        /// <summary>
        /// Sets the desired distance from the top of the screen to the top of the rule window
        /// </summary>
        public double ParameterRuleWindowTop
        {
            get { return Get<double>(); }
            set { Set(value); }
        }

        /// <summary>
        /// Sets the desired distance from the left of the screen to the left of the rule window
        /// </summary>
        public double ParameterRuleWindowLeft
        {
            get { return Get<double>(); }
            set { Set(value); }
        }

        #endregion

        private StrategiesData _strategies = new StrategiesData();

        public MainViewModel(IMediator iMediator)
        {
            bool _isImport = false; //flag for import .xml
            string _importFileName = "";

            ConfigServerInterface.StrategyRepositoryXml PCDMIS_XML = new ConfigServerInterface.StrategyRepositoryXml();
            if (PCDMIS_XML.IsConnectedToServer())
            {
                GroupNameOptionsHelper.IsXml = true;
                _repo = new StrategyRepositoryWrapper(PCDMIS_XML, new InputBoxNameRetriever(), GroupNameOptionsHelper.DefaultsGroupLabelDefault);
            }
            else
            {
                FileOpenAndSave openFileOpenAndSave = new FileOpenAndSave();
                bool? retval = openFileOpenAndSave.OpenXMLFile();
                bool bDialogResult = true;
                if (retval == bDialogResult)

                {
                    var txt = openFileOpenAndSave.FileName;
                    var filename = openFileOpenAndSave.SafeFileName;
                    var EXT = openFileOpenAndSave.DefaultExt;
                    int index = txt.IndexOf(filename, StringComparison.Ordinal);

                    string path = "DataPath:" + txt.Substring(0, index);
                    ArgumentListInfo.PathXmlData = path;
                    _isImport = true;
                    int index1 = filename.LastIndexOf(EXT, StringComparison.OrdinalIgnoreCase);
                    _importFileName = index1 >= 0 ? filename.Substring(0, index1) : filename;
                    PCDMIS_XML = new ConfigServerInterface.StrategyRepositoryXml(path);

                    GroupNameOptionsHelper.IsXml = true;
                    _repo = new StrategyRepositoryWrapper(PCDMIS_XML, new InputBoxNameRetriever(), GroupNameOptionsHelper.DefaultsGroupLabelDefault);
                }
            }

            if (_repo != null)
            {

                FeatureTypeIndicators = new ObservableCollection<FeatureTypeIndicator>();
                DisplayParameters = new ObservableCollection<DisplayParameter>();
                GroupNameOptions = OptionsListCreator.CreateGroupOptions();
                GetVisibleGroupNameOptions();
                GroupNameOptions.SelectDefaultOption();
                if (_isImport)
                {
                    if (!String.IsNullOrEmpty(_importFileName))
                    {
                        GroupNameOptions.SetSelectedOption(_importFileName);
                    }
                }
                MachineModeOptions = OptionsListCreator.CreateMachineModeOptions();
                SensorOptions = OptionsListCreator.CreateSensorOptions();
                AvailableStrategies = new ObservableCollection<StrategyData>();
                AvailableProbingPathStrategies = new ObservableCollection<StrategyDataTemplate>();
                SelectedFeatureType = null;
                _updatingGroupNames = false;
                _mediator = iMediator;
                IsUserNameFocused = false;

                iMediator.Register<string>("Import", OnImport);
                iMediator.Register<string>("Close", OnClose);
                iMediator.Register<string>("VisibleParameterFilterUpdate", OnVisibleParameterFilterUpdate);
                iMediator.Register<string>("AvailableCommandFilterUpdated", OnAvailableCommandsChanged);
                iMediator.Register<string>("StrategyGroupChanged", StrategyGroupChanged);
                iMediator.Register<string>("CheckAndSaveCall", CheckAndSaveCall);
                iMediator.Register<string>("ShouldHostClose", ShouldHostClose);
                GetStrategiesFromServer();
                OnAvailableCommandsChanged();


                SaveCommand = new RelayCommand(OnSave);
                SaveAsCommand = new RelayCommand(OnSaveAs);
                CancelCommand = new RelayCommand(OnCancel);
                DeleteGroupCommand = new RelayCommand(OnDeleteGroup);
                SetAsDefaultGroupCommand = new RelayCommand(SetAsDefaultGroup);
                SetAsDefaultStrategyCommand = new RelayCommand(SetAsDefaultStrategy);
                RestoreDefaultCommand = new RelayCommand(RestoreDefaultStategyValues);
                NewStrategyCommand = new RelayCommand(NewStrategy);
                DeleteStrategyCommand = new RelayCommand(DeleteStrategy);
                AdvancedSettings = new RelayCommand<DisplayParameter>(OnAdvancedSettings);
                ApplyConvertToStrategy = true;

            }
            else
            {
                _mediator = iMediator;
                ForceClose();
            }
        }

        public MainViewModel()
        {
        }

        private void DeleteStrategy()
        {
            if (SelectedStrategy == null) return;
            if (SelectedStrategy.IsDefault) return;
            if (FactoryDefaultGroupIsSelected()) return;
            _strategies.RemoveStrategy(SelectedStrategy);
            RefreshStrategiesList(true);
        }

        private void NewStrategy()
        {
            var retval = true;
            if (FactoryDefaultGroupIsSelected())
            {
                retval = SaveAs();
            }
            if (retval == false)
            {
                return;
            }

            IsUserNameFocused = false;
            if (SelectedStrategy == null)
            {
                return;
            }
            bool newStrategyAlreadyPresent = false;
            for (int i = 0; i < AvailableStrategies.Count; ++i)
            {
                if (AvailableStrategies[i].UserName == "New" + SelectedStrategy.UserName)
                {
                    newStrategyAlreadyPresent = true;
                    break;
                }
            }

            if (newStrategyAlreadyPresent == false)
            {
                StrategyData newStrategy = new StrategyData(SelectedStrategy);

                AvailableStrategies.Add(newStrategy);

                _strategies.AddUserDefinedStrategy(newStrategy);

                SelectedStrategy = newStrategy;
                IsUserNameFocused = true;

                SaveStrategies(true);
            }
        }

        /// <summary>
        /// Syncs the two drop down lists and updates the parameters associated with the new strategy
        /// </summary>
        private void ConvertSelectedStrategy()
        {
            if ((SelectedStrategy != null) &&
                (SelectedProbingPathStrategy != null) &&
                (DisplayParameters != null) &&
                (SelectedStrategy.IsRemovable))
            {
                SelectedStrategy.ProbingPathName = SelectedProbingPathStrategy.ProbingPathName;
                SelectedStrategy.DisplayProbingPathName = SelectedProbingPathStrategy.DisplayProbingPathName;
                SelectedStrategy.SensorType = SelectedProbingPathStrategy.SensorType;
                SelectedStrategy.MachineMode = SelectedProbingPathStrategy.MachineMode;
                SelectedStrategy.FeatureType = SelectedProbingPathStrategy.FeatureType;


                //Step 0: Clear Current Parameters
                SelectedStrategy.Parameters.Clear();


                //Step 1: Copy Probing Path Parameters from Currently Loaded Data
                foreach (var dataStrategy in _strategies._allStrategies)
                {
                    if ((dataStrategy.FeatureType == SelectedProbingPathStrategy.FeatureType) &&
                        (dataStrategy.MachineMode == SelectedProbingPathStrategy.MachineMode) &&
                        (dataStrategy.SensorType == SelectedProbingPathStrategy.SensorType))
                    {

                        if (MachineModeOptions.SelectedOption != EnumTypes.MachineModeEnum.DCC ||
                            dataStrategy.ProbingPathName.Contains("TTP_STRATEGY") ||
                            dataStrategy.ProbingPathName.Contains("TTP_FREEFORM_PLANE") ||
                            dataStrategy.ProbingPathName.Contains("TTP_PLANE_CIRCLE") ||
                            dataStrategy.ProbingPathName.Contains("TTP_USERDEFINED_PLANE"))
                        {

                            if (SelectedProbingPathStrategy.ProbingPathName == dataStrategy.ProbingPathName)
                            {
                                //copy parameters over
                                foreach (var p in dataStrategy.Parameters)
                                {
                                    ParameterData Pdata = new ParameterData(p);
                                    Pdata.Strategy = SelectedStrategy;
                                    SelectedStrategy.attachParameter(Pdata);
                                }
                                break;
                            }

                        }

                    }

                }


                //Step 2: If previous attempt did not find anything, try to find something in the Factory Default Strategies
                if (SelectedStrategy.Parameters.Count == 0)
                {
                    foreach (var Strategy in _strategies._allFactoryDefaultStrategies)
                    {
                        if ((Strategy.FeatureType == SelectedProbingPathStrategy.FeatureType) &&
                            (Strategy.MachineMode == SelectedProbingPathStrategy.MachineMode) &&
                            (Strategy.SensorType == SelectedProbingPathStrategy.SensorType))
                        {

                            if (MachineModeOptions.SelectedOption != EnumTypes.MachineModeEnum.DCC ||
                                Strategy.ProbingPathName.Contains("TTP_STRATEGY") ||
                                Strategy.ProbingPathName.Contains("TTP_FREEFORM_PLANE") ||
                                Strategy.ProbingPathName.Contains("TTP_PLANE_CIRCLE") ||
                                Strategy.ProbingPathName.Contains("TTP_USERDEFINED_PLANE"))
                            {

                                if (SelectedProbingPathStrategy.ProbingPathName == Strategy.ProbingPathName)
                                {
                                    //copy parameters over
                                    foreach (var p in Strategy.Parameters)
                                    {
                                        ParameterData Pdata = new ParameterData(p);
                                        Pdata.Strategy = SelectedStrategy;
                                        SelectedStrategy.attachParameter(Pdata);
                                    }
                                    break;
                                }
                            }
                        }

                    }
                }


                CreateDisplayParameters();
                SelectedStrategy.IsModified = true;
            }
        }

        private void ShouldHostClose(object obj)
        {
            if (CheckAndSave())
            {
                _mediator.NotifyColleagues("HostShouldClose", (object)null);
            }
        }

        private void CheckAndSaveCall(object obj)
        {
            CheckAndSave();
        }

        protected void OnAvailableCommandsChanged(object i_Obj = null)
        {
            SelectedStrategy = null;
            SelectedProbingPathStrategy = null;
            AvailableStrategies.Clear();
            AvailableProbingPathStrategies.Clear();
            UpdateFeatureTypeIndicators();
            CreateDisplayParameters();
        }

        private void UpdateFeatureTypeIndicators()
        {
            EnumTypes.ProbeMachineMode probe = EnumTypes.ProbeModeHelper.ProbeMode(MachineModeOptions.SelectedOption, SensorOptions.SelectedOption);

            var indicators = CreateFeatureTypeIndicators.GetFeatureTypeIndicators(_strategies._allStrategies, probe, MachineModeOptions.SelectedOption);

            var featureType = SelectedFeatureType;
            FeatureTypeIndicators.Clear();
            indicators.ForEach(i_Indicators => FeatureTypeIndicators.Add(i_Indicators));

            ReselectSelectedFeature(featureType);
        }

        private void ReselectSelectedFeature(FeatureTypeIndicator i_FeatureTypeIndicator)
        {
            FeatureTypeIndicator featureToBeSelected = null;
            if (FeatureTypeIndicators != null && FeatureTypeIndicators.Count > 0)
            {
                if (i_FeatureTypeIndicator != null)
                {
                    featureToBeSelected = FeatureTypeIndicators.FirstOrDefault(i_Type => i_Type.Type == i_FeatureTypeIndicator.Type);
                }

                if (featureToBeSelected == null)
                {
                    featureToBeSelected = FeatureTypeIndicators[0];
                }
            }

            SelectedFeatureType = featureToBeSelected;
        }


        /// <summary>
        /// Triggered when the strategy group changes
        /// </summary>
        /// <param name="i_Obj"></param>
        private void StrategyGroupChanged(object i_Obj)
        {
            if (!_updatingGroupNames)
            {
                GroupNameOptions groupNameOptions = i_Obj as GroupNameOptions;
                    if (groupNameOptions.PreviousSelectedItem != null && string.IsNullOrEmpty(groupNameOptions.PreviousSelectedItem.Name))
                    {
                        //We don't have a group name for the previously selected group - this means we're loading a new group (not exist) so we want to just reload the data and get the new strategies for the new group
                        GetStrategiesFromServer();
                    }
                    else if (groupNameOptions.PreviousSelectedItem != null && !string.IsNullOrEmpty(groupNameOptions.PreviousSelectedItem.Name))
                    {
                        //We have a previously selected group (valid group) so handle check and save

                        if (!CheckAndSave(groupNameOptions.PreviousSelectedItem.Name, false))
                        {
                            // The change message of this reselection comes later, through the
                            // dispatcher; the flag stays set until that message is skipped below.
                            _updatingGroupNames = true;
                            groupNameOptions.SetSelectedOption(groupNameOptions.PreviousSelectedItem.Name);
                            return;
                        }
                        GetStrategiesFromServer();
                    }
                    else
                    {
                        //we don't have a previous selected group (first time loading a group with no previous selected item)

                        CheckAndSave(true);
                        GetStrategiesFromServer();
                    }
            }
            else
            {
                _updatingGroupNames = false;
            }
        }
        protected void GetStrategiesFromServer()
        {
            var groupName = GroupNameOptions.SelectedItem != null ? GroupNameOptions.SelectedItem.Name : "";
            _strategies = _repo.GetStrategies(groupName);

            DefaultStrategiesDataMap.PopulateMap(_strategies._allStrategies);

            OnAvailableCommandsChanged();
             if (string.IsNullOrEmpty(groupName))
             {
                 UpdateGroupOptionsAfterSave( _repo.GetDefaultGroupName());
             }
        }

        private void OnVisibleParameterFilterUpdate(object i_Obj)
        {
            CreateDisplayParameters();
        }

        private void InitializeStrategies(FeatureTypeIndicator i_SelectedType)
        {
            if (i_SelectedType == null) return;

            // skip alignments, for now.
            if (!i_SelectedType.Type.HasValue) return;

            InitializeStrategies(i_SelectedType.Type.Value);
        }

        protected void OnProbingPathStrategyListUpdated()
        {

            if (SelectedStrategy != null)
            {
                ApplyConvertToStrategy = false;
                foreach (var potentialSelected in AvailableProbingPathStrategies)
                {
                    if (potentialSelected.FeatureType == SelectedStrategy.FeatureType &&
                        potentialSelected.MachineMode == SelectedStrategy.MachineMode &&
                        potentialSelected.SensorType == SelectedStrategy.SensorType &&
                        potentialSelected.ProbingPathName == SelectedStrategy.ProbingPathName)
                    {
                        SelectedProbingPathStrategy = potentialSelected;
                    }
                }
                ApplyConvertToStrategy = true;
            }
        }

        protected void OnStrategyListUpdated()
        {
            if (SelectedProbingPathStrategy != null)
            {
                ApplyConvertToStrategy = false;
                foreach (var potentialSelected in AvailableProbingPathStrategies)
                {
                    if (potentialSelected.ProbingPathName == SelectedProbingPathStrategy.ProbingPathName)
                    {
                        potentialSelected.IsDefault = true;
                        SelectedProbingPathStrategy = potentialSelected;
                    }
                }

               


                ApplyConvertToStrategy = true;
                if (AvailableStrategies.Count > 0)
                {
                    SelectedStrategy = AvailableStrategies.FirstOrDefault(i_Strategy => i_Strategy.IsDefault) ?? AvailableStrategies[0];


                }
                else
                {
                    SelectedStrategy = null;
                }
            }
        }

        protected void InitializeStrategies(EnumTypes.FeatureTypeEnum i_SelectedType)
        {
            AvailableStrategies.Clear();
            AvailableProbingPathStrategies.Clear();
            foreach (var Strategy in _strategies._allFactoryDefaultStrategies)
            {
                if (Strategy.FeatureType == i_SelectedType &&
                    EnumStrings.MachineModeStrings.Instance.Type(Strategy.MachineMode) == MachineModeOptions.SelectedOption &&
                    EnumStrings.SensorTypeStrings.Instance.Type(Strategy.SensorType) == SensorOptions.SelectedOption)
                {
                    if (MachineModeOptions.SelectedOption != EnumTypes.MachineModeEnum.DCC ||
                        Strategy.ProbingPathName.Contains("TTP_STRATEGY") ||
                        Strategy.ProbingPathName.Contains("TTP_FREEFORM_PLANE") ||
                        Strategy.ProbingPathName.Contains("TTP_PLANE_CIRCLE") ||
                        Strategy.ProbingPathName.Contains("TTP_USERDEFINED_PLANE"))
                    {
                        //create StrategyDataTemplate as opposed to stategy data which contains parameter data
                        StrategyDataTemplate probingPathData = new StrategyDataTemplate();

                        probingPathData.FeatureType = i_SelectedType;
                        probingPathData.MachineMode = EnumStrings.MachineModeStrings.Instance.String(MachineModeOptions.SelectedOption);
                        probingPathData.SensorType = EnumStrings.SensorTypeStrings.Instance.String(SensorOptions.SelectedOption);
                        probingPathData.ProbingPathName = Strategy.ProbingPathName;
                        probingPathData.DisplayProbingPathName = Strategy.DisplayProbingPathName;
                        probingPathData.IsDefault = Strategy.IsDefault;

                        AvailableProbingPathStrategies.Add(probingPathData);
                    }
                }
            }

            foreach (var Strategy in _strategies._allStrategies)
            {
                if (Strategy.FeatureType == i_SelectedType &&
                    EnumStrings.MachineModeStrings.Instance.Type(Strategy.MachineMode) == MachineModeOptions.SelectedOption &&
                    EnumStrings.SensorTypeStrings.Instance.Type(Strategy.SensorType) == SensorOptions.SelectedOption)
                {
                    if (MachineModeOptions.SelectedOption != EnumTypes.MachineModeEnum.DCC ||
                        Strategy.ProbingPathName.Contains("TTP_STRATEGY") ||
                        Strategy.ProbingPathName.Contains("TTP_FREEFORM_PLANE") ||
                        Strategy.ProbingPathName.Contains("TTP_PLANE_CIRCLE") ||
                        Strategy.ProbingPathName.Contains("TTP_USERDEFINED_PLANE"))
                    {
                        AvailableStrategies.Add(Strategy);
                    }
                }
            }

            var selectedStrategy = AvailableStrategies.FirstOrDefault(i_Strategy => i_Strategy.IsDefault) ?? AvailableStrategies.FirstOrDefault();

            if (selectedStrategy != null)
            {
                SelectedStrategy = selectedStrategy;
                updateSelectedProbingPathStrategy();
            }
            else
            {
                SelectedStrategy = null;
                updateSelectedProbingPathStrategy();
            }

            System.Windows.Application.Current.MainWindow.SizeToContent = System.Windows.SizeToContent.Width;
        }

        protected void RefreshStrategiesList(bool updateSelected)
        {
            AvailableStrategies.Clear();

            foreach (var Strategy in _strategies._allStrategies)
            {
                if (Strategy.FeatureType == SelectedFeatureType.Type &&
                    EnumStrings.MachineModeStrings.Instance.Type(Strategy.MachineMode) == MachineModeOptions.SelectedOption &&
                    EnumStrings.SensorTypeStrings.Instance.Type(Strategy.SensorType) == SensorOptions.SelectedOption)
                {
                    if (MachineModeOptions.SelectedOption != EnumTypes.MachineModeEnum.DCC ||
                        Strategy.ProbingPathName.Contains("TTP_STRATEGY") ||
                        Strategy.ProbingPathName.Contains("TTP_FREEFORM_PLANE") ||
                        Strategy.ProbingPathName.Contains("TTP_PLANE_CIRCLE") ||
                        Strategy.ProbingPathName.Contains("TTP_USERDEFINED_PLANE"))
                    {
                        AvailableStrategies.Add(Strategy);
                    }
                }
            }
            if (updateSelected)
            {
                var selectedStrategy = AvailableStrategies.FirstOrDefault(i_Strategy => i_Strategy.IsDefault) ?? AvailableStrategies.FirstOrDefault();

                if (selectedStrategy != null)
                {
                    SelectedStrategy = selectedStrategy;
                    updateSelectedProbingPathStrategy();
                }
                else
                {

                    SelectedStrategy = null;
                    updateSelectedProbingPathStrategy();
                }
            }
        }


        private void updateSelectedProbingPathStrategy()
        {
            ApplyConvertToStrategy = false;
            foreach (var potentialSelected in AvailableProbingPathStrategies)
            {
                potentialSelected.IsDefault = false;
                if (SelectedStrategy != null)
                {
                    if (potentialSelected.ProbingPathName == SelectedStrategy.ProbingPathName)
                    {
                        potentialSelected.IsDefault = SelectedStrategy.IsDefault;
                        SelectedProbingPathStrategy = potentialSelected;
                    }
                }
            }
            ApplyConvertToStrategy = true;
        }



        protected void CreateDisplayParametersFromProbingPath()
        {
            ClearDisplayParameters();

            if (SelectedProbingPathStrategy != null)
            {
                foreach (var dataStrategy in _strategies._allStrategies)
                {
                    if ((dataStrategy.FeatureType == SelectedProbingPathStrategy.FeatureType) &&
                        (dataStrategy.MachineMode == SelectedProbingPathStrategy.MachineMode) &&
                        (dataStrategy.SensorType == SelectedProbingPathStrategy.SensorType))
                    {

                        if (MachineModeOptions.SelectedOption != EnumTypes.MachineModeEnum.DCC ||
                            dataStrategy.ProbingPathName.Contains("TTP_STRATEGY") ||
                            dataStrategy.ProbingPathName.Contains("TTP_FREEFORM_PLANE") ||
                            dataStrategy.ProbingPathName.Contains("TTP_PLANE_CIRCLE") ||
                            dataStrategy.ProbingPathName.Contains("TTP_USERDEFINED_PLANE"))
                        {

                            if (SelectedProbingPathStrategy.ProbingPathName == dataStrategy.ProbingPathName)
                            {
                                foreach (var p in dataStrategy.Parameters)
                                {
                                    var displayParameter = DisplayParameterFactory.Create(p);
                                    DisplayParameters.Add(displayParameter);
                                }
                            }

                        }

                    }

                }
            }

        }

        private void CreateScanParameterData(ParameterData parameterData)
        {
            //logic for handling the global parameters and custom overrides
            if ((parameterData.Name == "OVERRIDE") && (parameterData.Type == EnumTypes.ParameterTypeEnum.NomoreOrMore))
            {
                bool useGlobal = false;
                //change the type and data type of the "override" prameter to be a enum properly represent it in the scan strategy view
                #region
                foreach (ParameterData p in SelectedStrategy.Parameters)
                {
                    if (p.Name == "UseGlobalParameters")
                    {
                        useGlobal = bool.Parse(p.Value);
                        break;
                    }
                }
                parameterData.Type = EnumTypes.ParameterTypeEnum.Override;
                parameterData.DataType = EnumTypes.ParameterDataType.Toggle;

                //check value of global and changing the selected value of the override to display appropriately
                bool useCustom = bool.Parse(parameterData.Value);
                if (useGlobal)
                {
                    parameterData.Value = "Global";
                }
                else if (useCustom)
                {
                    parameterData.Value = "Custom";
                }
                else
                {
                    parameterData.Value = "Auto";
                }
                #endregion
            }

            if (parameterData.Name == "UseGlobalParameters")
            {
                //this ensures that the "UseGlobalParameters" is hidden from the strategy display
                parameterData.IsHidden = true;
            }

        }


        protected void CreateDisplayParameters()
        {
            ClearDisplayParameters();

            if (SelectedStrategy != null)
            {
                foreach (var p in SelectedStrategy.Parameters)
                {
                    CreateScanParameterData(p);

                    if (!p.IsHidden) //check value of hidden to exclude parameters such as "UseGlobalParameters" from showing up as options
                    {
                        var displayParameter = DisplayParameterFactory.Create(p);
                        DisplayParameters.Add(displayParameter);
                    }

                }
            }
        }

        private void ClearDisplayParameters()
        {
            DisplayParameters.Clear();
            RaisePropertyChanged(() => DisplayParameters);
        }
        #region Operations

        protected void GetVisibleGroupNameOptions()
        {
            if (Designer.IsInDesignModeStatic) return;
            GroupNameOptions.Initialize(_repo, GroupNameOptionsHelper.DefaultsGroupLabelDefault);
        }

        private void OnImport(object i_Object)
        {
            var result = new FileOpenAndSave().Open();

            MessageBox.Show(System.Windows.Application.Current.MainWindow, CommonResources.Properties.Resources.Import_the_file_ + result);
        }

        private void OnCancel()
        {
            _repo.ClearAStrategyIsModified(_strategies._allStrategies);
            GetStrategiesFromServer();
        }

        private void OnSave()
        {
            if (FactoryDefaultGroupIsSelected() || (DefaultsGroupIsSelected() && !_repo.IsXml()))
            {
                OnSaveAs();
                SetAsDefaultGroup();
                return;
            }
            SaveStrategies(true);
        }

        private bool DefaultsGroupIsSelected()
        {
            return GroupNameOptions.SelectedItem == null || GroupNameOptions.SelectedItem == GroupNameOptions.Options.Last();
        }

        private bool FactoryDefaultGroupIsSelected()
        {
            var PCDMISxml = new StrategyRepositoryXml();
            if (GroupNameOptions.SelectedItem != null)
            {
                return GroupNameOptions.SelectedItem.Name == PCDMISxml.GetDefaultGroupName();
            }
            return GroupNameOptions.Options.Last().Name == PCDMISxml.GetDefaultGroupName();
        }

        private void NotifyPcDMis()
        {
            if (!IsInjectionTriggered()) return;
            PCDLRN.Application PCDApp = ClientApplicationHelper.GetPCDApp();
            if (PCDApp != null)
            {
                if (PCDApp.ActivePartProgram != null)
                {
                   PCDApp.ActivePartProgram.InjectRepositoryInfo(_repo.XmlPath(), _repo.IsXml());
                    _mediator.NotifyColleagues("NotifyPCDMISDone", (object)null);
                }
                PCDApp = null;
            }
            GC.Collect();
        }

        private void SaveStrategies(bool inject = true)
        {
            var groupName = GroupNameOptions.SelectedItem != null ? GroupNameOptions.SelectedItem.Name : "";
            string savedGroup = SaveStrategies(groupName);
            UpdateGroupOptionsAfterSave(savedGroup);

            if (inject && GroupNameOptions.IsGroupNameNotNullOrEmpty(savedGroup) && GroupNameOptions.IsDefaultGroupName(savedGroup))
            {
                NotifyPcDMis();
            }
        }

        private string SaveStrategies(string groupName)
        {
            /*Apply changes for current Strategies*/
            var savedGroupName = _repo.SaveStrategies(_strategies, groupName);

            _repo.ClearAStrategyIsModified(_strategies._allStrategies);
            return savedGroupName;
        }

        private bool SaveAs()
        {
            var newName = "";
            var retrieveResult = new InputBoxNameRetriever().GetNewGroupName(ref newName);
            if (retrieveResult != GroupNameRetrievalStatus.Cancelled)
            {
                if (!_repo.IsExistingGroupName(newName))
                {
                    var savedName = _repo.SaveStrategies(_strategies, newName);
                    if (savedName == null) return false;

                    UpdateGroupOptionsAfterSave(savedName);
                    SaveStrategiesOfGroup(savedName);

                    GetStrategiesFromServer();
                    return true;
                }
                if (_repo.HandleDuplicateName(newName))
                {

                    var savedName = _repo.SaveStrategies(_strategies, newName);
                    if (savedName == null) return false;

                    UpdateGroupOptionsAfterSave(savedName);
                    SaveStrategiesOfGroup(savedName);
                    GetStrategiesFromServer();
               
                    return true;
                }
                return SaveAs();
            }

            GetStrategiesFromServer();
            return false;
        }
        #endregion

        #region Handlers

        private void OnSaveAs()
        {
            SaveAs();
        }

        private void SaveStrategiesOfGroup(string iGroup)
        {
            _strategies = _repo.GetStrategies(iGroup);
            _repo.SaveStrategies(_strategies, iGroup);

            if (GroupNameOptions.IsGroupNameNotNullOrEmpty(iGroup) && GroupNameOptions.IsDefaultGroupName(iGroup))
            {
                NotifyPcDMis();
            }
        }

        private void OnAdvancedSettings(DisplayParameter sender)
        {

            ParameterRuleWindow ruleWindow = new ParameterRuleWindow();
            ruleWindow.Top = ParameterRuleWindowTop;
            ruleWindow.Left = ParameterRuleWindowLeft;
            DynamicViewModelBase.Mediator.NotifyColleagues("SetUnits", ArgumentListInfo.Units);
            DynamicViewModelBase.Mediator.NotifyColleagues("SetRuleData", sender.GetData());
            ruleWindow.UpdateLayout();
            ruleWindow.ShowDialog();

        }


        private void OnDeleteGroup()
        {
            if (FactoryDefaultGroupIsSelected())
            {
                return;
            }
            if (GroupNameOptions.SelectedItem == null)
            {
                return;
            }

            if (!_repo.DeleteGroup(GroupNameOptions.SelectedItem.Name))
            {
                return;
            }

            GetVisibleGroupNameOptions();

            SetAsDefaultGroup();
        }

        private void UpdateGroupOptionsAfterSave(string iSavedGroup)
        {
            // set flag since we are manually updating
            _updatingGroupNames = true;

            GetVisibleGroupNameOptions();

            if(iSavedGroup != null)
            {
                GroupNameOptions.SetSelectedOption(iSavedGroup);
            }
            else
            {
                SetAsDefaultGroup();
            }

            _updatingGroupNames = false;
        }

        private void RestoreDefaultStategyValues()
        {
            if (GroupNameOptions.IsDefaultGroupNameNotNullOrEmpty())
            {
                NotifyPcDMis();
            }
        }

        private void SetAsDefaultGroup()
        {
            GroupNameOptions.SetAsDefaultGroup();
            if (GroupNameOptions.IsDefaultGroupNameNotNullOrEmpty())
            {
                NotifyPcDMis();
            }
        }

        private void SetAsDefaultStrategy(StrategyData defaultStrategy)
        {
            foreach (var Strategy in _strategies._allStrategies)
            {
                if (Strategy.FeatureType == defaultStrategy.FeatureType &&
                    Strategy.MachineMode == defaultStrategy.MachineMode &&
                    Strategy.SensorType == defaultStrategy.SensorType)
                {
                    Strategy.IsDefault = (Strategy == defaultStrategy);
                }
            }
        }

        private void SetAsDefaultStrategy()
        {
            if (SelectedStrategy == null) return;
            AvailableStrategies.ForEach(i_Strategy => i_Strategy.IsDefault = (i_Strategy == SelectedStrategy));
            SetAsDefaultStrategy(SelectedStrategy);
            RaisePropertyChanged(() => SelectedStrategy);
            RaisePropertyChanged(() => AvailableStrategies);
            updateSelectedProbingPathStrategy();
           
            RaisePropertyChanged(() => AvailableProbingPathStrategies);
            RaisePropertyChanged(() => SelectedProbingPathStrategy);

            RefreshStrategiesList(true);

            

            if (FactoryDefaultGroupIsSelected())
            {
                OnSaveAs();
            }
        }

        public override void Load()
        {
        }

        public override void UnLoad()
        {
        }

        public bool CheckAndSave(string groupName, bool saveAnyway = true)
        {
            bool saved = false;
            if (_repo.AStrategyIsModified(_strategies._allStrategies))
            {
                var title = CommonResources.Properties.Resources.Unsaved_Changes;
                var messageBoxText = CommonResources.Properties.Resources.Save_First_Query;
                MessageBoxResult result = MessageBox.Show(System.Windows.Application.Current.MainWindow, messageBoxText, title, MessageBoxButton.YesNoCancel);
                switch (result)
                {
                    case MessageBoxResult.Cancel:
                        return false;
                    case MessageBoxResult.Yes:
                        SaveStrategies(groupName);
                        saved = true;
                        break;
                    case MessageBoxResult.No:
                        _repo.ClearAStrategyIsModified(_strategies._allStrategies);
                        break;
                }
            }
            else if (saveAnyway)
            {
                SaveStrategies(false);
                saved = true;
            }
            if (saved)
                NotifyPcDMisToReadMSEXml();

            return true;
        }

        public bool CheckAndSave(bool saveAnyway = true)
        {
            bool saved = false;
            if (_repo.AStrategyIsModified(_strategies._allStrategies))
            {
                var title = CommonResources.Properties.Resources.Unsaved_Changes;
                var messageBoxText = CommonResources.Properties.Resources.Save_First_Query;
                MessageBoxResult result = MessageBox.Show(System.Windows.Application.Current.MainWindow, messageBoxText, title, MessageBoxButton.YesNoCancel);
                switch (result)
                {
                    case MessageBoxResult.Cancel:
                        return false;
                    case MessageBoxResult.Yes:
                        if (FactoryDefaultGroupIsSelected() || (DefaultsGroupIsSelected() && !_repo.IsXml()))
                        {
                            if (!SaveAs()) return false;
                            SetAsDefaultGroup();
                        }
                        else
                        {
                            SaveStrategies(true);
                        }
                        saved = true;
                        break;
                    case MessageBoxResult.No:
                        _repo.ClearAStrategyIsModified(_strategies._allStrategies);
                        break;
                }
            }
            else if (saveAnyway)
            {
                SaveStrategies(false);
                saved = true;
            }
            if (saved)
                NotifyPcDMisToReadMSEXml();

            return true;
        }

        private void OnClose(object i_Obj)
        {
            // Since the modified flags aren't changed when the selected strategy changes, if a strategy is modified
            // prompt to save before closing and cease the closing operation if the user cancels.
            if (CheckAndSave())
            {
                ForceClose();
            }
        }

        private void ForceClose()
        {
            GC.Collect();
            _mediator.NotifyColleagues("HostShouldClose", (object)null);
        }

        public bool IsInjectionTriggered()
        {
            return (ArgumentListInfo.InjectionTrigger.Equals("true", StringComparison.CurrentCultureIgnoreCase));
        }
        public bool AreUnitsDefined
        {
            get { return (ArgumentListInfo.Units == "1") || (ArgumentListInfo.Units == "0"); }
        }
        public string PcdmisUnits
        {
            get { return ArgumentListInfo.Units; }
        }

        private void NotifyPcDMisToReadMSEXml()
        {
            if (!IsInjectionTriggered()) return;
            if (GroupNameOptions.IsDefaultGroupNameNotNullOrEmpty())
            {
                PCDLRN.Application PCDApp = ClientApplicationHelper.GetPCDApp();
                if (PCDApp != null)
                {
                    if (PCDApp.ActivePartProgram != null)
                    {
                        PCDApp.ActivePartProgram.ReadMSEXml(_repo.XmlPath(), GroupNameOptions.DefaultGroupName);
                        _mediator.NotifyColleagues("NotifyPCDMISDone", (object)null);
                    }
                    PCDApp = null;
                }
            }
            GC.Collect();
        }

        public bool IsDebug
        {
            get
            {
                #if DEBUG
                    return true;
                #endif

                return false;
            }
        }
        #endregion

    }
}
