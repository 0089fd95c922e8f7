using System;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Windows.Forms;

namespace GARDENOR
{
    /// <summary>
    /// A settings file in INI form, read and written through Common's cIniFile.clsIniFile: a
    /// missing file, section or key gives the default. An empty path reads defaults and writes
    /// nothing.
    /// </summary>
    public class cSettings
    {
        private string path;
        private cIniFile.clsIniFile file;

        public cSettings(string path)
        {
            Path = path;
        }

        public string Path
        {
            get { return path; }
            set
            {
                path = NormalizePath(value);
                file = new cIniFile.clsIniFile(path);
            }
        }

        // Callers join Windows-style relative parts ("\\x.ini") to the folders; on other systems
        // they are turned into the native separator, so the folder can be made before a write.
        private static string NormalizePath(string value)
        {
            if (string.IsNullOrEmpty(value) || System.IO.Path.DirectorySeparatorChar == '\\')
                return value ?? string.Empty;
            string p = value.Replace('\\', '/');
            while (p.Contains("//"))
                p = p.Replace("//", "/");
            return p;
        }

        public string ReadString(string section, string key, string defaultValue)
        {
            return file.GetString(section, key, defaultValue);
        }

        public int ReadInteger(string section, string key, int defaultValue)
        {
            return file.GetInteger(section, key, defaultValue);
        }

        public bool ReadBool(string section, string key, bool defaultValue)
        {
            return file.GetBoolean(section, key, defaultValue);
        }

        public void WriteString(string section, string key, string value)
        {
            if (PrepareWrite())
                file.WriteString(section, key, value ?? string.Empty);
        }

        public void WriteInteger(string section, string key, int value)
        {
            if (PrepareWrite())
                file.WriteInteger(section, key, value);
        }

        public void WriteBool(string section, string key, bool value)
        {
            if (PrepareWrite())
                file.WriteBoolean(section, key, value);
        }

        private bool PrepareWrite()
        {
            if (string.IsNullOrEmpty(path))
                return false;
            string folder = System.IO.Path.GetDirectoryName(path);
            if (!string.IsNullOrEmpty(folder))
                Directory.CreateDirectory(folder);
            return true;
        }

        /// <summary>
        /// Puts the stored value of <paramref name="key"/> into a control: a control with a
        /// Checked property (check box, radio button) takes a bool, any other its Text.
        /// </summary>
        public void LoadSetting(string key, Control control, string section, bool defaultValue)
        {
            PropertyInfo checkedProperty = CheckedProperty(control);
            if (checkedProperty != null)
                checkedProperty.SetValue(control, ReadBool(section, key, defaultValue), null);
            else
                control.Text = ReadString(section, key, defaultValue.ToString(CultureInfo.InvariantCulture));
        }

        public void LoadSetting(string key, Control control, string section, string defaultValue)
        {
            PropertyInfo checkedProperty = CheckedProperty(control);
            bool isTrue;
            if (checkedProperty != null)
                checkedProperty.SetValue(control, ReadBool(section, key, bool.TryParse(defaultValue, out isTrue) && isTrue), null);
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
    }
}
