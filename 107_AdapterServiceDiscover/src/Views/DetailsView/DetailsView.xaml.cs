/*
 * Shows the details of a selected discovery item, which is either a video or an example routine.
 * The view names DetailsViewModel as its model type. The model's Validate takes the selected node,
 * stores it and sets the two flags that say which kind it is, and the launch command opens a
 * video's link.
 */
using Honeycomb.Sdk.v1_0.Adapter.View;
using Adapter.Service.Discover.Models;
using Cannoli.v4_0.Base;
using Cannoli.v5_0.Base.Views;
using ViewBase = Cannoli.v5_0.Base.Views.ViewBase;
using Cannoli.v5_0.Commands;
using System.Diagnostics;

namespace Adapter.Service.Discover.Views.DetailsView
{
	/// <summary>
	/// Interaction logic for DetailsView.xaml
	/// </summary>
	public partial class DetailsView : ViewBase, IView
	{
		public DetailsView()
		{
			this.InitializeComponent();
		}

        public override System.Type GetIViewModelType()
        {
            return typeof(DetailsViewModel);
        }
    }

	public class DetailsViewModel : DynamicStatusViewModelBase
    {
        #region Commands

        public RelayCommand LaunchUrlCommand { get; set; }

        #endregion

        #region Properties

        public DiscoveryNode DiscoveryVideo
        {
            get { return Get<DiscoveryNode>();  }
            set { Set(value); }
        }

        public DiscoveryRoutineNode DiscoveryRoutine
        {
            get { return Get<DiscoveryRoutineNode>(); }
            set { Set(value); }
        }

        /// <summary>
        /// Once Validate accepts a node, exactly one of this flag and IsDiscoveryVideo is true.
        /// </summary>
        public bool IsDiscoveryRoutine
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        public bool IsDiscoveryVideo
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        #endregion

        public DetailsViewModel()
        {
            this.LaunchUrlCommand = new RelayCommand(OnLaunchUrlCommand);
        }

        private void OnLaunchUrlCommand()
        {
            // Does nothing until Validate has accepted a video node, because only videos carry a
            // link to open.
            if (this.DiscoveryVideo != null)
            {
                Process.Start(this.DiscoveryVideo.Link);
            }
        }

        public override void Load()
        {
        }

        public override void UnLoad()
        {
        }

        /// <summary>
        /// Checks for a video node first and then for a routine node. Any other value, including
        /// null, returns false and leaves the current selection unchanged.
        /// </summary>
        public bool Validate(object i_Node)
        {
            var discoveryNode = i_Node as DiscoveryNode;
            
            if (discoveryNode != null)
            {
                this.DiscoveryVideo = discoveryNode;
                this.IsDiscoveryRoutine = false;
                this.IsDiscoveryVideo = true;
                return true;
            }

            var discoveryRoutineNode = i_Node as DiscoveryRoutineNode;

            if (discoveryRoutineNode != null)
            {
                // Raising CanExecuteChanged on the routine's browse command makes bound controls
                // check again whether it can run for the routine now shown.
                this.DiscoveryRoutine = discoveryRoutineNode;
                this.IsDiscoveryRoutine = true;
                this.IsDiscoveryVideo = false;

                (this.DiscoveryRoutine?.BrowseLocationCommand as RelayCommand)?.RaiseCanExecuteChanged();
                return true;
            }

            return false;
        }
    }
}
