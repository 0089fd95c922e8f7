using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;
using ICSharpCode.SharpZipLib.Zip;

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

    /// <summary>A folder as shown in a folder box: no trailing separator; null gives "".</summary>
    public static string NormalizeFolder(string folder)
    {
        if (string.IsNullOrEmpty(folder))
            return string.Empty;
        string trimmed = folder.TrimEnd('\\', '/');
        return trimmed.Length == 0 || trimmed.EndsWith(":") ? folder : trimmed;
    }

    public static bool IsRunningOnWindows()
    {
        return Environment.OSVersion.Platform == PlatformID.Win32NT
            || Environment.OSVersion.Platform == PlatformID.Win32Windows;
    }

    // ---- files ----

    /// <summary>The whole text of a file that another program may hold open; null when it can't be read.</summary>
    public static string ReadTextFile(string path)
    {
        try
        {
            using (FileStream stream = new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite | FileShare.Delete))
            using (StreamReader reader = new StreamReader(stream, Encoding.Default, true))
                return reader.ReadToEnd();
        }
        catch (IOException)
        {
            return null;
        }
        catch (UnauthorizedAccessException)
        {
            return null;
        }
    }

    /// <summary>Reads a file in the given code page, or in <paramref name="fallback"/> when that code page is not available.</summary>
    public static string ReadAllTextWithEncoding(string path, Encoding fallback, string codePage)
    {
        Encoding encoding = fallback;
        int number;
        if (int.TryParse(codePage, NumberStyles.Integer, CultureInfo.InvariantCulture, out number))
        {
            try
            {
                encoding = Encoding.GetEncoding(number);
            }
            catch (ArgumentException)
            {
            }
            catch (NotSupportedException)
            {
            }
        }
        return File.ReadAllText(path, encoding);
    }

    /// <summary>
    /// Writes the files of <paramref name="folder"/> one after the other into
    /// <paramref name="target"/> (sorted by name), with <paramref name="separator"/> between them,
    /// so a folder can be handed on as one file.
    /// </summary>
    public static void JoinFolderFiles(string target, string separator, string folder)
    {
        string[] files = Directory.GetFiles(folder);
        Array.Sort(files, StringComparer.OrdinalIgnoreCase);
        using (FileStream output = new FileStream(target, FileMode.Create, FileAccess.Write))
        {
            byte[] between = Encoding.Default.GetBytes(separator ?? string.Empty);
            for (int i = 0; i < files.Length; i++)
            {
                if (i > 0)
                    output.Write(between, 0, between.Length);
                byte[] content = File.ReadAllBytes(files[i]);
                output.Write(content, 0, content.Length);
            }
        }
    }

    /// <summary>
    /// Unpacks a zip archive into the temp folder and returns the names of the files written
    /// there (relative to the temp folder); null when the archive can't be read.
    /// </summary>
    public static List<string> ExtractZipToTemp(string archivePath)
    {
        try
        {
            List<string> names = new List<string>();
            string temp = Path.GetTempPath();
            using (ZipFile zip = new ZipFile(archivePath))
            {
                foreach (ZipEntry entry in zip)
                {
                    if (!entry.IsFile)
                        continue;
                    string name = Path.GetFileName(entry.Name);
                    using (Stream input = zip.GetInputStream(entry))
                    using (FileStream output = File.Create(Path.Combine(temp, name)))
                        input.CopyTo(output);
                    names.Add(name);
                }
            }
            return names;
        }
        catch (Exception ex) when (ex is IOException || ex is ZipException || ex is UnauthorizedAccessException)
        {
            return null;
        }
    }

    /// <summary>The names of the files in a folder, sorted; null when the folder does not exist.</summary>
    public static string[] GetSortedFileNames(string folder)
    {
        if (string.IsNullOrEmpty(folder) || !Directory.Exists(folder))
            return null;
        string[] files = Directory.GetFiles(folder);
        for (int i = 0; i < files.Length; i++)
            files[i] = Path.GetFileName(files[i]);
        Array.Sort(files, StringComparer.OrdinalIgnoreCase);
        return files;
    }

    /// <summary>A file's size as text: in KB (rounded up) when <paramref name="kilobytes"/>, else in bytes; "" when missing.</summary>
    public static string FormatFileSize(string path, bool kilobytes)
    {
        if (!File.Exists(path))
            return string.Empty;
        long length = new FileInfo(path).Length;
        return kilobytes ? ((length + 1023) / 1024).ToString(CultureInfo.CurrentCulture) + " KB" : length.ToString(CultureInfo.CurrentCulture);
    }

    /// <summary>
    /// Keeps a backup of <paramref name="file"/> in <paramref name="folder"/>: a copy (or the file
    /// itself when <paramref name="move"/>) named file name + time stamp + <paramref name="suffix"/>.
    /// Only the newest <paramref name="keep"/> backups of that file stay. When
    /// <paramref name="silent"/>, a failure is ignored.
    /// </summary>
    public static void KeepBackup(string file, string folder, int keep, bool move, string suffix, bool silent)
    {
        try
        {
            Directory.CreateDirectory(folder);
            string name = Path.GetFileName(file);
            string backup = Path.Combine(folder, name + "." + DateTime.Now.ToString("yyyyMMddHHmmss", CultureInfo.InvariantCulture) + suffix);
            if (move)
                File.Move(file, backup);
            else
                File.Copy(file, backup, true);
            List<string> backups = new List<string>(Directory.GetFiles(folder, name + ".*"));
            backups.Sort(StringComparer.OrdinalIgnoreCase);
            for (int i = 0; i < backups.Count - keep; i++)
                File.Delete(backups[i]);
        }
        catch (Exception) when (silent)
        {
        }
    }

    // ---- transfer text ----

    /// <summary>
    /// Turns the escapes a user types into a one-line box into the characters they stand for:
    /// \r, \n, \t, \\ and \xHH. Anything else stays as typed.
    /// </summary>
    public static string StandardizeString(string text)
    {
        if (string.IsNullOrEmpty(text) || text.IndexOf('\\') < 0)
            return text ?? string.Empty;
        StringBuilder sb = new StringBuilder(text.Length);
        for (int i = 0; i < text.Length; i++)
        {
            char c = text[i];
            if (c != '\\' || i + 1 >= text.Length)
            {
                sb.Append(c);
                continue;
            }
            char n = text[i + 1];
            int code;
            if (n == 'r') { sb.Append('\r'); i++; }
            else if (n == 'n') { sb.Append('\n'); i++; }
            else if (n == 't') { sb.Append('\t'); i++; }
            else if (n == '\\') { sb.Append('\\'); i++; }
            else if (n == 'x' && i + 3 < text.Length
                && int.TryParse(text.Substring(i + 2, 2), NumberStyles.HexNumber, CultureInfo.InvariantCulture, out code))
            {
                sb.Append((char)code);
                i += 3;
            }
            else
                sb.Append(c);
        }
        return sb.ToString();
    }

    /// <summary>Replaces every occurrence of <paramref name="find"/>; an empty find leaves the text as it is.</summary>
    public static string ReplaceText(string text, string find, string replacement)
    {
        if (string.IsNullOrEmpty(text) || string.IsNullOrEmpty(find))
            return text;
        return text.Replace(find, replacement ?? string.Empty);
    }

    /// <summary>Ends every line with <paramref name="delimiter"/> instead of CR LF, CR or LF.</summary>
    public static string ReplaceLineEnds(string text, string delimiter)
    {
        if (string.IsNullOrEmpty(delimiter))
            return text;
        return string.Join(delimiter, text.Replace("\r\n", "\n").Replace('\r', '\n').Split('\n'));
    }

    /// <summary>Replaces the text's leading <paramref name="oldStart"/> (if any) by <paramref name="newStart"/>.</summary>
    public static string ReplaceStart(string text, string oldStart, string newStart)
    {
        if (!string.IsNullOrEmpty(oldStart) && text.StartsWith(oldStart, StringComparison.Ordinal))
            text = text.Substring(oldStart.Length);
        return (newStart ?? string.Empty) + text;
    }

    /// <summary>
    /// Replaces the text's trailing <paramref name="oldEnd"/> (if any) by <paramref name="newEnd"/>,
    /// in front of a final line <paramref name="delimiter"/>.
    /// </summary>
    public static string ReplaceEnd(string text, string delimiter, string oldEnd, string newEnd)
    {
        bool endsWithDelimiter = !string.IsNullOrEmpty(delimiter) && text.EndsWith(delimiter, StringComparison.Ordinal);
        if (endsWithDelimiter)
            text = text.Substring(0, text.Length - delimiter.Length);
        if (!string.IsNullOrEmpty(oldEnd) && text.EndsWith(oldEnd, StringComparison.Ordinal))
            text = text.Substring(0, text.Length - oldEnd.Length);
        text += newEnd ?? string.Empty;
        return endsWithDelimiter ? text + delimiter : text;
    }

    /// <summary>
    /// ISO code with even parity (NC tape code, 7 data bits): the eighth bit of each character is
    /// set where needed so that every character has an even number of one bits. Null when the
    /// text holds a character outside 7-bit ASCII.
    /// </summary>
    public static string ToEvenParity(string text)
    {
        StringBuilder sb = new StringBuilder(text.Length);
        foreach (char c in text)
        {
            if (c > 127)
                return null;
            int bits = 0;
            for (int v = c; v != 0; v >>= 1)
                bits += v & 1;
            sb.Append((bits & 1) == 0 ? c : (char)(c | 0x80));
        }
        return sb.ToString();
    }

    /// <summary>The name a file is stored under on the machine: its name without extension.</summary>
    public static string GetMachineFileName(string fileName)
    {
        return Path.GetFileNameWithoutExtension(fileName);
    }

    /// <summary>
    /// The target name a program file names for itself, from its first line that is neither empty
    /// nor a tape start (%): the text of a leading comment ("(FOLDER\NAME.NC)"), else the first
    /// word ("O1000"). Null when the file can't be read or names nothing.
    /// </summary>
    public static string ReadProgramName(string path)
    {
        string content = ReadTextFile(path);
        if (content == null)
            return null;
        foreach (string line in content.Split('\n'))
        {
            string t = line.Trim();
            if (t.Length == 0 || t == "%")
                continue;
            int end = t[0] == '(' ? t.IndexOf(')') : t.IndexOfAny(new char[] { ' ', '\t', '(', ';' });
            string name = t[0] == '(' ? t.Substring(1, (end < 0 ? t.Length : end) - 1) : (end < 0 ? t : t.Substring(0, end));
            name = name.Trim();
            return name.Length > 0 ? name : null;
        }
        return null;
    }

    public static string PadNumber(string number, int width)
    {
        return (number ?? string.Empty).PadLeft(width, '0');
    }

    // ---- file dialog filters ----

    /// <summary>
    /// The pattern part of a file dialog filter from an extension list such as ".nc, .h;txt":
    /// "*.nc;*.h;*.txt". An empty list gives "*.*".
    /// </summary>
    public static string BuildFilterPattern(string extensions)
    {
        List<string> patterns = new List<string>();
        foreach (string item in (extensions ?? string.Empty).Split(new char[] { ',', ';', ' ', '|' }, StringSplitOptions.RemoveEmptyEntries))
        {
            string ext = item.Trim();
            if (ext.IndexOf('*') < 0)
                ext = "*" + (ext.StartsWith(".") ? ext : "." + ext);
            patterns.Add(ext);
        }
        return patterns.Count == 0 ? "*.*" : string.Join(";", patterns.ToArray());
    }

    public static string BuildFilter(string extensions) { return BuildFilterPattern(extensions); }

    // ---- icons ----

    [DllImport("shell32.dll", CharSet = CharSet.Auto)]
    private static extern int ExtractIconEx(string file, int index, IntPtr[] large, IntPtr[] small, int count);

    /// <summary>
    /// Icon number <paramref name="index"/> of an icon library (large or small). Where the shell
    /// is not there, or the file holds no such icon, the application icon stands in.
    /// </summary>
    public static Icon ExtractIcon(string file, int index, bool large)
    {
        try
        {
            IntPtr[] big = new IntPtr[1];
            IntPtr[] small = new IntPtr[1];
            if (ExtractIconEx(file, index, big, small, 1) > 0)
            {
                IntPtr handle = large ? big[0] : small[0];
                if (handle != IntPtr.Zero)
                {
                    Icon icon = (Icon)Icon.FromHandle(handle).Clone();
                    IconHandles.Destroy(big[0]);
                    IconHandles.Destroy(small[0]);
                    return icon;
                }
            }
        }
        catch (Exception ex) when (ex is DllNotFoundException || ex is EntryPointNotFoundException)
        {
        }
        return (Icon)SystemIcons.Application.Clone();
    }

    /// <summary>The shell icon of a file; the file's associated icon where there is no shell.</summary>
    public static Icon GetIconFromFile(string path, IconSize size, bool open)
    {
        try
        {
            return IconLoader.LoadFileIcon(path, size, open);
        }
        catch (Exception ex) when (ex is DllNotFoundException || ex is EntryPointNotFoundException || ex is ArgumentException)
        {
        }
        try
        {
            if (File.Exists(path))
                return Icon.ExtractAssociatedIcon(path);
        }
        catch (Exception ex) when (ex is ArgumentException || ex is IOException || ex is NotImplementedException)
        {
        }
        return (Icon)SystemIcons.Application.Clone();
    }

    /// <summary>The icon at the size of <paramref name="template"/>.</summary>
    public static Icon ChangeIconSize(Icon icon, Icon template)
    {
        return new Icon(icon, template.Size);
    }

    // ---- printing ----

    private static Font PrintFont()
    {
        return new Font(FontFamily.GenericSansSerif, 8f);
    }

    /// <summary>
    /// Draws the page header (file name left, date right) <paramref name="offset"/> below the top
    /// margin, with a line under it, and returns the height it takes. When
    /// <paramref name="measureOnly"/>, nothing is drawn.
    /// </summary>
    public static int printDefaultheader(PrintPageEventArgs e, string file, int offset, bool measureOnly)
    {
        using (Font font = PrintFont())
        {
            int height = (int)Math.Ceiling(font.GetHeight(e.Graphics)) + 4;
            if (!measureOnly)
            {
                float top = e.MarginBounds.Top + offset;
                e.Graphics.DrawString(file ?? string.Empty, font, Brushes.Black, e.MarginBounds.Left, top);
                string date = DateTime.Now.ToString("d", CultureInfo.CurrentCulture);
                float width = e.Graphics.MeasureString(date, font).Width;
                e.Graphics.DrawString(date, font, Brushes.Black, e.MarginBounds.Right - width, top);
                e.Graphics.DrawLine(Pens.Black, e.MarginBounds.Left, top + height - 2, e.MarginBounds.Right, top + height - 2);
            }
            return height;
        }
    }

    /// <summary>
    /// Draws the page footer ("page / pages", centred above the bottom margin, with a line over it)
    /// and returns the height it takes. When <paramref name="measureOnly"/>, nothing is drawn.
    /// </summary>
    public static int printDefaultFooter(PrintPageEventArgs e, int page, int pages, bool measureOnly)
    {
        using (Font font = PrintFont())
        {
            int height = (int)Math.Ceiling(font.GetHeight(e.Graphics)) + 4;
            if (!measureOnly)
            {
                float top = e.MarginBounds.Bottom - height;
                string text = pages > 0 ? page + " / " + pages : page.ToString(CultureInfo.CurrentCulture);
                float width = e.Graphics.MeasureString(text, font).Width;
                e.Graphics.DrawLine(Pens.Black, e.MarginBounds.Left, top, e.MarginBounds.Right, top);
                e.Graphics.DrawString(text, font, Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width - width) / 2, top + 2);
            }
            return height;
        }
    }

    // ---- renumber preview (OptionsForm2) ----

    /// <summary>The renumber dialog's preview: <see cref="Renumber"/> on the sample text, without a worker.</summary>
    public static string RenumberPreview(string text, int start, int step, int maxNumber, string address, string skipChars,
        bool addMissing, bool skipComments, bool spaceAfter, bool leadingZeros, bool restartAtProgram, object tag)
    {
        return Renumber(text, start, step, maxNumber, address, skipChars, addMissing, skipComments, spaceAfter, leadingZeros, restartAtProgram, null);
    }

    /// <summary>The remove mode's preview: <see cref="RemoveBlockNumbers"/> on the sample text, without a worker.</summary>
    public static string RemoveBlockNumbersPreview(string text, bool keepJumpTargets, object tag)
    {
        return RemoveBlockNumbers(text, keepJumpTargets, null);
    }

    // ---- shared folder ----

    /// <summary>The department folders (subfolders) of the shared folder; empty when it is not there.</summary>
    public static List<string> GetShareDepartments(string share)
    {
        List<string> names = new List<string>();
        if (!string.IsNullOrEmpty(share) && Directory.Exists(share))
            foreach (string folder in Directory.GetDirectories(share))
                names.Add(Path.GetFileName(folder));
        names.Sort(StringComparer.OrdinalIgnoreCase);
        return names;
    }

    /// <summary>
    /// Copies the profile files of the shared folder's <paramref name="department"/> subfolder (or
    /// of the shared folder itself when there is no such subfolder) into the data folder, where the
    /// shared copy is newer. True when the shared folder was there and the copy ran.
    /// </summary>
    public static bool SyncFromShare(string share, string department)
    {
        if (string.IsNullOrEmpty(share) || !Directory.Exists(share))
            return false;
        string source = share;
        if (!string.IsNullOrEmpty(department) && Directory.Exists(Path.Combine(share, department)))
            source = Path.Combine(share, department);
        string target = GetDataPath();
        try
        {
            foreach (string file in Directory.GetFiles(source, StringResources.GetResourceString(-753104422)))
            {
                string local = target + Path.GetFileName(file);
                if (!File.Exists(local) || File.GetLastWriteTimeUtc(file) > File.GetLastWriteTimeUtc(local))
                    File.Copy(file, local, true);
            }
        }
        catch (IOException)
        {
            return false;
        }
        catch (UnauthorizedAccessException)
        {
            return false;
        }
        return true;
    }

    /// <summary>
    /// The shared folder's department name that a profile's language tag stands for (matched
    /// without regard to case); the tag itself when the share has no such department.
    /// </summary>
    public static string TranslateLanguage(string share, string tag)
    {
        foreach (string department in GetShareDepartments(share))
            if (string.Equals(department, tag, StringComparison.OrdinalIgnoreCase))
                return department;
        return tag;
    }
}
