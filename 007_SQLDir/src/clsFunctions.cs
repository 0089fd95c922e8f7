using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace SQLDir
{
    public static class clsFunctions
    {
        /// <summary>
        /// The file in folder whose catalogue name is name, or "" when there is none. The naming
        /// rules are DbDir.clsFunctions', the one catalogue both dialogs share.
        /// </summary>
        public static string FindGDBDir(string folder, string name, string ext)
        {
            return DbDir.clsFunctions.FindGDBDir(folder, name, ext);
        }

        public static string GDBDIRNametoName(string name)
        {
            return DbDir.clsFunctions.GDBDIRNametoName(name);
        }

        /// <summary>
        /// One menu item per machine .cfg in dir whose name fits group (a Like pattern, "*" for
        /// all). The item's Tag holds the full path of the .cfg, its Click goes to onClick, and the
        /// item named selMachine is picked.
        /// </summary>
        public static void LoadMachines(ToolStripDropDownButton tsddb, string dir, EventHandler onClick, string selMachine, string group)
        {
            AddItems(tsddb, dir, "*.cfg", onClick, selMachine, group);
        }

        /// <summary>
        /// One menu item per machine settings file in the network settings folder.
        /// </summary>
        public static void LoadCncNetMachines(ToolStripDropDownButton tsddb, string settingsPath, EventHandler onClick, string selMachine)
        {
            AddItems(tsddb, settingsPath, "*.ini", onClick, selMachine, "*");
        }

        private static void AddItems(ToolStripDropDownButton tsddb, string dir, string mask, EventHandler onClick, string selMachine, string group)
        {
            tsddb.DropDownItems.Clear();
            if (string.IsNullOrEmpty(dir) || !Directory.Exists(dir))
            {
                return;
            }
            if (string.IsNullOrEmpty(group))
            {
                group = "*";
            }
            List<string> files = new List<string>(Directory.GetFiles(dir, mask));
            files.Sort(StringComparer.OrdinalIgnoreCase);
            foreach (string file in files)
            {
                string machine = Path.GetFileNameWithoutExtension(file);
                if (!LikeOperator.LikeString(machine, group, CompareMethod.Text))
                {
                    continue;
                }
                ToolStripMenuItem item = new ToolStripMenuItem(machine);
                item.Tag = file;
                item.Click += onClick;
                tsddb.DropDownItems.Add(item);
                if (!string.IsNullOrEmpty(selMachine) && string.Equals(machine, selMachine, StringComparison.OrdinalIgnoreCase))
                {
                    tsddb.Text = machine;
                    onClick(item, EventArgs.Empty);
                }
            }
        }

        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
        private struct SHELLEXECUTEINFO
        {
            public int cbSize;
            public uint fMask;
            public IntPtr hwnd;
            public string lpVerb;
            public string lpFile;
            public string lpParameters;
            public string lpDirectory;
            public int nShow;
            public IntPtr hInstApp;
            public IntPtr lpIDList;
            public string lpClass;
            public IntPtr hkeyClass;
            public uint dwHotKey;
            public IntPtr hIcon;
            public IntPtr hProcess;
        }

        [DllImport("shell32.dll", CharSet = CharSet.Auto)]
        private static extern bool ShellExecuteEx(ref SHELLEXECUTEINFO lpExecInfo);

        /// <summary>
        /// Shows the shell's properties dialog of a file or folder. Where there is no shell (no
        /// shell32), a message box lists the same basic properties.
        /// </summary>
        public static void ShowFileProperties(string path)
        {
            try
            {
                SHELLEXECUTEINFO info = new SHELLEXECUTEINFO();
                info.cbSize = Marshal.SizeOf(info);
                info.lpVerb = "properties";
                info.lpFile = path;
                info.nShow = 5;
                info.fMask = 12;
                if (ShellExecuteEx(ref info))
                {
                    return;
                }
            }
            catch (Exception)
            {
            }
            FileSystemInfo fi = Directory.Exists(path) ? (FileSystemInfo)new DirectoryInfo(path) : new FileInfo(path);
            if (!fi.Exists)
            {
                MessageBox.Show("Filen finns inte", "Egenskaper");
                return;
            }
            string text = fi.FullName + "\n\n";
            if (fi is FileInfo)
            {
                text += "Storlek: " + ((FileInfo)fi).Length.ToString("N0") + " byte\n";
            }
            text += "Skapad: " + fi.CreationTime.ToString() + "\n";
            text += "Ändrad: " + fi.LastWriteTime.ToString() + "\n";
            text += "Attribut: " + fi.Attributes.ToString();
            MessageBox.Show(text, "Egenskaper", MessageBoxButtons.OK, MessageBoxIcon.Information);
        }
    }
}
