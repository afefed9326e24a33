/*
 * Backs the folder explorer options view. It holds the form fields for a new folder entry, the
 * cache execution folder and the calibrate access choice. It records validation messages per
 * property in PropErrors and exposes them through INotifyDataErrorInfo. Values are persisted
 * through Settings and SettingsService. The full constructor creates PropErrors and the commands,
 * and hands itself to the two injected folder-picker commands through Wire. Load reads the stored
 * settings into the properties. Folder list changes broadcast AdapterLicenseChanged through
 * Mediator. The constructor's handler for that message rebuilds the available file extensions when
 * the payload is an IAdapterApplication.
 */
using Adapter.Service.FolderExplorer.Enums;
using Adapter.Service.FolderExplorer.Interfaces;
using Adapter.Service.FolderExplorer.Models;
using Adapter.Service.FolderExplorer.Properties;
using Adapter.Service.FolderExplorer.Service;
using Adapter.Service.FolderExplorer.Views.FolderExplorerOptionsView.Commands;
using Cannoli.UniversalSettings;
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using Cannoli.v5_0.Commands;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application;
using Honeycomb.Sdk.v1_0.Adapter.Messages;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Security.Principal;

namespace Adapter.Service.FolderExplorer.Views.FolderExplorerOptionsView
{
	public class FolderExplorerOptionsViewModel : DynamicStatusViewModelBase, ICanValidate, INotifyDataErrorInfo
	{
		private static readonly NLog.Logger _logger = NLog.LogManager.GetCurrentClassLogger();

		#region EventHandler

		/// <summary>
		/// INotifyDataErrorInfo implementation
		/// </summary>
		public event EventHandler<DataErrorsChangedEventArgs> ErrorsChanged;

		#endregion EventHandler

		#region Properties and Backing Fields

		public FolderExplorerSettingsService SettingsService { get; set; }
		public Dictionary<string, List<string>> PropErrors { get; set; }
		public RelayCommand<string> ValidateCommand { get; set; }
		public RelayCommand<object> SaveEditedLabelCommand { get; set; }
		public RelayCommand<object> SaveEditedLocationCommand { get; set; }
		public RelayCommand<object> SaveEditedExtensionsCommand { get; set; }
		public RelayCommand<object> SelectFolderCommand { get; set; }
		public RelayCommand<object> SelectCacheFolderCommand { get; set; }
		public RelayCommand AddNewFolderLocationItemCommand { get; set; }
		public RelayCommand Cancel { get; set; }
		public RelayCommand CacheExecutionToggle { get; set; }

		/// <summary>
		/// True when any property has at least one message. With a null PropErrors, as after the
		/// parameterless constructor, the null-conditional yields null and the result is false.
		/// </summary>
		public bool HasErrors => PropErrors?.Values.FirstOrDefault(i_X => i_X.Count > 0) != null;

		public string CacheLocation
		{
			get => Get<string>();
			set => Set(value);
		}

		public string UserDefinedLabel
		{
			get => Get<string>();
			set
			{
				Set(value);
				// CanAddNewFolder is computed from this value, so bindings are told to re-read it.
				RaisePropertyChanged(nameof(CanAddNewFolder));
			}
		}

		public string NewLocation
		{
			get => Get<string>();
			set
			{
				Set(value);
				RaisePropertyChanged(nameof(CanAddNewFolder));
			}
		}

		public string ExtensionList
		{
			get => Get<string>();
			set
			{
				Set(value);
				RaisePropertyChanged(nameof(CanAddNewFolder));
			}
		}

		public string EditedExtensionList
		{
			get => Get<string>();
			set => Set(value);
		}

		/// <summary>
		/// The getter is computed from the fields and HasErrors and ignores whatever the setter
		/// stored. Empty NewLocation or ExtensionList, or any recorded error, disables adding.
		/// </summary>
		public bool CanAddNewFolder
		{
			get => !string.IsNullOrEmpty(NewLocation) && !string.IsNullOrEmpty(ExtensionList) && !HasErrors;
			set => Set(value);
		}

