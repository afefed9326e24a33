/*
 * Edits a list of rule records for a ParameterData received through the mediator message
 * "SetRuleData", with units set through "SetUnits". The records live in a DisplayRuleData created
 * in the constructor and loaded from the ParameterData's RuleDataSet. Apply writes them back to
 * that ParameterData and closes the window, while Back closes without saving. The add and remove
 * commands change the record count and then recompute the two enable flags, which bound controls
 * read.
 */
namespace StrategyEditorMainView.Views.ParameterRuleWindow
{
    using Cannoli.Services;
    using Services = Cannoli.Services.Services;
    using Cannoli.v5_0.Base.ViewModels.Dynamic;
    using Cannoli.v5_0.Commands;
    using Cannoli.v5_0.Interfaces.Commands;
    using ConfigServerInterface;
    using RootWindow.Models;
    using System.Windows;

    class ParameterRuleWindowViewModel : Core.ViewModelBase
    {
        public IRelayCommand ApplyCommand { get; set; }
        public IRelayCommand BackCommand { get; set; }
        public IRelayCommand AddRowCommand { get; set; }
        public IRelayCommand RemoveRowCommand { get; set; }

        private const int MinNumOfRecords = 1;
        private const int MaxNumOfRecords = 6;

        /// <summary>
        /// Created in the constructor. The null checks below matter only if RuleData is later set
        /// to null.
        /// </summary>
        DisplayRuleData ruleData;
        /// <summary>
        /// Stays null until SetRuleData receives a ParameterData, and Apply passes it to SaveData
        /// as it is.
        /// </summary>
        ParameterData paramData;
        /// <summary>
        /// Backing fields for the enable properties. Writing them directly skips the change
        /// notification.
        /// </summary>
        public bool enableAddingRow;
        public bool enableRemovingRow;

        public ParameterRuleWindowViewModel()
        {
            Mediator.Register<string>("SetUnits", new System.Action<object>(this.SetUnits));
            Mediator.Register<string>("SetRuleData", new System.Action<object>(SetRuleData));
            ruleData = new DisplayRuleData();
            this.ApplyCommand = new RelayCommand(new System.Action(this.OnApplyCommand));
            this.BackCommand = new RelayCommand(new System.Action(this.OnBackCommand));
            this.AddRowCommand = new RelayCommand(new System.Action(this.OnAddRowCommand));
            this.RemoveRowCommand = new RelayCommand(new System.Action(this.OnRemoveRowCommand));
        }

        void SetRuleData(object obj)
        {
            // A payload of any other type clears paramData and leaves the loaded records and flags
            // unchanged.
            paramData = obj as ParameterData;
            if (paramData != null)
            {
                ruleData.LoadData(paramData.RuleDataSet);
                EnableAddRemoveButtons();
            }
        }

        void SetUnits(object obj)
        {
            if (ruleData != null)
            {
                // A non-string payload sets Units to null.
                ruleData.Units = obj as string;
            }
        }

        public DisplayRuleData RuleData
        {
            get { return ruleData; }
            set
            {
                // Replacing the records raises no property change, and the enable flags are not
                // recomputed.
                ruleData = value;
            }
        }

        public bool EnableAddingRow
        {
            get { return enableAddingRow; }
            set
            {
                // While ruleData is null the setter ignores the value and sends no notification.
                if (ruleData != null)
                {
                    enableAddingRow = value;
                    RaisePropertyChanged(() => EnableAddingRow);
                }
            }
        }

        public bool EnableRemovingRow
        {
            get { return enableRemovingRow; }
            set
            {
                if (ruleData != null)
                {
                    enableRemovingRow = value;
                    RaisePropertyChanged(() => EnableRemovingRow);
                }
            }
        }

        public override void Load()
        {

        }

        public override void UnLoad()
        {

        }

        private void OnApplyCommand()
        {
            if (ruleData == null)
            {
                return;
            }
            // SaveData receives paramData even if no ParameterData ever arrived.
            ruleData.SaveData(paramData);
            Services.WindowService.CloseWindow(typeof(ParameterRuleWindow));
        }

        private void OnBackCommand()
        {
            Services.WindowService.CloseWindow(typeof(ParameterRuleWindow));
        }

        private void OnAddRowCommand()
        {
            // Nothing here checks the limits. They hold only through the enable flags recomputed
            // right after the change.
            ruleData.AddNewItem();
            this.EnableAddRemoveButtons();
        }

        private void OnRemoveRowCommand()
        {
            ruleData.RemoveLastItem();
            this.EnableAddRemoveButtons();
        }

        /// <summary>
        /// Adding is enabled only below six records, because the test is &lt;
        /// MaxNumOfRecords; removing needs more than one record.
        /// </summary>
        private void EnableAddRemoveButtons()
        {
            // Both flags are set through their properties so that the view is notified of each
            // change.
            this.EnableAddingRow = ruleData.GetNumberOfRecords() < MaxNumOfRecords;
            this.EnableRemovingRow = ruleData.GetNumberOfRecords() > MinNumOfRecords;
        }
    }
}
