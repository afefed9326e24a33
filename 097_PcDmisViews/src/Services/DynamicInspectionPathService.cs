/*
 * Resolves four Windows shell folders through SHGetFolderPath: the user's documents, the user's
 * local application data, the shared documents and the shared application data. Each method fills
 * a MAX_PATH (260 character) buffer, returns its text, and asks the shell to create the folder if
 * it is missing.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;
using System.Text;

namespace PcDmisViews.Services
{
    public static class DynamicInspectionPathService
    {
        [DllImport("shell32.dll")]
        private static extern int SHGetFolderPath(int hwndOwner, int nFolder, int hToken, Int16 dwFlags, StringBuilder szpath);
        private const int CSIDL_PERSONAL = 0x0005;
        private const int CSIDL_COMMON_DOCUMENTS = 46;
        private const int CSIDL_COMMON_APPDATA = 35;
        private const int CSIDL_LOCAL_APPDATA = 28;
        /// <summary>
        /// ORed into the folder ID, for example CSIDL_PERSONAL | CSIDL_FLAG_CREATE = 0x0005 |
        /// 0x8000 = 0x8005.
        /// </summary>
        private const int CSIDL_FLAG_CREATE = 0x8000;

        public static string GetUserVisibleDataPath()
        {
            StringBuilder path = new StringBuilder(260);
            // A zero token selects the current user and zero flags request the current path. The
            // returned status is discarded, so callers receive whatever the buffer holds.
            SHGetFolderPath(
                     0,
                    CSIDL_PERSONAL | CSIDL_FLAG_CREATE,
                    0,
                    0,
                    path);
            return path.ToString();
        }

        public static string GetUserHiddenDataPath()
        {
            StringBuilder path = new StringBuilder(260);
            SHGetFolderPath(
                     0,
                    CSIDL_FLAG_CREATE | CSIDL_LOCAL_APPDATA,
                     0,
                    0,
                    path);
            return path.ToString();
        }

        public static string GetSystemVisibleDataPath()
        {
            StringBuilder path = new StringBuilder(260);
            SHGetFolderPath(
                     0,
                    CSIDL_COMMON_DOCUMENTS | CSIDL_FLAG_CREATE,
                     0,
                    0,
                    path);
            return path.ToString();
        }

        public static string GetSystemHiddenDataPath()
        {
            StringBuilder path = new StringBuilder(260);
            SHGetFolderPath(
                     0,
                    CSIDL_COMMON_APPDATA | CSIDL_FLAG_CREATE,
                     0,
                    0,
                    path);
            return path.ToString();
        }
    }
}
