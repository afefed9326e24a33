using System;
using System.Collections.Generic;
using OptimizeWizard.Views.FeatureOrderingView;
using OptimizeWizard.Views.MainView;
using System.Windows;
using System.Windows.Interop;
using System.Collections.ObjectModel;
using OptimizeWizard.Views.OptimizingView;
using OptimizeWizard.Views.OptimizeGroupView;
using OptimizeWizard.Views.AddTipsView;
using OptimizeWizard.Core;

namespace OptimizeWizard.Services
{
    /// <summary>
    /// Process-wide singleton that feeds host values into the view models and holds the host's
    /// callbacks. The feature-ordering, optimizing and add-tips view models live as long as the
    /// instance, so values set before any window opens are kept and later shown.
    /// </summary>
    public class OptimizeWizardService
    {
        private FeatureOrderingViewModel _featureOrderingViewModel = new FeatureOrderingViewModel();
        private OptimizingViewModel _optimizingViewModel = new OptimizingViewModel();
        private AddTipsViewModel _addTipsViewModel = new AddTipsViewModel();
        /// <summary>
        /// Created by ShowWindow; stays null until then.
        /// </summary>
        private MainViewModel _mainViewModel = null;
        private OptimizeGroupView _optimizeGroupWindow = null;
        /// <summary>
        /// The group view model is created only with the group window, so SetGroupList does nothing
        /// until ShowOptimizeGroupWindow has run.
        /// </summary>
        private OptimizeGroupViewModel _optimizeGroupViewModel = null;
        private MainView _window;

        /// <summary>
        /// Sentinel for "no result for this arm". SetSavingsIndicators compares against it with
        /// exact equality, so the host must send this exact double.
        /// </summary>
        private const double uninitializedValue = -9.9999999999999E+9; // inizialized to this value so we can avoid ambiguity with 0
        /// <summary>
        /// Nothing in this class reads this value; SetSavingsIndicators shows at most two
        /// indicators.
        /// </summary>
        private const int ArmNumbers = 4; // represents the fact that we can have up to 4 arms, and as such we can have 4 possible indicators for percentages
        private const double TotalAmount = 100.0; // To comply with MagicNumbers rule
        /// <summary>
        /// When true, every tips-related setter returns without touching the add-tips view model.
        /// </summary>
        private bool skipTipsManagement = false;

        #region delegates fields

        public Action SortWithinGroupEvent { get; set; } //method to be called when the bool value of the group list changes
        public Action DialogGroupOkEvent { get; set; } //method to be called whenever the group dialog is accepted 
        public Action DialogOkEvent { get; set; } //method to be called when the Group dialog's Ok button is pressed
        public Action DialogCancelEvent { get; set; } //method to be called when the Group dialog's Cancel button is pressed
        public Action DoOptimizationEvent { get; set; } //method to be called when we press on optimization
        public Action AbortOptimizationEvent { get; set; } //method to be called when we press on the cancel button of optimization
        
        public Action<bool> AllFeatureChangedEvent { get; set; } // method to be called when AllFeature changes
        public Action<bool> SelectedFeatureChangedEvent { get; set; } // method to be called when SelectedFeature changes
        public Action<bool> InsertDimensionAtEndChangedEvent { get; set; } // method to be called when InsertDimensionAtEnd changes
        public Action<bool> InsertDimensionAsSoonAsPossibleChangedEvent { get; set; } // method to be called when InsertDimensionAsSoonAsPossible changed
        public Action<bool> AddTipsChangedEvent { get; set; } //method to be called when AddTips changes
        public Action<bool> UseOnlyDefinedTipsChangedEvent { get; set; } // method to be called when UseOnlyDefinedTips changes
        public Action<bool> AskIfTipNotFoundChangedEvent { get; set; } // method to be called when AskIfTipNotFound changes
        public Action<bool> FilterTipsChangedEvent { get; set; } // method to be called when FilterTips changes
        public Action<double> FilterAngleChangedEvent { get; set; } // method to be called when FilterAngle changes
        public Action<bool> SortFeaturesChangedEvent { get; set; } // method to be called when SortFeatures changes
        public Action<bool> SortFeaturesInsideGroupsChangedEvent { get; set; } // method to be called when SortFeaturesInsideGroups changes
        public Action<string> StartingFeatureChangedEvent { get; set; } // method to be called when StartingFeatureEvent changes
        public Action<string> EndingFeatureChangedEvent { get; set; } // method to be called when EndingFeatureChanged changes
        public Action<List<bool>> GroupsStatusChangedEvent { get; set; } // method to be called when the bool value of the group list changes
        public Action<string> UnmeasurableFeatureSelectedChangedEvent { get; set; } // method to be called when a different item is selected on the unmeasurable features list
        public Action<string> CalibrateTipSelectedChangedEvent { get; set; } // method to be called when a different item is selected on the uncalibrated tips list
        public Action<double> TipAValueChangedEvent { get; set; } // method to be called when TipAValue changes
        public Action<double> TipBValueChangedEvent { get; set; } // method to be called when TipBValue changes
        public Action<double> TipCValueChangedEvent { get; set; } // method to be called when TipCValue changes
        public Action FindOptimumTipAngleEvent { get; set; } //method to be called when FindOptimumTipAngle changes
        public Action ApplyTipAngleEvent { get; set; } //method to be called when ApplyTipAngle changes
        public Action CalibrateTipEvent { get; set; } //method to be called when CalibrateTip changes

