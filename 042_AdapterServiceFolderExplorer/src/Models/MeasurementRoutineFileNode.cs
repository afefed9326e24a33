/*
 * A file node for a measurement routine that links the file to the service that listed it. The
 * constructor records the parent service and registers a FileMeasurementRoutine for the file's
 * full path. GetExecutionPayloads wraps this node and that service in a single payload.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Threading;
using System.Threading.Tasks;
using Honeycomb.Sdk.v1_0.Adapter.Application;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

namespace Adapter.Service.FolderExplorer.Models
{
    public class MeasurementRoutineFileNode : FileNode, IFileMeasurementRoutine, IParentService,
        Honeycomb.Sdk.v1_1.Adapter.Service.Nodes.IContainsExecutionPayload
    {
        #region Public Constructors

        public MeasurementRoutineFileNode(FileInfo i_FileInfo, IServiceCRUDable i_ParentService, string i_Label = null) :
            base(i_FileInfo, i_Label)
        {
            ParentService = i_ParentService;
            // The routine is keyed by the file's full path, not by the label.
            AddFileItem(new FileMeasurementRoutine(i_FileInfo.FullName));
        }

        #endregion Public Constructors

        #region Public Properties

        public string RevisionUid { get; set; }
        public IServiceCRUDable ParentService { get; set; }

        /// <summary>
        /// The tokens, cancellation token and progress reporter are not used, and the task is
        /// already complete. A T that the payload object cannot be cast to throws
        /// InvalidCastException at the cast.
        /// </summary>
        public Task<IList<T>> GetExecutionPayloads<T>(IList<ISecurityToken> i_SecurityTokens,
            CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
            where T : IExecutionPayload
        {
            // The list is built as a list of T, so any T that the payload is (IExecutionPayload,
            // FolderExplorerExecutionPayload) can be asked for.
            return Task.FromResult<IList<T>>(new List<T>
            {
                (T) (IExecutionPayload) new FolderExplorerExecutionPayload
                {
                    File = this,
                    Service = ParentService
                }
            });
        }

        #endregion Public Properties
    }
}
