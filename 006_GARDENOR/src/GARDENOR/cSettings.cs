using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Text;
using System.Windows.Forms;

namespace GARDENOR
{
    /// <summary>
    /// A settings file in INI form: [section] lines followed by key=value lines. Every read opens
    /// the file anew and every write rewrites it, so several instances on one file stay in step.
    /// A missing file, section or key gives the default; an empty path reads defaults and writes
    /// nothing.
    /// </summary>
    public class cSettings
    {
        private string path;

        public cSettings(string path)
        {
            Path = path;
        }

        public string Path
        {
            get { return path; }
            set { path = NormalizePath(value); }
        }

        // Callers join Windows-style relative parts ("\\x.ini") to the folders; on other systems
        // they are turned into the native separator.
        internal static string NormalizePath(string value)
        {
            if (string.IsNullOrEmpty(value) || System.IO.Path.DirectorySeparatorChar == '\\')
                return value ?? string.Empty;
            string p = value.Replace('\\', System.IO.Path.DirectorySeparatorChar);
            string doubled = new string(System.IO.Path.DirectorySeparatorChar, 2);
            while (p.IndexOf(doubled, StringComparison.Ordinal) > 0)
                p = p.Replace(doubled, System.IO.Path.DirectorySeparatorChar.ToString());
            return p;
        }

        public string ReadString(string section, string key, string defaultValue)
        {
            string value = Lookup(section, key);
            return value ?? defaultValue;
        }

        public int ReadInteger(string section, string key, int defaultValue)
        {
            int result;
            string value = Lookup(section, key);
            if (value != null && int.TryParse(value.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out result))
                return result;
            return defaultValue;
        }

        public bool ReadBool(string section, string key, bool defaultValue)
        {
            string value = Lookup(section, key);
            if (value == null)
                return defaultValue;
            value = value.Trim();
            bool b;
            if (bool.TryParse(value, out b))
                return b;
            int i;
            if (int.TryParse(value, NumberStyles.Integer, CultureInfo.InvariantCulture, out i))
                return i != 0;
            return defaultValue;
        }

        public void WriteString(string section, string key, string value)
        {
            Store(section, key, value ?? string.Empty);
        }

        public void WriteInteger(string section, string key, int value)
        {
            Store(section, key, value.ToString(CultureInfo.InvariantCulture));
        }

        public void WriteBool(string section, string key, bool value)
        {
            Store(section, key, value ? "True" : "False");
        }

        /// <summary>Removes a whole section with its keys.</summary>
        public void EraseSection(string section)
        {
            List<string> lines = ReadLines();
            if (lines == null)
                return;
            int start = FindSection(lines, section);
            if (start < 0)
                return;
            int end = SectionEnd(lines, start);
            lines.RemoveRange(start, end - start);
            WriteLines(lines);
        }

        /// <summary>
        /// Puts the stored value of <paramref name="key"/> into a control: a control with a
        /// Checked property takes a bool, any other its Text.
        /// </summary>
        public void LoadSetting(string key, Control control, string section, bool defaultValue)
        {
            PropertyInfo checkedProperty = CheckedProperty(control);
            if (checkedProperty != null)
                checkedProperty.SetValue(control, ReadBool(section, key, defaultValue), null);
            else
                control.Text = ReadString(section, key, defaultValue.ToString());
        }

        public void LoadSetting(string key, Control control, string section, string defaultValue)
        {
            PropertyInfo checkedProperty = CheckedProperty(control);
            if (checkedProperty != null)
            {
                bool b;
                checkedProperty.SetValue(control, ReadBool(section, key, bool.TryParse(defaultValue, out b) && b), null);
            }
            else
                control.Text = ReadString(section, key, defaultValue);
        }

        /// <summary>Stores a control's Checked state or Text under <paramref name="key"/>.</summary>
        public void SaveSetting(string key, Control control, string section)
        {
            PropertyInfo checkedProperty = CheckedProperty(control);
            if (checkedProperty != null)
                WriteBool(section, key, (bool)checkedProperty.GetValue(control, null));
            else
                WriteString(section, key, control.Text);
        }

        private static PropertyInfo CheckedProperty(Control control)
        {
            PropertyInfo p = control.GetType().GetProperty("Checked", BindingFlags.Public | BindingFlags.Instance);
            return (p != null && p.PropertyType == typeof(bool) && p.CanWrite) ? p : null;
        }

        private string Lookup(string section, string key)
        {
            List<string> lines = ReadLines();
            if (lines == null)
                return null;
            int start = FindSection(lines, section);
            if (start < 0)
                return null;
            int end = SectionEnd(lines, start);
            for (int i = start + 1; i < end; i++)
            {
                string k, v;
                if (SplitEntry(lines[i], out k, out v) && string.Equals(k, key, StringComparison.OrdinalIgnoreCase))
                    return v;
            }
            return null;
        }

        private void Store(string section, string key, string value)
        {
            if (string.IsNullOrEmpty(path))
                return;
            List<string> lines = ReadLines() ?? new List<string>();
            int start = FindSection(lines, section);
            if (start < 0)
            {
                lines.Add("[" + section + "]");
                lines.Add(key + "=" + value);
                WriteLines(lines);
                return;
            }
            int end = SectionEnd(lines, start);
            for (int i = start + 1; i < end; i++)
            {
                string k, v;
                if (SplitEntry(lines[i], out k, out v) && string.Equals(k, key, StringComparison.OrdinalIgnoreCase))
                {
                    lines[i] = k + "=" + value;
                    WriteLines(lines);
                    return;
                }
            }
            // Insert after the last non-blank line of the section.
            int at = end;
            while (at > start + 1 && lines[at - 1].Trim().Length == 0)
                at--;
            lines.Insert(at, key + "=" + value);
            WriteLines(lines);
        }

        private List<string> ReadLines()
        {
            if (string.IsNullOrEmpty(path) || !File.Exists(path))
                return null;
            try
            {
                return new List<string>(File.ReadAllLines(path, Encoding.Default));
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

        private void WriteLines(List<string> lines)
        {
            string folder = System.IO.Path.GetDirectoryName(path);
            if (!string.IsNullOrEmpty(folder))
                Directory.CreateDirectory(folder);
            File.WriteAllLines(path, lines.ToArray(), Encoding.Default);
        }

        private static int FindSection(List<string> lines, string section)
        {
            for (int i = 0; i < lines.Count; i++)
            {
                string t = lines[i].Trim();
                if (t.StartsWith("[") && t.EndsWith("]")
                    && string.Equals(t.Substring(1, t.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase))
                    return i;
            }
            return -1;
        }

        private static int SectionEnd(List<string> lines, int start)
        {
            int i = start + 1;
            while (i < lines.Count && !lines[i].TrimStart().StartsWith("["))
                i++;
            return i;
        }

        private static bool SplitEntry(string line, out string key, out string value)
        {
            key = value = null;
            string t = line.TrimStart();
            if (t.StartsWith(";") || t.StartsWith("#"))
                return false;
            int eq = line.IndexOf('=');
            if (eq < 0)
                return false;
            key = line.Substring(0, eq).Trim();
            value = line.Substring(eq + 1);
            if (value.Length >= 2 && value[0] == '"' && value[value.Length - 1] == '"')
                value = value.Substring(1, value.Length - 2);
            return true;
        }
    }
}
