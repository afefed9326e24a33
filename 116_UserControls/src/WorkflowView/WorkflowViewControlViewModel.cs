/*
 * View model behind the workflow view. It wraps a ViewModelWorkflow whose plugin view model
 * arrives later through Init, so every forwarding member fails until Init has run. Init subscribes
 * to the plugin mediator's leave, enter and clicked channels and republishes each as a workflow
 * channel carrying CurrentWorkflowItem. Relay commands fired by the view publish the remaining
 * outgoing channels. The finalizer removes the plugin channels on the UI thread. A design-time
 * variant holds only an empty model.
 */
using System;
using UserControls.BaseIf;
using UserControls.BaseView;
using UserControls.PluginView;
using UserControls.PluginViewIf;
using UserControls.TabViewIf;
using UserControls.WorkflowViewIf;

namespace UserControls.WorkflowView
{
    public sealed class WorkflowViewControlViewModel : ViewModelControlBase
    {
        /// <summary>
        /// ViewModelPluginViewControl on this object stays null until Init assigns it.
        /// </summary>
        private readonly IViewModelWorkflow WorkflowViewModel;

        protected override string ViewModelMediatorId => "WorkflowViewControlViewModel";

        //POSSIBLE OUTPUT NOTIFICATIONS
        public enum VMMChannel
        {
            /// <summary>
            /// Every channel here is sent with WorkflowViewModel.CurrentWorkflowItem as its
            /// payload.
            /// </summary>
            OUT_CurrentWorkflowItemChangedLeave,
            OUT_CurrentWorkflowItemChangedEnter,
            OUT_CurrentWorkflowItemProgressStateChanged,
            OUT_CurrentWorkflowItemClicked,
            OUT_CurrentWorkflowItemInfoClicked,
            OUT_NavigateToPreviousWorkflowItem,
            OUT_NavigateToNextWorkflowItem,
        };

        /// <summary>
        /// The command parameter must be the hosted PluginViewControlViewModel.
        /// </summary>
        internal ViewModelRelayCommand RelayCommand_Init
        {
            get; private set;
        }

        internal ViewModelRelayCommand RelayCommand_CurrentWorkflowItemProgressStateChanged
        {
            get; private set;
        }

        internal ViewModelRelayCommand RelayCommand_CurrentWorkflowItemInfoClicked
        {
            get; private set;
        }

        internal ViewModelRelayCommand RelayCommand_NavigateToPreviousWorkflowItem
        {
            get; private set;
        }

        internal ViewModelRelayCommand RelayCommand_NavigateToNextWorkflowItem
        {
            get; private set;
        }
        internal ViewModelRelayCommand RelayCommand_SetFlowOutTip
        {
            get; private set;
        }
        public ObservableCollectionTabs Plugins
        {
            get { return WorkflowViewModel.ViewModelPluginViewControl.Plugins;}
        }

        public int PluginCount
        {
            get { return WorkflowViewModel.ViewModelPluginViewControl.PluginCount; }
        }

        public Plugin CurrentItem
        {
            get { return WorkflowViewModel.ViewModelPluginViewControl.CurrentItem;}
        }

        /// <summary>
        /// This returns the same value as PluginCount, because the workflow steps are the plugin
        /// tabs.
        /// </summary>
        public int WorkflowCount
        {
            get { return WorkflowViewModel.ViewModelPluginViewControl.PluginCount; }
        }

        public Workflow CurrentWorkflowItem
        {
            get { return WorkflowViewModel.CurrentWorkflowItem; }
        }


