/*
 * Pairs a window with a view model that holds the selected feature, sensor types, strategies,
 * parameter rows and a unit choice. The window passes false to its base constructor and reports
 * the view model's type rather than an instance. The view model assigns no commands, and its Load
 * and UnLoad hooks do nothing.
 */
using System;
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Controls;
using ConfigServerBridge.OptimizeSensorWindow;
using CommonResources;
using Cannoli.v5_0.Interfaces.Commands;
using Cannoli.v5_0.Base.Views;
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using Core;
using EnumStrings;
using EnumTypes;
using Models;
using RootWindow;
using RootWindow.Models;
namespace ConfigServerBridge.FeatureDefaultEditorWindow
{
    /// <summary>
    /// Interaction logic for FeatureDefaultEditorWindow.xaml
    /// </summary>
    public partial class FeatureDefaultEditorWindow : WindowViewBase {
        public FeatureDefaultEditorWindow() : base(false)        
        {
            InitializeComponent();
        }    
        public override Type GetIViewModelType() => typeof(FeatureDefaultEditorWindowViewModel);
        
    }
    public class FeatureDefaultEditorWindowViewModel : Core.ViewModelBase
    {
        /// <summary>
        /// These command properties are plain auto-properties. Nothing in this class assigns them,
        /// so they stay null until other code sets them.
        /// </summary>
        public IRelayCommand SaveCommand { get; set; }
        public IRelayCommand CancelCommand { get; set; }
        public IRelayCommand SetAsDefaultStrategyCommand { get; set; }
        public FeatureDefaultEditorWindowViewModel()
        {
            
        }

        /// <summary>
        /// Each property keeps its value in the base class through Get and Set, not in a field of
        /// this class.
        /// </summary>
        public Feature SelectedFeature 
        {
             get => Get<Feature>();
             set => Set<Feature>(value);
        }
        public ObservableCollection<SensorType> SensorTypes 
        {
             get => Get<ObservableCollection<SensorType>>();
             set => Set<ObservableCollection<SensorType>>(value);
        }
        public ObservableCollection<Strategy> Strategies 
        {
             get => Get<ObservableCollection<Strategy>>();
             set => Set<ObservableCollection<Strategy>>(value);
        }

        public ObservableCollection<DisplayParameter> DisplayParameters 
        {
             get => Get<ObservableCollection<DisplayParameter>>();
             set => Set<ObservableCollection<DisplayParameter>>(value);
        }

        public UnitTypeEnum UnitType 
        {
             get => Get<UnitTypeEnum>();
             set => Set<UnitTypeEnum>(value);
        }
        /// <summary>
        /// Because the enum is nested, outside code names it as
        /// FeatureDefaultEditorWindowViewModel.UnitTypeEnum. MM is its first member, with the value
        /// zero.
        /// </summary>
        public enum UnitTypeEnum
        {
            MM,
            IN
        }

        
        public IRelayCommand CloseCommand {get;set;}

        /// <summary>
        /// Overrides of the base hooks that do nothing here.
        /// </summary>
        public override void Load()
        {
        }
        

        public override void UnLoad()
        {
        }
    }

    /// <summary>
    /// A minimal list item whose only member is Name, with its value held by the dynamic base
    /// class.
    /// </summary>
    public class SensorType : DynamicViewModelBase
    {
        public string Name
        {
             get => Get<string>();
             set => Set<string>(value);
        }

        public SensorType()
        {
        }
    }
}
