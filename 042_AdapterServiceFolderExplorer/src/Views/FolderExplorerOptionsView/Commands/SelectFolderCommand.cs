/*
 * Lets the user browse for a new folder entry's location and keeps the label in step with the
 * folder when the label looks auto-derived. Wire(DynamicViewModelBase) stores the view model that
 * ExecuteCommand reads and writes. The IViewModel overload throws. Validation runs after the
 * dialog whether or not a folder was picked. Exceptions are logged rather than rethrown.
 */
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using Cannoli.v5_0.Commands;
using Cannoli.v5_0.Interfaces.Commands;
using Cannoli.v5_0.Interfaces.ViewModels;
using NLog;
using System;
using System.IO;
using System.Windows.Forms;

namespace Adapter.Service.FolderExplorer.Views.FolderExplorerOptionsView.Commands
{
	public class SelectFolderCommand : IRelayCanExecuteParamCommand<object>, ISelectFolderCommand
	{
		public FolderExplorerOptionsViewModel ViewModel { get; set; }

		public void ExecuteCommand(object i_Obj)
		{
			// The label is replaced only when it is empty or equals the name of the current
			// folder. For example, with NewLocation C:\Data\Logs and label "Logs", picking
			// C:\Data\Raw sets the label to "Raw", while a label of "My logs" is kept.
			bool overideUserDefinedLabel = false;
			try
			{
				if (ViewModel.UserDefinedLabel == string.Empty)
				{
					overideUserDefinedLabel = true;
				}

				if (Directory.Exists(ViewModel.NewLocation))
				{
					var label = new DirectoryInfo(ViewModel.NewLocation).Name;
					if (label == ViewModel.UserDefinedLabel)
					{
						overideUserDefinedLabel = true;
					}
				}

				// The dialog opens at the configured start location, or an empty path when none is
				// set.
				var folderDialog = new FolderBrowserDialog { SelectedPath = ViewModel.SettingsService.SelectFolderStartLocation ?? string.Empty };

				if (folderDialog.ShowDialog() == DialogResult.OK)
				{
					ViewModel.NewLocation = folderDialog.SelectedPath;
					if (overideUserDefinedLabel)
					{
						var directoryInfo = new DirectoryInfo(folderDialog.SelectedPath);
						ViewModel.UserDefinedLabel = directoryInfo.Name;
					}
				}

				ViewModel.ValidateAllProps();
			}
			catch (Exception e)
			{
				Console.WriteLine(e);
				_logger.Error(e, "Error Creating Folder");
			}
		}

		public bool CanExecuteCommand(object i_Obj)
		{
			return true;
		}

		public IRelayCommand<object> Wire(IViewModel i_Vm)
		{
			throw new NotSupportedException();
		}

		public RelayCommand<object> Wire(DynamicViewModelBase i_Vm)
		{
			ViewModel = i_Vm as FolderExplorerOptionsViewModel;
			return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
		}

		private readonly Logger _logger = LogManager.GetCurrentClassLogger();
	}
}