        public WorkflowViewControlViewModel() : base()
        {
            WorkflowViewModel = new WorkflowViewIf.ViewModelWorkflow();
            ViewModel = WorkflowViewModel;

            // Each command calls the method of the same name; only Init and SetFlowOutTip use the
            // command parameter.
            RelayCommand_Init = new ViewModelRelayCommand(o =>
            {
                Init(o);
            },
            null);

            RelayCommand_CurrentWorkflowItemProgressStateChanged = new ViewModelRelayCommand(o =>
            {
                CurrentWorkflowItemProgressStateChanged();
            },
            null);

            RelayCommand_CurrentWorkflowItemInfoClicked = new ViewModelRelayCommand(o =>
            {
                CurrentWorkflowItemInfoClicked();
            },
            null);

            RelayCommand_NavigateToPreviousWorkflowItem = new ViewModelRelayCommand(o =>
            {
                NavigateToPreviousWorkflowItem();
            },
            null);

            RelayCommand_NavigateToNextWorkflowItem = new ViewModelRelayCommand(o =>
            {
                NavigateToNextWorkflowItem();
            },
            null);
            RelayCommand_SetFlowOutTip = new ViewModelRelayCommand(o =>
            {
                SetFlowOutTip(o);
            },
            null);

        }

        /// <summary>
        /// The finalizer runs on the finalizer thread at an unpredictable time; it does nothing
        /// unless Init ran, and hands the mediator cleanup to the UI thread.
        /// </summary>
        ~WorkflowViewControlViewModel() 
        {
            // The plugin view model is copied to a local so the queued action does not need this
            // object. Nothing is queued if Init never ran or no Application exists.
            var pluginViewControl = WorkflowViewModel?.ViewModelPluginViewControl;
            if (pluginViewControl == null)
                return;
            System.Windows.Application.Current?.Dispatcher.BeginInvoke(new Action(() =>
            {
                pluginViewControl.ViewModelMediator.UnRegister();
                pluginViewControl.ViewModelMediator.Content.RemoveChannel(PluginViewControlViewModel.VMMChannel.OUT_CurrentPluginItemClicked.ToString());
                pluginViewControl.ViewModelMediator.Content.RemoveChannel(PluginViewControlViewModel.VMMChannel.OUT_CurrentPluginItemChangedLeave.ToString());
                pluginViewControl.ViewModelMediator.Content.RemoveChannel(PluginViewControlViewModel.VMMChannel.OUT_CurrentPluginItemChangedEnter.ToString());
            }));
        }

        protected override void Loaded()
        {
            // void
        }

        protected override void UnLoaded()
        {
            // void
        }

        public void UnSetPlugin(string id)
        {
            WorkflowViewModel.ViewModelPluginViewControl.UnSetPlugin(id);
        }

        public Plugin GetPlugin(string id)
        {
            return WorkflowViewModel.ViewModelPluginViewControl.GetPlugin(id);
        }

        public void UnSetWorkflow(string id)
        {
            // This removes through the same plugin-level UnSetPlugin as UnSetPlugin, by id.
            WorkflowViewModel.ViewModelPluginViewControl.UnSetPlugin(id);
        }

        public void InsertWorkflow(int index, Workflow item)
        {
            WorkflowViewModel.ViewModelPluginViewControl.InsertPlugin(index, item);
        }


        protected override IViewModelData GetData(string id)
        {
            // This returns null when the plugin command's result is not a Workflow.
            return this.GetWorkflow(id);
        }

        protected override void SetData(object o)
        {
            // A non-Workflow object reaches SetWorkflow as null.
            this.SetWorkflow(o as Workflow);
        }

        internal void Init(object obj)
        {
            // The parameter must be a PluginViewControlViewModel. Any other value leaves the
            // property null, and the next line then throws a NullReferenceException.
            WorkflowViewModel.ViewModelPluginViewControl = obj as PluginViewControlViewModel;

            WorkflowViewModel.ViewModelPluginViewControl.ViewModelMediator.Content.AddChannel(PluginViewControlViewModel.VMMChannel.OUT_CurrentPluginItemChangedLeave.ToString(), PluginViewControlViewModel_CurrentPluginItemChangedLeave);
            WorkflowViewModel.ViewModelPluginViewControl.ViewModelMediator.Content.AddChannel(PluginViewControlViewModel.VMMChannel.OUT_CurrentPluginItemChangedEnter.ToString(), PluginViewControlViewModel_CurrentPluginItemChangedEnter);
            WorkflowViewModel.ViewModelPluginViewControl.ViewModelMediator.Content.AddChannel(PluginViewControlViewModel.VMMChannel.OUT_CurrentPluginItemClicked.ToString(), PluginViewControlViewModel_CurrentPluginItemClicked);

            // Register is called only after all three channels are added, matching the order used
            // in the sign-in view model's Loaded.
            WorkflowViewModel.ViewModelPluginViewControl.ViewModelMediator.Register();
        }

