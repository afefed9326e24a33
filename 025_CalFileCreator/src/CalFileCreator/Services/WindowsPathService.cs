/*
 * Returns four shell folder paths through SHGetFolderPath: the user's documents, per-user local
 * application data, shared public documents and all-users application data. Each method fills a
 * fresh buffer and returns its text.
 */
using System.Runtime.InteropServices;
using System.Text;

namespace CalFileCreator.Services
{
    /// <summary>
    /// Wraps SHGetFolderPath for the standard folders; each result is capped by the MAX_PATH
    /// (260-character) buffer.
    /// </summary>
    public static class WindowsPathService
    {
        private const int CSIDL_PERSONAL = 0x0005;
        private const int CSIDL_COMMON_DOCUMENTS = 0x002E;
        /// <summary>
        /// 35 is 0x23; unlike its neighbours it is written in decimal.
        /// </summary>
        private const int CSIDL_COMMON_APPDATA = 35;
        private const int CSIDL_LOCAL_APPDATA = 0x001c;
        /// <summary>
        /// Added to a folder ID, it asks the shell to create the folder if it is missing: 0x001c +
        /// 0x8000 = 0x801c.
        /// </summary>
        private const int CSIDL_FLAG_CREATE = 0x8000;

        /// <summary>
        /// hToken 0 means the current user; dwFlags 0 requests the folder's current path rather
        /// than its default path.
        /// </summary>
        [DllImport("shell32.dll")]
        static extern int SHGetFolderPath(int hwndOwner, int nFolder, int hToken,
           short dwFlags, System.Text.StringBuilder szpath);

        public static string GetUserVisibleDataPath()
        {
            System.Text.StringBuilder szpath = new System.Text.StringBuilder(260);
            int ret;

            ret = SHGetFolderPath(0, CSIDL_PERSONAL + CSIDL_FLAG_CREATE, 0, 0, szpath);
            return szpath.ToString();
        }

        public static string GetUserHiddenDataPath()
        {
            System.Text.StringBuilder szpath = new System.Text.StringBuilder(260);
            int ret;

            // Per-user, non-roaming application data, distinct from the common folder used by
            // GetSystemHiddenDataPath.
            ret = SHGetFolderPath(0, CSIDL_LOCAL_APPDATA + CSIDL_FLAG_CREATE, 0, 0, szpath);
            return szpath.ToString();
        }

        public static string GetSystemVisibleDataPath()
        {
            System.Text.StringBuilder szpath = new System.Text.StringBuilder(260);
            int ret;

            ret = SHGetFolderPath(0, CSIDL_COMMON_DOCUMENTS + CSIDL_FLAG_CREATE, 0, 0, szpath);
            return szpath.ToString();
        }

        /// <summary>
        /// Common application data; LanguageManager reads the Garrolor language file from here.
        /// </summary>
        public static string GetSystemHiddenDataPath()
        {
            System.Text.StringBuilder szpath = new System.Text.StringBuilder(260);
            int ret;

            ret = SHGetFolderPath(0, CSIDL_COMMON_APPDATA + CSIDL_FLAG_CREATE, 0, 0, szpath);
            return szpath.ToString();
        }
    }
}
