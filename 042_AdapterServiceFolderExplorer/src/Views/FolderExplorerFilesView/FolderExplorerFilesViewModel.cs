using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using Adapter.Service.FolderExplorer.Models;
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

namespace Adapter.Service.FolderExplorer.Views.FolderExplorerFilesView
{
    /// <summary>
    /// Shows the files of the selected measurement routine (the routine and the items it holds).
    /// </summary>
    public class FolderExplorerFilesViewModel : DynamicStatusViewModelBase
    {
        public MeasurementRoutineFileNode MeasurementRoutine
        {
            get => Get<MeasurementRoutineFileNode>();
            set => Set(value);
        }

        public ObservableCollection<IFile> Files
        {
            get => Get<ObservableCollection<IFile>>();
            set => Set(value);
        }

        /// <summary>
        /// The panel is shown for one measurement routine (a node or a one-node selection); it then
        /// lists that routine's files.
        /// </summary>
        public bool ValidateView(object i_Node)
        {
            var node = i_Node is IEnumerable<INode> nodes ? (nodes.Count() == 1 ? nodes.First() : null) : i_Node as INode;
            MeasurementRoutine = node as MeasurementRoutineFileNode;
            if (MeasurementRoutine == null)
            {
                Files = new ObservableCollection<IFile>();
                return false;
            }

            Files = new ObservableCollection<IFile>(new IFile[] { MeasurementRoutine }.Concat(MeasurementRoutine.FileItems ?? new List<IFile>()));
            return true;
        }

        public override void Load()
        {
        }

        public override void UnLoad()
        {
        }
    }
}
