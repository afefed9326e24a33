using System.IO;
using LanreFen.BlueFire.Core.Extensions;

namespace LanreFen.BlueFire.Core.Framework;

/// <summary>
/// Fixed names and lazily created per-user and machine-wide folders for the application.
/// </summary>
public static class BlueFireConstants
{
    public static string AppName => "RA";

    public static string CompanyName => "ExampleCompany";

    public static string ConfigFolder => "Config";

    public static string CadExtension => ".prc";

    private static string _docTemplates;
    private static string _configLocation;
    /// <summary>
    /// Per-user data folder; the path is cached only once CreateDirectory reports success, so a
    /// failed create is retried on the next read.
    /// </summary>
    public static string ApplicationDataPath
    {
        get
        {
            if (!string.IsNullOrEmpty(_appDataLocation))
            {
                return _appDataLocation;
            }

            var path = Path.Combine(PathExtensions.PathApplicationData, AppName);
            // On failure the path is still returned uncached, and callers may get a folder that
            // does not exist.
            if (PathExtensions.CreateDirectory(path))
            {
                _appDataLocation = path;
            }

            return path;
        }
    }
    private static string _appDataLocation;
    private static string _appCommonDataLocation;
    /// <summary>
    /// Machine-wide data folder, nested as company then application name under the common
    /// application data root.
    /// </summary>
    public static string CommonApplicationDataPath
    {
        get
        {
            if (!string.IsNullOrEmpty(_appCommonDataLocation))
            {
                return _appCommonDataLocation;
            }

            var path = Path.Combine(PathExtensions.PathCommonApplicationData, CompanyName, AppName);
            if (PathExtensions.CreateDirectory(path))
            {
                _appCommonDataLocation = path;
            }

            return path;
        }
    }

    /// <summary>
    /// Document templates folder under ApplicationDataPath, created and cached in the same way.
    /// </summary>
    public static string DocTemplatesPath
    {
        get
        {
            if (!string.IsNullOrEmpty(_docTemplates))
            {
                return _docTemplates;
            }

            var path = Path.Combine(ApplicationDataPath, "DocTemplates");

            if (PathExtensions.CreateDirectory(path))
            {
                _docTemplates = path;
            }

            return path;
        }
    }

    /// <summary>
    /// Config folder under ApplicationDataPath; the cache is set only after a successful create.
    /// </summary>
    public static string ConfigFolderPath
    {
        get
        {
            if (!string.IsNullOrEmpty(_configLocation))
            {
                return _configLocation;
            }

            var path = Path.Combine(ApplicationDataPath, ConfigFolder);

            if (PathExtensions.CreateDirectory(path))
            {
                _configLocation = path;
            }

            return path;
        }
    }


    /// <summary>
    ///     Returns the absolute path of a subdirectory (via the <paramref name="directory" /> parameter)
    ///     relative to <see cref="ApplicationDataPath" />.
    ///     If <paramref name="directory" /> is null, it returns the absolute path to
    ///     <see cref="ApplicationDataPath" />.
    ///     If the directory does not exist, it is created.
    /// </summary>
    public static string GetAppDataDirectory(string directory)
    {
        return PathExtensions.GetOrCreateFolderPath(ApplicationDataPath, directory);
    }

    /// <summary>
    ///     Returns the absolute path of a subdirectory (via the <paramref name="directory" /> parameter)
    ///     relative to <see cref="CommonApplicationDataPath" />.
    ///     If <paramref name="directory" /> is null, it returns the absolute path to
    ///     <see cref="CommonApplicationDataPath" />.
    ///     If the directory does not exist, it is created.
    /// </summary>
    public static string GetCommonAppDataDirectory(string directory)
    {
        return PathExtensions.GetOrCreateFolderPath(CommonApplicationDataPath, directory);
    }

    /// <summary>
    ///     Returns the absolute path of a subdirectory (via the <paramref name="directory" /> parameter)
    ///     relative to <see cref="PathExtensions.ApplicationLocation" />.
    ///     If <paramref name="directory" /> is null, it returns the absolute path to
    ///     <see cref="PathExtensions.ApplicationLocation" />. If the directory does not exist, it is created.
    /// </summary>
    public static string GetInstallDirectory(string directory)
    {
        // A null directory returns the install location as is, without any create call.
        return directory == null ? PathExtensions.ApplicationLocation : PathExtensions.GetOrCreateFolderPath(PathExtensions.ApplicationLocation, directory);
    }
}
