/*
 * Implements a tile action that opens a measurement routine in the host application, either the
 * routine selected in the view or the one under the mouse. The Validate methods record the target
 * node and clear the other one. Execute, or the bound Command, then runs the open routine, which
 * branches on whichever node is set. The command's enabled state follows the host's busy events.
 * After opening, a mediator message asks the recent-files service adapter to refresh.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Windows.Input;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Messages;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_1.Adapter.View.Embedded;
using Honeycomb.Sdk.v1_2.Analytics;
using Honeycomb.Sdk.v1_2.HostApplication;
using Honeycomb.Sdk.v1_2.HostApplication.Events;
using Cannoli.v5_0.Commands;
using Cannoli.v5_0.Interfaces;
using Adapter.Application.Edit.PcDmis.Properties;
using Adapter.Application.Edit.PcDmis.Views.EditPcdmisDetailsView;

namespace Adapter.Application.Edit.PcDmis.Embedded
{
	public class EmbeddedFileOpenItem : IEmbeddedTileSettingsItem, IEmbeddedTileItem, IEmbeddedTileActionItem, IEmbeddedTileImmediateAction
	{
		#region Properties

		private readonly IHoneycombContainer _container;
		private readonly IHostApplication _hostApplication;
		private readonly EditPcdmisDetailsViewModel _editPcdmisDetails;
		private readonly IMediator _mediator;
		private readonly ITelemetryClient _telemetryClient;
		public string Caption { get; set; } = Resources.EmbeddedFileOpenItem_Caption_Open;
		public string Tooltip { get; set; } = Resources.EmbeddedFileOpenItem_Tooltip_Open;
		public string IconPathData { get; set; } = "M14,3V5H17.59L7.76,14.83L9.17,16.24L19,6.41V10H21V3M19,19H5V5H12V3H5C3.89,3 3,3.89 3,5V19A2,2 0 0,0 5,21H19A2,2 0 0,0 21,19V12H19V19Z";
		public ICommand Command { get; set; }
		public bool IsChecked { get; set; }
		public string CheckedIconPathData { get; set; }
		public IFileMeasurementRoutine SelectedNode { get; set; }
		public IFileMeasurementRoutine MouseOverNode { get; set; }
		#endregion

		public EmbeddedFileOpenItem(IHoneycombContainer i_Container, IHostApplication i_HostApplication, EditPcdmisDetailsViewModel i_EditPcdmisDetails, IMediator i_Mediator, ITelemetryClient i_TelemetryClient)
		{
			_container = i_Container;
			_hostApplication = i_HostApplication;
			_editPcdmisDetails = i_EditPcdmisDetails;
			_mediator = i_Mediator;
			_telemetryClient = i_TelemetryClient;
			// Only hosts that raise busy events are subscribed; otherwise the button's enabled
			// state is not re-queried when the host becomes busy or idle.
			var busyUpdate = i_HostApplication as IHostApplicationEventBusy;
			if (busyUpdate != null)
			{
				busyUpdate.OnHostApplicationEventBusy += OnBusyStateEvent;
			}

			Command = new RelayCommand(OnOpenFile, CanExecuteOpenFile);
		}

		/// <summary>
		/// The re-query is marshalled to the application's UI dispatcher, whichever thread the host
		/// raises the event on.
		/// </summary>
		private void OnBusyStateEvent(IHostApplication i_Sender, bool i_IsBusy)
		{
			(System.Windows.Application.Current?.Dispatcher ?? System.Windows.Threading.Dispatcher.CurrentDispatcher).Invoke(() => (Command as RelayCommand)?.RaiseCanExecuteChanged());
		}

		private void OnOpenFile()
		{

			// Execute reaches OnOpenFile without checking CanExecuteOpenFile, so this view model
			// check is the guard that applies on that path too.
			if (!_editPcdmisDetails.CanExecuteOpenFile())
			{
				return;
			}

			// If no IApplicationBasic adapter is registered, nothing runs at all, including the
			// recent-files refresh; its Identity tags the telemetry event.
			if (_container.Adapters.FirstOrDefault(i_Adapter => i_Adapter is IApplicationBasic) is IApplicationBasic adapterApplication)
			{
				if (SelectedNode != null)
				{
					// The selected-node path delegates the actual opening to the details view
					// model's command, with a null parameter.
					_editPcdmisDetails.OpenFileCommand.Execute(null);

					_telemetryClient.TrackEvent("RoutineOpenedEvent",
						new Dictionary<string, string>
						{
							{"RoutineOpenedEventAdapterId", adapterApplication.Identity }
						});
				}

				// Each Validate call clears the other node, so after either call only one of these
				// two branches applies.
				if (MouseOverNode != null)
				{
					OpenOnlineAndWithCadFirst(MouseOverNode);
				}

				// The recent-files adapter is matched by identity string and notified even when
				// neither node was set.
				var recentFilesAdapter = _container.Adapters.OfType<IServiceCRUDable>().FirstOrDefault(i_X => i_X.Identity == "AdapterServiceRecent");
				if (recentFilesAdapter != null)
				{
					_mediator.NotifyColleagues(MessageSecurity.ServiceCruadableUpdate, recentFilesAdapter);
				}
			}
		}

		/// <summary>
		/// Tries the host capabilities in order: with CAD first, then plain, choosing online or
		/// offline variants from the view model flag. If the host implements neither variant for
		/// that mode, the call does nothing.
		/// </summary>
		private void OpenOnlineAndWithCadFirst(IFile i_SelectedFile)
		{
			if (_editPcdmisDetails.IsPcdmisOnline)
			{
				if (_hostApplication is IHostApplicationOpenOnlineWithCAD openOnlineWithCAD)
				{
					_telemetryClient.TrackEvent("OpenOnLineWithCadEvent");

					openOnlineWithCAD.OpenOnlineWithCAD(i_SelectedFile, null, default, default);
				}
				else if (_hostApplication is IHostApplicationOpenOnline openOnline)
				{
					_telemetryClient.TrackEvent("OpenOnLineEvent");

					openOnline.OpenOnline(i_SelectedFile, default, default);
				}
			}
			else
			{
				if (_hostApplication is IHostApplicationOpenWithCAD openWithCAD)
				{
					_telemetryClient.TrackEvent("OpenOffLineWithCadEvent");

					openWithCAD.OpenWithCAD(i_SelectedFile, null, default, default);
				}
				else if (_hostApplication is IHostApplicationOpen open)
				{
					_telemetryClient.TrackEvent("OpenOffLineEvent");

					open.Open(i_SelectedFile, default, default);
				}
			}
		}

		private bool CanExecuteOpenFile()
		{
			if (_hostApplication == null)
			{
				return false;
			}

			// Hosts that can only open offline are rejected here, even though
			// OpenOnlineAndWithCadFirst has offline branches.
			if (!(_hostApplication is IHostApplicationOpenOnline) && !(_hostApplication is IHostApplicationOpenOnlineWithCAD))
			{
				return false;
			}

			// When the host reports busy, the command is disabled; hosts without that interface
			// are treated as never busy.
			if (_hostApplication is IHostApplicationIsBusy isBusy)
			{
				return !isBusy.HostApplicationIsBusy;
			}

			return true;
		}

		public bool ValidateSelected(IList<INode> i_Nodes, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
		{
			if (_hostApplication == null)
			{
				return false;
			}

			if (!(_hostApplication is IHostApplicationOpenOnline) && !(_hostApplication is IHostApplicationOpenOnlineWithCAD))
			{
				return false;
			}

			// Only a concrete List<INode> passes; an array or other IList implementation is
			// rejected even with one element.
			if (!(i_Nodes is List<INode> nodes))
			{
				return false;
			}

			if (nodes.Count != 1)
			{
				return false;
			}

			// Assigned before the null check, so a single non-routine node leaves SelectedNode
			// null and returns false.
			SelectedNode = nodes.FirstOrDefault(i_Node => i_Node is IFileMeasurementRoutine) as IFileMeasurementRoutine;
			if (SelectedNode == null)
			{
				return false;
			}

			// Cleared so the next OnOpenFile takes only the selected-node branch.
			MouseOverNode = null;

			return true;
		}

		public bool ValidateMouseOver(INode i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
		{
			if (i_Node == null)
			{
				return false;
			}

			if (_hostApplication == null)
			{
				return false;
			}

			if (!(_hostApplication is IHostApplicationOpenOnline) && !(_hostApplication is IHostApplicationOpenOnlineWithCAD))
			{
				return false;
			}

			// Cleared first, so if the node is not a routine, both nodes end up null.
			SelectedNode = null;
			MouseOverNode = i_Node as IFileMeasurementRoutine;
			if (MouseOverNode == null)
			{
				return false;
			}

			return true;
		}

		public bool CanExecute(INode i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
		{
			// The details view model's own check is not part of this; it is only applied inside
			// OnOpenFile.
			return i_Node is IFileMeasurementRoutine && CanExecuteOpenFile();
		}

		public void Execute(INode i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
		{
			// The node argument, token and progress are ignored; the target comes from the most
			// recent Validate call.
			OnOpenFile();
		}
	}
}
