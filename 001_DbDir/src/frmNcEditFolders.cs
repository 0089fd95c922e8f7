/*
 * Edits three folder paths (documents, images, drawings) kept in the CNCProgPath section of a
 * per-machine ini file. The constructor reads gdbdir.ini beside the executable, and its Style
 * value picks how the machine menu is filled: 1 uses NcEdit's install folder from the registry, 0
 * uses CncNet's settings path, and any other value adds no machines. Picking a machine through
 * OnMachineClick stores its ini path in _CfgFile and fills the text boxes. Any edit enables Save,
 * which writes the three paths back to that same file.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;
using Microsoft.Win32;
using cIniFile;

namespace DbDir
{
    public partial class frmNcEditFolders : Form
    {
        /// <summary>
        /// Path of the selected machine's ini file, taken from the menu item's Tag; it stays null
        /// until OnMachineClick runs.
        /// </summary>
        private string _CfgFile;
        private string _SelMachine;

        public frmNcEditFolders()
        {
            InitializeComponent();
            // _SelMachine is still null here, so no machine is passed as preselected.
            LoadSettings();
        }

        // Ladda inställningar
        private string CncNetDir()
        {
            clsIniFile iniFile = new clsIniFile(Application.StartupPath + "\\gdbdir.ini");
            return iniFile.GetString("Program", "SettingsPath", "");
        }

        private string NcEditDir()
        {
            string sKey;
            RegistryKey oReg;
            sKey = "InstallPath";
            oReg = Registry.LocalMachine;
            // The Wow6432Node key is where a 32-bit program's HKLM entries sit on 64-bit Windows;
            // the plain key is the fallback.
            var k64 =
                oReg.OpenSubKey(
                    @"SOFTWARE\Wow6432Node\ZenreTix\NcEdit-32", false);
            if (k64 == null) k64 =
                    oReg.OpenSubKey(@"SOFTWARE\ZenreTix\NcEdit-32", false);
            if (k64 == null) return null;
            try
            {
                // Registry value names are matched without regard to case, so this finds
                // InstallPath; a value that is not a string makes the cast throw, and null is
                // returned.
                return (string)k64.GetValue(sKey.ToUpper());
            }
            catch (Exception)
            {
                return null;
            }
        }
        private void LoadSettings()
        {
            clsIniFile iniFile = new clsIniFile(Application.StartupPath + "\\gdbdir.ini");
            int iStyle = iniFile.GetInteger("Program", "Style", 0);
            string sGrupp = iniFile.GetString("Program", "Grupp", "*");

            // NcEdit
            if (iStyle == 1)
                clsFunctions.LoadMachines(tsddbMachines, NcEditDir(), OnMachineClick, _SelMachine, sGrupp);
            // CncNet
            else if (iStyle == 0)
                clsFunctions.LoadCncNetMachines(tsddbMachines, CncNetDir(), OnCncNetMachineClick, _SelMachine);
        }

        private void OnCncNetMachineClick(object sender, EventArgs e)
        {
        }
        private void OnMachineClick(object sender, EventArgs e)
        {
            // Ladda maskinfil och visa inställningar för vald maskin
            _CfgFile = (string)((ToolStripItem)sender).Tag;
            clsIniFile iniFile = new clsIniFile(_CfgFile);
            string sDefaultCncPath = iniFile.GetString("CNCProgPath", "DefaultCncPath", "");

            string Machine = ((ToolStripItem)sender).Text;
            _SelMachine = Machine;

            string sDocFolder = iniFile.GetString("CNCProgPath", "DocFolder", "");
            string sPicFolder = iniFile.GetString("CNCProgPath", "PicFolder", "");
            string sDrawingsFolder = iniFile.GetString("CNCProgPath", "DrawingsFolder", "");
            txtDocFolder.Text = sDocFolder;
            txtImageFolder.Text = sPicFolder;
            txtDrawingFolder.Text = sDrawingsFolder;

            tsddbMachines.Text = Machine;

            // Filling the text boxes above fires SettingsChanged and turns Save on, so it must be
            // turned off after them.
            btnOK.Enabled = false;
        }

        // Ändra inställningar
        private void SettingsChanged(object sender, EventArgs e)
        {
            btnOK.Enabled = true;
        }

        // Spara
        private void btnOK_Click(object sender, EventArgs e)
        {
            // With no machine chosen there is no file to write, so Save does nothing.
            if (_CfgFile == null) return;
            clsIniFile iniFile = new clsIniFile(_CfgFile);
            iniFile.WriteString("CNCProgPath", "DocFolder", txtDocFolder.Text);
            iniFile.WriteString("CNCProgPath", "PicFolder", txtImageFolder.Text);
            iniFile.WriteString("CNCProgPath", "DrawingsFolder", txtDrawingFolder.Text);

            btnOK.Enabled = false;
        }
        private void btnDocumentFolder_Click(object sender, EventArgs e)
        {
            FolderBrowserDialog oFolderBr = new FolderBrowserDialog();
            oFolderBr.Description = "Välj mapp för dokument";
            // The dialog opens at the current path, and the text box changes only on OK, which
            // fires SettingsChanged and enables Save.
            oFolderBr.SelectedPath = txtDocFolder.Text;
            if (oFolderBr.ShowDialog() == DialogResult.OK)
            {
                txtDocFolder.Text = oFolderBr.SelectedPath;
            }
        }

        private void btnImageFolder_Click(object sender, EventArgs e)
        {
            FolderBrowserDialog oFolderBr = new FolderBrowserDialog();
            oFolderBr.Description = "Välj mapp för bilder";
            oFolderBr.SelectedPath = txtImageFolder.Text;
            if (oFolderBr.ShowDialog() == DialogResult.OK)
            {
                txtImageFolder.Text = oFolderBr.SelectedPath;
            }
        }

        private void btnDrawingsFolder_Click(object sender, EventArgs e)
        {
            FolderBrowserDialog oFolderBr = new FolderBrowserDialog();
            oFolderBr.Description = "Välj mapp för ritningar";
            oFolderBr.SelectedPath = txtDrawingFolder.Text;
            if (oFolderBr.ShowDialog() == DialogResult.OK)
            {
                txtDrawingFolder.Text = oFolderBr.SelectedPath;
            }
        }
    }
}
