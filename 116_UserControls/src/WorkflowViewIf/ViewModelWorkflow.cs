/*
 * View model for a workflow pane and the Workflow item it shows. ViewModelWorkflow holds the
 * current workflow, the plugin view's view model and a tooltip, each raising change notification.
 * Workflow extends Plugin with a Status whose color follows ProgressState. On construction, it
 * hands a matching ItemStatus to the header's status view model.
 */
using System.Windows.Media;
using UserControls.BaseIf;
using UserControls.ItemStatusViewIf;
using UserControls.ItemViewIf;
using UserControls.PluginView;
using UserControls.TabViewIf;

namespace UserControls.WorkflowViewIf
{
    internal class ViewModelWorkflow : ViewModelBase, IViewModelWorkflow
    {
        #region attributes
        private Workflow CurrentWorkflowItem_;
        private PluginViewControlViewModel ViewModelPluginViewControl_;
        private string FlowOutTip_;
        #endregion attributes
        #region properties
        public Workflow CurrentWorkflowItem
        {
            get => CurrentWorkflowItem_;
            set 
            { 
                CurrentWorkflowItem_ = value;
                NotifyChangedThis();
            }
        }

        public PluginViewControlViewModel ViewModelPluginViewControl
        {
            get => ViewModelPluginViewControl_;
            set
            {
                ViewModelPluginViewControl_ = value;
                NotifyChangedThis();
            }
        }

        public string FlowOutTip
        {
            get => FlowOutTip_;
            set
            {
                FlowOutTip_ = value;
                NotifyChangedThis();
            }
        }
        #endregion properties       
        #region constructors
        #region public

        public ViewModelWorkflow()
        {
            FlowOutTip = "hide workflow steps";
        }
        #endregion public
        #region internal

        public override T Get<T>(string i_ParamName = null) => throw new System.NotImplementedException();

        public override bool Set<T>(T i_Value, string i_PropName = null) => throw new System.NotImplementedException();

        protected override void Load(object obj) => throw new System.NotImplementedException();

        protected override void UnLoad(object obj) => throw new System.NotImplementedException();
        #endregion internal
        #endregion constructors
    }

    public class Workflow : PluginViewIf.Plugin, IWorkflow
    {
        #region attributes
        private Status Status_;
        private ProgressState ProgressState_;
        #endregion attributes
        #region properties
        public Status Status
        {
            get => Status_;
            private set
            {
                Status_ = value;
                NotifyPropertyChanged();
            }
        }
        /// <summary>
        /// Setting ProgressState recolors the existing Status: Done is green, InProgress dark
        /// goldenrod and Open red, and any other value keeps the old color. PropertyChanged is
        /// raised only after the color is set.
        /// </summary>
        public ProgressState ProgressState
        {
            get => ProgressState_;
            set
            {
                ProgressState_ = value;

                if(ProgressState_ == ProgressState.Done)
                {
                    Status.Color = new SolidColorBrush(Colors.Green);
                }
                else if(ProgressState_ == ProgressState.InProgress)
                {
                    Status.Color = new SolidColorBrush(Colors.DarkGoldenrod);
                }
                else if(ProgressState_ == ProgressState.Open)
                {
                    Status.Color = new SolidColorBrush(Colors.Red);
                }
                NotifyPropertyChanged();
            }
        }
        #endregion properties
        #region constructors
        #region public

        public Workflow(Item item, ProgressState progressState, System.Windows.Controls.ContentControl headerView, object embeddedView) : base(item, headerView, embeddedView)
        {
            // Status must exist before ProgressState is assigned, because the setter writes
            // Status.Color.
            Status = new Status();
            ProgressState = progressState;
            // HeaderView comes from the base constructor. Only a header whose DataContext is an
            // ItemStatusViewControlViewModel gets the status entry; other headers are left as they
            // are.
            if (this.HeaderView.DataContext is UserControls.ItemStatusView.ItemStatusViewControlViewModel dc)
            {
                // The ItemStatus is built from the item's id, header color, header and tip, and it
                // is given this Workflow's Status object.
                var s = new ItemStatus(Status, item.Id, item.HeaderColor, item.Header, null, item.Tip);
                dc.ViewModelCommand.Execute(s);
                // IsId is turned off only after the command has run with the status entry.
                s.IsId = false;
            }
        }
        #endregion public
        #endregion constructors
    }
}
