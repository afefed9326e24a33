/*
 * IExecutionPayload that pairs an IFile with an adapter service and an execution state. It checks
 * the file's local copies on disk, building each path by joining File.FilePath with a file name.
 */
using System;
using System.Linq;
using Honeycomb.Sdk.v1_0.Adapter.Application;
using Honeycomb.Sdk.v1_0.Adapter.Application.Execution;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

namespace CyteTix.Views.HomeElementContentBrowserView.Models
{
    public class ExecutionPayload : IExecutionPayload
    {
        #region Data Members

        #endregion

        #region Props

        public IFile File { get; set; }

        private bool IsFileDownloaded
        {
            // True only when every name in File.FileNames exists under File.FilePath. An empty
            // FileNames list yields true.
            get { return File.FileNames.All(i_X => System.IO.File.Exists(System.IO.Path.Combine(File.FilePath, i_X))); }
        }


        public bool IsFileModified
        {
            get
            {
                try
                {
                    // If File has no IFileItems view and is fully downloaded, it counts as
                    // modified. Otherwise the items are checked in order. A missing file returns
                    // false at once, and a last-write time that differs from that item's
                    // CreationDate returns true.
                    var fileItems = File as IFileItems;
                    if (fileItems == null && IsFileDownloaded)
                        return true;
                    foreach (var file in fileItems.FileItems)
                    {
                        if (!System.IO.File.Exists(System.IO.Path.Combine(File.FilePath, file.Name)))
                            return false;

                        System.IO.FileInfo fileInfo = new System.IO.FileInfo(System.IO.Path.Combine(File.FilePath, file.Name));
                        if ((file as ICreationDetails).CreationDate != fileInfo.LastWriteTime)
                            return true;
                    }
                    return false;
                }
                catch (Exception)
                {
                    // Any exception thrown while checking reports the file as not modified.
                    return false;
                }
            }
        }

        public IAdapterService Service { get; set; }

        public ExecutionStates ExecutionState { get; set; }
        #endregion

        #region Ctor

        public ExecutionPayload()
        {
        }

        #endregion
    }
}
