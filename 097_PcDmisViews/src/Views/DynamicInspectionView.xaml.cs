using PcDmisShared.Properties;
using PcDmisViewModels;
using PcDmisViews.Services;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;

namespace PcDmisViews.Views
{
    public partial class DynamicInspectionView : Window
    {
        /// <summary>
        /// Set only by the constructor that takes a view model; the parameterless constructor
        /// leaves it null, so Loaded must not run its logic in that case.
        /// </summary>
        private readonly DynamicInspectionViewModel viewModel;
        private readonly TreeViewModel treeViewModel;
        public TreeViewModel TreeViewModel
        {
            get
            {
                return this.treeViewModel;
            }
        }

        /// <summary>
        /// Starts as an empty default so combo box lookups still work when no settings file exists
        /// yet.
        /// </summary>
        private DynamicInspectionSettings settings = new DynamicInspectionSettings();

        private const string dynamicInspectionKeyword = "DynamicInspection";
        private const string entireRoutineKeyword = "EntireRoutine";
        private FeatureBasedMeasurement miniRoutineData;
        private FeatureBasedMeasurement dynamicInspectionData;
        private string partName;

        /// <summary>
        /// Upper bound on remembered part choices; once exceeded, the oldest entry is dropped
        /// first.
        /// </summary>
        private const int bufferSize = 200;

        public DynamicInspectionView()
        {
            this.InitializeComponent();
        }

        public DynamicInspectionView(DynamicInspectionViewModel viewModel)
        {
            // The root window DataContext is the viewModel
            this.DataContext = this.viewModel = viewModel;
            this.InitializeComponent();
            this.Loaded += this.RootWindowLoaded;
            // Created after InitializeComponent, but the tree is only bound once Loaded sets
            // MainTreeView.DataContext, so it exists before anything reads it.
            this.treeViewModel = new TreeViewModel();
        }

        private void RootWindowLoaded(object sender, RoutedEventArgs e)
        {
            try
            {
                // When this returns null, settings and the mini routine list stay uninitialised,
                // leaving the combo box empty and Execute disabled.
                miniRoutineData = FeatureBasedMeasurement.XmlDeserialize(viewModel.MiniRoutineFullFileName);
                if (miniRoutineData != null)
                {
                    initializeSettings();
                    initializeMiniRoutinesComboBox();
                }
                MainTreeView.DataContext = this;
                // Index 1 is the second item declared in the XAML; removing it leaves only the
                // first mode when the feature is not licensed.
                if (!viewModel.IsFBMLicensed) ModeComboBox.Items.RemoveAt(1);
                this.ExecuteButton.IsEnabled = isExecutionAvailable();
            }
            catch (System.Exception ex)
            {
                _ = MessageBox.Show(ex.Message, "PC-DMIS");
            }
            finally
            {
                //This is for total time record only
#if NATIVE_HOST // left out: the time record is the host's
                viewModel.onWindowLoaded();    
#endif
            }
        }

        private void initializeSettings()
        {
            // Drops the last four characters of the routine name, the length of a dot plus a
            // three-letter extension; a name shorter than four characters throws.
            partName = viewModel.RoutineName.Substring(0, viewModel.RoutineName.Length - 4);
            string settingsFileName = System.IO.Path.Combine(System.IO.Path.Combine(
                    new string[]{DynamicInspectionPathService.GetSystemHiddenDataPath(), 
                                viewModel.CompanyName, viewModel.ProductName, viewModel.ProductVersion, 
                                DynamicInspectionView.dynamicInspectionKeyword }), @"settings.xml");
            // With no file, the default settings created at field initialisation are kept.
            if (File.Exists(settingsFileName))
            {
                settings = DynamicInspectionSettings.XmlDeserialize(settingsFileName);
            }
        }