        internal void PluginViewControlViewModel_CurrentPluginItemClicked(object obj)
        {
            // The plugin payload is ignored, and the current workflow item is sent instead.
            ViewModelMediator.Notify(VMMChannel.OUT_CurrentWorkflowItemClicked.ToString(), WorkflowViewModel.CurrentWorkflowItem);
        }

        internal void PluginViewControlViewModel_CurrentPluginItemChangedLeave(object obj)
        {
            // This is sent before the enter handler replaces CurrentWorkflowItem, so it carries
            // the step being left.
            ViewModelMediator.Notify(VMMChannel.OUT_CurrentWorkflowItemChangedLeave.ToString(), WorkflowViewModel.CurrentWorkflowItem);
        }

        internal void PluginViewControlViewModel_CurrentPluginItemChangedEnter(object obj)
        {
            // The current item is updated from the payload first so the enter notification carries
            // the new step; a non-Workflow payload sets it to null.
            WorkflowViewModel.CurrentWorkflowItem = obj as Workflow;
            ViewModelMediator.Notify(VMMChannel.OUT_CurrentWorkflowItemChangedEnter.ToString(), WorkflowViewModel.CurrentWorkflowItem);
        }

        public Workflow GetWorkflow(string id)
        {
            // The lookup goes through the plugin command's GetExecute, and a result that is not a
            // Workflow becomes null.
            return WorkflowViewModel.ViewModelPluginViewControl.ViewModelCommand.GetExecute(id) as Workflow; 
        }
        public void SetWorkflow(Workflow workflow)
        {
            WorkflowViewModel.ViewModelPluginViewControl.ViewModelCommand.Execute(workflow); 
        }

        internal void CurrentWorkflowItemProgressStateChanged()
        {
            ViewModelMediator.Notify(VMMChannel.OUT_CurrentWorkflowItemProgressStateChanged.ToString(), WorkflowViewModel.CurrentWorkflowItem);
        }

        internal void CurrentWorkflowItemInfoClicked()
        {
            ViewModelMediator.Notify(VMMChannel.OUT_CurrentWorkflowItemInfoClicked.ToString(), WorkflowViewModel.CurrentWorkflowItem);
        }

        internal void NavigateToPreviousWorkflowItem()
        {
            ViewModelMediator.Notify(VMMChannel.OUT_NavigateToPreviousWorkflowItem.ToString(), WorkflowViewModel.CurrentWorkflowItem);
        }

        internal void NavigateToNextWorkflowItem()
        {
            ViewModelMediator.Notify(VMMChannel.OUT_NavigateToNextWorkflowItem.ToString(), WorkflowViewModel.CurrentWorkflowItem);
        }

        internal void SetFlowOutTip(object o)
        {
            // A non-string parameter clears the tooltip to null.
            WorkflowViewModel.FlowOutTip = o as string;
        }

    }

    /// <summary>
    /// The design-time variant has no commands and no Init, so plugin members are unavailable, and
    /// SetData throws NotSupportedException.
    /// </summary>
    internal sealed class WorkflowViewControlViewModelDesign : ViewModelControlBase
    {
        private readonly IViewModelWorkflow WorkflowViewModel;

        protected override string ViewModelMediatorId => "WorkflowViewControlViewModelDesign";
 
        public WorkflowViewControlViewModelDesign() : base()
        {
            WorkflowViewModel = new WorkflowViewIf.ViewModelWorkflow();
            ViewModel = WorkflowViewModel;
        }
        protected override void Loaded()
        {
            // void
        }

        protected override void UnLoaded()
        {
            // void
        }


        protected override void SetData(object obj)
        {
            throw new NotSupportedException();
        }
    }
}
