using System;
using System.IO;
using System.Reflection;
using System.Windows.Forms;

/// <summary>
/// The program's folders and shared helpers. The settings/data folder is one folder under the
/// user's application data; the callers reach it under several names and join file names to
/// it with +, so every folder name ends with a separator.
/// </summary>
public static partial class AppPaths
{
    private const string FolderName = "GARDENOR";

    /// <summary>The settings and data folder (created when missing), ending with a separator.</summary>
    public static string GetDataPath()
    {
        string folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), FolderName);
        Directory.CreateDirectory(folder);
        return AppendSeparator(folder);
    }

    public static string biy() { return GetDataPath(); }
    public static string GetDataFolder() { return GetDataPath(); }
    public static string GetDataDirectory() { return GetDataPath(); }
    public static string GetConfigDirectory() { return GetDataPath(); }
    public static string GetConfigFolder() { return GetDataPath(); }
    public static string GetSettingsFolder() { return GetDataPath(); }
    public static string GetSettingsPath() { return GetDataPath(); }
    public static string GetProfileDirectory() { return GetDataPath(); }
    public static string GetUserConfPath() { return GetDataPath(); }
    public static string GetAppDataPath() { return GetDataPath(); }

    /// <summary>
    /// The alternate settings folder that a settings switch selects: the same folder name under
    /// the machine-wide application data (created when missing), ending with a separator.
    /// </summary>
    public static string GetAlternateDataPath()
    {
        string folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), FolderName);
        try
        {
            Directory.CreateDirectory(folder);
        }
        catch (UnauthorizedAccessException)
        {
        }
        return AppendSeparator(folder);
    }

    public static string biz() { return GetAlternateDataPath(); }
    public static string GetLocalConfPath() { return GetAlternateDataPath(); }

    /// <summary>The user's application data folder, without a trailing separator.</summary>
    public static string DataFolder()
    {
        return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
    }

    /// <summary>The folder of the program file, without a trailing separator.</summary>
    public static string ProgramFolder()
    {
        return Application.StartupPath;
    }

    public static string GetVersionText()
    {
        return Assembly.GetExecutingAssembly().GetName().Version.ToString();
    }

    /// <summary>Returns the path with one trailing directory separator.</summary>
    public static string AppendSeparator(string path)
    {
        if (string.IsNullOrEmpty(path))
            return path;
        char last = path[path.Length - 1];
        if (last == Path.DirectorySeparatorChar || last == '\\' || last == '/')
            return path;
        return path + Path.DirectorySeparatorChar;
    }

    public static string AppendDirectorySeparator(string path) { return AppendSeparator(path); }
    public static string AddTrailingSeparator(string path) { return AppendSeparator(path); }
    public static string GetPathWithBackslash(string path) { return AppendSeparator(path); }
}
