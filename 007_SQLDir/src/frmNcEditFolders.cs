/*
 * Lets the user choose a machine and edit three folder paths kept in that machine's ini file. The
 * constructor builds the controls, then LoadSettings fills the machine drop-down according to the
 * Style value in gdbdir.ini. Choosing a machine in OnMachineClick records its ini path in _CfgFile
 * and loads the paths. Edits and browse results enable Save through SettingsChanged, and
 * btnOK_Click writes the paths back.
 */
using System;
using System.Text;
using System.Windows.Forms;
using System.Xml.Serialization;
using System.Data;
using System.Data.SQLite;
using System.ComponentModel;
using Microsoft.Win32;
using cIniFile;

namespace SQLDir
{
    public partial class frmNcEditFolders : Form
    {
        /// <summary>
        /// Ini path of the chosen machine, read from the clicked item's Tag; null until a machine
        /// is picked, which btnOK_Click checks.
        /// </summary>
        private string _CfgFile;
        /// <summary>
        /// Text of the chosen machine. It is still null when the constructor's LoadSettings passes
        /// it to the loaders.
        /// </summary>
        private string _SelMachine;

        public frmNcEditFolders()
        {
            InitializeComponent();
            LoadSettings();
        }

        /// <summary>
        /// Reads Program/SettingsPath from gdbdir.ini in the startup folder and falls back to the
        /// given default when the key is absent.
        /// </summary>
        private string CncNetDir()
        {
            string SettingsPath;
            clsIniFile ini = new clsIniFile(Application.StartupPath + @"\gdbdir.ini");
            SettingsPath = ini.GetString("Program", "SettingsPath", "");
            return SettingsPath;
        }

        private string NcEditDir()
        {
            const string sKey = @"InstallPath";
            string Dir;

            // Tries the Wow6432Node path first, as used by 32-bit programs on 64-bit Windows, then
            // the plain path; returns null if neither key exists.
            RegistryKey BaseKey = Microsoft.Win32.Registry.LocalMachine;
            RegistryKey SubKey = BaseKey.OpenSubKey(@"SOFTWARE\Wow6432Node\Stella Data AB\NcEdit-32");
            if (SubKey == null) SubKey = BaseKey.OpenSubKey(@"SOFTWARE\Stella Data AB\NcEdit-32");

            if (SubKey == null) return null;
            try
            {
                // A missing value gives null; a value that is not a string fails the cast and is
                // caught, so the result is null too.
                Dir = (string)SubKey.GetValue(sKey.ToUpper());
            }
            catch (Exception)
            {
                Dir = null;
            }
            return Dir;
        }

        /// <summary>
        /// Style 1 lists machines from the registry install folder and uses the Grupp filter,
        /// defaulting to "*"; style 0 lists them from CncNetDir; any other style leaves the
        /// designer's placeholder item.
        /// </summary>
        private void LoadSettings()
        {
            clsIniFile ini = new clsIniFile(Application.StartupPath + @"\gdbdir.ini");
            int style = ini.GetInteger("Program", "Style", 0);
            string grupp = ini.GetString("Program", "Grupp", "*");
            if (style == 1)
            {
                clsFunctions.LoadMachines(tsddbMachines, NcEditDir(), new EventHandler(OnMachineClick), _SelMachine, grupp);
            }
            else if (style == 0)
            {
                clsFunctions.LoadCncNetMachines(tsddbMachines, CncNetDir(), new EventHandler(OnCncNetMachineClick), _SelMachine);
            }
        }

        private void OnCncNetMachineClick(object sender, EventArgs e)
        {
        }

        private void OnMachineClick(object sender, EventArgs e)
        {
            _CfgFile = (string)((ToolStripItem)sender).Tag;
            clsIniFile ini = new clsIniFile(_CfgFile);
            var DefaultPath = ini.GetString("CNCProgPath", "DefaultCncPath", "");
            string Item = ((ToolStripItem)sender).Text;
            _SelMachine = Item;

            txtDocFolder.Text = ini.GetString("CNCProgPath", "DocFolder", "");
            txtImageFolder.Text = ini.GetString("CNCProgPath", "PicFolder", "");
            txtDrawingFolder.Text = ini.GetString("CNCProgPath", "DrawingsFolder", "");

            tsddbMachines.Text = Item;
            // Filling the three boxes fires SettingsChanged, so Save is turned off again
            // afterwards; only later edits enable it.
            btnOK.Enabled = false;
        }

        private void SettingsChanged(object sender, EventArgs e)
        {
            btnOK.Enabled = true;
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            // Nothing is saved until a machine has been chosen.
            if (_CfgFile == null) return;
            clsIniFile ini = new clsIniFile(_CfgFile);
            // Writes to the same section and keys that OnMachineClick reads.
            ini.WriteString("CNCProgPath", "DocFolder", txtDocFolder.Text);
            ini.WriteString("CNCProgPath", "PicFolder", txtImageFolder.Text);
            ini.WriteString("CNCProgPath", "DrawingsFolder", txtDrawingFolder.Text);
            btnOK.Enabled = false;
        }

        /// <summary>
        /// Opens at the current path; on OK the new text fires TextChanged, which enables Save, and
        /// Cancel changes nothing.
        /// </summary>
        private void btnDocumentFolder_Click(object sender, EventArgs e)
        {
            var Dlg = new FolderBrowserDialog();
            Dlg.Description = "Välj mapp för dokument";
            Dlg.SelectedPath = txtDocFolder.Text;
            if (Dlg.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                txtDocFolder.Text = Dlg.SelectedPath;
            }
        }

        /// <summary>
        /// Works like the document browse, for the image folder.
        /// </summary>
        private void btnImageFolder_Click(object sender, EventArgs e)
        {
            var Dlg = new FolderBrowserDialog();
            Dlg.Description = "Välj mapp för bilder";
            Dlg.SelectedPath = txtImageFolder.Text;
            if (Dlg.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                txtImageFolder.Text = Dlg.SelectedPath;
            }
        }

        /// <summary>
        /// Works like the document browse, for the drawings folder.
        /// </summary>
        private void btnDrawingsFolder_Click(object sender, EventArgs e)
        {
            var Dlg = new FolderBrowserDialog();
            Dlg.Description = "Välj mapp för ritningar";
            Dlg.SelectedPath = txtDrawingFolder.Text;
            if (Dlg.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                txtDrawingFolder.Text = Dlg.SelectedPath;
            }
        }


    }
}
