/*
 * Keeps the window layout, settings-file locations and SQLite settings access for a file-browsing
 * form built on Windows Forms and DevComponents controls. Every location lookup starts from the
 * common INI file and switches to the per-user INI when that file's UserSettings flag is set. The
 * database file's folder comes from the chosen INI. Instance methods share one cached connection
 * through OpenDB and CloseDB. The static helpers each open and close their own connection to
 * DBPath(). Column labels are stored in a Var/Value table called Settings as rows named
 * FieldName1, FieldName2 and so on, numbered from 1.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Data.SQLite;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Printing;
using System.IO;
using System.Security.AccessControl;
using System.Security.Principal;
using System.Windows.Forms;
using ExpTreeLib;
using DevComponents.AdvTree;
using DevComponents.DotNetBar;
using DevComponents.DotNetBar.Controls;
using DevComponents.DotNetBar.Rendering;
using GARDENOR;
using Microsoft.VisualBasic.FileIO;

using SearchOption = System.IO.SearchOption;

namespace SQLDir
{
    public partial class frmSQLDIR : Office2007Form
    {
        private const int WM_COPYDATA = 74;    // Windows messages

        private frmSQLDIR.Modes _mode;
        private string _path;                   // Katalogen som är aktuell
        private string _root;                   // Rotkatalogen som gäller
        private string _docs;                   // Dokumentkatalogen som gäller
        private string _pics;                   // Bildkatalogen som gäller
        private string _drawings;               // Ritningskatalogen som gäller
        private string _filename;               // Filnamnet som returneras
        private string _FullFilename;           // Fullständigt sökvägsnamn som returneras
        private string _SelMachine;             // Default maskin
        /// <summary>
        /// The constructor sets this to ncprogram.sqlite in the common folder. OpenDB replaces it
        /// with DBPath() on every call, so an INI DBPath entry takes effect there.
        /// </summary>
        private string dbpath;
        private string grupp;

        private GARDENOR.cSettings Settings;        // Programinställningar

        private int[] FieldSize;                // Fältstorlekar i tabellen
        private bool LinksUpdated;              // Flagga som visar om länkar är kontrollerade
        private bool DetailsUpdated;            // Flagga som visar om detaljer är hämtade
        private SQLiteConnection sqlite_conn;   // Databaskoppling
        private bool Quit;                      // Programmet ska avslutas
        private bool SameRoot;                  // Samma rotkataog som sist

        private string StringToPrint;
        private string OrgStringToPrint;
        private int PageCount;
        private int TotalPages;

        private ExpTreeLib.ExpTree tvFolders;
        private System.Windows.Forms.Panel pnlDialog;
        private System.Windows.Forms.Panel panel2;
        private DevComponents.DotNetBar.StyleManager styleManager1;
        private System.Windows.Forms.ToolStrip toolStrip1;
        private System.Windows.Forms.ToolStripButton btnUp;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
        private System.Windows.Forms.ToolStripDropDownButton tsddbMachines;
        private System.Windows.Forms.ToolStripMenuItem maskin1ToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripButton btnRefresh;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        private System.Windows.Forms.ToolStripLabel toolStripLabel1;
        private System.Windows.Forms.ToolStripButton btnSearch;
        private DevComponents.DotNetBar.ButtonX btnCancel;
        private System.Windows.Forms.Panel panel3;
        private System.Windows.Forms.Panel panel4;
        private DevComponents.DotNetBar.ButtonX btnOK;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Panel pnlFilename;
        private DevComponents.DotNetBar.Controls.TextBoxX txtFilename;
        private System.Windows.Forms.Splitter splitter1;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator4;
        private System.Windows.Forms.ToolStripButton btnDoc;
        private System.Windows.Forms.ToolStripButton btnImg;
        private System.Windows.Forms.ToolStripButton btnNCProg;
        private System.Windows.Forms.ToolStripButton btnEdit;
        private System.Windows.Forms.Panel pnlApp;
        private System.Windows.Forms.Panel panel7;
        private DevComponents.DotNetBar.ButtonX btnEditFile;
        private System.Windows.Forms.Panel pnlClose;
        private DevComponents.DotNetBar.ButtonX btnClose;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator6;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator5;
        private DevComponents.AdvTree.AdvTree lvFileView;
        private DevComponents.AdvTree.ColumnHeader HeaderFilename;
        private DevComponents.AdvTree.ColumnHeader HeaderChanged;
        private DevComponents.AdvTree.ColumnHeader HeaderSize;
        private DevComponents.AdvTree.Node node1;
        private DevComponents.AdvTree.NodeConnector nodeConnector1;
        private DevComponents.AdvTree.Node node2;
        private DevComponents.AdvTree.Node node3;
        private DevComponents.AdvTree.Node node4;
        private DevComponents.AdvTree.Node node5;
        private DevComponents.AdvTree.Node node6;
        private DevComponents.AdvTree.Cell cell7;
        private DevComponents.AdvTree.Cell cell1;
        private DevComponents.AdvTree.Cell cell2;
        private DevComponents.AdvTree.Cell cell3;
        private DevComponents.AdvTree.Cell cell4;
        private DevComponents.AdvTree.Cell cell5;
        private DevComponents.AdvTree.Cell cell6;
        private System.Windows.Forms.ImageList ilIcons;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator7;
        private System.Windows.Forms.ToolStripButton btnDrawings;
        private System.Windows.Forms.ToolStripButton btnSettings;
        private System.Windows.Forms.ToolStripButton btnRename;
        private DevComponents.DotNetBar.ButtonX btnSave;
        private DevComponents.DotNetBar.ButtonX btnSelect;
        private System.Windows.Forms.ToolStripButton btnDelete;
        internal System.Windows.Forms.ContextMenuStrip cmsFileOp;
        internal System.Windows.Forms.ToolStripMenuItem mnuCopyHere;
        internal System.Windows.Forms.ToolStripMenuItem mnuMoveHere;
        internal System.Windows.Forms.ToolStripSeparator ToolStripMenuItem2;
        internal System.Windows.Forms.ToolStripMenuItem mnuFileOpCancel;
        internal System.Windows.Forms.ContextMenuStrip cmsFolders;
        internal System.Windows.Forms.ToolStripMenuItem popCreateFolder;
        internal System.Windows.Forms.ToolStripSeparator ToolStripMenuItem5;
        internal System.Windows.Forms.ToolStripMenuItem popPasteHere;
        internal System.Windows.Forms.ContextMenuStrip cmsPopup;
        internal System.Windows.Forms.ToolStripMenuItem popOpen;
        internal System.Windows.Forms.ToolStripSeparator toolStripSeparator9;
        internal System.Windows.Forms.ToolStripMenuItem popCut;
        internal System.Windows.Forms.ToolStripMenuItem popCopy;
        internal System.Windows.Forms.ToolStripMenuItem popPaste;
        internal System.Windows.Forms.ToolStripSeparator toolStripSeparator10;
        internal System.Windows.Forms.ToolStripMenuItem popRename;
        internal System.Windows.Forms.ToolStripMenuItem popDelete;
        internal System.Windows.Forms.ToolStripSeparator toolStripSeparator11;
        internal System.Windows.Forms.ToolStripMenuItem popNewFolder;
        private DevComponents.AdvTree.ColumnHeader HeaderType;
        private System.Windows.Forms.ToolStripButton btnFolders;
        private System.Windows.Forms.ToolStripButton btnLink;
        private System.ComponentModel.BackgroundWorker bwLinks;
        private System.Windows.Forms.ToolStripMenuItem popEdit;
        private System.Windows.Forms.ToolStripButton btnNewDoc;
        private System.Windows.Forms.Panel panel1;
        private DevComponents.DotNetBar.ButtonX btnSend;
        private System.Windows.Forms.TextBox txtPreview;
        private System.Windows.Forms.ToolStripButton btnPreview;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator12;
        private DevComponents.DotNetBar.Ribbon.RibbonClientPanel ribbonClientPanel1;
        private DevComponents.DotNetBar.RibbonBar rbSearch;
        private DevComponents.DotNetBar.ItemContainer itemContainer6;
        private DevComponents.DotNetBar.ButtonItem biFindFiles;
        private DevComponents.DotNetBar.RibbonBar rbShow;
        private DevComponents.DotNetBar.ItemContainer itemContainer1;
        private DevComponents.DotNetBar.ButtonItem biSortNumeric;
        private DevComponents.DotNetBar.ButtonItem biPreview;
        private DevComponents.DotNetBar.RibbonBar rbOperations;
        private DevComponents.DotNetBar.ItemContainer itemContainer5;
        private DevComponents.DotNetBar.ButtonItem biRename;
        private DevComponents.DotNetBar.ButtonItem biDelete;
        private DevComponents.DotNetBar.RibbonBar rbFilter;
        private DevComponents.DotNetBar.ItemContainer itemContainer4;
        private DevComponents.DotNetBar.TextBoxItem txtSearch;
        private DevComponents.DotNetBar.ButtonItem biClear;
        private DevComponents.DotNetBar.ButtonItem biSearch;
        private DevComponents.DotNetBar.RibbonBar rbMachine;
        private DevComponents.DotNetBar.ItemContainer itemContainer3;
        private DevComponents.DotNetBar.ComboBoxItem cmbMachines;
        private DevComponents.DotNetBar.RibbonBar rbFilelist;
        private DevComponents.DotNetBar.ItemContainer itemContainer2;
        private DevComponents.DotNetBar.ButtonItem biRefresh;
        private DevComponents.DotNetBar.ButtonItem biPrintFileList;
        private System.ComponentModel.BackgroundWorker bwDetails;
        private DevComponents.DotNetBar.ElementStyle elementStyle1;
        private System.Windows.Forms.Panel pnlWait;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label lblFiler;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator8;
        private System.Windows.Forms.ToolStripMenuItem popProperties;
        private DevComponents.DotNetBar.RibbonBar ribbonBar1;
        private System.Windows.Forms.Panel panel5;
        private System.Windows.Forms.ToolStripSeparator popPasteSeparator;
        private System.Windows.Forms.ToolStripMenuItem taBortToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem bytNamnToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripMenuItem3;
        private System.Windows.Forms.ToolStripMenuItem egenskaperToolStripMenuItem;
        private System.Drawing.Printing.PrintDocument printDocument1;
        private System.Windows.Forms.PrintDialog printDialog1;

        private frmSQLDIR.eFileOp FileOpAction; // Åtgärd som ska göras på filer
        private bool UseDB;                     // Använd databas ?
        private string[] Fields;
        /// <summary>
        /// A public field, separate from the Mode property and its _mode backing field. Setting one
        /// does not change the other.
        /// </summary>
        public frmSQLDIR.Modes OpenMode;        // Form i hur filerna ska öppnas
        private int iPrintStartRow;
        private System.Drawing.Font _printFont;
        /// <summary>
        /// Built red in the constructor. Its font is then set to a strikeout copy of the file
        /// list's font, which is only possible after InitializeComponent has run.
        /// </summary>
        private DevComponents.DotNetBar.ElementStyle MissingStyle;
        private System.ComponentModel.IContainer components;


        /// <summary>
        /// Wraps _mode. This is not the public OpenMode field, so the two can hold different
        /// values.
        /// </summary>
        public frmSQLDIR.Modes Mode
        {
            get
            {
                return this._mode;
            }
            set
            {
                this._mode = value;
            }
        }

        public string Filename
        {
            get
            {
                return this._filename;
            }
            set
            {
                this._filename = value;
            }
        }

        public string DefaultMachine
        {
            get
            {
                return this._SelMachine;
            }
            set
            {
                this._SelMachine = value;
            }
        }

        /// <summary>
        /// int.TryParse uses the current culture and the Int32 range. "42" and "-7" give true,
        /// while "12a", "" and "99999999999" (an overflow) give false.
        /// </summary>
        private bool IsNumeric(string value)
        {
            int myInt32 = 0;
            return int.TryParse(value, out myInt32);
        }

        private void HandleVersions(string sFileName)
        {
        }

        /// <summary>
        /// Returns the shared application-data folder with a trailing backslash, so callers can
        /// append a file name such as ncedit32.ini directly. The first call that finds the folder
        /// missing creates it with an access rule giving the Everyone group full control.
        /// </summary>
        public static string NcEditPath()
        {
            string fullPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + @"\SyleDor CalmeZo AB\NcEdit\";
            if (!Directory.Exists(fullPath))
            {
                try
                {
                    // The well-known World SID is translated into its account name because the
                    // group's display name depends on the Windows language. A hard-coded name
                    // would not resolve everywhere.
                    SecurityIdentifier everyone = new SecurityIdentifier(WellKnownSidType.WorldSid, null);
                    NTAccount everyoneAcc = (NTAccount)everyone.Translate(typeof(NTAccount));
                    DirectorySecurity dirSec = new DirectorySecurity();
                    dirSec.AddAccessRule(new FileSystemAccessRule(everyoneAcc.Value, FileSystemRights.FullControl, AccessControlType.Allow));
                    Directory.CreateDirectory(fullPath, dirSec);
                }
                catch (Exception)
                {
                }
            }
            return fullPath;
        }

        /// <summary>
        /// Works exactly like NcEditPath but under the roaming per-user application-data folder. It
        /// is used only when the common INI turns UserSettings on.
        /// </summary>
        public static string NcEditUserPath()
        {
            string fullPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + @"\SyleDor CalmeZo AB\NcEdit\";
            if (!Directory.Exists(fullPath))
            {
                try
                {
                    SecurityIdentifier everyone = new SecurityIdentifier(WellKnownSidType.WorldSid, null);
                    NTAccount everyoneAcc = (NTAccount)everyone.Translate(typeof(NTAccount));
                    DirectorySecurity dirSec = new DirectorySecurity();
                    dirSec.AddAccessRule(new FileSystemAccessRule(everyoneAcc.Value, FileSystemRights.FullControl, AccessControlType.Allow));
                    Directory.CreateDirectory(fullPath, dirSec);
                }
                catch (Exception)
                {
                }
            }
            return fullPath;

        }

        private string NcEditDir()
        {
            return @"C:\ProgramData\SyleDor CalmeZo AB\NcEdit";
        }

        /// <summary>
        /// Checks the point against each connected monitor's bounds and returns at the first match.
        /// Right and Bottom are compared with &gt; rather than &gt;=. On a screen at 0,0 sized
        /// 1920x1080, the point (1920, 500) therefore counts as on screen, while (1921, 500) does
        /// not.
        /// </summary>
        public static bool PointIsOnScreen(Point point)
        {
            Screen[] allScreens = Screen.AllScreens;
            int i = 0;
            while (i < allScreens.Length)
            {
                Screen screen = allScreens[i];
                bool onScreen = (point.X < screen.Bounds.Left || point.X > screen.Bounds.Right || point.Y < screen.Bounds.Top ? false : point.Y <= screen.Bounds.Bottom);
                if (!onScreen)
                {
                    i++;
                }
                else
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// The order matters here. Defaults are set first, then InitializeComponent creates the
        /// controls. Only after that can lvFileView.Font be read and the saved geometry be applied
        /// over the designer's size.
        /// </summary>
        public frmSQLDIR()
        {
            this.MissingStyle = new ElementStyle(Color.Red);
            this.components = null;
            FileOpAction = eFileOp.NotSet;
            UseDB = false;
            // Thirteen default column labels, one for each possible FieldName row. The form falls
            // back to these when no names are read from the database.
            Fields = new string[] { "Fält 1", "Fält 2", "Fält 3", "Fält 4", "Fält 5", "Fält 6", "Fält 7", "Fält 8", "Fält 9", "Fält 10", "Fält 11", "Fält 12", "Fält 13" };
            OpenMode = Modes.None;
            this.iPrintStartRow = 0;
            this._printFont = new Font("Lucida Console", 10f);
            this.InitializeComponent();
            this._root = "";
            this._path = "";
            // The common INI is opened first because only it says whether the per-user INI
            // replaces it. If UserSettings is true, every later read in the constructor comes from
            // the per-user file.
            this.Settings = new GARDENOR.cSettings(NcEditPath() + "ncedit32.ini");
            this.dbpath = NcEditPath() + "ncprogram.sqlite";
            if (this.Settings.ReadBool("Settings", "UserSettings", false))
            {
                this.Settings = new cSettings(NcEditUserPath() + "ncedit32.ini");
            }
            // Each saved coordinate falls back to RestoreBounds. With no saved values, the form
            // therefore keeps the size and position it already had.
            this.Left = this.Settings.ReadInteger("Settings", "FileLeft", base.RestoreBounds.Left);
            this.Top = this.Settings.ReadInteger("Settings", "FileTop", base.RestoreBounds.Top);
            this.Width = this.Settings.ReadInteger("Settings", "FileWidth", base.RestoreBounds.Width);
            this.Height = this.Settings.ReadInteger("Settings", "FileHeight", base.RestoreBounds.Height);
            // Saved bounds are discarded if they are tiny or the top-left corner lies on no
            // monitor, for example after a second screen is removed. On a 1920x1080 primary screen
            // the fallback gives Left 20, Top 20, Width 1880 and Height 1000.
            if (this.Width < 160 || this.Height < 100 || !frmSQLDIR.PointIsOnScreen(base.Location))
            {
                this.Left = Screen.PrimaryScreen.Bounds.Left + 20;
                this.Top = Screen.PrimaryScreen.Bounds.Top + 20;
                this.Width = Screen.PrimaryScreen.Bounds.Width - 40;
                this.Height = Screen.PrimaryScreen.Bounds.Height - 80;
            }
            // The saved state is applied after the bounds are set. The integer is cast straight to
            // FormWindowState: 0 is Normal, 1 Minimized and 2 Maximized.
            this.WindowState = (FormWindowState)this.Settings.ReadInteger("Settings", "FileState", (int)this.WindowState);
            this.MissingStyle.Font = new Font(this.lvFileView.Font, FontStyle.Strikeout);
            this.lvFileView.Nodes.Clear();
        }

        /// <summary>
        /// The INI that DBPath and CommonRootPath read: the common one, or the per-user one when
        /// the common one sets UserSettings.
        /// </summary>
        public static string SettingsFile()
        {
            // A new reader is created on every call and only the UserSettings flag is read from
            // it. This matches the selection that DBPath, CommonRootPath and the constructor do
            // themselves.
            if (new cSettings(NcEditPath() + "ncedit32.ini").ReadBool("Settings", "UserSettings", false))
            {
                return NcEditUserPath() + "ncedit32.ini";
            }
            return NcEditPath() + "ncedit32.ini";
        }

        /// <summary>
        /// The DBPath folder from the chosen INI goes through BSlash, then ncprogram.sqlite is
        /// appended. Without that INI entry, the database lies in the common NcEditPath folder.
        /// </summary>
        public static string DBPath()
        {
            cSettings settings = new cSettings(NcEditPath() + "ncedit32.ini");
            if (settings.ReadBool("Settings", "UserSettings", false))
            {
                settings = new cSettings(NcEditUserPath() + "ncedit32.ini");
            }
            string dbFolder = settings.ReadString("Database", "DBPath", NcEditPath());
            return string.Concat(frmSQLDIR.BSlash(dbFolder), "ncprogram.sqlite");
        }

        /// <summary>
        /// Reads CommonRootPath from the chosen INI, defaulting to C:\ncprog, and passes it through
        /// NoBSlash before returning it.
        /// </summary>
        public static string CommonRootPath()
        {
            cSettings settings = new cSettings(NcEditPath() + "ncedit32.ini");
            if (settings.ReadBool("Settings", "UserSettings", false))
            {
                settings = new cSettings(NcEditUserPath() + "ncedit32.ini");
            }
            string rootPath = settings.ReadString("Database", "CommonRootPath", "C:\\ncprog");
            return frmSQLDIR.NoBSlash(rootPath);
        }

        /// <summary>
        /// A parameterless shortcut that forwards an empty string to the one-argument overload.
        /// </summary>
        private void UpdateFileList()
        {
            this.UpdateFileList("");
        }

        private bool OpenDB()
        {
            this.dbpath = frmSQLDIR.DBPath();
            // An open connection object is reused as it is. dbpath is re-read above on every
            // call, but a connection already open keeps the path it was built with.
            if (this.sqlite_conn != null && this.sqlite_conn.State == ConnectionState.Open)
            {
                return true;
            }
            else
            {
                // Version=3 selects the SQLite 3 file format in the System.Data.SQLite connection
                // string. The file path comes from the INI-based DBPath() read just above.
                this.sqlite_conn = new SQLiteConnection(string.Concat("Data Source=", this.dbpath, ";Version=3;"));
                try
                {
                    this.sqlite_conn.Open();
                }
                catch (Exception)
                {
                    MessageBox.Show("Kommer inte åt Databasen. Kontrollera att sökvägen är rätt inställd.", "Öppna databas", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    // Dropped, so a later call does not take the unopened connection for a
                    // working one.
                    this.sqlite_conn = null;
                    return false;
                }
                return true;
            }
        }

        /// <summary>
        /// Closing leaves the object in place with State Closed. The next OpenDB therefore sees it
        /// as not open and builds a fresh connection from the current dbpath.
        /// </summary>
        private void CloseDB()
        {
            if (this.sqlite_conn != null)
            {
                this.sqlite_conn.Close();
            }
        }

        /// <summary>
        /// Uses the shared connection from OpenDB and leaves it open afterwards for later calls.
        /// Returns null when the database cannot be opened, and an empty array when no FieldName
        /// rows exist.
        /// </summary>
        private string[] DBReadFieldNames()
        {
            SQLiteCommand command;
            SQLiteDataReader reader;

            if (this.OpenDB())
            {
                List<string> names = new List<string>();
                command = this.sqlite_conn.CreateCommand();
                // The number after FieldName is compared as a number, so with 13 names the order
                // read back is FieldName1, FieldName2 … FieldName13.
                command.CommandText = "SELECT Value FROM Settings WHERE Var LIKE \"FieldName%\" ORDER BY CAST(SUBSTR(Var, 10) AS INTEGER)";
                reader = command.ExecuteReader(CommandBehavior.Default);
                while (reader.Read())
                {
                    names.Add(reader.GetString(0));
                }

                reader.Close();
                return names.ToArray();
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// Returns the highest id in the named table plus one, not a count. For ids 1, 4 and 7 it
        /// returns 8. For an empty table MAX gives NULL and COALESCE turns that into 0. A failed
        /// open also returns 0, after the message box.
        /// </summary>
        public static int DBGetRowCount(string Tabell)
        {
            SQLiteConnection connection = new SQLiteConnection(string.Concat("Data Source=", frmSQLDIR.DBPath(), ";Version=3;"));
            try
            {
                connection.Open();
            }
            catch (Exception)
            {
                MessageBox.Show("Kommer inte åt Databasen. Kontrollera att sökvägen är rätt inställd.", "Öppna databas", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return 0;
            }
            int nextId = 0;
            SQLiteCommand command = connection.CreateCommand();
            // The table name is wrapped in double quotes as an SQL identifier, with any embedded
            // quote doubled so it cannot end the identifier early. A null name becomes an empty
            // quoted name.
            command.CommandText = string.Concat("SELECT COALESCE(MAX(id)+1, 0) FROM \"", (Tabell ?? "").Replace("\"", "\"\""), "\"");
            SQLiteDataReader reader = command.ExecuteReader(CommandBehavior.Default);
            while (reader.Read())
            {
                nextId = reader.GetInt32(0);
            }
            reader.Close();
            connection.Close();
            return nextId;
        }

        /// <summary>
        /// Works like DBReadFieldNames but opens and closes its own connection, so it needs no form
        /// instance. Returns null on a failed open and an empty array when there are no FieldName
        /// rows.
        /// </summary>
        public static string[] DBGetFieldNames()
        {
            SQLiteConnection connection = new SQLiteConnection(string.Concat("Data Source=", frmSQLDIR.DBPath(), ";Version=3;"));
            try
            {
                connection.Open();
            }
            catch (Exception)
            {
                MessageBox.Show("Kommer inte åt Databasen. Kontrollera att sökvägen är rätt inställd.", "Öppna databas", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return null;
            }
            List<string> names = new List<string>();
            SQLiteCommand command = connection.CreateCommand();
            // The same numeric ordering applies here: FieldName2 sorts before FieldName10.
            command.CommandText = "SELECT Value FROM Settings WHERE Var LIKE \"FieldName%\" ORDER BY CAST(SUBSTR(Var, 10) AS INTEGER)";
            SQLiteDataReader reader = command.ExecuteReader(CommandBehavior.Default);
            while (reader.Read())
            {
                names.Add(reader.GetString(0));
            }
            reader.Close();
            connection.Close();
            return names.ToArray();
        }

        /// <summary>
        /// Treats a setting as a flag. Only the exact stored text "1" gives true; "true", "01", an
        /// empty value and a missing row all give false. If several rows share the name, the last
        /// one read decides.
        /// </summary>
        public static bool DBGetVar(string name)
        {
            SQLiteConnection connection = new SQLiteConnection(string.Concat("Data Source=", frmSQLDIR.DBPath(), ";Version=3;"));
            try
            {
                connection.Open();
            }
            catch (Exception)
            {
                MessageBox.Show("Kommer inte åt Databasen. Kontrollera att sökvägen är rätt inställd.", "Öppna databas", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return false;
            }
            string value = "";
            SQLiteCommand command = connection.CreateCommand();
            command.CommandText = "SELECT Value FROM Settings WHERE Var=@var";
            command.Parameters.AddWithValue("@var", name ?? "");
            SQLiteDataReader reader = command.ExecuteReader(CommandBehavior.Default);
            while (reader.Read())
            {
                value = reader.GetString(0);
            }
            reader.Close();
            connection.Close();
            return value == "1";
        }

        /// <summary>
        /// Replaces a setting by deleting every row with that name and then inserting one new row.
        /// This leaves exactly one row per Var after a successful pair of statements. Null names
        /// and values are stored as empty strings.
        /// </summary>
        public void DBSetVar(string var, string value)
        {
            SQLiteConnection connection = new SQLiteConnection(string.Concat("Data Source=", frmSQLDIR.DBPath(), ";Version=3;"));
            try
            {
                connection.Open();
            }
            catch (Exception)
            {
                MessageBox.Show("Kommer inte åt Databasen. Kontrollera att sökvägen är rätt inställd.", "Öppna databas", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return;
            }
            SQLiteCommand command = connection.CreateCommand();
            command.CommandText = "DELETE FROM Settings WHERE Var=@var";
            command.Parameters.AddWithValue("@var", var ?? "");
            command.ExecuteNonQuery(CommandBehavior.Default);
            command = connection.CreateCommand();
            command.CommandText = "INSERT INTO Settings (Var, Value) VALUES (@var, @value)";
            command.Parameters.AddWithValue("@var", var ?? "");
            command.Parameters.AddWithValue("@value", value ?? "");
            command.ExecuteNonQuery(CommandBehavior.Default);
            connection.Close();
        }

        /// <summary>
        /// Rewrites all column names. Every FieldName row is deleted first, then the array is
        /// written in order as FieldName1, FieldName2 and so on. fields must not be null, since its
        /// Length is read only after the delete has run.
        /// </summary>
        public static void DBUpdateFieldNames(string[] fields)
        {

            SQLiteConnection connection = new SQLiteConnection(string.Concat("Data Source=", frmSQLDIR.DBPath(), ";Version=3;"));
            try
            {
                connection.Open();
            }
            catch (Exception)
            {
                MessageBox.Show("Kommer inte åt Databasen. Kontrollera att sökvägen är rätt inställd.", "Öppna databas", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return;
            }
            SQLiteCommand command = connection.CreateCommand();
            command.CommandText = "DELETE FROM Settings WHERE Var LIKE \"FieldName%\"";
            command.ExecuteNonQuery(CommandBehavior.Default);
            int fieldNumber = 1;
            for (int i = 0; i < fields.Length; i++)
            {
                string field = fields[i];
                // Writing stops at the first null or empty entry, so later names are dropped and
                // numbering stays gap-free. For example, {"A","B","","D"} stores only FieldName1=A
                // and FieldName2=B.
                if (string.IsNullOrEmpty(field))
                {
                    break;
                }
                command = connection.CreateCommand();
                command.CommandText = "INSERT INTO Settings (Var, Value) VALUES (@var, @value)";
                command.Parameters.AddWithValue("@var", "FieldName" + fieldNumber.ToString());
                command.Parameters.AddWithValue("@value", field);
                command.ExecuteNonQuery(CommandBehavior.Default);
                fieldNumber++;
            }
            connection.Close();
        }

        /// <summary>
        /// Runs VACUUM to rebuild the database file. Returns "OK" on success and the exception
        /// message if the vacuum fails. If the connection cannot be opened, the inner catch shows a
        /// message box and returns null instead.
        /// </summary>
        public static string Compress()
        {
            string result;
            try
            {
                SQLiteConnection connection = new SQLiteConnection(string.Concat("Data Source=", frmSQLDIR.DBPath(), ";Version=3;"));
                try
                {
                    connection.Open();
                }
                catch (Exception)
                {
                    MessageBox.Show("Kommer inte åt Databasen. Kontrollera att sökvägen är rätt inställd.", "Öppna databas", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return null;
                }
                SQLiteCommand command = connection.CreateCommand();
                command.CommandText = "VACUUM;";
                command.ExecuteNonQuery(CommandBehavior.Default);
                connection.Close();
                result = "OK";
            }
            catch (Exception ex)
            {
                result = ex.Message;
            }
            return result;
        }

        public static string Integrity()
        {
            SQLiteConnection connection = new SQLiteConnection(string.Concat("Data Source=", frmSQLDIR.DBPath(), ";Version=3;"));
            try
            {
                connection.Open();
            }
            catch (Exception)
            {
                MessageBox.Show("Kommer inte åt Databasen. Kontrollera att sökvägen är rätt inställd.", "Öppna databas", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return null;
            }
            string lastRow = "";
            SQLiteCommand command = connection.CreateCommand();
            command.CommandText = "PRAGMA integrity_check;";
            SQLiteDataReader reader = command.ExecuteReader(CommandBehavior.Default);
            while (reader.Read())
            {
                lastRow = reader.GetString(0);
            }
            reader.Close();
            connection.Close();
            return lastRow;
        }
    }
}