		public bool IsRunAsAdministrator
		{
			get => Get<bool>();
			set => Set(value);
		}

		/// <summary>
		/// A negative index, such as -1 when the selection is cleared, is snapped to 0 by a
		/// recursive set. The index is then cast straight to CalibrateAccess, so the order of
		/// CalibrateAccessTypes must follow the enum's numeric values. The index and the type set
		/// each other, and the Set guard ends the exchange once both match. For example, index 1
		/// sets the type to 1, whose setter sets the index to 1 again, which Set reports as
		/// unchanged.
		/// </summary>
		public int CalibrateAccessSelectedIndex
		{
			get => Get<int>();
			set
			{
				if (Set(value))
				{
					if (CalibrateAccessSelectedIndex < 0)
					{
						CalibrateAccessSelectedIndex = 0;
					}

					CalibrateAccessType = (CalibrateAccess)CalibrateAccessSelectedIndex;
				}
			}
		}

		/// <summary>
		/// Gets or sets the <see cref="CalibrateAccess"/> type for the option menu
		/// </summary>
		public CalibrateAccess CalibrateAccessType
		{
			get => Get<CalibrateAccess>();
			set
			{
				// Every change is written and saved to Settings at once, including the value
				// assigned by Load.
				if (Set(value))
				{
					CalibrateAccessSelectedIndex = (int)CalibrateAccessType;
					Settings.Set(CalibrateAccessSetting, CalibrateAccessType);
					Settings.Save();
				}
			}
		}

		/// <summary>
		/// Gets or sets the folder explorer calibrate access types
		/// </summary>
		public ObservableCollection<string> CalibrateAccessTypes
		{
			get => Get<ObservableCollection<string>>();
			set => Set(value);
		}

		#endregion Properties and Backing Fields

		#region Constructors and Destructor

		public FolderExplorerOptionsViewModel()
		{
		}

		public FolderExplorerOptionsViewModel(FolderExplorerSettingsService i_SettingsService, ISelectFolderCommand i_SelectFolderCommand,
											  ISelectExecutionFolderCommand i_SelectCacheFolderCommand, IHoneycombContainer i_Container)
		{
			Container = i_Container;
			// Must exist before any validation. Validate, ValidateAllProps and GetErrors
			// dereference it without a null check.
			PropErrors = new Dictionary<string, List<string>>();
			SettingsService = i_SettingsService;
			// Starting from empty strings rather than null keeps the IsNullOrEmpty checks
			// consistent, and each assignment also raises CanAddNewFolder.
			UserDefinedLabel = string.Empty;
			NewLocation = string.Empty;
			ExtensionList = string.Empty;
			CalibrateAccessTypes = new ObservableCollection<string>
			{
				Resources.FolderExplorerOptionsViewModel_CalibrateAccessType_AdminOnly,
				Resources.FolderExplorerOptionsViewModel_CalibrateAccessType_StandardUser
			};

			ValidateCommand = new RelayCommand<string>(Validate);
			SaveEditedLabelCommand = new RelayCommand<object>(DoSaveEditedLabelCommand);
			SaveEditedLocationCommand = new RelayCommand<object>(DoSaveEditedLocationCommand);
			SaveEditedExtensionsCommand = new RelayCommand<object>(DoSaveEditedExtensionsCommand);
			// Wire stores this view model in the command so it can read and set NewLocation,
			// UserDefinedLabel and CacheLocation.
			SelectFolderCommand = i_SelectFolderCommand.Wire(this);
			SelectCacheFolderCommand = i_SelectCacheFolderCommand.Wire(this);
			AddNewFolderLocationItemCommand = new RelayCommand(DoAddNewFolderLocationItemCommand);
			Cancel = new RelayCommand(OnCancel);
			CacheExecutionToggle = new RelayCommand(OnCacheExecutionToggle);

			// The handler uses SettingsService and Container only when the message arrives.
			// Extensions are cleared first, so the list is rebuilt from the container's
			// applications rather than appended to.
			Mediator.Register<MessageSecurity>(MessageSecurity.AdapterLicenseChanged, i_Obj =>
			{
				if (i_Obj is IAdapterApplication)
				{
					SettingsService.AvailableFileExtensions.Clear();
					SettingsService.SupportedFileTypes<IApplicationExecutable>(Container.Applications);
				}
			});
		}

