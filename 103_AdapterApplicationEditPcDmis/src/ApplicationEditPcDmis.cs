#region Using Directives
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_0.Adapter.View;
using Honeycomb.Sdk.v1_1.Adapter.Application;
using Honeycomb.Sdk.v1_1.Adapter.View.Embedded;
using Honeycomb.Sdk.v1_2.Analytics;
using Honeycomb.Sdk.v1_2.HostApplication;
using Cannoli.v5_0.Interfaces;
using Adapter.Application.Edit.PcDmis.Embedded;
using Adapter.Application.Edit.PcDmis.Models;
using Adapter.Application.Edit.PcDmis.Views.EditPcdmisDetailsView;
using Adapter.Application.Edit.PcDmis.Properties;

#endregion

namespace Adapter.Application.Edit.PcDmis
{
    /// <summary>
    /// ApplicationEditPcDmis adapter class.<br />
    /// <br />
    /// For additional details please consult the Developer Guide - Honeycomb.Adapters.pdf.<br />
    /// For API details please consult the Honeycomb online help - Honeycomb.chm.
    /// </summary>
    public class ApplicationEditPcDmis
        : IAdapterApplication
        , IApplicationBasic
        , IApplicationDefaultItemLocations
        , IEmbeddedTileItems
        , IAdapterView
    {
        #region Fields
        private readonly IHoneycombContainer _container;
        private readonly IHostApplication _hostApplication;
        private readonly IHostApplicationDefaultItemLocations _hostApplicationDefaultItemLocations;
        private readonly EditPcdmisDetailsViewModel  _editPcdmisDetails;
        private readonly ITelemetryClient _telemetryClient;

        #endregion
        #region Properties
        /// <summary>
        /// Gets the name of the adapter. The name will appear in the Honeycomb 
        /// settings and on error messages.
        /// </summary>
        public string Name
        {
            get { return "PC-DMIS"; }
        }

        /// <summary>
        /// UID used for this adapter class.
        /// </summary>
        public string Identity
        {
            get { return "EditApplicationEditPcDmis"; }
        }

        /// <summary>
        /// Occurs after a file has been closed by the application while working with this adapter.
        /// </summary>
        public event AdapterFileHandler Closed;

        /// <summary>
        /// Embedded items for the host application tile.
        /// </summary>
        public IList<IEmbeddedTileItem> Items { get; set; }

        /// <summary>
        /// Gets a list of supported file types for the adapter View Models.
        /// </summary>
        public IList<string> SupportedFileTypes
        {
            get { return new List<string> { ".prg" }; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether to open the routine online.
        /// </summary>
        public bool OpenRoutineOnline { get; set; }

        /// <summary>
        /// Gets a list of default item locations 
        /// </summary>
        public IList<IDefaultItemLocation> GetDefaultItemLocations()
        {
            // The host's own locations win whenever it implements the interface and returns a
            // list; only a null result or a host without it falls back to the single PC-DMIS
            // folder below.
            var defaultItemLocations = _hostApplicationDefaultItemLocations?.GetDefaultItemLocations();
            if (defaultItemLocations != null)
            {
                return defaultItemLocations;
            }
            return new List<IDefaultItemLocation>
            {
                new PcdmisDefaultItem
                {
                    // Plain concatenation, so the path is the CommonDocuments folder with
                    // "\Garrolor\PC-DMIS" appended.
                    Location = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + @"\Garrolor\PC-DMIS",
                    FileType = typeof(IFileMeasurementRoutine),
                    FileExtensions = SupportedFileTypes.Select(i_X => $"*{i_X}").ToList()
                }
            };
        }

        #endregion
        #region Constructor
        public ApplicationEditPcDmis(IHoneycombContainer i_Container
            , IHostApplication i_HostApplication
            , EditPcdmisDetailsViewModel i_EditPcdmisDetails
            , IMediator i_Mediator
            , ITelemetryClient i_TelemetryClient)
        {
            _container = i_Container;
            _hostApplication = i_HostApplication;
            // Kept as a separate reference because the host may not implement default locations; a
            // failed cast leaves it null, and GetDefaultItemLocations then uses its fallback.
            _hostApplicationDefaultItemLocations = i_HostApplication as IHostApplicationDefaultItemLocations;
            _editPcdmisDetails = i_EditPcdmisDetails;
            _telemetryClient = i_TelemetryClient;
            Items = new List<IEmbeddedTileItem>
            {
                new EmbeddedFileOpenItem(_container, _hostApplication, i_EditPcdmisDetails, i_Mediator, i_TelemetryClient)
            };

            // Replaces the empty list set by the property initializer, so the adapter always
            // exposes exactly the details view container.
            Views = new List<IView>()
            {
                new EmbeddedEditPcdmisDetailsViewContainer()
            };
        }

        #endregion
        #region Methods
        /// <inheritdoc />
        public IList<IView> Views { get; } = new List<IView>();

        /// <summary>
        /// The adapter should load the specified file.
        /// </summary>
        /// <param name="i_File">Reference to the file that the adapter should load.</param>
        /// <param name="i_CADFile">The CAD file that is linked to the file.</param>
        /// <param name="i_CancellationToken">The cancellation token.</param>
        /// <param name="i_Progress">The progress reporter object for <see cref="IProgressProvider"/></param>
        /// <returns>True and open message if open operation was successful, otherwise false and corresponding message.</returns>
        public async Task<Tuple<bool, string>> Open(IFile i_File, IFileCAD i_CADFile = null, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            // The licence and busy check runs before any branch, so a busy or unlicensed host gets
            // the licence message even when an open path would exist.
            if (!_editPcdmisDetails.CanExecuteOpenFile())
            {
                return await Task.FromResult(new Tuple<bool, string>(item1: false, item2: Resources.ApplicationEditPcDmis_Open_Host_Application_InvalidOnlineOffline_License));
            }

            // Mode and CAD choice come from the shared details view model, not from this adapter's
            // own OpenRoutineOnline property.
            if (!_editPcdmisDetails.OpenRoutineOnline)
            {
                // With CAD requested but no CAD-capable host, this falls through to the plain open
                // below instead of failing.
                if (_editPcdmisDetails.IncludeCAD  && _hostApplication is IHostApplicationOpenWithCAD withCad)
                {
                    _telemetryClient.TrackEvent("OpenOffLineWithCadEvent");
                    // The host call is not awaited; success here means the request was handed
                    // over, not that the file finished opening.
                    withCad.OpenWithCAD(i_File, i_CADFile, i_CancellationToken, i_Progress);
                    return await Task.FromResult(new Tuple<bool, string>(item1: true, item2: Resources.ApplicationEditPcDmis_Open_Host_Application_available));
                }
                if (_hostApplication is IHostApplicationOpen open)
                {
                    _telemetryClient.TrackEvent("OpenOffLineEvent");
                    open.Open(i_File, i_CancellationToken, i_Progress);
                    return await Task.FromResult(new Tuple<bool, string>(item1: true, item2: Resources.ApplicationEditPcDmis_Open_Host_Application_available));
                }
            }
            else
            {
                // Same fallback as offline: without an online CAD host the routine opens online
                // without CAD.
                if (_editPcdmisDetails.IncludeCAD  && _hostApplication is IHostApplicationOpenOnlineWithCAD onlineWithCad)
                {
                    _telemetryClient.TrackEvent("OpenOnLineWithCadEvent");
                    onlineWithCad.OpenOnlineWithCAD(i_File, i_CADFile, i_CancellationToken, i_Progress);
                    return await Task.FromResult(new Tuple<bool, string>(item1: true, item2: Resources.ApplicationEditPcDmis_Open_Host_Application_available));
                }
                if (_hostApplication is IHostApplicationOpenOnline online)
                {
                    _telemetryClient.TrackEvent("OpenOnLineEvent");
                    online.OpenOnline(i_File, i_CancellationToken, i_Progress);
                    return await Task.FromResult(new Tuple<bool, string>(item1: true, item2: Resources.ApplicationEditPcDmis_Open_Host_Application_available));
                }
            }
            // Reached only when the host implements none of the open interfaces matching the
            // chosen mode.
            return await Task.FromResult(new Tuple<bool, string>(item1: false, item2: Resources.ApplicationEditPcDmis_Open_Host_Application_not_available));
        }

        /// <inheritdoc />
        public Task Close(CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            // The adapter only starts the external program; closing and execution stay with that
            // program.
            throw new NotSupportedException();
        }

        /// <inheritdoc />
        public Task<Tuple<bool, ExecutionResult>> StartExecute(CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            throw new NotSupportedException();
        }

        /// <inheritdoc />
        public Task StopExecute(CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            throw new NotSupportedException();
        }
        #endregion
    }
}
