/*
 * Locates the host's settings files and cell configuration folder under the common application
 * data folder, or next to the process in test mode. Each settings property resolves its path on
 * every read and, if the file is missing, first copies a default of the same name from the
 * application base directory. CellConfigJsonPath caches its folder once the folder has been
 * created.
 */
using LanreFen.BlueFire.Core.Extensions;
using System;
using System.IO;
using System.Reflection;

namespace LanreFen.BlueFire.Core.Framework;

public static class GenericHostConstants
{
    public static string AppName => "LanreFen.RA.GenericHost";

    public static string CompanyName => "ExampleCompany";

    public static string GenericHostSettingsJson => GetOrCreateJsonFile("GenericHostSettings.json");

    public static string DataProviderSettingsJson => GetOrCreateJsonFile("DataProviderSettings.json");

    public static string UserManagementSettingsJson => GetOrCreateJsonFile("UserManagementSettings.json");

    public static string ExecutionManagerSettingsJson => GetOrCreateJsonFile("ExecutionManagerSettings.json");

    public static string SafetySettingsJson => GetOrCreateJsonFile("SafetySettings.json");

    public static string WorkstationSettingsJson => GetOrCreateJsonFile("WorkstationSettings.json");

    public static string TrackerBridgeSettingsJson => GetOrCreateJsonFile("TrackerBridgeSettings.json");

    public static string TrackerBridgeRdsSettingsJson => GetOrCreateJsonFile("RdsSettings.json");

    public static string TrackerBridgeTCollectSettingsJson => GetOrCreateJsonFile("TCollectSettings.json");

    private static string _cellConfigJsonPath;
    /// <summary>
    /// The folder is cached only when CreateDirectory reports success; otherwise the path is
    /// rebuilt and creation is tried again on the next call.
    /// </summary>
    public static string CellConfigJsonPath()
    {
        if (!string.IsNullOrEmpty(_cellConfigJsonPath))
        {
            return _cellConfigJsonPath;
        }


        var folderName = "CellConfigJson";
        // In test mode the folder sits beside the executing assembly, or is a bare relative name
        // when that assembly's directory cannot be resolved.
        var path = !PathExtensions.IsTest
            ? Path.Combine(PathExtensions.PathCommonApplicationData, CompanyName, AppName, folderName)
            : Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) is { } directory
                ? Path.Combine(directory, folderName)
                : folderName;
        if (PathExtensions.CreateDirectory(path))
        {
            _cellConfigJsonPath = path;
        }

        return path;
    }

    /// <summary>
    /// Never overwrites: if the destination exists, the copy throws, the exception is swallowed,
    /// and the result is still true because only the destination's existence afterwards is
    /// reported.
    /// </summary>
    public static bool CopyFile(string srcFile, string destFile)
    {
        try
        {
            File.Copy(srcFile, destFile, false);
        }
        catch (Exception)
        {
            // ignored
        }

        return File.Exists(destFile);
    }

    private static string GetOrCreateJsonFile(string fileName)
    {
        var destinationPath = MakePath(fileName);

        if (File.Exists(destinationPath))
        {
            return destinationPath;
        }

        var sourcePath = Path.Combine(AppContext.BaseDirectory, fileName);
        PathExtensions.CreateDirectory(Path.GetDirectoryName(destinationPath));

        // The copy result is ignored, so the path is returned even when no default file could be
        // copied.
        CopyFile(sourcePath, destinationPath);

        return destinationPath;
    }

    private static string MakePath(string name)
    {
        // In test mode the bare file name is returned, so it resolves against the current working
        // directory.
        return !PathExtensions.IsTest ? Path.Combine(PathExtensions.PathCommonApplicationData, CompanyName, AppName, name) : name;
    }
}
