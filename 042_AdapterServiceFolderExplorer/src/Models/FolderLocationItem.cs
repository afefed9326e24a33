/*
 * Models one configured folder location: its path, file extensions, label, group, type and active
 * flag. It reports validation errors through INotifyDataErrorInfo. ValidateEditedPath and
 * ValidateEditedExtensions rebuild one property's error list, store it, raise ErrorsChanged, and
 * then report whether any property has errors. Checking a path can show dialogs and create the
 * folder.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Windows;
using Adapter.Service.FolderExplorer.Interfaces;
using Adapter.Service.FolderExplorer.Properties;
using Cannoli.Services.MessageBox;
using Cannoli.Services.MessageBox.Types;
using Cannoli.v4_0.Base;

namespace Adapter.Service.FolderExplorer.Models
{
    public class FolderLocationItem : SimpleModelBase, INotifyDataErrorInfo
    {
        #region Private Fields

        /// <summary>
        /// Maps a property name to its current messages. A list stays in the map after it is
        /// cleared, so HasErrors looks at counts rather than keys.
        /// </summary>
        private readonly Dictionary<string, List<string>> _propErrors = new Dictionary<string, List<string>>();

        #endregion Private Fields

        #region Public Events

        public event EventHandler<DataErrorsChangedEventArgs> ErrorsChanged;

        #endregion Public Events

        #region Public Properties

        public FolderExplorerFolderType Type { get; set; }
        public string Identity { get; set; }
        public string Group { get; set; }
        public string Label { get; set; }
        /// <summary>
        /// "C:\Data\Routines\" is trimmed to "C:\Data\Routines", which gives "Routines". A null
        /// Location gives null.
        /// </summary>
        public string DefaultLabel => Path.GetFileName(Location?.TrimEnd("\\".ToCharArray()));

        public string Location
        {
            get => Get<string>();
            set => Set(value);
        }

        public List<string> FileExtensions { get; set; }
        public Boolean IsActive { get; set; }

        /// <summary>
        /// The getter joins the list with commas. The setter stores the whole text as one entry
        /// without splitting, so setting "txt,csv" leaves the list as ["txt,csv"] and the getter
        /// returns "txt,csv".
        /// </summary>
        public string FileExtensionsAsString
        {
            get => string.Join(",", FileExtensions.ToList());
            set
            {
                FileExtensions.Clear();
                FileExtensions.Add(value);
            }
        }

        #endregion Public Properties

        #region Validation

        /// <summary>
        /// A null name returns null instead of entity-level errors, and a name that was never
        /// validated also returns null.
        /// </summary>
        public IEnumerable GetErrors(string i_PropertyName)
        {
            if (i_PropertyName == null)
                return null;

            _propErrors.TryGetValue(i_PropertyName, out var errorList);

            return errorList;
        }

        /// <summary>
        /// True when any property's list has entries. That means ValidateEditedPath also returns
        /// true while extension errors remain.
        /// </summary>
        public bool HasErrors => _propErrors?.Values.FirstOrDefault(i_X => i_X.Count > 0) != null;

        public bool ValidateEditedPath()
        {
            ValidateEditedItems(nameof(Location));
            // The result is true when errors exist, not when the value is valid.
            return HasErrors;
        }

        public bool ValidateEditedExtensions()
        {
            ValidateEditedItems(nameof(FileExtensionsAsString));
            return HasErrors;
        }

        /// <summary>
        /// Uses the same character set as ValidationExtensions.ValidateFileExtensions. An empty
        /// string passes here; the empty case is handled in ValidateEditedItems.
        /// </summary>
        private string CheckExtensions(string i_Value)
        {
            char[] invalidChars =
            {'/', ':', '\\', '<', '>', '|'};

            if (invalidChars.Any(i_Value.Contains))
                return Resources.Invalid_Characters_Message + "\n" + string.Join(" ", invalidChars);

            return string.Empty;
        }

        /// <summary>
        /// Follows ValidationExtensions.ValidateFolderPath, with three differences: an empty value
        /// is an error, an unrooted path asks for a full path, and the create and error prompts
        /// include the path.
        /// </summary>
        private string CheckFolderPath(string i_Value)
        {
            char[] invalidChars =
            {'/', '*', '?', '\"', '<', '>', '|'};
            if (string.IsNullOrEmpty(i_Value))
            {
                return Resources.FolderExplorerFiles_Path_Cannot_Be_Empty;
            }

            var colon = i_Value.IndexOf(':');
            if (i_Value.Length <= colon + 1 || i_Value[colon + 1] != '\\')
            {
                return Resources.FolderExplorerFiles_Path_Must_Be_Rooted;
            }

            if (invalidChars.Any(i_Value.Contains))
                return Resources.Invalid_Characters_Message + "\n" + string.Join(" ", invalidChars);

            if (!string.IsNullOrEmpty(i_Value) && !Path.IsPathRooted(i_Value))
                return Resources.FolderExplorerOptionsViewModel_CheckFolderPath_Full_Path_Required;

            if (string.IsNullOrEmpty(i_Value) || Directory.Exists(i_Value))
                return string.Empty;

            var messageBox = new MessageBoxService();

            var drivePath = Path.GetPathRoot(i_Value);

            // This is reached only when the folder is missing, so the drive is checked next to
            // choose the message.
            if (!Directory.Exists(drivePath))
            {
                if (drivePath.Length <= 2)
                {
                    return Resources.FolderExplorerFiles_Path_Must_Be_Rooted;
                }

                if (drivePath[0] == '\\' || drivePath[1] == '\\')
                {
                    return Resources.FolderExplorerFiles_NetworkDrive_Not_Found;
                }

                messageBox.Show(Resources.FolderExplorerFiles_Drive_Does_Not_Exist_Popup);
                return Resources.FolderExplorerFiles_Drive_Does_Not_Exist;
            }

            // Yes creates the folder and the method returns an empty string. Any other answer
            // leaves the path invalid.
            var createFolder = messageBox.ShowYesNoCancel(
                string.Format(Resources.SettingsService_SetRootFolder_The_folder_0_does_not_exist_Create_it, i_Value));

            if (createFolder == DialogResults.Yes)
            {
                try
                {
                    Directory.CreateDirectory(i_Value);
                }
                catch
                {
                    messageBox.ShowError(string.Format(
                        Resources.SettingsService_SetRootFolder_The_folder_0_could_not_be_created, i_Value));
                    return Resources.FolderExplorerFiles_Folder_Could_Not_Be_Created;
                }
            }
            else
            {
                return Resources.FolderExplorerFiles_Folder_Does_Not_Exist;
            }

            return string.Empty;
        }

        private void ValidateEditedItems(string i_PropName)
        {
            // The existing list object is reused and cleared, so each call starts from no errors
            // for that property.
            if (!_propErrors.TryGetValue(i_PropName, out var errorList))
            {
                errorList = new List<string>();
            }
            else
            {
                errorList.Clear();
            }

            // Always add an error if there is no value
            if (string.Equals(i_PropName, nameof(Location)))
            {
                // This adds the empty-path message before CheckFolderPath runs its own checks on
                // the same value.
                if (string.IsNullOrEmpty(Location))
                {
                    errorList.Add(Resources.FolderExplorerFiles_Path_Cannot_Be_Empty);
                }

                // Anything else specific
                var pathError = CheckFolderPath(Location);
                if (pathError != string.Empty)
                {
                    errorList.Add(pathError);
                }
            }

            if (string.Equals(i_PropName, nameof(FileExtensionsAsString)))
            {
                // An empty FileExtensions list joins to "", which counts as empty here.
                if (string.IsNullOrEmpty(FileExtensionsAsString))
                {
                    errorList.Add(Resources.FolderExplorerFiles_Extensions_Cannot_Be_Empty);
                }

                // Anything else specific
                var extensionsError = CheckExtensions(FileExtensionsAsString);
                if (extensionsError != string.Empty)
                {
                    errorList.Add(extensionsError);
                }
            }

            // Raise errors and update the bound controls
            _propErrors[i_PropName] = errorList;
            OnPropertyErrorsChanged(i_PropName);
        }

        private void OnPropertyErrorsChanged(string i_PropName)
        {
            // Bound controls that listen to ErrorsChanged call GetErrors again for this property.
            ErrorsChanged?.Invoke(this, new DataErrorsChangedEventArgs(i_PropName));
        }

        #endregion Validation
    }
}
