/*
 * A modal dialog that connects to a device over TCP or a serial port, lists its items in a detail
 * list view and hands the chosen paths back to the caller. The caller assigns sourceSettings, then
 * calls ShowBrowser with a mode. The Shown handler reads the connection settings, opens the link,
 * adds a root tree node and calls ftpGetThis. ftpGetThis queries the device and passes the lines
 * to ParseFileList, which picks one of two line layouts from the link's resultValue. In download
 * mode, btns__Click joins currentFtpPath with each selected item name into fetchedFileList, which
 * the caller reads through GetSelectedPaths; FormClosing disconnects the link.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System.IO;
using System.ComponentModel;
using System.Globalization;
using DevComponents.DotNetBar;
using GARDENOR;
using GARDENOR.cLanguage;
using DevComponents.AdvTree;

public sealed partial class FileBrowserForm2 : Form
{
    #region Variable Declaration
    /// <summary>
    /// Holds the paths returned to the caller; only btns__Click fills it (through
    /// SetSelectedPaths), so it stays null after Cancel, Abort or Open unless a caller set it.
    /// </summary>
    string[] fetchedFileList;
    /// <summary>
    /// Built by ftpGetThis as the clicked node's Tag followed by its Text, and empty for the root
    /// node; btns__Click uses it as the prefix of every returned path.
    /// </summary>
    string currentFtpPath;
    private DevComponents.AdvTree.Node SelectedFtpNode;
    private DevComponents.AdvTree.Node baseNode;
    private Icon icoFolder;
    private Bitmap icoFolderImage;
    private System.Drawing.Icon icoFile;
    private System.Drawing.Icon icoComputer;
    /// <summary>
    /// Created in the Shown handler, so it is null if the form closes before Shown runs;
    /// FormClosing checks for that.
    /// </summary>
    private DeviceLink cFTP;
    /// <summary>
    /// Must be assigned before ShowBrowser: the Shown handler reads every connection value from it
    /// without a null check, and its Path file name becomes the root node text.
    /// </summary>
    public cSettings sourceSettings;
    private cSettings ncEditSettings;
    private bool isClosed;
    private CLanguage cLang;
    private ListViewItemComparer lvwFTPListSorter;
    /// <summary>
    /// Copied into the sorter's numericSort both in the constructor and on every column click.
    /// </summary>
    private bool desc;
    private BrowseMode actionType;

    public enum BrowseMode
    {
        DownloadFtpFile,
        UploadToFtp
    }
    /// <summary>
    /// Starts true so the background worker shows lblReady from its first pass; the Shown handler
    /// sets it false once the first listing is done.
    /// </summary>
    private bool isLoading = true;
    /// <summary>
    /// Uses the same resource string that becomes the root node's Tag and that btns__Click places
    /// between folder path and item name; Shown overwrites it from sourceSettings.
    /// </summary>
    private string lastAddress = StringResources.GetResourceString(-753094989);

    private System.ComponentModel.IContainer components;
    private System.Windows.Forms.Panel pnlList;
    private System.Windows.Forms.ListView lvwFtp;
    private System.Windows.Forms.ColumnHeader columnHeader2;
    private System.Windows.Forms.ColumnHeader columnHeader4;
    private DevComponents.AdvTree.AdvTree treeFtp;
    private DevComponents.AdvTree.Node node1;
    private DevComponents.AdvTree.NodeConnector nodeConnector1;
    private DevComponents.DotNetBar.ElementStyle elementStyle1;
    private System.Windows.Forms.Panel pnlButtons;
    private System.Windows.Forms.Panel panel3;
    private DevComponents.DotNetBar.ButtonX buttonX2;
    private System.Windows.Forms.Panel pnlDownload;
    private DevComponents.DotNetBar.ButtonX btnDownload;
    private DevComponents.DotNetBar.ButtonX buttonX3;
    private System.Windows.Forms.Panel pnlCancel;
    private DevComponents.DotNetBar.ButtonX btnDlgCancel;
    private System.Windows.Forms.ColumnHeader columnHeader3;
    private System.Windows.Forms.Panel panel4;
    private DevComponents.DotNetBar.ButtonX btnOpen_;
    private System.Windows.Forms.Label label6;
    private System.Windows.Forms.Panel pNew;
    private DevComponents.DotNetBar.ButtonX btnCreateFolder;
    private DevComponents.DotNetBar.ButtonX buttonX1;
    private System.Windows.Forms.ColumnHeader columnHeader1;
    private System.Windows.Forms.ColumnHeader columnHeader5;
    private System.ComponentModel.BackgroundWorker bw;
    private System.Windows.Forms.Label lblReady;

    #endregion

    #region Construction

    /// <summary>
    /// Class constructor.
    /// </summary>
    public FileBrowserForm2()
    {
        // Runs first so the controls exist when cLang translates the form and builds its template.
        InitializeComponent();
        //---Prepare for Multilingual---
        ncEditSettings = new cSettings(AppPaths.GetDataFolder() + StringResources.GetResourceString(-753104504));
        //Load default language
        cLang = new CLanguage();
        // The language file path is the startup folder, a fixed part, the language name from the
        // editor settings (with a resource default), and a fixed suffix.
        cLang.LanguageFile = Application.StartupPath + StringResources.GetResourceString(-753104483) + ncEditSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753104478), StringResources.GetResourceString(-753104461)) + StringResources.GetResourceString(-753104447);
        cLang.Translate(this);
        cLang.MakeTemplate(this);
        
        //
        // Remote file sorted list
        //

        lvwFTPListSorter = new ListViewItemComparer();

        lvwFTPListSorter.numericSort = desc;
        // Column defaults to 0 and order to 2; cast to SortOrder, 2 is Descending. These values
        // only take effect once a column click attaches the sorter to the list view, so the first
        // listing keeps the device's order.
        lvwFTPListSorter.SetSortColumn(ncEditSettings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753097969), 0));
        lvwFTPListSorter.SetSortOrder((SortOrder)ncEditSettings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753097954), 2));

        // The wait cursor stays on until the Shown handler finishes the first listing or fails to
        // connect.
        Application.UseWaitCursor = true;
        this.UseWaitCursor = true;
    }

    public string[] GetSelectedPaths()
    {
        // Returns the field itself, not a copy.
        return fetchedFileList;
    }

    public void SetSelectedPaths(string[] value)
    {
        fetchedFileList = value;
    }

    public string GetCurrentPath()
    {
        return currentFtpPath;
    }

    public void SetCurrentPath(string value)
    {
        currentFtpPath = value;
    }

    private string fileFilter = String.Empty;

    public string GetFilter()
    {
        return fileFilter;
    }

    public void SetFilter(string value)
    {
        fileFilter = value;
    }

    //This sets the FileDialog's action
    //and configures the form accordingly
    //such as buttons
    public DialogResult ShowBrowser(IWin32Window parent, BrowseMode ActionType)
    {
        // Stored before ShowDialog because the Shown handler reads actionType to choose panels,
        // title and icon.
        actionType = ActionType;
        return ShowDialog(parent);
    }
    #endregion

    /// <summary>
    /// Returns whether the param can be parsed to long.
    /// </summary>
    public static bool IsNumeric(string argNumber)
    {
        long ParsedLong;
        // Uses the current culture: "-42" gives true; "3.5", an empty string and null give false.
        return long.TryParse(argNumber, out ParsedLong);
    }

    private void frmFTPList_Shown(object sender, EventArgs e)
    {
        // This worker shows the loading label
        // until the first listing is done..
        bw.RunWorkerAsync();

        // Defaults when a key is missing: connection mode 0, TCP port 3873, baud rate 9600.
        string DeviceHost;
        string SerialPortName;
        int TcpPort;
        int BaudRate;

        //title and icon changes
        switch (actionType)
        {
            // Download mode shows only the download panel, with its button disabled until an item
            // is selected. Upload mode shows the Open and new-folder panels instead.
            case BrowseMode.DownloadFtpFile:
                pnlDownload.Visible = true;
                panel4.Visible = false;
                pNew.Visible = false;
                btnDownload.Enabled = false;
                Text = cLang.GetText(StringResources.GetResourceString(-753097938));
                label6.Text = cLang.GetText(StringResources.GetResourceString(-753097931));
                Icon = ImageResources.LoadIcon03();
                break;
            case BrowseMode.UploadToFtp:
                pnlDownload.Visible = false;
                pNew.Visible = true;
                panel4.Visible = true;
                btnOpen_.Enabled = true;
                Text = cLang.GetText(StringResources.GetResourceString(-753097843));
                label6.Text = cLang.GetText(StringResources.GetResourceString(-753097839));
                Icon = ImageResources.LoadIcon05();
                break;
        }

        //Load datasource here.
        lastAddress = sourceSettings.ReadString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753095005), StringResources.GetResourceString(-753094989));
        DeviceHost = sourceSettings.ReadString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753094965), StringResources.GetResourceString(-753094949));
        SerialPortName = sourceSettings.ReadString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753094901), StringResources.GetResourceString(-753094884));
        int ConnectionMode = sourceSettings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753094917), 0);
        TcpPort = sourceSettings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753094933), 3873);
        BaudRate = sourceSettings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753094871), 9600);

        // Mode 0 selects TCP; any other value selects the serial port.
        if (ConnectionMode == 0)
            cFTP = new DeviceLink(DeviceLink.ConnectionKind.Tcp);
        else
            cFTP = new DeviceLink(DeviceLink.ConnectionKind.Serial);

        // All three icons come from one source file, at indices 3 (folder), 4 (file) and 9
        // (computer).
        icoFolder = AppPaths.ExtractIcon(StringResources.GetResourceString(-753097758), 3, false);
        icoFile = AppPaths.ExtractIcon(StringResources.GetResourceString(-753097758), 4, false);
        icoComputer = AppPaths.ExtractIcon(StringResources.GetResourceString(-753097758), 9, false);

        //get bitmap from the icon
        icoFolderImage = icoFolder.ToBitmap();
        // Draws an overlay bitmap at offset (4, 2) onto the folder bitmap.
        Graphics g = Graphics.FromImage(icoFolderImage);
        g.DrawImage(ImageResources.LoadBitmap078(), 4, 2);

        // Removes the designer's placeholder node. DoEvents lets the form repaint before the
        // blocking connect call.
        treeFtp.Nodes.Clear();
        isLoading = true;
        Application.DoEvents();

        if (ConnectionMode == 0)
        {
            // On a failed connect, the wait cursors are cleared before the error box, and the
            // dialog ends with Abort before any root node exists. cFTP is already set, so
            // FormClosing still calls Disconnect.
            if (cFTP.ConnectTcp(DeviceHost, TcpPort) == false)
            {
                Application.UseWaitCursor = false;
                this.UseWaitCursor = false;
                MessageBox.Show(cLang.GetText(StringResources.GetResourceString(-753094851)) + StringResources.GetResourceString(-753094808) + cFTP.lastError, cLang.GetText(StringResources.GetResourceString(-753094813)), MessageBoxButtons.OK, MessageBoxIcon.Error);
                DialogResult = DialogResult.Abort;
                Close();
                return;
            }
        }
        else if (cFTP.OpenSerialPort(SerialPortName, BaudRate) == false)
        {
            Application.UseWaitCursor = false;
            this.UseWaitCursor = false;
            MessageBox.Show(cLang.GetText(StringResources.GetResourceString(-753094851)) + StringResources.GetResourceString(-753094808) + cFTP.lastError, cLang.GetText(StringResources.GetResourceString(-753094813)), MessageBoxButtons.OK, MessageBoxIcon.Error);
            DialogResult = DialogResult.Abort;
            Close();
            return;
        }

        //insert root
        baseNode = new DevComponents.AdvTree.Node(Path.GetFileNameWithoutExtension(sourceSettings.Path));
        baseNode.Image = icoComputer.ToBitmap();
        // This Tag only satisfies ftpGetThis's Tag read; for the root, ftpGetThis replaces both
        // path parts with empty strings.
        baseNode.Tag = StringResources.GetResourceString(-753094989);
        treeFtp.Nodes.Add(baseNode);
        baseNode.ExpandAll();
        treeFtp.SelectedNode = baseNode;

        //Dispatch path!
        ftpGetThis(baseNode, string.Empty);

        // The cursors are reset only after the first listing; clearing isLoading then lets the
        // worker hide lblReady.
        Application.UseWaitCursor = false;
        this.UseWaitCursor = false;

        isLoading = false;
    }

    /// <summary>
    /// Fills lvwFtp from raw lines. An empty tag or the first resource tag means '|'-separated
    /// fields in the order name, date, attributes, size, last field. The second tag uses the order
    /// name, size, attributes, date, time, last field. Any other tag adds nothing. The list shows
    /// name, size, date, attributes, last field in both cases.
    /// </summary>
    private void ParseFileList(string[] list, DevComponents.AdvTree.Node lastnode, string blockBase, string currentBlock, string sPathTag)
    {
        if (sPathTag == StringResources.GetResourceString(-753097740) || sPathTag == String.Empty)
        {
            //display data
            foreach (string s in list)
            {
                // Skips null or empty lines and two marker lines, compared after trimming.
                if (string.IsNullOrEmpty(s) || s.Trim() == StringResources.GetResourceString(-753098751) || s.Trim() == StringResources.GetResourceString(-753098725))
                {
                    continue;
                }

                ListViewItem insert = null;
                // Each kept line must have at least five fields. For example, "PART1|d|RW|2048|u"
                // shows PART1, 2048, the date or fallback text, RW, u.
                string[] str = s.Split('|');

                insert = new ListViewItem(str[0].Trim());
                string dtm = string.Empty;


                try
                {
                    // The date is parsed with invariant culture against a resource format and
                    // shown in the current culture's default format; any parse failure shows a
                    // resource fallback text instead.
                    DateTime dt_dir = DateTime.ParseExact(str[1].Trim(), StringResources.GetResourceString(-753098719), DateTimeFormatInfo.InvariantInfo);
                    dtm = dt_dir.ToString();
                }
                catch (Exception)
                {
                    //Current format not suited
                    dtm = StringResources.GetResourceString(-753095291);
                }



                string size = str[3].Trim();
                string att = str[2].Trim();
                string whoa = str[4].Trim();

                insert.SubItems.Add(size);
                insert.SubItems.Add(dtm);
                insert.SubItems.Add(att);
                insert.SubItems.Add(whoa);

                lvwFtp.Items.Add(insert);
            }
        }
        else if (sPathTag == StringResources.GetResourceString(-753098678))
        {
            foreach (string item in list)
            {
                string item_ = string.Empty;
                if (string.IsNullOrEmpty(item) || item.Trim() == StringResources.GetResourceString(-753098725))
                {
                    continue;
                }
                // Only the first character is dropped when the line starts with the marker.
                if (item.StartsWith(StringResources.GetResourceString(-753093596)))
                {
                    item_ = item.Substring(1);
                }
                else
                {
                    item_ = item;
                }
                ListViewItem insert = null;
                string s = item_;
                string[] stock;
                // Lines containing the marker split on '|', others on single spaces. Repeated
                // spaces yield empty fields and shift the indexes, so "A  10" splits into "A", "",
                // "10".
                if (s.Contains(StringResources.GetResourceString(-753093203)))
                {
                    stock = s.Split('|');
                }
                else
                {
                    stock = s.Split(' ');
                }
                insert = new ListViewItem(stock[0].Trim());
                string dtm = string.Empty;
                try
                {
                    // Fields 3 and 4 are joined with a resource separator and parsed as one
                    // date-time value.
                    dtm = DateTime.ParseExact(stock[3].Trim() + StringResources.GetResourceString(-753098681) + stock[4].Trim(), StringResources.GetResourceString(-753098658), DateTimeFormatInfo.InvariantInfo).ToString();
                }
                catch (Exception)
                {
                    //Current format not suited
                    dtm = StringResources.GetResourceString(-753095291);
                }

                // This layout needs at least six fields, since the last column reads index 5.
                string size = stock[1].Trim();
                string att = stock[2].Trim();
                string whoa = stock[5].Trim();

                insert.SubItems.Add(size);
                insert.SubItems.Add(dtm);
                insert.SubItems.Add(att);
                insert.SubItems.Add(whoa);

                lvwFtp.Items.Add(insert);

            }
        }
    }
    /// <summary>
    /// Clears the node's children and the list, records the node's path in currentFtpPath and
    /// SelectedFtpNode, then lists the device's items. Returns false after closing the dialog with
    /// Abort when the query yields null; the callers ignore the result.
    /// </summary>
    private bool ftpGetThis(DevComponents.AdvTree.Node node, string sTag)
    {
        treeFtp.BeginUpdate();
        node.Nodes.Clear();


        lvwFtp.BeginUpdate();
        lvwFtp.Items.Clear();

        string key = node.Text;
        // Every node passed in must carry a Tag, since it is read with ToString.
        string pathR = node.Tag.ToString(); //Current remote machine path

        //Update graphics..

        //if clicked node is not root node: change the icon
        if (node != baseNode)
        {
            // Every non-root node gets the file icon when it is clicked.
            node.Image = icoFile.ToBitmap();
        }
        if (node == baseNode)
        {
            // For the root, both parts are empty, so currentFtpPath is empty. A node with Tag "P/"
            // and Text "SUB" gives "P/SUB".
            pathR = String.Empty;
            key = String.Empty;
        }

        currentFtpPath = pathR + key;
        SelectedFtpNode = node;
        string[] url = cFTP.QueryItems(String.Empty);
        // Null marks a failed query; the link's lastError text is appended to the message.
        if (url == null)
        {
            MessageBox.Show(cLang.GetText(StringResources.GetResourceString(-753094851)) + StringResources.GetResourceString(-753094808) + cFTP.lastError, cLang.GetText(StringResources.GetResourceString(-753094813)), MessageBoxButtons.OK, MessageBoxIcon.Error);
            DialogResult = DialogResult.Abort;
            Close();
            return false;
        }

        // An empty result leaves the list empty without calling ParseFileList.
        if (url != null && url.Length > 0)
        {
            ParseFileList(url, node, pathR, key, cFTP.resultValue);
        }

        //Update window ...
        treeFtp.EndUpdate();
        lvwFtp.EndUpdate();

        return true;

    }

    /// <summary>
    /// Tells if an string item is a directory
    /// </summary>
    private bool IsDirectory(string entry)
    {
        // Splits on '-' and, only if that gives fewer than two parts, on '/'; exactly three parts
        // means true. "01-05-24" and "01/05/24" give true, while "a-b" gives false without trying
        // '/'.
        string[] strS = entry.Split(new char[] { '-' });

        if (strS.Length < 2)
            //try another separator <at least for non-linux os>
            strS = entry.Split(new char[] { '/' });

        if (strS.Length == 3)
            return true;

        return false;
    }

    /// <summary>
    /// Custom sorting occurs here
    /// </summary>
    private void lvwFTPList_ColumnClick(object sender, ColumnClickEventArgs e)
    {
        // Report: Here lies used custom column sorting..
        if (e.Column == lvwFTPListSorter.GetSortColumn())
        {
            // Reverse the current sort direction for this column.
            if (lvwFTPListSorter.GetSortOrder() == SortOrder.Ascending)
            {
                lvwFTPListSorter.SetSortOrder(SortOrder.Descending);
            }
            else
            {
                lvwFTPListSorter.SetSortOrder(SortOrder.Ascending);
            }
        }
        else
        {
            // Clicking the current column flips the order; clicking a new column always starts
            // ascending.
            lvwFTPListSorter.SetSortColumn(e.Column);
            lvwFTPListSorter.SetSortOrder(SortOrder.Ascending);
        }

        lvwFTPListSorter.numericSort = desc;
        // The sorter is attached here, so sorting only begins with the first column click.
        lvwFtp.ListViewItemSorter = lvwFTPListSorter;
        lvwFtp.Sort();
    }

    private void lvwFtp_SelectedIndexChanged(object sender, EventArgs e)
    {
        // In download mode the button follows the selection: enabled with one or more selected
        // items, disabled with none.
        if (actionType == BrowseMode.DownloadFtpFile)
        {
            if (lvwFtp.SelectedIndices != null && lvwFtp.SelectedIndices.Count > 0)
            {
                btnDownload.Enabled = true;
                return;
            }
            btnDownload.Enabled = false;
            return;
        }
        if (actionType == BrowseMode.UploadToFtp)
        {
            // In upload mode items are deselected at once, so the list only displays the folder
            // contents.
            foreach (ListViewItem item in lvwFtp.SelectedItems)
            {
                item.Selected = false;
            }
        }
    }

    private void lvwFtp_MouseClick(object sender, MouseEventArgs e)
    {
        // Only enables the button; disabling is left to SelectedIndexChanged.
        if (actionType == BrowseMode.DownloadFtpFile && lvwFtp.SelectedIndices != null && lvwFtp.SelectedIndices.Count > 0)
        {
            btnDownload.Enabled = true;
        }
    }

    private void treeFtp_NodeClick(object sender, TreeNodeMouseEventArgs e)
    {
        // The AppStarting cursor shows while ftpGetThis blocks on the device query.
        this.Cursor = Cursors.AppStarting;
        ftpGetThis(e.Node, string.Empty);
        e.Node.ExpandAll();
        lvwFtp.EndUpdate();
        this.Cursor = Cursors.Default;
    }

    private void btnOpen__Click(object sender, EventArgs e)
    {
        // Open returns OK without filling fetchedFileList; the caller reads the chosen folder
        // through GetCurrentPath.
        cFTP.Disconnect();

        DialogResult = DialogResult.OK;
        Close();
    }

    private void btns__Click(object sender, EventArgs e)
    {
        cFTP.Disconnect();
        List<string> ls = new List<string>();
        foreach (ListViewItem item in lvwFtp.SelectedItems)
        {
            // With currentFtpPath "P/SUB" and item "A1", the result is "P/SUB", the separator,
            // then "A1"; at the root it is the separator followed by "A1".
            ls.Add(currentFtpPath + StringResources.GetResourceString(-753094989) + item.Text);
        }
        SetSelectedPaths(ls.ToArray());
        DialogResult = DialogResult.OK;
        Close();        
    }

    private void btnDlgCancel_Click(object sender, EventArgs e)
    {
        DialogResult = DialogResult.Cancel;
        Close();
    }

    private void lvwFTPList_MouseDoubleClick(object sender, MouseEventArgs e)
    {
        // A double-click confirms like the Download button, but only in download mode and with a
        // selection.
        if (actionType == BrowseMode.DownloadFtpFile
            && (lvwFtp.SelectedItems != null && lvwFtp.SelectedItems.Count > 0))
        {
            btns__Click(sender, e);
        }
    }

    private void btnCreateFolder_Click(object sender, EventArgs e)
    {
        InputDialog frmMkDir = new InputDialog();
        if (string.IsNullOrEmpty(
            frmMkDir.Prompt(cLang.GetText(StringResources.GetResourceString(-753098631)),
            cLang.GetText(StringResources.GetResourceString(-753098624)),
            cLang.GetText(StringResources.GetResourceString(-753098607)),
            cLang.GetText(StringResources.GetResourceString(-753106222)))))
        {
            return;
        }
    }

    private void frmFTPList_FormClosing(object sender, FormClosingEventArgs e)
    {
        //Confirm: We're terminating!
        if (cFTP != null)
        {
            cFTP.Disconnect();
        }
    }

    private void setBtnCancelText(bool state)
    {
        // The worker thread calls this, so it marshals to the UI thread with Invoke, which blocks
        // until the label is updated.
        if (lblReady.InvokeRequired)
        {
            VisibilitySetter d = setBtnCancelText;
            Invoke(d, new object[] { state });
            return;
        }
        lblReady.Visible = state;
    }

    /// <summary>
    /// Shows the loading label while the first listing is running.
    /// </summary>
    private void bw_DoWork(object sender, DoWorkEventArgs e)
    {
        // Loops for as long as the form is visible. lblReady is docked Fill in the same panel as
        // the list and added before it, so when visible it covers the list.
        while (this.Visible && !isClosed)
        {
            if (isLoading)
            {
                setBtnCancelText(true);
            }
            else
            {
                setBtnCancelText(false);
            }
        }
    }

    protected override void Dispose(bool disposing)
    {
        if (disposing && components != null)
        {
            components.Dispose();
        }
        base.Dispose(disposing);
    }

    /// <summary>
    /// Layout: the list panel fills the space left by the top label and the bottom button bar;
    /// lblReady and lvwFtp share the area to the right of the tree.
    /// </summary>
    private void InitializeComponent()
    {
        this.pnlList = new System.Windows.Forms.Panel();
        this.lblReady = new System.Windows.Forms.Label();
        this.lvwFtp = new System.Windows.Forms.ListView();
        this.columnHeader1 = new System.Windows.Forms.ColumnHeader();
        this.columnHeader2 = new System.Windows.Forms.ColumnHeader();
        this.columnHeader3 = new System.Windows.Forms.ColumnHeader();
        this.columnHeader4 = new System.Windows.Forms.ColumnHeader();
        this.columnHeader5 = new System.Windows.Forms.ColumnHeader();
        this.treeFtp = new DevComponents.AdvTree.AdvTree();
        this.node1 = new DevComponents.AdvTree.Node();
        this.nodeConnector1 = new DevComponents.AdvTree.NodeConnector();
        this.elementStyle1 = new DevComponents.DotNetBar.ElementStyle();
        this.pnlButtons = new System.Windows.Forms.Panel();
        this.pNew = new System.Windows.Forms.Panel();
        this.btnCreateFolder = new DevComponents.DotNetBar.ButtonX();
        this.buttonX1 = new DevComponents.DotNetBar.ButtonX();
        this.panel3 = new System.Windows.Forms.Panel();
        this.buttonX2 = new DevComponents.DotNetBar.ButtonX();
        this.panel4 = new System.Windows.Forms.Panel();
        this.btnOpen_ = new DevComponents.DotNetBar.ButtonX();
        this.pnlDownload = new System.Windows.Forms.Panel();
        this.btnDownload = new DevComponents.DotNetBar.ButtonX();
        this.buttonX3 = new DevComponents.DotNetBar.ButtonX();
        this.pnlCancel = new System.Windows.Forms.Panel();
        this.btnDlgCancel = new DevComponents.DotNetBar.ButtonX();
        this.label6 = new System.Windows.Forms.Label();
        this.bw = new System.ComponentModel.BackgroundWorker();
        this.pnlList.SuspendLayout();
        ((System.ComponentModel.ISupportInitialize)(this.treeFtp)).BeginInit();
        this.pnlButtons.SuspendLayout();
        this.pNew.SuspendLayout();
        this.panel3.SuspendLayout();
        this.panel4.SuspendLayout();
        this.pnlDownload.SuspendLayout();
        this.pnlCancel.SuspendLayout();
        this.SuspendLayout();
        // 
        // pnlList
        // 
        this.pnlList.Controls.Add(this.lblReady);
        this.pnlList.Controls.Add(this.lvwFtp);
        this.pnlList.Controls.Add(this.treeFtp);
        this.pnlList.Dock = System.Windows.Forms.DockStyle.Fill;
        this.pnlList.Location = new System.Drawing.Point(10, 52);
        this.pnlList.Name = StringResources.GetResourceString(-753106763);
        this.pnlList.Size = new System.Drawing.Size(794, 405);
        this.pnlList.TabIndex = 13;
        // 
        // lblReady
        // 
        this.lblReady.Dock = System.Windows.Forms.DockStyle.Fill;
        this.lblReady.Font = new System.Drawing.Font(StringResources.GetResourceString(-753103371), 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
        this.lblReady.Location = new System.Drawing.Point(214, 0);
        this.lblReady.Name = StringResources.GetResourceString(-753098542);
        this.lblReady.Size = new System.Drawing.Size(580, 405);
        this.lblReady.TabIndex = 15;
        this.lblReady.Text = StringResources.GetResourceString(-753098527);
        this.lblReady.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
        // 
        // lvwFtp
        // 
        this.lvwFtp.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader1,
            this.columnHeader2,
            this.columnHeader3,
            this.columnHeader4,
            this.columnHeader5});
        this.lvwFtp.Dock = System.Windows.Forms.DockStyle.Fill;
        this.lvwFtp.FullRowSelect = true;
        this.lvwFtp.GridLines = true;
        this.lvwFtp.HideSelection = false;
        this.lvwFtp.Location = new System.Drawing.Point(214, 0);
        this.lvwFtp.Name = StringResources.GetResourceString(-753098496);
        this.lvwFtp.Size = new System.Drawing.Size(580, 405);
        this.lvwFtp.TabIndex = 14;
        this.lvwFtp.UseCompatibleStateImageBehavior = false;
        this.lvwFtp.View = System.Windows.Forms.View.Details;
        this.lvwFtp.ColumnClick += new System.Windows.Forms.ColumnClickEventHandler(this.lvwFTPList_ColumnClick);
        this.lvwFtp.SelectedIndexChanged += new System.EventHandler(this.lvwFtp_SelectedIndexChanged);
        this.lvwFtp.MouseClick += new System.Windows.Forms.MouseEventHandler(this.lvwFtp_MouseClick);
        this.lvwFtp.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.lvwFTPList_MouseDoubleClick);
        // 
        // columnHeader1
        // 
        this.columnHeader1.Text = StringResources.GetResourceString(-753098477);
        this.columnHeader1.Width = 96;
        // 
        // columnHeader2
        // 
        this.columnHeader2.Text = StringResources.GetResourceString(-753096017);
        this.columnHeader2.Width = 172;
        // 
        // columnHeader3
        // 
        this.columnHeader3.Text = StringResources.GetResourceString(-753098450);
        this.columnHeader3.Width = 100;
        // 
        // columnHeader4
        // 
        this.columnHeader4.Text = StringResources.GetResourceString(-753098446);
        this.columnHeader4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
        this.columnHeader4.Width = 68;
        // 
        // columnHeader5
        // 
        this.columnHeader5.Text = StringResources.GetResourceString(-753098432);
        // 
        // treeFtp
        // 
        this.treeFtp.AccessibleRole = System.Windows.Forms.AccessibleRole.Outline;
        this.treeFtp.BackColor = System.Drawing.SystemColors.Window;
        this.treeFtp.BackgroundStyle.Class = StringResources.GetResourceString(-753098415);
        this.treeFtp.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        this.treeFtp.Dock = System.Windows.Forms.DockStyle.Left;
        this.treeFtp.Font = new System.Drawing.Font(StringResources.GetResourceString(-753091790), 9.75F);
        this.treeFtp.LicenseKey = StringResources.GetResourceString(-753098395);
        this.treeFtp.Location = new System.Drawing.Point(0, 0);
        this.treeFtp.Name = StringResources.GetResourceString(-753098338);
        this.treeFtp.Nodes.AddRange(new DevComponents.AdvTree.Node[] {
            this.node1});
        this.treeFtp.NodesConnector = this.nodeConnector1;
        this.treeFtp.NodeStyle = this.elementStyle1;
        this.treeFtp.PathSeparator = StringResources.GetResourceString(-753098321);
        this.treeFtp.Size = new System.Drawing.Size(214, 405);
        this.treeFtp.Styles.Add(this.elementStyle1);
        this.treeFtp.TabIndex = 13;
        this.treeFtp.Text = StringResources.GetResourceString(-753098338);
        this.treeFtp.NodeClick += new DevComponents.AdvTree.TreeNodeMouseEventHandler(this.treeFtp_NodeClick);
        // 
        // node1
        // 
        this.node1.Expanded = true;
        this.node1.Name = StringResources.GetResourceString(-753098329);
        this.node1.Text = StringResources.GetResourceString(-753094989);
        // 
        // nodeConnector1
        // 
        this.nodeConnector1.LineColor = System.Drawing.SystemColors.ControlText;
        // 
        // elementStyle1
        // 
        this.elementStyle1.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        this.elementStyle1.Name = StringResources.GetResourceString(-753098316);
        this.elementStyle1.TextColor = System.Drawing.SystemColors.ControlText;
        // 
        // pnlButtons
        // 
        this.pnlButtons.Controls.Add(this.pNew);
        this.pnlButtons.Controls.Add(this.panel3);
        this.pnlButtons.Controls.Add(this.panel4);
        this.pnlButtons.Controls.Add(this.pnlDownload);
        this.pnlButtons.Controls.Add(this.pnlCancel);
        this.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom;
        this.pnlButtons.Location = new System.Drawing.Point(10, 457);
        this.pnlButtons.Name = StringResources.GetResourceString(-753106752);
        this.pnlButtons.Size = new System.Drawing.Size(794, 42);
        this.pnlButtons.TabIndex = 14;
        // 
        // pNew
        // 
        this.pNew.Controls.Add(this.btnCreateFolder);
        this.pNew.Controls.Add(this.buttonX1);
        this.pNew.Dock = System.Windows.Forms.DockStyle.Left;
        this.pNew.Location = new System.Drawing.Point(0, 0);
        this.pNew.Name = StringResources.GetResourceString(-753098280);
        this.pNew.Padding = new System.Windows.Forms.Padding(5);
        this.pNew.Size = new System.Drawing.Size(123, 42);
        this.pNew.TabIndex = 10;
        // 
        // btnCreateFolder
        // 
        this.btnCreateFolder.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
        this.btnCreateFolder.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
        this.btnCreateFolder.Dock = System.Windows.Forms.DockStyle.Fill;
        this.btnCreateFolder.Image = ImageResources.LoadBitmap001();
        this.btnCreateFolder.Location = new System.Drawing.Point(5, 5);
        this.btnCreateFolder.Name = StringResources.GetResourceString(-753098259);
        this.btnCreateFolder.Size = new System.Drawing.Size(113, 32);
        this.btnCreateFolder.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
        this.btnCreateFolder.TabIndex = 2;
        this.btnCreateFolder.Text = StringResources.GetResourceString(-753098253);
        this.btnCreateFolder.Visible = false;
        this.btnCreateFolder.Click += new System.EventHandler(this.btnCreateFolder_Click);
        // 
        // buttonX1
        // 
        this.buttonX1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
        this.buttonX1.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
        this.buttonX1.Location = new System.Drawing.Point(5, 10);
        this.buttonX1.Name = StringResources.GetResourceString(-753097214);
        this.buttonX1.Size = new System.Drawing.Size(75, 23);
        this.buttonX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
        this.buttonX1.TabIndex = 0;
        this.buttonX1.Text = StringResources.GetResourceString(-753097200);
        // 
        // panel3
        // 
        this.panel3.Controls.Add(this.buttonX2);
        this.panel3.Dock = System.Windows.Forms.DockStyle.Right;
        this.panel3.Location = new System.Drawing.Point(348, 0);
        this.panel3.Name = StringResources.GetResourceString(-753106546);
        this.panel3.Padding = new System.Windows.Forms.Padding(5);
        this.panel3.Size = new System.Drawing.Size(116, 42);
        this.panel3.TabIndex = 8;
        // 
        // buttonX2
        // 
        this.buttonX2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
        this.buttonX2.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
        this.buttonX2.Dock = System.Windows.Forms.DockStyle.Fill;
        this.buttonX2.Location = new System.Drawing.Point(5, 5);
        this.buttonX2.Name = StringResources.GetResourceString(-753097172);
        this.buttonX2.Size = new System.Drawing.Size(106, 32);
        this.buttonX2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
        this.buttonX2.TabIndex = 2;
        this.buttonX2.Text = StringResources.GetResourceString(-753097168);
        this.buttonX2.Visible = false;
        // 
        // panel4
        // 
        this.panel4.Controls.Add(this.btnOpen_);
        this.panel4.Dock = System.Windows.Forms.DockStyle.Right;
        this.panel4.Location = new System.Drawing.Point(464, 0);
        this.panel4.Name = StringResources.GetResourceString(-753097125);
        this.panel4.Padding = new System.Windows.Forms.Padding(5);
        this.panel4.Size = new System.Drawing.Size(110, 42);
        this.panel4.TabIndex = 9;
        // 
        // btnOpen_
        // 
        this.btnOpen_.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
        this.btnOpen_.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
        this.btnOpen_.Dock = System.Windows.Forms.DockStyle.Fill;
        this.btnOpen_.Image = ImageResources.LoadBitmap114();
        this.btnOpen_.Location = new System.Drawing.Point(5, 5);
        this.btnOpen_.Name = StringResources.GetResourceString(-753095190);
        this.btnOpen_.Size = new System.Drawing.Size(100, 32);
        this.btnOpen_.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
        this.btnOpen_.TabIndex = 2;
        this.btnOpen_.Text = StringResources.GetResourceString(-753097111);
        this.btnOpen_.Click += new System.EventHandler(this.btnOpen__Click);
        // 
        // pnlDownload
        // 
        this.pnlDownload.Controls.Add(this.btnDownload);
        this.pnlDownload.Controls.Add(this.buttonX3);
        this.pnlDownload.Dock = System.Windows.Forms.DockStyle.Right;
        this.pnlDownload.Location = new System.Drawing.Point(574, 0);
        this.pnlDownload.Name = StringResources.GetResourceString(-753097095);
        this.pnlDownload.Padding = new System.Windows.Forms.Padding(5);
        this.pnlDownload.Size = new System.Drawing.Size(110, 42);
        this.pnlDownload.TabIndex = 7;
        // 
        // btnDownload
        // 
        this.btnDownload.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
        this.btnDownload.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
        this.btnDownload.Dock = System.Windows.Forms.DockStyle.Fill;
        this.btnDownload.Image = ImageResources.LoadBitmap036();
        this.btnDownload.Location = new System.Drawing.Point(5, 5);
        this.btnDownload.Name = StringResources.GetResourceString(-753097100);
        this.btnDownload.Size = new System.Drawing.Size(100, 32);
        this.btnDownload.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
        this.btnDownload.TabIndex = 2;
        this.btnDownload.Text = StringResources.GetResourceString(-753097081);
        this.btnDownload.Click += new System.EventHandler(this.btns__Click);
        // 
        // buttonX3
        // 
        this.buttonX3.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
        this.buttonX3.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
        this.buttonX3.Location = new System.Drawing.Point(5, 10);
        this.buttonX3.Name = StringResources.GetResourceString(-753103012);
        this.buttonX3.Size = new System.Drawing.Size(75, 23);
        this.buttonX3.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
        this.buttonX3.TabIndex = 0;
        this.buttonX3.Text = StringResources.GetResourceString(-753097200);
        // 
        // pnlCancel
        // 
        this.pnlCancel.BackColor = System.Drawing.Color.Transparent;
        this.pnlCancel.Controls.Add(this.btnDlgCancel);
        this.pnlCancel.Dock = System.Windows.Forms.DockStyle.Right;
        this.pnlCancel.Location = new System.Drawing.Point(684, 0);
        this.pnlCancel.Name = StringResources.GetResourceString(-753097069);
        this.pnlCancel.Padding = new System.Windows.Forms.Padding(5);
        this.pnlCancel.Size = new System.Drawing.Size(110, 42);
        this.pnlCancel.TabIndex = 6;
        // 
        // btnDlgCancel
        // 
        this.btnDlgCancel.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
        this.btnDlgCancel.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
        this.btnDlgCancel.Dock = System.Windows.Forms.DockStyle.Fill;
        this.btnDlgCancel.Location = new System.Drawing.Point(5, 5);
        this.btnDlgCancel.Name = StringResources.GetResourceString(-753103001);
        this.btnDlgCancel.Size = new System.Drawing.Size(100, 32);
        this.btnDlgCancel.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
        this.btnDlgCancel.TabIndex = 0;
        this.btnDlgCancel.Text = StringResources.GetResourceString(-753102985);
        this.btnDlgCancel.Click += new System.EventHandler(this.btnDlgCancel_Click);
        // 
        // label6
        // 
        this.label6.Dock = System.Windows.Forms.DockStyle.Top;
        this.label6.Location = new System.Drawing.Point(10, 10);
        this.label6.Name = StringResources.GetResourceString(-753095103);
        this.label6.Size = new System.Drawing.Size(794, 42);
        this.label6.TabIndex = 15;
        this.label6.Text = StringResources.GetResourceString(-753097042);
        // 
        // bw
        // 
        this.bw.DoWork += new System.ComponentModel.DoWorkEventHandler(this.bw_DoWork);
        // 
        // FileBrowserForm2
        // 
        this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
        this.ClientSize = new System.Drawing.Size(814, 509);
        this.Controls.Add(this.pnlList);
        this.Controls.Add(this.pnlButtons);
        this.Controls.Add(this.label6);
        this.Name = StringResources.GetResourceString(-753097012);
        this.Padding = new System.Windows.Forms.Padding(10);
        this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
        this.Text = StringResources.GetResourceString(-753097003);
        this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmFTPList_FormClosing);
        this.Shown += new System.EventHandler(this.frmFTPList_Shown);
        this.pnlList.ResumeLayout(false);
        ((System.ComponentModel.ISupportInitialize)(this.treeFtp)).EndInit();
        this.pnlButtons.ResumeLayout(false);
        this.pNew.ResumeLayout(false);
        this.panel3.ResumeLayout(false);
        this.panel4.ResumeLayout(false);
        this.pnlDownload.ResumeLayout(false);
        this.pnlCancel.ResumeLayout(false);
        this.ResumeLayout(false);
    }

    /// <summary>
    /// From UI thread...
    /// </summary>
    private delegate void VisibilitySetter(bool val);
}
