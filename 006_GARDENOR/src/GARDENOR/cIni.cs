using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace GARDENOR
{
    /// <summary>
    /// An INI file read and written by section and key (the colour-rule and folding-pattern
    /// files): Common's cIniFile.clsIniFile, which it hands on to, plus erasing a whole section.
    /// </summary>
    public class cIni : cIniFile.clsIniFile
    {
        private readonly string path;

        public cIni(string path) : base(path)
        {
            this.path = path;
        }

        /// <summary>Removes a section with all its keys; a missing file or section is left alone.</summary>
        public void EraseSection(string section)
        {
            if (string.IsNullOrEmpty(path) || !File.Exists(path))
                return;
            List<string> kept = new List<string>();
            bool inSection = false;
            foreach (string line in File.ReadAllLines(path, Encoding.Default))
            {
                string t = line.Trim();
                if (t.StartsWith("[") && t.EndsWith("]"))
                    inSection = string.Equals(t.Substring(1, t.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase);
                if (!inSection)
                    kept.Add(line);
            }
            File.WriteAllLines(path, kept.ToArray(), Encoding.Default);
        }
    }
}
