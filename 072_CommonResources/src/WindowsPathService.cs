using System.Runtime.InteropServices;
using System.Text;	// For StringBuilder

namespace CommonResources
{
	public static class WindowsPathService
	{
        private const int CSIDL_PERSONAL = 0x0005;// // My Documents
        private const int CSIDL_COMMON_DOCUMENTS = 0x002e;// // All Users\Documents
        private const int CSIDL_COMMON_APPDATA = 0x0023; //All Users\Application data.
        private const int CSIDL_LOCAL_APPDATA = 0x001c;// // C:\Users\<user_name>\AppData\Local
        /// <summary>
        /// Added to a folder id, e.g. 0x0023 + 0x8000 = 0x8023, so the folder is created if it is
        /// absent.
        /// </summary>
        private const int CSIDL_FLAG_CREATE = 0x8000;   // Combine this CSIDL with the others to force their creation if they do not already exist.

        [DllImport("shell32.dll")]
        private static extern int SHGetFolderPath(
            int hwndOwner,
            int nFolder,
            int hToken,
            short dwFlags,
            System.Text.StringBuilder szpath
            );

        public static string GetUserVisibleDataPath()
        {
            // 260 characters is MAX_PATH (including the terminator), which
            // SHGetFolderPath expects the buffer to hold.
            StringBuilder szPath = new StringBuilder(260);
            // The return code is not checked; on failure the buffer may stay empty and an empty
            // string is returned.
            int result = SHGetFolderPath(0, CSIDL_PERSONAL + CSIDL_FLAG_CREATE, 0, 0, szPath);
            return szPath.ToString();
        }

        public static string GetUserHiddenDataPath()
        {
            StringBuilder szPath = new StringBuilder(260);
            int result = SHGetFolderPath(0, CSIDL_LOCAL_APPDATA + CSIDL_FLAG_CREATE, 0, 0, szPath);
            return szPath.ToString();
        }

        public static string GetSystemVisibleDataPath()
        {
            StringBuilder szPath = new StringBuilder(260);
            int result = SHGetFolderPath(0, CSIDL_COMMON_DOCUMENTS + CSIDL_FLAG_CREATE, 0, 0, szPath);
            return szPath.ToString();
        }

        public static string GetSystemHiddenDataPath()
        {
            StringBuilder szPath = new StringBuilder(260);
            int result = SHGetFolderPath(0, CSIDL_COMMON_APPDATA + CSIDL_FLAG_CREATE, 0, 0, szPath);
            return szPath.ToString();
        }
    }
}