        private void saveSettings()
        {
            string folder = System.IO.Path.Combine(
                    new string[]{DynamicInspectionPathService.GetSystemHiddenDataPath(), 
                                viewModel.CompanyName, viewModel.ProductName, viewModel.ProductVersion,
                                DynamicInspectionView.dynamicInspectionKeyword });
            // CreateDirectory builds every missing level of the path, so the first save works on a
            // fresh machine.
            if (!Directory.Exists(folder)) Directory.CreateDirectory(folder);
            settings?.XMLSerialize(System.IO.Path.Combine(folder, @"settings.xml"));
        }

        private bool isExecutionAvailable()
        {
            // Text is empty until something is selected, so both combo boxes need a choice before
            // Execute can be enabled.
            return !string.IsNullOrEmpty(this.MiniRoutinesComboBox.Text) && !string.IsNullOrEmpty(this.ExecuteModeComboBox.Text);
        }

        /// <summary>
        /// Recursive search for any feature or dimension node at any depth; group nodes count only
        /// through their descendants.
        /// </summary>
        private bool containsFeatureDimensionNode(TreeViewModel item)
        {
            // A leaf has nothing to search and yields false.
            if(item.Children.Count == 0) return false;
            foreach (TreeViewModel child in item.Children)
            {
                if (child.Category == DynamicInspectionCommandImageService.CommandCategoryEnum.Auto_Feature ||
                    child.Category == DynamicInspectionCommandImageService.CommandCategoryEnum.Constructed_Feature ||
                    child.Category == DynamicInspectionCommandImageService.CommandCategoryEnum.Measured_Feature ||
                    child.Category == DynamicInspectionCommandImageService.CommandCategoryEnum.DccScan ||
                    child.Category == DynamicInspectionCommandImageService.CommandCategoryEnum.Legacy_Dimension ||
                    child.Category == DynamicInspectionCommandImageService.CommandCategoryEnum.Geotol_Dimension)
                {
                    return true;
                }

                if (this.containsFeatureDimensionNode(child)) return true;
            }

            return false;
        }

        private TreeViewModel addTreeViewItem(TreeViewModel item, CommandElements cmdElements)
        {
            foreach (CommandElement cmdElement in cmdElements)
            {
                if (cmdElement is FeatureElement element)
                {
                    // Commands without a known type are skipped, so the tree shows only IDs found
                    // in the view model's dictionary.
                    viewModel.CommandIdToTypeDictionary.TryGetValue(element.ID, out Tuple<int, int> dataType);
                    if (dataType == null) continue;
                    int type = dataType.Item1;
                    int vectorType = dataType.Item2;
                    item.Children.Add(new TreeViewModel()
                    {
                        Name = element.ID,
                        Image = DynamicInspectionCommandImageService.getImageName(type, vectorType),
                        Category = DynamicInspectionCommandImageService.getImageCategory(type),
                    });
                }
                else if (cmdElement is DimensionElement dimensionElement)
                {
                    viewModel.CommandIdToTypeDictionary.TryGetValue(dimensionElement.ID, out Tuple<int, int> data);
                    if (data == null) continue;
                    int type = data.Item1;
                    int vectorType = data.Item2;
                    item.Children.Add(new TreeViewModel()
                    {
                        Name = dimensionElement.ID,
                        Image = DynamicInspectionCommandImageService.getImageName(type, vectorType),
                        Category = DynamicInspectionCommandImageService.getImageCategory(type),
                    });
                }
                else if (cmdElement is GroupElement groupElement)
                {
                    // Groups get no image and no category, which keeps them from matching
                    // containsFeatureDimensionNode themselves.
                    var newGroup = new TreeViewModel()
                    {
                        Name = groupElement.ID,
                        Image = null,
                        Category = DynamicInspectionCommandImageService.CommandCategoryEnum.None,
                    };
                    item.Children.Add(newGroup);
                    // Nested groups are handled by recursing into the group's own command list
                    // under the new node.
                    this.addTreeViewItem(newGroup, groupElement.CommandDataList);
                }
            }

            return item;
        }

