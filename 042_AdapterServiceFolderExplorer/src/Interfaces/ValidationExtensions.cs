/*
 * Validates text for a folder path or an extension list. It returns an empty string when the value
 * is accepted and a localized message when it is not. Path checks run in a fixed order:
 * drive-colon form, forbidden characters, rooting, existence, then drive existence. The last steps
 * can show message boxes and create the folder.
 */
using System.IO;
using System.Linq;
using System.Windows;
using Adapter.Service.FolderExplorer.Properties;
using Cannoli.Services.MessageBox;
using Cannoli.Services.MessageBox.Types;

namespace Adapter.Service.FolderExplorer.Interfaces
{
    public static class ValidationExtensions
    {
        public static string ValidateFolderPath(this ICanValidate i_Validate, string i_Value)
        {
            // An empty path is accepted here, whereas FolderLocationItem.CheckFolderPath rejects
            // it.
            if (string.IsNullOrEmpty(i_Value))
            {
                // Ignore
                return string.Empty;
            }

            char[] invalidChars =
            {'/', '*', '?', '\"', '<', '>', '|'};
            if (string.IsNullOrEmpty(i_Value))
            {
                return Resources.FolderExplorerFiles_Path_Cannot_Be_Empty;
            }

            // "C:\Data" gives colon 1, and index 2 holds '\' so it passes. "\\server\share" gives
            // colon -1, so index 0 must be '\', which also passes. "C:" fails because its length 2
            // is not greater than colon + 1.
            var colon = i_Value.IndexOf(':');
            if (i_Value.Length <= colon + 1 || i_Value[colon + 1] != '\\')
            {
                return Resources.FolderExplorerFiles_Path_Must_Be_Rooted;
            }

            if (invalidChars.Any(i_Value.Contains))
                return Resources.Invalid_Characters_Message + "\n" + string.Join(" ", invalidChars);

            if (!string.IsNullOrEmpty(i_Value) && !Path.IsPathRooted(i_Value))
                return Resources.FolderExplorerFiles_Path_Must_Be_Rooted;

            // A folder that already exists ends validation here, with no dialog shown.
            if (string.IsNullOrEmpty(i_Value) || Directory.Exists(i_Value))
                return string.Empty;

            var messageBox = new MessageBoxService();

            var drivePath = Path.GetPathRoot(i_Value);

            if (!Directory.Exists(drivePath))
            {
                // A root of two characters or fewer, such as "C:", is reported as not rooted.
                if (drivePath.Length <= 2)
                {
                    return Resources.FolderExplorerFiles_Path_Must_Be_Rooted;
                }

                // A backslash in the first or second position marks a UNC share root, so a missing
                // share gets its own message.
                if (drivePath[0] == '\\' || drivePath[1] == '\\')
                {
                    return Resources.FolderExplorerFiles_NetworkDrive_Not_Found;
                }

                messageBox.Show(Resources.FolderExplorerFiles_Drive_Does_Not_Exist_Popup);
                return Resources.FolderExplorerFiles_Drive_Does_Not_Exist;
            }

            // Only Yes creates the folder; No and Cancel both return the not-exist message.
            var createFolder = messageBox.ShowYesNoCancel(Resources.FolderExplorerFiles_Folder_Does_Not_Exist_Create);

            if (createFolder == DialogResults.Yes)
            {
                try
                {
                    Directory.CreateDirectory(i_Value);
                }
                catch
                {
                    // Any exception from CreateDirectory is reported in a dialog and turned into a
                    // message instead of being thrown.
                    messageBox.ShowError(Resources.FolderExplorerFiles_Error_Creating_Folder);
                    return Resources.FolderExplorerFiles_Folder_Could_Not_Be_Created;
                }
            }
            else
            {
                return Resources.FolderExplorerFiles_Folder_Does_Not_Exist;
            }

            return string.Empty;
        }

        /// <summary>
        /// Rejects path separators, the colon and redirection characters. '*', '?' and '.' are
        /// allowed, so "*.txt" passes.
        /// </summary>
        public static string ValidateFileExtensions(this ICanValidate i_Validate, string i_Value)
        {
            char[] invalidChars =
            {'/', ':', '\\', '<', '>', '|'};

            if (invalidChars.Any(i_Value.Contains))
                return Resources.Invalid_Characters_Message + "\n" + string.Join(" ", invalidChars);

            return string.Empty;
        }
    }
}
