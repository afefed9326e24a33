using System.Runtime.InteropServices;
using System.Text;

// https://stackoverflow.com/questions/199449/programmatically-obtaining-the-windows-special-folder-path-without-the-win32-ap
namespace BriveLix.Services
{
     /// <summary>
     /// Resolves standard Windows data folders through SHGetFolderPath and asks the shell to create
     /// each folder when it is missing.
     /// </summary>
     public static class WindowsPathService
    {
        /// <summary>
        /// These CSIDL values come from the Windows shell API. None of them has the 0x8000 bit set,
        /// so adding CSIDL_FLAG_CREATE gives the same result as OR-ing it in.
        /// </summary>
        private const int CSIDL_PERSONAL = 0x0005;           // My Documents
        private const int CSIDL_COMMON_DOCUMENTS = 0x002e;   // All Users\Documents
        private const int CSIDL_COMMON_APPDATA = 0x0023;     // All Users\Application Data
        private const int CSIDL_LOCAL_APPDATA = 0x001c;      // Local settings (non roaming) /*User\Local Settings\Application Data (non roaming)*/

        // Mask for adding to create folder if it doesn't exist. Only adding the below value doesn't seem to create the folder
        private const int CSIDL_FLAG_CREATE = 0x08000;

        // Switch identifiers for the flags argument of the unmanaged method
        private enum ShGetFlags
        {
            /// <summary>
            /// CurrentFolders returns the folder's current (possibly redirected) location, and
            /// DefaultFolders returns the default location.
            /// </summary>
            CurrentFolders = 0,
            DefaultFolders = 1
        }

        [DllImport("shell32.dll")]
        private static extern int SHGetFolderPath(int hwndOwner, int nFolder, int hToken, short dwFlags, System.Text.StringBuilder szpath);

        /// <summary>
        /// Returns the current user's Documents folder.
        /// </summary>
        public static string GetUserVisibleDataPath()
        {
            // The buffer must be allocated before the call, because the native function writes the
            // path into it.
            StringBuilder szPath = new StringBuilder(260);
            // The HRESULT return value is not read. If the call fails, the caller receives
            // whatever the buffer holds, possibly an empty string.
            SHGetFolderPath(0, (CSIDL_PERSONAL + CSIDL_FLAG_CREATE), 0, (short)ShGetFlags.CurrentFolders, szPath);
            return szPath.ToString();
        }

        /// <summary>
        /// Returns the current user's non-roaming local application data folder.
        /// </summary>
        public static string GetUserHiddenDataPath()
        {
            StringBuilder szPath = new StringBuilder(260);
            SHGetFolderPath(0, CSIDL_LOCAL_APPDATA + CSIDL_FLAG_CREATE, 0, (short)ShGetFlags.CurrentFolders, szPath);

            return szPath.ToString();
        }

        /// <summary>
        /// Returns the Documents folder shared by all users.
        /// </summary>
        public static string GetSystemVisibleDataPath()
        {
            StringBuilder szPath = new StringBuilder(260);
            SHGetFolderPath(0, CSIDL_COMMON_DOCUMENTS + CSIDL_FLAG_CREATE, 0, (short)ShGetFlags.CurrentFolders, szPath);
            return szPath.ToString();
        }

        /// <summary>
        /// Returns the application data folder shared by all users.
        /// </summary>
        public static string GetSystemHiddenDataPath()
        {
            StringBuilder szPath = new StringBuilder(260);
            SHGetFolderPath(0, CSIDL_COMMON_APPDATA + CSIDL_FLAG_CREATE, 0, (short)ShGetFlags.CurrentFolders, szPath);

            return szPath.ToString();
        }

    }

}