        private void initializeMiniRoutinesComboBox()
        {
            this.MiniRoutinesComboBox.Items.Clear();
            // The whole-routine entry always comes first, ahead of the mini routine IDs.
            this.MiniRoutinesComboBox.Items.Add(entireRoutineKeyword);
            foreach (MiniRoutine miniRoutine in miniRoutineData.MiniRoutineList)
            {
                this.MiniRoutinesComboBox.Items.Add(miniRoutine.ID);
            }
            // Part names are compared case-insensitively here, and the saved name is used only if
            // it still appears in the list.
            var savedKey = settings.MiniRoutineKeys.Find(item => { return item.PartName.ToLower() == partName.ToLower(); });
            // Setting SelectedItem raises MiniRoutinesComboBox_SelectionChanged, which fills the
            // execute mode list and the tree.
            this.MiniRoutinesComboBox.SelectedItem = (savedKey != null && this.MiniRoutinesComboBox.Items.Contains(savedKey.MiniRoutineName)) ? savedKey.MiniRoutineName : entireRoutineKeyword;
        }

        private void updateExecuteModeComboBox(string miniRoutineName)
        {
            this.ExecuteModeComboBox.Items.Clear();
            this.ExecuteModeComboBox.Items.Add(PcDmisShared.Properties.Resources.DynamicInspectionSelectedMiniRoutine);
            var discoverModeRoutineName = this.viewModel.RoutineLocation;
            // Lower-cased here, unlike partName, so the mission file name always uses the
            // lower-case routine name.
            string routineName = this.viewModel.RoutineName.ToLower().Substring(0, this.viewModel.RoutineName.Length - 4);
            var missionFile = Path.Combine(discoverModeRoutineName, $"{routineName}_{miniRoutineName}.dynamicinspection.xml");
            if (File.Exists(missionFile))
            {
                // The second mode is offered only when a mission file exists for this routine and
                // mini routine pair.
                this.ExecuteModeComboBox.Items.Add(PcDmisShared.Properties.Resources.DynamicInspectionMiniRoutine);
            }

            // Picks the last mode, so an existing mission file makes mission mode the default
            // choice.
            this.ExecuteModeComboBox.SelectedIndex = this.ExecuteModeComboBox.Items.Count - 1;
        }

        private void updateSettingControls()
        {
            string miniRoutine = this.MiniRoutinesComboBox.SelectedItem as string;
            string executeMode = this.ExecuteModeComboBox.SelectedItem as string;
            // The whole routine run in selected mode forces alignment dependencies on and locks
            // both controls.
            if(miniRoutine == entireRoutineKeyword && executeMode == PcDmisShared.Properties.Resources.DynamicInspectionSelectedMiniRoutine)
            {
                this.viewModel.WithAlignmentDependency = true;
                this.WithAlignmentDependenciesCheckBox.IsEnabled = false;
                this.ModeComboBox.IsEnabled = false;
            }
            else
            {
                this.WithAlignmentDependenciesCheckBox.IsEnabled = true;
                this.ModeComboBox.IsEnabled = true;
            }
        }

        private void updateTreeViewModel(MiniRoutine miniRoutine)
        {
            // Cleared first, so a null mini routine leaves an empty tree rather than stale nodes.
            this.treeViewModel.Children.Clear();
            if (miniRoutine == null) return;
            var item = new TreeViewModel()
            {
                Name = PcDmisShared.Properties.Resources.DynamicInspectionDimensions,
                Category = DynamicInspectionCommandImageService.CommandCategoryEnum.None,
            };
            this.treeViewModel.Children.Add(item);
            this.addTreeViewItem(item, miniRoutine.CommandDataList);
        }

