using System.Runtime.InteropServices;
using System.Text;

namespace PcDmisDispatcher.SharedUtilities
{
    /// <summary>
    /// Resolves the shared Windows folders used for Garrolor\PC-DMIS data.
    /// </summary>
    public class GarrolorPath
    {
        private const int CSIDL_PERSONAL = 5; // User's own Documents folder
        private const int CSIDL_COMMON_DOCUMENTS = 46; // Shared Documents folder
        private const int CSIDL_COMMON_APPDATA = 35;  // PHYSICALLY Hidden Application Data
        private const int CSIDL_LOCAL_APPDATA = 28;  // PHYSICALLY Hidden Application Data in User's own local profile
        /// <summary>
        /// OR-ing this flag into the folder id makes the shell create the folder if it is missing.
        /// </summary>
        private const int CSIDL_FLAG_CREATE = 0x8000; // combine with CSIDL_ value to force folder creation in SHGetFolderPath( )
        [DllImport("shell32.dll", EntryPoint = "SHGetFolderPath")]
        private static extern int SHGetFolderPath(int hwndOwner, int nFolder, int hToken, short dwFlags, StringBuilder szpath);

        public static string CompanyName => "Garrolor";
        public static string ProductName => "PC-DMIS";

        public static string GetSystemVisibleDataPath()
        {
            // 260 chars is MAX_PATH, the shell's stated minimum; the return code is
            // ignored, so a failure yields an empty string.
            StringBuilder Path = new StringBuilder(260);
            SHGetFolderPath(0, CSIDL_COMMON_DOCUMENTS | CSIDL_FLAG_CREATE, 0, 0, Path);
            return Path.ToString();
        }
        public static string GetSystemVisibleDefaultDataPath()
        {
            return Path.Combine(GetSystemVisibleDataPath(), CompanyName, ProductName);
        }
        public static string GetSystemHiddenDataPath()
        {
            StringBuilder Path = new StringBuilder(260);
            SHGetFolderPath(0, CSIDL_COMMON_APPDATA | CSIDL_FLAG_CREATE, 0, 0, Path);
            return Path.ToString();
        }
        public static string GetSystemHiddenDefaultDataPath()
        {
            return Path.Combine(Path.Combine(GetSystemHiddenDataPath(), CompanyName), ProductName);
        }
    }
}
