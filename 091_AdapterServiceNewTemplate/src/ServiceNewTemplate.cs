/*
 * Exposes a template collection to the host as a CRUD service, home element, embedded tile
 * provider and view. The constructor builds a single Templates instance and hands it to the three
 * tile items and to the details view container, so every one of them reads and changes the same
 * state. Read and ReadFromUniqueIdentifier load the templates on demand by calling Templates.Init
 * while IsLoaded is false, then answer from AllTemplates. Create throws, Update, Delete and
 * ThumbnailLoad report failure with an empty message, and UpdateThumbnail forwards to the node
 * itself when it is a TemplateNode.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using Adapter.Service.NewTemplate.Embedded;
using Adapter.Service.NewTemplate.Models;
using Adapter.Service.NewTemplate.Views.EmbeddedTemplateDetailsView;
using Cannoli.v5_0.Interfaces;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_0.Adapter.View;
using Honeycomb.Sdk.v1_1.Adapter.View.Embedded;
using Honeycomb.Sdk.v1_2.Adapter.Home;
using Honeycomb.Sdk.v1_2.Analytics;
using Honeycomb.Sdk.v1_2.HostApplication;
using NLog;
using ILogger = NLog.ILogger;

namespace Adapter.Service.NewTemplate
{
    public class ServiceNewTemplate : IAdapterService, IAdapter, IHomeElementLabel, IHomeElement, IHomeElementContentCRUDableService, IHomeElementContent,
        IServiceCRUDable, IServiceThumbnailLoad, IEmbeddedTileItems, IAdapterView, IServiceThumbnailUpdate
    {
        private static readonly Logger Logger = LogManager.GetCurrentClassLogger();

        private readonly IHoneycombContainer _container;

        private readonly ITelemetryClient _telemetryClient;

        private readonly IHostApplication _hostApplicatio;

        /// <summary>
        /// Tile entries for new, edit and remove, filled in by the constructor; the setter lets the
        /// list be replaced afterwards.
        /// </summary>
        public IList<IEmbeddedTileItem> Items { get; set; }

        public IList<IView> Views { get; }

        /******* Service Properties */
        /// <FieldAccess>
        /// <Read>Anyone</Read>
        /// <Write>Adapter</Write>
        /// </FieldAccess>
        public Templates Templates { get; private set; }

        /// <FieldAccess>
        /// <Read>Anyone</Read>
        /// <Write>Adapter</Write>
        /// </FieldAccess>
        public string Name => Properties.Resources.ServiceNewTemplate_Name;

        public string Identity => "AdapterServiceNewTemplate";

        public string HomeElementLabel => Name;

        /// <summary>
        /// Returns this object, so CRUD calls made through the home element land on the methods
        /// below.
        /// </summary>
        public IServiceCRUDable HomeElementContentCRUDableService => this;

        public ServiceNewTemplate(
            IHoneycombContainer i_Container,
            IMediator i_Mediator,
            ITelemetryClient i_TelemetryClient,
            IHostApplication i_HostApplication,
            EmbeddedTemplateDetailsViewModel i_DetailsViewModel)
        {
            _container = i_Container;
            _telemetryClient = i_TelemetryClient;
            _hostApplicatio = i_HostApplication;

            // Templates is created before Items and Views because both receive this instance; the
            // service passes itself as well, while Items and Views are still unassigned.
            Templates = new Templates(i_Container, this, i_Mediator, i_HostApplication, i_TelemetryClient, i_DetailsViewModel);

            // All three tiles share the one Templates instance, so a template added by one is seen
            // by the others.
            Items = new List<IEmbeddedTileItem> { new EmbeddedNewTemplateItem(Templates), new EmbeddedEditTemplateItem(Templates), new EmbeddedRemoveTemplateItem(Templates) };
            Views = new List<IView>
            {
                new EmbeddedTemplateDetailsViewContainer()
                {
                    // The details view container gets the same Templates instance as the tiles.
                    Templates = Templates
                }
            };
        }

        /******* IServiceCRUDable Methods */
        public Task<Tuple<INode, string>> Create<T>(IList<ISecurityToken> i_SecurityTokens, INode i_Parent,
            CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
            where T : INode
        {
            // Nodes cannot be created through this interface; any call throws
            // NotSupportedException.
            throw new NotSupportedException();
        }

        public Task<Tuple<bool, string>> Update(IList<ISecurityToken> i_SecurityTokens, INode i_Node,
            CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
           // Updates are not handled here: the result is always (false, "") and completes at once.
           return Task.FromResult(new Tuple<bool, string>(false, string.Empty));
        }

        /// <summary>
        /// Read request, returns all templates, loading them first when needed
        /// </summary>
        /// <typeparam name="T">Type, Cannot be null, This parameter is Mandatory.</typeparam>
        /// <param name="i_SecurityTokens">Security tokens, Cannot be null, This parameter is Mandatory.</param>
        /// <param name="i_Parent">Parent node, not used</param>
        /// <param name="i_CancellationToken">CancellationToken, Can be null, This parameter is optional.</param>
        /// <param name="i_Progress">Progress, Can be null, This parameter is optional.</param>
        /// <returns>
        /// This method returns:
        ///  - Item1 of the tuple :the list of all templates
        ///  - Item2 of the tuple :an empty string
        /// </returns>
        public Task<Tuple<IList<INode>, string>> Read<T>(IList<ISecurityToken> i_SecurityTokens, INode i_Parent = null,
            CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null) where T : INode
        {

            // Init runs on every read for which IsLoaded is false, so it repeats until Templates
            // reports itself loaded.
            if (!Templates.IsLoaded)
                Templates.Init();

            return Task.FromResult(new Tuple<IList<INode>, string>(Templates.AllTemplates, string.Empty));
        }

        public Task<Tuple<bool, string>> Delete(IList<ISecurityToken> i_SecurityTokens, INode i_Node,
            CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            return Task.FromResult(new Tuple<bool, string>(false, string.Empty));
        }

        public Task<INode> ReadFromUniqueIdentifier(IList<ISecurityToken> i_SecurityTokens, string i_UniqueIdentifier, CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null)
        {
            if (!Templates.IsLoaded)
                Templates.Init();

            // Yields a null node when no template's UID equals the given identifier.
            return Task.FromResult(Templates.AllTemplates.FirstOrDefault(i_X => i_X.UID.Equals(i_UniqueIdentifier)));
        }

        public Task<bool> ThumbnailLoad(IList<ISecurityToken> i_SecurityTokens, IHasThumbnail i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            // Thumbnails are not loaded by this service; the result is always false.
            return Task.FromResult(false);
        }

        public async Task<bool> UpdateThumbnail(IList<ISecurityToken> i_SecurityTokens, INode i_Node,
            string i_ImageFullFilename, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            // A null node or any node that is not a TemplateNode fails the pattern match and
            // yields false.
            if (i_Node is TemplateNode realNode)
            {
                // Awaited so a failure in the node's update reaches the caller instead of true
                // being returned; progress is not forwarded.
                await realNode.UpdateThumbnail(i_SecurityTokens, i_Node, i_ImageFullFilename, i_CancellationToken);
                return true;
            }
            return false;
        }
    }
}