		#endregion Constructors and Destructor

		#region Methods and Helpers

		/// <summary>
		/// Persists the current cache location and toggle, then broadcasts AdapterLicenseChanged.
		/// </summary>
		private void OnCacheExecutionToggle()
		{
			SaveExecutionLocation();
			Mediator.NotifyColleagues(MessageSecurity.AdapterLicenseChanged);
		}

		/// <summary>
		/// ValidateFolderPath returns an empty string when the path is acceptable; any message
		/// stops the add. After a successful add only NewLocation is cleared, so the extensions and
		/// label stay for the next entry.
		/// </summary>
		private void DoAddNewFolderLocationItemCommand()
		{
			if (this.ValidateFolderPath(NewLocation) != string.Empty)
			{
				return;
			}

			SettingsService.AddNewFolderLocationItem(NewLocation, ExtensionList, UserDefinedLabel);
			NewLocation = string.Empty;
			Mediator.NotifyColleagues(MessageSecurity.AdapterLicenseChanged);
		}

		/// <summary>
		/// Clears the three form fields and discards every recorded message by replacing the
		/// dictionary.
		/// </summary>
		private void OnCancel()
		{
			UserDefinedLabel = string.Empty;
			NewLocation = string.Empty;
			ExtensionList = string.Empty;
			PropErrors = new Dictionary<string, List<string>>();
			RaisePropertyChanged(ExtensionList);
			RaisePropertyChanged(NewLocation);
			RaisePropertyChanged(UserDefinedLabel);
		}

		/// <summary>
		/// Saves only when both ValidateEditedPath and ValidateEditedExtensions return false.
		/// </summary>
		private void DoSaveEditedLabelCommand(object i_FolderItem)
		{
			if (!(i_FolderItem is FolderLocationItem folderItemModel))
			{
				return;
			}

			if (folderItemModel.ValidateEditedPath() == false && folderItemModel.ValidateEditedExtensions() == false)
			{
				SettingsService.Save();
			}
		}

		/// <summary>
		/// Location is raised and AdapterLicenseChanged is broadcast on both branches. Settings are
		/// saved only when both checks return false.
		/// </summary>
		private void DoSaveEditedLocationCommand(object i_FolderItem)
		{
			if (!(i_FolderItem is FolderLocationItem folderItemModel))
			{
				return;
			}

			if (folderItemModel.ValidateEditedPath() == false && folderItemModel.ValidateEditedExtensions() == false)
			{
				Mediator.NotifyColleagues(MessageSecurity.AdapterLicenseChanged);
				SettingsService.Save();
				folderItemModel.RaisePropertyChanged(nameof(FolderLocationItem.Location));
			}
			else
			{
				folderItemModel.RaisePropertyChanged(nameof(FolderLocationItem.Location));
				Mediator.NotifyColleagues(MessageSecurity.AdapterLicenseChanged);
			}
		}

