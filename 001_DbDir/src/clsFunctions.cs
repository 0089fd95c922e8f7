using System;
using System.Globalization;
using System.IO;

namespace DbDir
{
    /// <summary>
    /// The catalogue's file-name rules. A catalogue name is "name#data.ext": the plain name, then
    /// after the first '#' a data string of '#'-separated fields (as frmSQLDIR.NodeToPath joins a
    /// row's cells), then the extension. One data field may hold the date as yyyy-MM-dd.
    /// </summary>
    public static class clsFunctions
    {
        private const char Sep = '#';
        private const string DateFormat = "yyyy-MM-dd";

        private static string Folder(string path)
        {
            string name = Path.GetFileName(path);
            return path.Substring(0, path.Length - name.Length);
        }

        private static string Stem(string path)
        {
            return Path.GetFileNameWithoutExtension(path) ?? string.Empty;
        }

        /// <summary>The path with the file name cut to its plain name, without data and extension.</summary>
        public static string GDBDIRNametoName(string path)
        {
            if (string.IsNullOrEmpty(path))
                return string.Empty;
            string stem = Stem(path);
            int i = stem.IndexOf(Sep);
            return Folder(path) + (i < 0 ? stem : stem.Substring(0, i));
        }

        /// <summary>The path with the file name cut to its plain name and extension.</summary>
        public static string GDBDIRNametoNameExt(string path)
        {
            if (string.IsNullOrEmpty(path))
                return string.Empty;
            return GDBDIRNametoName(path) + Path.GetExtension(path);
        }

        /// <summary>The data string between the plain name and the extension, "" when there is none.</summary>
        public static string GDBDIRExtractDataString(string path)
        {
            if (string.IsNullOrEmpty(path))
                return string.Empty;
            string stem = Stem(path);
            int i = stem.IndexOf(Sep);
            return i < 0 ? string.Empty : stem.Substring(i + 1);
        }

        /// <summary>The extension without its dot.</summary>
        public static string GDBDIRGetExtension(string path)
        {
            if (string.IsNullOrEmpty(path))
                return string.Empty;
            return Path.GetExtension(path).TrimStart('.');
        }

        /// <summary>The date held in the data string, or new DateTime(0) when it holds none.</summary>
        public static DateTime ExtractDBDIRDate(string path)
        {
            DateTime date;
            return DateField(GDBDIRExtractDataString(path).Split(Sep), out date) < 0 ? new DateTime(0) : date;
        }

        /// <summary>The index of the first field that is a date, and that date; -1 when none is.</summary>
        private static int DateField(string[] fields, out DateTime date)
        {
            date = new DateTime(0);
            for (int i = 0; i < fields.Length; i++)
            {
                if (DateTime.TryParseExact(fields[i], DateFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, out date))
                    return i;
            }
            return -1;
        }

        /// <summary>The path with the date field of its data string set to date (added when missing).</summary>
        public static string UpdateDBDIRDate(string path, DateTime date)
        {
            string data = GDBDIRExtractDataString(path);
            string[] fields = data.Length == 0 ? new string[0] : data.Split(Sep);
            string stamp = date.ToString(DateFormat, CultureInfo.InvariantCulture);
            DateTime old;
            int i = DateField(fields, out old);
            if (i >= 0)
                fields[i] = stamp;
            data = string.Join(Sep.ToString(), fields);
            if (i < 0)
                data = data.Length == 0 ? stamp : data + Sep + stamp;
            return GDBDIRNametoName(path) + Sep + data + Path.GetExtension(path);
        }

        /// <summary>
        /// The name of the file in folder whose plain name is that of name (and whose extension is
        /// ext, when ext is given), or "" when the folder holds none.
        /// </summary>
        public static string FindGDBDir(string folder, string name, string ext)
        {
            if (string.IsNullOrEmpty(folder) || string.IsNullOrEmpty(name) || !Directory.Exists(folder))
                return string.Empty;
            string plain = Path.GetFileName(GDBDIRNametoName(name));
            ext = (ext ?? string.Empty).TrimStart('.');
            foreach (string file in Directory.GetFiles(folder))
            {
                if (!string.Equals(Path.GetFileName(GDBDIRNametoName(file)), plain, StringComparison.OrdinalIgnoreCase))
                    continue;
                if (ext.Length > 0 && !string.Equals(GDBDIRGetExtension(file), ext, StringComparison.OrdinalIgnoreCase))
                    continue;
                return Path.GetFileName(file);
            }
            return string.Empty;
        }

        /// <summary>The full catalogue path of a plain path, or the plain path when no file fits.</summary>
        public static string FindGDBDirPath(string plainPath)
        {
            if (string.IsNullOrEmpty(plainPath))
                return string.Empty;
            string folder = Folder(plainPath);
            string found = FindGDBDir(folder, plainPath, string.Empty);
            return found.Length == 0 ? plainPath : folder + found;
        }

        /// <summary>The tooltip of a catalogue file: its plain name, one line per data field, its folder.</summary>
        public static string MakeToolTip(string path)
        {
            if (string.IsNullOrEmpty(path))
                return string.Empty;
            string text = Path.GetFileName(GDBDIRNametoNameExt(path));
            string data = GDBDIRExtractDataString(path);
            if (data.Length > 0)
                text += Environment.NewLine + data.Replace(Sep.ToString(), Environment.NewLine);
            return text + Environment.NewLine + Folder(path);
        }

        /// <summary>True when another process holds the file open.</summary>
        public static bool FileInUse(string path)
        {
            if (!File.Exists(path))
                return false;
            try
            {
                using (FileStream fs = File.Open(path, FileMode.Open, FileAccess.ReadWrite, FileShare.None))
                {
                }
                return false;
            }
            catch (IOException)
            {
                return true;
            }
            catch (UnauthorizedAccessException)
            {
                return false;
            }
        }
    }
}
