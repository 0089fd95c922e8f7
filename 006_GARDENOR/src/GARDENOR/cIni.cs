namespace GARDENOR
{
    /// <summary>
    /// An INI file read and written by section and key (the colour-rule and folding-pattern
    /// files). It keeps the same file form as cSettings and hands the work on to it.
    /// </summary>
    public class cIni
    {
        private readonly cSettings file;

        public cIni(string path)
        {
            file = new cSettings(path);
        }

        public string GetString(string section, string key, string defaultValue)
        {
            return file.ReadString(section, key, defaultValue);
        }

        public bool GetBoolean(string section, string key, bool defaultValue)
        {
            return file.ReadBool(section, key, defaultValue);
        }

        public void WriteString(string section, string key, string value)
        {
            file.WriteString(section, key, value);
        }

        public void WriteBoolean(string section, string key, bool value)
        {
            file.WriteBool(section, key, value);
        }

        public void EraseSection(string section)
        {
            file.EraseSection(section);
        }
    }
}
