/*
 * Code-behind that routes main-window actions to its MainViewModel data context. The constructor
 * links the view model to the window, clears its dirty flag and applies a culture from
 * LanguageManager. The move buttons shift selected module names between the available and ignored
 * lists, and the machine-type combo box reloads controllers and sensors; these handlers end by
 * calling checkIfDirty. Closing is held back while a file is open.
 */
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using Cannoli.v5_0.Base.Views;
using EnvironmentConfigurator.Services;

namespace EnvironmentConfigurator.Views.MainView
{
	/// <summary>
	/// Interaction logic for MainView.xaml
	/// </summary>
	public partial class MainView : WindowViewBase
	{
		/// <summary>
		/// The base class is not forced to create the view model at once; it loads it as the core settings say.
		/// </summary>
		public MainView() : base(i_ForceViewModelCreation: false)
		{
			InitializeComponent();

			// Read after InitializeComponent; the cast assumes the data context is a
			// MainViewModel.
			MainViewModel viewModelDC = (MainViewModel)this.DataContext;
			viewModelDC.MainWindow = this;
			viewModelDC.IsDirty = false;

			var regionalSettingsCulture = LanguageManager.Instance.GetPcdmisCulture();
			LanguageManager.Instance.ChangeLanguage(new System.Globalization.CultureInfo(regionalSettingsCulture));
		}

		public override System.Type GetViewModelType()
		{
			return typeof(MainViewModel);
		}

		protected override void OnClosing(CancelEventArgs e)
		{
			MainViewModel viewModelDC = (MainViewModel)this.DataContext;
			// While a file is open, closing runs CancelCommand instead and cancels this close;
			// otherwise the window closes normally.
			if (viewModelDC.IsFileOpened)
			{
				viewModelDC.CancelCommand.Execute(null);
				e.Cancel = true;
			}
		}

		private void ButtonMoveToRight_Click(object sender, RoutedEventArgs e)
		{
			MainViewModel viewModelDC = (MainViewModel)this.DataContext;
			// Clearing the target selection first leaves only the newly moved items selected there
			// afterwards.
			ListBoxIgnoredModules.SelectedItems.Clear();

			// Walks from the last index so earlier indices stay valid if the selection shrinks as
			// items leave the source list.
			for (int i = ListBoxAvailableModules.SelectedItems.Count - 1; i >= 0; i--)
			{
				var item = ListBoxAvailableModules.SelectedItems[i].ToString();
				// A name already in the ignored list is skipped, so it stays in the available list
				// too.
				if (!viewModelDC.IgnoredModules.Contains(item.ToString()))
				{
					viewModelDC.IgnoredModules.Add(item);
					viewModelDC.AvailableModules.Remove(item);
					ListBoxIgnoredModules.SelectedItems.Add(item);
				}
			}

			ListBoxAvailableModules.SelectedItems.Clear();
			viewModelDC.checkIfDirty();
		}

		private void ButtonMoveToLeft_Click(object sender, RoutedEventArgs e)
		{
			MainViewModel viewModelDC = (MainViewModel)this.DataContext;
			ListBoxAvailableModules.SelectedItems.Clear();

			for (int i = ListBoxIgnoredModules.SelectedItems.Count - 1; i >= 0; i--)
			{
				var item = ListBoxIgnoredModules.SelectedItems[i].ToString();
				if (!viewModelDC.AvailableModules.Contains(item.ToString()))
				{
					viewModelDC.AvailableModules.Add(item);
					viewModelDC.IgnoredModules.Remove(item);
					ListBoxAvailableModules.SelectedItems.Add(item);
				}
			}

			ListBoxIgnoredModules.SelectedItems.Clear();
			viewModelDC.checkIfDirty();
		}

		private void ComboBoxMachineTypes_SelectionChanged(object sender, SelectionChangedEventArgs e)
		{
			MainViewModel viewModelDC = (MainViewModel)this.DataContext;
			if (((ComboBox)sender).SelectedValue == null)
			{
				return;
			}

			// A selection caused by loading a file consumes the flag once and keeps the loaded
			// controllers and sensors instead of recomputing them.
			if (viewModelDC.IsMachineTypeFromFile)
			{
				viewModelDC.IsMachineTypeFromFile = false;
				return;
			}

			string machineName = ((ComboBox)sender).SelectedValue as string;
			viewModelDC.InterfaceInfo.ControllerNames = viewModelDC.getControllerNamesFromMachineType(machineName);
			// The first controller becomes the displayed one; an empty list gives an empty string.
			viewModelDC.InterfaceInfo.DisplayController = (viewModelDC.InterfaceInfo.ControllerNames.Count > 0) ? viewModelDC.InterfaceInfo.ControllerNames[0] : string.Empty;
			viewModelDC.Sensors = viewModelDC.getWorkingSensorsFromMachineType(machineName);
			viewModelDC.StatusMessage = string.Empty;
			viewModelDC.OKCommand.RaiseCanExecuteChanged();
			viewModelDC.checkIfDirty();
		}

		private void MenuButton_Click(object sender, RoutedEventArgs e)
		{
			// The shared menu opens at the clicked button and takes the button's data context.
			var button = this.FindResource("FileOperationMenu") as ContextMenu;
			button.PlacementTarget = sender as Button;
			button.IsOpen = true;
			button.DataContext = ((Button)sender).DataContext;;
		}

		private void StartUpOptionsCheckBox_Click(object sender, RoutedEventArgs e)
		{
			MainViewModel viewModelDC = (MainViewModel)this.DataContext;
			viewModelDC.checkIfDirty();
		}

		private void ComboBoxControllerName_SelectionChanged(object sender, SelectionChangedEventArgs e)
		{
			MainViewModel viewModelDC = (MainViewModel)this.DataContext;
			viewModelDC.checkIfDirty();
		}
	}
}
