/*
 * Looks up Windows shell folder paths through SHGetFolderPath, one method each for user and
 * all-users, visible and hidden folders. Each call adds CSIDL_FLAG_CREATE so the folder is created
 * if it does not exist. It writes into a 260-character buffer. The call's return code is
 * discarded, so callers get whatever the buffer holds.
 */
using System.Text;
using System.Runtime.InteropServices;

namespace CalypsoConverter.Services
{
    public static class WindowsPathService
    {
        private const int CSIDL_PERSONAL = 5;       // My Documents
        private const int CSIDL_COMMON_DOCUMENTS = 0x2e;    //All users Visible Path
        private const int CSIDL_COMMON_APPDATA = 35;    // All users hidden path
        private const int CSIDL_LOCAL_APPDATA = 28; // User hidden path
        /// <summary>
        /// ORed into the folder id so the shell creates the folder when it is missing.
        /// </summary>
        private const int CSIDL_FLAG_CREATE = 0x8000;
        [DllImport("shell32.dll")]
        static extern int SHGetFolderPath(int hwndOwner,
           int nFolder,
           int hToken,
           short dwFlags,
           StringBuilder szpath);

        public static string GetUserVisibleDataPath()
        {
            // 260 characters matches the classic Windows path length limit that SHGetFolderPath
            // expects for its buffer.
            StringBuilder path = new StringBuilder(260);
            SHGetFolderPath(0, CSIDL_PERSONAL | CSIDL_FLAG_CREATE, 0, 0, path);
            return path.ToString();
        }

        public static string GetUserHiddenDataPath()
        {
            StringBuilder path = new StringBuilder(260);
            SHGetFolderPath(0, CSIDL_LOCAL_APPDATA | CSIDL_FLAG_CREATE, 0, 0, path);
            return path.ToString();
        }
        public static string GetSystemVisibleDataPath()
        {
            StringBuilder path = new StringBuilder(260);
            SHGetFolderPath(0, CSIDL_COMMON_DOCUMENTS | CSIDL_FLAG_CREATE, 0, 0, path);
            return path.ToString();
        }

        public static string GetSystemHiddenDataPath()
        {
            StringBuilder path = new StringBuilder(260);
            SHGetFolderPath(0, CSIDL_COMMON_APPDATA | CSIDL_FLAG_CREATE, 0, 0, path);
            return path.ToString();
        }
    }
}
