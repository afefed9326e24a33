/*
 * Tree-node view model that wraps an IFile, with a parent link, a sorted Branches collection of
 * child nodes and the service it came from. The computed flags read the local disk, or the
 * optional ICreationDetails and IExecutionDetails interfaces of the wrapped node, every time they
 * are read. The setters of IsFileDownloaded and IsFileModified discard the value and only raise
 * PropertyChanged. Assigning either one therefore makes bound views read it again.
 */
using System;
using System.Linq;
using Cannoli.Base;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using CyteTix.Models.SortableCollectionComponent;
using System.IO;

namespace CyteTix.Views.HomeElementContentBrowserView.Models
{
    public class File : NotifyPropertyObject
    {
        #region Data Members

        #endregion

        #region Props

        public File Parent { get; set; }
        public IFile Current { get; set; }
        public SortableObservableCollection<File> Branches { get; set; }
        public IServiceCRUDable ParentService { get; private set; }


        public bool IsFileDownloaded
        {
            // Strips any directory from each file name before joining it with Current.FilePath, so
            // only the file-name part of each entry is looked for in that folder.
            get { return Current.FileNames.All(i_X => System.IO.File.Exists(Path.Combine(Current.FilePath, Path.GetFileName(i_X)))); }
            set { this.RaisePropertyChanged(() => IsFileDownloaded); }
        }

        public bool HasCreationDetails
        {
            get
            {
                var creationDetails = Current as ICreationDetails;
                if (creationDetails != null)
                    return creationDetails.CreationDate > default(DateTime);
                return false;
            }
        }

        public bool HasExecutionDetails
        {
            get
            {
                var executionDetails = Current as IExecutionDetails;
                if (executionDetails != null)
                    return executionDetails.LastExecutionDate > default(DateTime);
                return false;
            }
        }

        public bool IsFileModified
        {
            get
            {
                try
                {
                    var fileItems = Current as IFileItems;
                    // Uses the same rules as ExecutionPayload.IsFileModified, with two
                    // differences. Every name in each item's FileNames is checked, and each
                    // last-write time is compared with the CreationDate of Current itself, cast to
                    // ICreationDetails, rather than with a per-item date.
                    if (fileItems == null && IsFileDownloaded)
                        return true;
                    foreach (var file in fileItems.FileItems)
                    {
                        foreach (string filePath in file.FileNames)
                        {
                            if (!System.IO.File.Exists(Path.Combine(Current.FilePath, filePath)))
                                return false;

                            FileInfo fileInfo = new FileInfo(Path.Combine(Current.FilePath, filePath));
                            if ((fileItems as ICreationDetails).CreationDate != fileInfo.LastWriteTime)
                                return true;
                        }
                    }
                    return false;
                }
                catch (Exception)
                {
                    // Any exception thrown while checking reports the file as not modified.
                    return false;
                }
            }
            set { this.RaisePropertyChanged(() => IsFileModified); }
        }

        #endregion

        #region Ctor

        /// <summary>
        /// The parameterless constructor leaves Parent, Current, Branches and ParentService null.
        /// </summary>
        public File()
        {
        }

        public File(IFile i_Node, IServiceCRUDable i_ParentService, File i_Parent = null)
        {
            Parent = i_Parent;
            ParentService = i_ParentService;
            // Child nodes are kept sorted in descending order by the property path
            // NavigatedNode.Branch.Name.
            Branches = new SortableObservableCollection<File> {SortDescription = new SortDescription {PropertyName = "NavigatedNode.Branch.Name", Direction = SortDirection.Descending}};
            Current = i_Node;
        }

        private bool IsValid()
        {
            // True only when UID, FilePath and Name are all non-empty.
            return (!string.IsNullOrEmpty(Current.UID) && !string.IsNullOrEmpty(Current.FilePath) && !string.IsNullOrEmpty(Current.Name));
        }

        #endregion
    }
}