		/// <summary>
		/// Strips leading and trailing commas and spaces, splits on FileSeparator and trims each
		/// entry. For example, " .txt, .csv ," becomes ".txt, .csv" and then [".txt", ".csv"].
		/// Interior empties survive, so ".txt,,.csv" gives [".txt", "", ".csv"].
		/// </summary>
		private void DoSaveEditedExtensionsCommand(object i_Extensions)
		{
			if (!(i_Extensions is FolderLocationItem folderItemModel))
			{
				return;
			}

			var sanitizedString = folderItemModel.FileExtensionsAsString.Trim(new char[] { ',', ' ' });
			var sanitizedList = sanitizedString.Split(FileSeparator.ToCharArray()).Select(i_Filter => i_Filter.Trim()).ToList();

			// The cleaned values are written back before validation, so the checks see them. The
			// change notification below is raised even when nothing is saved.
			folderItemModel.FileExtensionsAsString = sanitizedString;
			folderItemModel.FileExtensions = sanitizedList;

			if (folderItemModel.ValidateEditedExtensions() == false && folderItemModel.ValidateEditedPath() == false)
			{
				SettingsService.Save();
			}

			folderItemModel.RaisePropertyChanged(nameof(FolderLocationItem.FileExtensionsAsString));
		}

		/// <summary>
		/// True when the current Windows identity belongs to the built-in Administrators role.
		/// </summary>
		public bool InitializeIsRunAsAdministrator()
		{
			var identity = WindowsIdentity.GetCurrent();
			var principal = new WindowsPrincipal(identity);
			return principal.IsInRole(WindowsBuiltInRole.Administrator);
		}

		public override void UnLoad()
		{
		}

		/// <summary>
		/// Assigning CalibrateAccessType here also writes it back to Settings through its setter.
		/// The cache location falls back to DefaultCacheLocation and the cache toggle to false.
		/// </summary>
		public override void Load()
		{
			CalibrateAccessType = Settings.Get(CalibrateAccessSetting, CalibrateAccess.AdminOnly);
			CacheLocation = Settings.Get(CacheExecutionLocation, DefaultCacheLocation);
			SettingsService.UseCacheLocation = Settings.Get(EnableCacheLocation, false);
			CacheLocation = Settings.Get(CacheExecutionLocation, DefaultCacheLocation);
			IsRunAsAdministrator = InitializeIsRunAsAdministrator();
		}

		/// <summary>
		/// Reuses and clears an existing list, or creates a new one. For NewLocation an empty value
		/// can add both the empty-path message and the ValidateFolderPath message. UserDefinedLabel
		/// has no rules but still gets an empty entry.
		/// </summary>
		public void Validate(string i_PropName)
		{
			if (!PropErrors.TryGetValue(i_PropName, out var validationResults))
			{
				validationResults = new List<string>();
			}
			else
			{
				validationResults.Clear();
			}

			switch (i_PropName)
			{
				case nameof(UserDefinedLabel):
					break;

				case nameof(NewLocation):
					if (string.IsNullOrEmpty(NewLocation))
					{
						validationResults.Add(Resources.FolderExplorerFiles_Path_Cannot_Be_Empty);
					}

					string validateFolderPath = this.ValidateFolderPath(NewLocation);
					if (validateFolderPath != string.Empty)
					{
						validationResults.Add(validateFolderPath);
					}

					break;

				case nameof(ExtensionList):
					string validateFileExtensions = this.ValidateFileExtensions(ExtensionList);
					if (validateFileExtensions != string.Empty)
					{
						validationResults.Add(validateFileExtensions);
					}

					break;

				case nameof(CacheLocation):

					{
						// An empty cache location is replaced by the default folder, which is
						// created if missing, then saved, and no message is added. If creation
						// throws, the error is logged and the property is left empty without a
						// message.
						if (string.IsNullOrEmpty(CacheLocation))
						{
							try
							{
								if (!Directory.Exists(DefaultCacheLocation))
								{
									Directory.CreateDirectory(DefaultCacheLocation);
								}
							}
							catch (Exception exception)
							{
								_logger.Error(exception, "Error Creating Folder");
								break;
							}

							CacheLocation = DefaultCacheLocation;
							SaveExecutionLocation();
							break;
						}

						// A non-empty path that passes is saved at once, so editing the field
						// persists it without a separate save.
						string validateCacheLocation = this.ValidateFolderPath(CacheLocation);
						if (validateCacheLocation != string.Empty)
						{
							validationResults.Add(validateCacheLocation);
						}
						else
						{
							SaveExecutionLocation();
						}

						break;
					}
			}

			// Storing the key matters beyond this call, because ValidateAllProps only revisits
			// keys already present in PropErrors.
			PropErrors[i_PropName] = validationResults;
			RaisePropertyChanged(nameof(CanAddNewFolder));

			ErrorsChanged?.Invoke(this, new DataErrorsChangedEventArgs(i_PropName));
		}

