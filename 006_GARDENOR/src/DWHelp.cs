using System;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;

namespace DWHelp
{
    /// <summary>Opens the program's help pages.</summary>
    public static class Help
    {
        /// <summary>
        /// Opens the help page <paramref name="page"/> of the help folder <paramref name="folder"/>
        /// (beside the program, unless it is a full path or a web address) with the program the
        /// system has for it; the folder itself when no page is named. When that fails, a message
        /// with <paramref name="title"/> names what could not be opened. No web help address is
        /// configured, so <paramref name="webLicensed"/> opens the local help as well.
        /// </summary>
        public static void ShowHelp(string title, string folder, string page, bool webLicensed)
        {
            string target = folder ?? string.Empty;
            if (!target.StartsWith("http", StringComparison.OrdinalIgnoreCase) && !Path.IsPathRooted(target))
                target = Path.Combine(Application.StartupPath, target.TrimStart('\\', '/'));
            if (!string.IsNullOrEmpty(page))
                target = target.StartsWith("http", StringComparison.OrdinalIgnoreCase) ? target.TrimEnd('/') + "/" + page : Path.Combine(target, page);
            try
            {
                Process.Start(target);
            }
            catch (Exception)
            {
                MessageBox.Show(target, title, MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }
    }
}
