using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;

namespace DbDir
{
    /// <summary>
    /// The catalogue under its DbDir name: the same dialog as SQLDir.frmSQLDIR (whose handlers
    /// are still named frmDBDIR_*), with the members the DbDir callers use on top.
    /// </summary>
    public class frmDBDIR : SQLDir.frmSQLDIR
    {
        /// <summary>
        /// Enters a new program into the catalogue: the dialog in save mode, whose Save asks for
        /// the fields. Returns the chosen path, or null when nothing was entered.
        /// </summary>
        public string AddnewDoc(string profilePath)
        {
            Mode = Modes.Save;
            if (string.IsNullOrEmpty(DefaultMachine))
            {
                DefaultMachine = Path.GetFileNameWithoutExtension(profilePath);
            }
            if (ShowDialog() == DialogResult.OK)
            {
                return Filename;
            }
            return null;
        }

        /// <summary>
        /// Edits the catalogue fields of a file; rename lets the name be changed too. Returns the
        /// (new) path, or null when cancelled.
        /// </summary>
        public string EditFields(string path, bool rename)
        {
            return EditFields(path, DefaultMachine ?? string.Empty, string.Empty, rename);
        }

        /// <summary>
        /// The files beside path that belong to the same program: same plain name, other file.
        /// </summary>
        public static string[] FindAssocFiles(string path, string profileFile)
        {
            List<string> files = new List<string>();
            string folder = Path.GetDirectoryName(path);
            if (string.IsNullOrEmpty(folder) || !Directory.Exists(folder))
            {
                return files.ToArray();
            }
            string plain = Path.GetFileName(clsFunctions.GDBDIRNametoName(path));
            foreach (string file in Directory.GetFiles(folder))
            {
                if (string.Equals(Path.GetFullPath(file), Path.GetFullPath(path), StringComparison.OrdinalIgnoreCase))
                {
                    continue;
                }
                if (string.Equals(Path.GetFileName(clsFunctions.GDBDIRNametoName(file)), plain, StringComparison.OrdinalIgnoreCase))
                {
                    files.Add(file);
                }
            }
            return files.ToArray();
        }

        /// <summary>Links a file, picked in the link form, to the entry of path.</summary>
        public bool LinkFile(string path, string machine)
        {
            return ShowLinkForm(path, machine);
        }

        /// <summary>Links a document to the entry of path.</summary>
        public bool LinkDocFile(string path, string machine)
        {
            return ShowLinkForm(path, machine);
        }
    }
}
