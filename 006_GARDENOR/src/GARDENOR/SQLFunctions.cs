namespace GARDENOR
{
    /// <summary>Names shared by the program database code.</summary>
    public static class SQLFunctions
    {
        /// <summary>
        /// The settings file beside the program that says how linked files are opened (the
        /// DATEI_/SITELINES_/GEB_/S_ Programm and OpenTyp keys of section GARDENOR); callers
        /// append it to Application.StartupPath.
        /// </summary>
        public const string SITODBFILE = "\\sitodb.ini";
    }
}