        /// <summary>
        /// Sets the specified delegate without firing an event
        /// </summary>
        /// <param name="i_Action">The delegate</param>
        public void SetOptimizeWizardWithoutRaisingEvent(Action i_Action)
        {
            // IsRaiseEvent is not restored if i_Action throws, so callbacks would stay off after a
            // failing setter.
            IsRaiseEvent = false;
            i_Action();
            IsRaiseEvent = true;
        }

        public void SetProgressCompleted(bool complete)
        {
            if (_optimizingViewModel != null)
            {
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _optimizingViewModel.ProgressCompleted = complete;
                });
            }
        }

        public void SetProgressBar(double progress)
        {
            if (_optimizingViewModel != null)
            {
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _optimizingViewModel.ProgressBar = progress;
                });
            }
        }

        public void SetCancelInProgress(bool cancel)
        {
            if (_featureOrderingViewModel != null)
            {
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _featureOrderingViewModel.CancelInProgress = cancel;
                });
            }
            // InProgress works in UI if cancelInProgress is false, so we want to check cancelInProgress value before
            if (cancel == false)
            {
                if (_optimizingViewModel != null)
                {
                    SetOptimizeWizardWithoutRaisingEvent(() =>
                    {
                        _optimizingViewModel.InProgress = cancel;
                    });
                }
            }
        }

        public void SetIsRunning(bool running)
        {
            if (_optimizingViewModel != null)
            {
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _optimizingViewModel.InProgress = running;
                });
            }
        }

        public void SetAllFeature(bool allFeature)
        {
            if (_featureOrderingViewModel != null)
            {
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _featureOrderingViewModel.AllFeatures = allFeature;
                });
            }
        }

        public void SetSelectedFeature(bool selectedFeature)
        {
            if (_featureOrderingViewModel != null)
            {
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _featureOrderingViewModel.SelectedFeatures = selectedFeature;
                });
            }
        }

        public void SetInsertDimensionAtEnd(bool end)
        {
            if (_featureOrderingViewModel != null)
            {
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _featureOrderingViewModel.InsertDimensionAtEnd = end;
                });
            }
        }

        public void SetInsertDimensionAsSoonAsPossible(bool asap)
        {
            if (_featureOrderingViewModel != null)
            {
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _featureOrderingViewModel.InsertDimensionAsSoonAsPossible = asap;
                });
            }
        }

        public void SetAddTips(bool addTips)
        {
            if (_featureOrderingViewModel != null)
            {
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _featureOrderingViewModel.AddTips = addTips;
                });
            }
        }

        public void SetUseOnlyDefinedTips(bool onlyDefinedTips)
        {
            if (_featureOrderingViewModel != null)
            {
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _featureOrderingViewModel.UseOnlyDefinedTips = onlyDefinedTips;
                });
            }
        }

        public void SetAskIfTipNotFound(bool tipsNotFound)
        {
            if (_featureOrderingViewModel != null)
            {
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _featureOrderingViewModel.AskIfTipNotFound = tipsNotFound;
                });
            }
        }

        public void SetFilterTips(bool filterTips)
        {
            if (_featureOrderingViewModel != null)
            {
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _featureOrderingViewModel.FilterTips = filterTips;
                });
            }
        }

        public void SetFilterAngle(double filterAngle)
        {
            if (_featureOrderingViewModel != null)
            {
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _featureOrderingViewModel.FilterAngle = filterAngle;
                });
            }
        }

        public void SetSortFeatures(bool sort)
        {
            if (_featureOrderingViewModel != null)
            {
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _featureOrderingViewModel.SortFeatures = sort;
                });
            }
        }

        public void SetSortFeaturesInsideGroups(bool sort)
        {
            if (_featureOrderingViewModel != null)
            {
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _featureOrderingViewModel.SortFeaturesInsideGroups = sort;
                });
            }
        }

        public void SetFeaturesNames(List<string> featureListItems)
        {
            if (_featureOrderingViewModel != null)
            {
                // Copies the list into a new collection, so later changes to the caller's list are
                // not seen by the view.
                ObservableCollection<string> featuresNamesCollection = new ObservableCollection<string>(featureListItems);
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _featureOrderingViewModel.FeaturesList = featuresNamesCollection;
                });
            }
        }

        public void SetStartingFeatureName(string starting)
        {
            if (_featureOrderingViewModel != null)
            {
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _featureOrderingViewModel.StartingFeatureItem = starting;
                });
            }
        }

        public void SetEndingFeatureName(string ending)
        {
            if (_featureOrderingViewModel != null)
            {
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _featureOrderingViewModel.EndingFeatureItem = ending;
                });
            }
        }

        public void SetGroupList(List<string> groupListNames, List<bool> groupListStatus)
        {
            // Does nothing while the group window has not been created.
            if (_optimizeGroupViewModel != null)
            {
                var groupListCollection = new ObservableCollection<OptimizeGroupViewModel.GroupListDataElement>();
                // groupListStatus must have at least as many items as groupListNames, or indexing
                // throws ArgumentOutOfRangeException.
                for (int i = 0; i < groupListNames.Count; i++)
                {
                    OptimizeGroupViewModel.GroupListDataElement element = new OptimizeGroupViewModel.GroupListDataElement();
                    element.Name = groupListNames[i];
                    element.Status = groupListStatus[i];
                    groupListCollection.Add(element);
                }
                // The whole collection is swapped in one assignment, so the view is rebound once
                // rather than once per added row.
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _optimizeGroupViewModel.GroupListNames = groupListCollection;
                });
            }
        }

        public void SetUnmeasurableFeatures(List<string> featureListItems, List<int> featureListItemsTypes)
        {
            if (_addTipsViewModel != null && !skipTipsManagement)
            {
                // Clears before refilling, so repeated calls replace the list instead of appending
                // to it.
                _addTipsViewModel.Features.Clear();
                // featureListItemsTypes must line up with featureListItems by index. Each int is
                // cast to FeatureTypeEnum by position, for example 1 becomes Circle.
                for (int i = 0; i < featureListItems.Count; ++i)
                {
                    _addTipsViewModel.addFeature(featureListItems[i], (Feature.FeatureTypeEnum)featureListItemsTypes[i]);
                }
            }
        }

        public void SetUncalibratedTips(List<string> tipsListItems, List<bool> tipsListItemsNews)
        {
            if (_addTipsViewModel != null && !skipTipsManagement)
            {
                _addTipsViewModel.ProbeTips.Clear();
                // An empty list takes the reset path instead of only clearing.
                if (tipsListItems.Count > 0)
                {
                    for (int i = 0; i < tipsListItems.Count; i++)
                    {
                        //this way we get a single Probe element with a list of tips logically split into Uncalibrated and default ones
                        _addTipsViewModel.addTip(tipsListItems[i], tipsListItemsNews[i]);
                    }
                }
                else
                {
                    // reset tips when there are no tips
                    _addTipsViewModel.resetTips();
                }
            }
        }

        public void AddUncalibratedTip(string tiptItem, bool tipItemsNews)
        {
            if (_addTipsViewModel != null && !skipTipsManagement)
            {
                _addTipsViewModel.addTip(tiptItem, tipItemsNews);
            }
        }

        public void SetTipChangeAStepCommand(double stepA)
        {
            if (_addTipsViewModel != null && !skipTipsManagement)
            {
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _addTipsViewModel.TipChangeAStep = stepA;
                });
            }
        }

        public void SetTipChangeBStepCommand(double stepB)
        {
            if (_addTipsViewModel != null && !skipTipsManagement)
            {
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _addTipsViewModel.TipChangeBStep = stepB;
                });
            }
        }

        public void SetTipChangeCStepCommand(double stepC)
        {
            if (_addTipsViewModel != null && !skipTipsManagement)
            {
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _addTipsViewModel.TipChangeCStep = stepC;
                });
            }
        }

        public void SetMaximumTipAValue(double value)
        {
            if (_addTipsViewModel != null && !skipTipsManagement)
            {
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _addTipsViewModel.MaximumTipAValue = value;
                });
            }
        }

        public void SetMaximumTipBValue(double value)
        {
            if (_addTipsViewModel != null && !skipTipsManagement)
            {
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _addTipsViewModel.MaximumTipBValue = value;
                });
            }
        }

        public void SetMaximumTipCValue(double value)
        {
            if (_addTipsViewModel != null && !skipTipsManagement)
            {
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _addTipsViewModel.MaximumTipCValue = value;
                });
            }
        }

        public void SetMinimumTipAValue(double value)
        {
            if (_addTipsViewModel != null && !skipTipsManagement)
            {
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _addTipsViewModel.MinimumTipAValue = value;
                });
            }
        }

        public void SetMinimumTipBValue(double value)
        {
            if (_addTipsViewModel != null && !skipTipsManagement)
            {
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _addTipsViewModel.MinimumTipBValue = value;
                });
            }
        }

        public void SetMinimumTipCValue(double value)
        {
            if (_addTipsViewModel != null && !skipTipsManagement)
            {
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _addTipsViewModel.MinimumTipCValue = value;
                });
            }
        }

        public void SetCAngleDefined(bool value)
        {
            if (_addTipsViewModel != null && !skipTipsManagement)
            {
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _addTipsViewModel.CAngleDefined = value;
                });
            }
        }

        public void SetTipAValue(double value)
        {
            if (_addTipsViewModel != null && !skipTipsManagement)
            {
                // Unlike the other setters, this assignment is not wrapped in
                // SetOptimizeWizardWithoutRaisingEvent, so the value-changed callback can fire
                // back to the host.
                _addTipsViewModel.TipAValue = value;
            }
        }

        public void SetTipBValue(double value)
        {
            if (_addTipsViewModel != null && !skipTipsManagement)
            {
                _addTipsViewModel.TipBValue = value;
            }
        }

        public void SetTipCValue(double value)
        {
            if (_addTipsViewModel != null && !skipTipsManagement)
            {
                _addTipsViewModel.TipCValue = value;
            }
        }

        public void RemoveUnmeasurableFeatureFromList(string featureToRemove)
        {
            if (_addTipsViewModel != null && !skipTipsManagement)
            {
                SetOptimizeWizardWithoutRaisingEvent(() =>
                {
                    _addTipsViewModel.removeFeature(featureToRemove);
                });
            }
        }

        public void SetSavingsIndicators(List<double> savingsValue)
        {
            //"savingValue" is a list of doubles, corresponding to the reduction of time per feature arm
            //this function is responsible for taking this list of doubles, filtering different values,
            //assigning the values to first and second savings variables, compute the optimized variables,
            //and finally set the number of savings indicators
            //the creation of new List<double> is due to the fact that sometimes the optimization returns a list of doubles
            //that don't correspond to the actual savings of the arms
            var listOfRealSavings = new List<double>();

            foreach (double saving in savingsValue)
            {
                // We want to create a new list of doubles that check if a value is greater than 0 or equal to the uninitialized value, 
                // otherwise we add a 0 to the list. This is because sometimes optimize returns -0, which we dont want.
                if (saving == Math.Abs(saving) || saving == uninitializedValue)
                {
                    listOfRealSavings.Add(saving);
                }
                else
                {
                    listOfRealSavings.Add(0);
                }
            }
            
            if (_optimizingViewModel != null)
            {
                //we initialize the number of savings indicators to 0 so we can increase it depending on how many "processable" values we got
                int numberOfSavingsIndicators = 0;
                // Entries are fractions of time saved. For example, 0.25 gives Saved 25 and
                // Optimized 75.
                for (int i = 0; i < listOfRealSavings.Count; i++)
                {
                    // only the first two savings indicators are handled
                    if (i > 1)
                    {
                        break;
                    }
                    // -9.9999999999999E+9 is what saving gets if it cant do anything
                    if (listOfRealSavings[i] != uninitializedValue)
                    {
                        numberOfSavingsIndicators++;
                        if (i == 0)
                        {
                            _optimizingViewModel.SavedFirstPercentage = TotalAmount * listOfRealSavings[0];
                            _optimizingViewModel.OptimizedFirstPercentage = TotalAmount - _optimizingViewModel.SavedFirstPercentage;
                        }

                        if (i == 1)
                        {
                            _optimizingViewModel.SavedSecondPercentage = TotalAmount * listOfRealSavings[1];
                            _optimizingViewModel.OptimizedSecondPercentage = TotalAmount - _optimizingViewModel.SavedSecondPercentage;
                        }
                    }
                }
                _optimizingViewModel.NumberOfSavingIndicators = numberOfSavingsIndicators;
                // A zero saving (or an arm never set) is shown as a full Saved bar with 0%
                // optimized.
                if (_optimizingViewModel.SavedFirstPercentage == 0)
                {
                    _optimizingViewModel.OptimizedFirstPercentage = 0; 
                    _optimizingViewModel.SavedFirstPercentage = TotalAmount;                    
                    // These two assignments are repeated just below with the same value, so
                    // removing them here changes nothing.
                    _optimizingViewModel.OptimizedPercentageLengthParsed = String.Format("{0:0}%", _optimizingViewModel.OptimizedFirstPercentage);
                    _optimizingViewModel.OptimizedFirstPercentageLengthParsed = String.Format("{0:0}%", _optimizingViewModel.OptimizedFirstPercentage);
                }
                _optimizingViewModel.OptimizedPercentageLengthParsed = String.Format("{0:0}%", _optimizingViewModel.OptimizedFirstPercentage);
                _optimizingViewModel.OptimizedFirstPercentageLengthParsed = String.Format("{0:0}%", _optimizingViewModel.OptimizedFirstPercentage);
                // Same zero handling for the second arm.
                if (_optimizingViewModel.SavedSecondPercentage == 0)
                {
                    _optimizingViewModel.OptimizedSecondPercentage = 0;
                    _optimizingViewModel.SavedSecondPercentage = TotalAmount;
                }
                _optimizingViewModel.OptimizedSecondPercentageLengthParsed = String.Format("{0:0}%", _optimizingViewModel.OptimizedSecondPercentage);
            }
        }

        public void SetProbeDialogOpen(bool value)
        {
            if (_addTipsViewModel != null && !skipTipsManagement)
            {
                _addTipsViewModel.IsProbeDialogOpen = value;
            }
        }
        #endregion delegates fields

        #region initialization related methods


        //instance object that cannot be destroyed
        private static OptimizeWizardService _Instance;

        // private ctor singleton object
        private OptimizeWizardService()
        {
            // default ctor
            IsRaiseEvent = true;
        }

        // method to select if we can skip the management of the delegates for tips
        public void setSkipTipsManagement(bool value)
        {
            skipTipsManagement = value;
        }

        /// <summary>
        /// shows the main window
        /// </summary>
        /// <param name="parent"> parent of the new window</param>
        /// <param name="name"> name of the Product, as in "PCDLRN"</param>
        /// <param name="version"> version as in "2018 R1" </param>
        /// <param name="skipTips"> true to skip the tips management</param>
        public void ShowWindow(IntPtr parent, string name, string version, bool skipTips)
        {
            // initialize view model here to fullfill context requirements, then assign it to a view
            _mainViewModel = new MainViewModel(skipTips);
            // show window
            ApplyTheme(name, version);
            _window = new MainView(_mainViewModel);
          
            // Setting Owner through the interop helper keeps the WPF window owned by the native
            // host window. The helper itself is not kept.
            var helper = new WindowInteropHelper(_window) { Owner = parent};
            _window.ShowInTaskbar = false;
            _window.Show();
        }

        /// <summary>
        /// Applies the theme depending on what the user has selected.
        /// </summary>
        /// <param name="name"> name of the Product, as in "PCDLRN"</param>
        /// <param name="version"> version as in "2018 R1" </param>
        private void ApplyTheme(string name, string version)
        {
            // this must be done before loading any xaml (windows, custom controls, converters, etc)
            if (Application.Current == null) new Application();
            // Both palettes are merged on every call. Opening the window repeatedly adds the
            // dictionaries again.
            Application.Current.Resources.MergedDictionaries.Add(new ResourceDictionary() { Source = new System.Uri("/OptimizeWizard;component/Resources/LightColors.xaml", System.UriKind.RelativeOrAbsolute) });
            Application.Current.Resources.MergedDictionaries.Add(new ResourceDictionary() { Source = new System.Uri("/OptimizeWizard;component/Resources/DarkColors.xaml", System.UriKind.RelativeOrAbsolute) });

            // We need to Initialize the settings functionalities
            string uniqueId = name + "\\" + version;
            var uniqueSettings = new List<Cannoli.UniversalSettings.Interfaces.ISettingsProvider>
            {
                new Cannoli.UniversalSettings.XmlSettingsProvider()
                {
                    Name = "PCDMISUniversalSettings",
                    Repository = new Cannoli.UniversalSettings.LocalRepository(System.IO.Path.Combine("Garrolor", uniqueId) , "PCDMISUniversalSettings", "Settings.xml", Cannoli.UniversalSettings.Interfaces.Scope.Global)
                },
            };
            Cannoli.UniversalSettings.Settings.Intialize(uniqueSettings);
            Cannoli.UniversalSettings.Settings.Load();

            // Apply Selected theme manually to assign resources correctly
            switch (Cannoli.UniversalSettings.Settings.Get("PCDMISUniversalSettings", "Theme", Cannoli.Services.Models.Themes.Dark))
            {
                case Cannoli.Services.Models.Themes.Light:
                    Cannoli.ThemeChanger.ThemeChanger.ApplyTheme(new System.Uri("OptimizeWizard;component/Resources/LightColors.xaml", System.UriKind.RelativeOrAbsolute), new System.Uri("OptimizeWizard;component/Resources/DarkColors.xaml", System.UriKind.RelativeOrAbsolute));
                    break;
                case Cannoli.Services.Models.Themes.Dark:
                    Cannoli.ThemeChanger.ThemeChanger.ApplyTheme(new System.Uri("OptimizeWizard;component/Resources/DarkColors.xaml", System.UriKind.RelativeOrAbsolute), new System.Uri("OptimizeWizard;component/Resources/LightColors.xaml", System.UriKind.RelativeOrAbsolute));
                    break;
            }
        }

        /// <summary>
        /// shows optimize groups window
        /// </summary>
        public void ShowOptimizeGroupWindow()
        {
            // Only one group window can exist at a time. The host must call
            // NullifyOptimizeGroupWindow after closing it, or it will never reopen.
            if (_optimizeGroupWindow == null)
            {
                _optimizeGroupViewModel = new OptimizeGroupViewModel();
                _optimizeGroupWindow = new OptimizeGroupView(_optimizeGroupViewModel);
                _optimizeGroupWindow.Owner = _window;
                _optimizeGroupWindow.ShowInTaskbar = false;
                _optimizeGroupWindow.Show();
            }
        }

        /// <summary>
        /// closes the main window
        /// </summary>
        public void CloseWindow()
        {
            GC.Collect();
            if (_window != null)
            {
                _window.Close();
                _window = null;
            }
        }

        /// <summary>
        /// closes the optimize groups window
        /// </summary>
        public void CloseOptimizeGroupWindow()
        {
            if (_optimizeGroupWindow != null)
            {
                // Closing does not clear the field. NullifyOptimizeGroupWindow does that
                // separately.
                _optimizeGroupWindow.Close();
            }
        }

        /// <summary>
        /// nullify optimize groups window
        /// </summary>
        public void NullifyOptimizeGroupWindow()
        {
            _optimizeGroupWindow = null;
        }

        /// <summary>
        /// method to get the current main view model
        /// </summary>
        /// <returns>The current main view model</returns>
        public MainViewModel GetMainViewModel()
        {
            return _mainViewModel;
        }

        /// <summary>
        /// method to get the current feature ordering view model
        /// </summary>
        /// <returns>The current feature ordering view model</returns>
        public FeatureOrderingViewModel getFeatureOrderingViewModel()
        {
            return _featureOrderingViewModel;
        }

        /// <summary>
        /// method to get the current add tips view model
        /// </summary>
        /// <returns>The current add tips view model</returns>
        public AddTipsViewModel getAddTipsViewModel()
        {
            return _addTipsViewModel;
        }

        /// <summary>
        /// method to get the current optimizing tips view model
        /// </summary>
        /// <returns>The current optimizing tips view model</returns>
        public OptimizingViewModel getOptimizingViewModel()
        {
            return _optimizingViewModel;
        }
        #endregion initialization related methods

        public static OptimizeWizardService Instance
        {
            get
            {
                // singleton instantiation
                return _Instance ?? (_Instance = new OptimizeWizardService());
            }
        }

        /// <summary>
        /// Property to allow the user to prevent calling to the event handlers when assigning the values to the controls manually.
        /// </summary>
        public bool IsRaiseEvent { get; set; }
    }
}