		/// <summary>
		/// Location and toggle are always written together, followed by a single Save.
		/// </summary>
		public void SaveExecutionLocation()
		{
			Settings.Set(CacheExecutionLocation, CacheLocation);
			Settings.Set(EnableCacheLocation, SettingsService.UseCacheLocation);
			Settings.Save();
		}

		/// <summary>
		/// Works only on keys that Validate has already added, so a property never validated
		/// individually is skipped. Unlike Validate, it does not replace an empty CacheLocation
		/// with the default or save it. ErrorsChanged is raised for every key visited, changed or
		/// not.
		/// </summary>
		public void ValidateAllProps()
		{
			foreach (var propError in PropErrors)
			{
				propError.Value.Clear();

				if (string.Equals(propError.Key, nameof(NewLocation)))
				{
					if (string.IsNullOrEmpty(NewLocation))
					{
						propError.Value.Add(Resources.FolderExplorerFiles_Path_Cannot_Be_Empty);
					}

					if (this.ValidateFolderPath(NewLocation) != string.Empty)
					{
						propError.Value.Add(this.ValidateFolderPath(NewLocation));
					}
				}

				if (string.Equals(propError.Key, nameof(ExtensionList)) &&
					this.ValidateFileExtensions(ExtensionList) != string.Empty)
				{
					propError.Value.Add(this.ValidateFileExtensions(ExtensionList));
				}

				// Checked once, as the check may ask to create a missing folder.
				var cacheLocationError = string.Equals(propError.Key, nameof(CacheLocation)) ? this.ValidateFolderPath(CacheLocation) : string.Empty;
				if (cacheLocationError != string.Empty)
				{
					propError.Value.Add(cacheLocationError);
				}

				ErrorsChanged?.Invoke(this, new DataErrorsChangedEventArgs(propError.Key));
			}

			RaisePropertyChanged(nameof(CanAddNewFolder));
		}

		/// <summary>
		/// Is called to return the validation errors that have happened
		/// </summary>
		/// <param name="i_PropertyName">The array of errors</param>
		/// <returns>The validation error</returns>
		public IEnumerable GetErrors(string i_PropertyName)
		{
			if (i_PropertyName == null)
			{
				return null;
			}

			PropErrors.TryGetValue(i_PropertyName, out var errors);

			return errors;
		}

		#endregion Methods and Helpers

		#region Fields

		protected IHoneycombContainer Container;

		/// <summary>
		/// A fixed subfolder under the shared Common Documents folder. Validate creates it on
		/// demand when CacheLocation is empty.
		/// </summary>
		private static readonly string DefaultCacheLocation = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments), "Contoso\\Workbench", "FolderExplorerTempRoutines");

		/// <summary>
		/// Const for settings
		/// </summary>
		private const string CalibrateAccessSetting = "FolderExplorer.CalibrateAccess";
		/// <summary>
		/// Const for settings
		/// </summary>
		private const string CacheExecutionLocation = "FolderExplorer.CacheExecutionLocation";
		/// <summary>
		/// Const for settings
		/// </summary>
		private const string EnableCacheLocation = "FolderExplorer.EnableCacheLocation";

		/// <summary>
		/// Used only for splitting. The trim in DoSaveEditedExtensionsCommand lists ',' separately,
		/// so changing this does not change the trimming.
		/// </summary>
		private const string FileSeparator = ",";

		#endregion Fields
	}
}