        private void MiniRoutinesComboBox_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            //update treeview as well
            string selectedItem = MiniRoutinesComboBox.SelectedItem as string;
            var discoverModeRoutineName = this.viewModel.RoutineLocation;
            string routineName = this.viewModel.RoutineName.ToLower().Substring(0, this.viewModel.RoutineName.Length - 4);
            // Keys are stored lower-cased with an exact match, so each part keeps only one entry
            // and the newest one moves to the end.
            var existingKey = settings.MiniRoutineKeys.Find(item => item.PartName == routineName);
            if(existingKey != null)
            {
                settings.MiniRoutineKeys.Remove(existingKey);
            }
            settings.MiniRoutineKeys.Add(new MiniRoutineItem() { PartName = routineName, MiniRoutineName = selectedItem});
            // Removing index 0 drops the oldest entry, because new keys are always appended.
            if(settings.MiniRoutineKeys.Count > bufferSize)
            {
                settings.MiniRoutineKeys.RemoveAt(0);
            }
            // An example file name is "part1_MR2.dynamicinspection.xml" for routine "Part1.prg"
            // and mini routine "MR2".
            var missionFile = Path.Combine(discoverModeRoutineName, $"{routineName}_{selectedItem}.dynamicinspection.xml");
            if (File.Exists(missionFile))
            {
                this.viewModel.DisplayPanelIndex = 0;
                dynamicInspectionData = FeatureBasedMeasurement.XmlDeserialize(missionFile);
            }
            else
            {
                this.viewModel.DisplayPanelIndex = 2;
            }
            // Rebuilding the mode list raises ExecuteModeComboBox_SelectionChanged, which then
            // overrides DisplayPanelIndex.
            this.updateExecuteModeComboBox(selectedItem);
            this.updateSettingControls();
        }

        private void ExecuteModeComboBox_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // Clearing the items fires this handler with index -1, and that case changes neither
            // the tree nor the panel.
            switch (this.ExecuteModeComboBox.SelectedIndex)
            {
                case 0:
                {
                    // The whole-routine keyword matches no mini routine ID, so the tree is then
                    // left empty.
                    var miniRoutine = this.miniRoutineData?.MiniRoutineList.FirstOrDefault(item => { return item.ID == this.MiniRoutinesComboBox.SelectedItem?.ToString(); });
                    this.updateTreeViewModel(miniRoutine);
                    // Panel 1 is shown when a mission mode also exists; otherwise panel 2 is
                    // shown.
                    this.viewModel.DisplayPanelIndex = (this.ExecuteModeComboBox.Items.Count > 1) ? 1 : 2;
                }
                break;
                case 1:
                {
                    // Mission files keep their tree under the mini routine whose ID is the keyword
                    // "DynamicInspection".
                    var miniRoutine = this.dynamicInspectionData?.MiniRoutineList.FirstOrDefault(item => { return item.ID == DynamicInspectionView.dynamicInspectionKeyword; });
                    this.updateTreeViewModel(miniRoutine);
                    this.viewModel.DisplayPanelIndex = 0;
                }
                break;
            }
            // Setting DataContext again makes the tree rebind to the rebuilt children.
            this.MainTreeView.DataContext = this;
            this.updateSettingControls();
        }

        private void UpdateButton_Click(object sender, RoutedEventArgs e)
        {
            //update treeview as well
            string selectedItem = MiniRoutinesComboBox.SelectedItem as string;
            var discoverModeRoutineName = this.viewModel.RoutineLocation;
            string routineName = this.viewModel.RoutineName.ToLower().Substring(0, this.viewModel.RoutineName.Length - 4);
            var missionFile = Path.Combine(discoverModeRoutineName, $"{routineName}_{selectedItem}.dynamicinspection.xml");
            if (File.Exists(missionFile))
            {
                // Loads the mission file again so a file written since the last selection is
                // picked up.
                dynamicInspectionData = FeatureBasedMeasurement.XmlDeserialize(missionFile);
            }
            this.updateExecuteModeComboBox(selectedItem);
        }

        private void Window_Closed(object sender, System.EventArgs e)
        {
            //save settings
            saveSettings();
        }
    }
}
