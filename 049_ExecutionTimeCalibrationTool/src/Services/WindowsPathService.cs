using System.Runtime.InteropServices;
using System.Text;

namespace ExecutionTimeCalibrationTool.Services
{
    /// <summary>
    /// Resolves Windows shell folders through SHGetFolderPath.
    /// </summary>
    public static class WindowsPathService
    {
        //windows shell folder const definitions
        const int CSIDL_PERSONAL =      0X0005; // My Documents
        const int CSIDL_COMMON_DOCUMENTS = 0X002E; // Common Documents
        const int CSIDL_COMMON_APPDATA = 0X0023; // All Users\Application Data
        const int CSIDL_LOCAL_APPDATA = 0X001C; // Local Settings\Application Data (non roaming)
        /// <summary>
        /// With this flag, a folder that does not exist is created before its path is returned.
        /// </summary>
        const int CSIDL_FLAG_CREATE = 0x8000; // combine with CSIDL_ value to force folder creation in SHGetFolderPath

        //shell function
        [DllImport("shell32.dll", SetLastError = false)]
        static extern int SHGetFolderPath(int hwndOwner, int nFolder, int hToken, short dwFlags, StringBuilder szpath);

        public static string GetUserVisibleDataPath()
        {
            // The return code is ignored; if the call fails, the empty builder gives an empty
            // string. The buffer holds MAX_PATH, 260, as the call expects.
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
            // The all-users application data folder; the language file path is built on it.
            SHGetFolderPath(0, CSIDL_COMMON_APPDATA | CSIDL_FLAG_CREATE, 0, 0, path);
            return path.ToString();
        }
    }
}
