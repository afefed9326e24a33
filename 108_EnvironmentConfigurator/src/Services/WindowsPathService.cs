/*
 * Resolves Windows shell folders through SHGetFolderPath using CSIDL codes. Each getter ORs in
 * CSIDL_FLAG_CREATE so the folder is created when it does not exist. The resolved path is written
 * into a fresh 260-character buffer and returned as a string. App reads its settings under the
 * local app data path, and LanguageManager reads its language file under the common app data path.
 */
using System;
using System.Runtime.InteropServices;
using System.Text;

namespace EnvironmentConfigurator.Services;

public static class WindowsPathService
{
    private const int CSIDL_PERSONAL = 0x0005;  // Documents - User
    private const int CSIDL_COMMON_DOCUMENTS = 0x002E; // Documents - Common
    private const int CSIDL_COMMON_APPDATA = 0x0023;    // System   
    private const int CSIDL_LOCAL_APPDATA = 0x001c;    // Local Settings
    /// <summary>
    /// Combined with a folder code by bitwise OR, for example 0x001c | 0x8000 = 0x801c.
    /// </summary>
    private const int CSIDL_FLAG_CREATE = 0x8000;   // new for Win2K, or this in to force creation of folder

    [DllImport("shell32.dll")]
    static extern int SHGetFolderPath(int hwndOwner, int nFolder, int hToken, Int16 dwFlags, StringBuilder szpath);

    /// <summary>
    /// CSIDL_PERSONAL - User documents path.
    /// </summary>
    public static string GetUserVisibleDataPath()
    {
        // A capacity of 260 matches the MAX_PATH-sized buffer that SHGetFolderPath writes into.
        StringBuilder szPath = new StringBuilder(260);
        SHGetFolderPath(0, CSIDL_PERSONAL | CSIDL_FLAG_CREATE, 0, 0, szPath);
        return szPath.ToString();
    }

    /// <summary>
    /// Per-user local application data.
    /// </summary>
    public static string GetUserHiddenDataPath()
    {
        StringBuilder szPath = new StringBuilder(260);
        SHGetFolderPath(0, CSIDL_LOCAL_APPDATA | CSIDL_FLAG_CREATE, 0, 0, szPath);
        return szPath.ToString();
    }

    public static string GetSystemVisibleDataPath()
    {
        StringBuilder szPath = new StringBuilder(260);
        SHGetFolderPath(0, CSIDL_COMMON_DOCUMENTS | CSIDL_FLAG_CREATE, 0, 0, szPath);
        return szPath.ToString();
    }

    /// <summary>
    /// Application data shared by all users.
    /// </summary>
    public static string GetSystemHiddenDataPath()
    {
        StringBuilder szPath = new StringBuilder(260);
        SHGetFolderPath(0, CSIDL_COMMON_APPDATA | CSIDL_FLAG_CREATE, 0, 0, szPath);
        return szPath.ToString();
    }
}
