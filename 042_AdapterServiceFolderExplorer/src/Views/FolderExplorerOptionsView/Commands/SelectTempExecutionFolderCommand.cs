/*
 * Lets the user pick the cache execution folder, validates all tracked properties, and then
 * persists the location and cache toggle through the view model. Wire(DynamicViewModelBase) stores
 * the view model. The IViewModel overload throws. A cancelled dialog leaves CacheLocation
 * unchanged, but the save step still runs afterwards.
 */
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using Cannoli.v5_0.Commands;
using Cannoli.v5_0.Interfaces.Commands;
using Cannoli.v5_0.Interfaces.ViewModels;
using System;
using System.Windows.Forms;

namespace Adapter.Service.FolderExplorer.Views.FolderExplorerOptionsView.Commands
{
	public class SelectTempExecutionFolderCommand : IRelayCanExecuteParamCommand<object>, ISelectExecutionFolderCommand
	{
		public FolderExplorerOptionsViewModel ViewModel { get; set; }

		public void ExecuteCommand(object i_Obj)
		{
			try
			{
				// Opens at the same start location setting as the new-folder picker.
				FolderBrowserDialog folderDialog = new FolderBrowserDialog { SelectedPath = ViewModel.SettingsService.SelectFolderStartLocation ?? string.Empty };

				if (folderDialog.ShowDialog() == DialogResult.OK)
				{
					// Only an OK result changes CacheLocation.
					ViewModel.CacheLocation = folderDialog.SelectedPath;
				}

				ViewModel.ValidateAllProps();
			}
			catch (Exception e)
			{
				Console.WriteLine(e);
			}

			// Runs after the try block, so the current location is stored even when the dialog is
			// cancelled or fails, unless it failed validation.
			if (ViewModel.PropErrors.TryGetValue(nameof(ViewModel.CacheLocation), out var errors) && errors.Count > 0) { return; }
			ViewModel.SaveExecutionLocation();
		}

		public bool CanExecuteCommand(object i_Obj)
		{
			return true;
		}

		public RelayCommand<object> Wire(DynamicViewModelBase i_Vm)
		{
			ViewModel = i_Vm as FolderExplorerOptionsViewModel;
			return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
		}

		public IRelayCommand<object> Wire(IViewModel i_Vm)
		{
			throw new NotSupportedException();
		}
	}
}
