/*
 * A modal dialog for browsing a remote file system through a RemoteFileClient, with folders in a
 * tree on the left and files in a list on the right. ShowSelector stores the mode, and the Shown
 * handler then reads it to choose buttons and captions, connects with the settings in
 * documentSettings, and loads the first directory. Every node's Tag holds its remote path, and
 * currentPath and currentNode follow the last node clicked or loaded. After delete, rename or
 * new-folder actions, OnTreeNodeClick or LoadDirectory reloads the listing. The caller reads
 * GetCurrentPath in folder mode and GetSelectedItems in file mode.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Windows.Forms;
using DevComponents.AdvTree;
using ColumnHeader = System.Windows.Forms.ColumnHeader;

public sealed partial class PageSelectorForm : Form {
    /// <summary>SelectFolder picks the target of a send (MainForm names it Send); SelectFile picks files.</summary>
    public enum SelectorMode {
        SelectFolder,
        SelectFile,
        /// <summary>
        /// Send has the same value as SelectFolder, so no comparison can tell them apart, and
        /// OnFormShown handles both the same way.
        /// </summary>
        Send = SelectFolder
    }

    /// <summary>
    /// Remote path of the node last clicked or loaded, and the prefix for every path built from
    /// list rows.
    /// </summary>
    private string currentPath;

    private Node currentNode;

    /// <summary>
    /// Full remote paths in the form currentPath + "/" + name; the delete and rename handlers also
    /// overwrite this, not only Save.
    /// </summary>
    private string[] selectedItems;

    /// <summary>
    /// Starts as the top node built in OnFormShown, but OnTreeNodeClick can reassign it, and
    /// LoadDirectory never swaps the image of whichever node it holds.
    /// </summary>
    private Node rootNode;

    private Icon folderIcon;

    /// <summary>
    /// One bitmap with an overlay, shared by every folder child node that LoadDirectory creates.
    /// </summary>
    private Bitmap folderBitmap;

    private Icon openFolderIcon;

    private Icon rootIcon;

    private Icon otherIcon;

    /// <summary>
    /// Must be assigned before the dialog is shown, because OnFormShown reads IP_Address,
    /// Port_Number, Default_Path and Path from it.
    /// </summary>
    public GARDENOR.cSettings documentSettings;

    private GARDENOR.cSettings appSettings;

    private GARDENOR.cLanguage.CLanguage language;

    /// <summary>
    /// The sort order is read as an int and cast, so the default 2 is SortOrder.Descending.
    /// </summary>
    private ListViewItemComparer sorter;

    private bool numericSort;

    private SelectorMode mode;

    private RemoteFileClient client;

    private IContainer components;

    private Label lblTitle;

    private Panel panelClose;

    private DevComponents.DotNetBar.ButtonX btnCancel;

    private DevComponents.DotNetBar.ButtonX btnSave;

    private DevComponents.DotNetBar.ButtonX btnRefresh;

    private Panel panelSave;

    private DevComponents.DotNetBar.ButtonX btnOk;

    private Panel panelOk;

    private DevComponents.DotNetBar.ButtonX btnConvert;

    private Panel panelConvert;

    private DevComponents.DotNetBar.ButtonX btnNewFolder;

    private Panel panelButtons;

    private Panel panelNewFolder;

    private DevComponents.DotNetBar.ButtonX btnRefresh2;

    private DevComponents.DotNetBar.ElementStyle nodeStyle;

    private NodeConnector nodeConnector;

    private Node nodeRoot;

    private AdvTree treeDir;

    private ColumnHeader colModified;

    private ColumnHeader colLength;

    private ColumnHeader colName;

    private ListView listFiles;

    private Panel panelList;

    private ColumnHeader colType;

    private ContextMenuStrip menuFileList;

    private ToolStripMenuItem menuFileDelete;

    private ToolStripMenuItem menuFileRename;

    private ContextMenuStrip menuDirList;

    private ToolStripMenuItem menuDirDelete;

    private ToolStripMenuItem menuDirRename;

    /// <summary>
    /// Overwritten from Default_Path each time the form is shown.
    /// </summary>
    private string defaultPath = "/";

    private string lastPath = string.Empty;

    /// <summary>
    /// Turns the application-wide wait cursor on, and it stays on until OnFormShown turns it off on
    /// either the failure path or the success path.
    /// </summary>
    public PageSelectorForm() {
        InitializeComponent();
        appSettings = new GARDENOR.cSettings(AppPaths.GetDataPath() + "\\ALDERIA_NET\\ALDERIA_NET.cfg");
        language = new GARDENOR.cLanguage.CLanguage();
        // The language file is Language\<name>.sslx under the startup folder, where name is the
        // MAIN/Language setting and defaults to english.
        language.LanguageFile = Application.StartupPath + "\\Language\\" + appSettings.ReadString("MAIN", "Language", "english") + ".sslx";
        language.Translate(this);
        sorter = new ListViewItemComparer();
        sorter.numericSort = numericSort;
        sorter.SetSortColumn(appSettings.ReadInteger("MAIN", "TBEX_Explorer_Column_SelectedIndex", 0));
        sorter.SetSortOrder((SortOrder) appSettings.ReadInteger("MAIN", "TBEX_Explorer_Column_SortOrder", 2));
        Application.UseWaitCursor = true;
        UseWaitCursor = true;
    }

    public string[] GetSelectedItems() {
        return selectedItems;
    }

    public void SetSelectedItems(string[] items) {
        selectedItems = items;
    }

    public string GetCurrentPath() {
        return currentPath;
    }

    public void SetCurrentPath(string path) {
        currentPath = path;
    }

    public string GetLastPath() {
        return lastPath;
    }

    public void SetLastPath(string path) {
        lastPath = path;
    }

    /// <summary>
    /// The mode must be set before ShowDialog, because the Shown handler reads it to set up the
    /// buttons.
    /// </summary>
    public DialogResult ShowSelector(IWin32Window owner, SelectorMode selectorMode) {
        mode = selectorMode;
        return ShowDialog(owner);
    }

    private RemoteFileClient CreateClient() {
        try {
            var str = documentSettings.ReadString("Settings", "IP_Address", "127.0.0.1");
            var port = documentSettings.ReadString("Settings", "Port_Number", "65535");
            return new RemoteFileClient(str, Convert.ToInt32(port));
        } catch {
        }

        return null;
    }

    private void OnFormShown(object sender, EventArgs e) {
        var selectorMode = mode;
        // Only SelectFile shows Save, which starts disabled until a row is selected; SelectFolder
        // shows OK, which is enabled at once.
        if (selectorMode != SelectorMode.SelectFolder) {
            if (selectorMode == SelectorMode.SelectFile) {
                panelSave.Visible = true;
                panelOk.Visible = false;
                panelNewFolder.Visible = true;
                btnSave.Enabled = false;
                Text = language.GetText("SS_INFO_TITLE");
                lblTitle.Text = language.GetText("SS_INFO");
                Icon = ImageResources.LoadIcon03();
            }
        } else {
            panelSave.Visible = false;
            panelOk.Visible = true;
            panelNewFolder.Visible = true;
            btnOk.Enabled = true;
            Text = language.GetText("SS_CHOOSE_FILE");
            lblTitle.Text = language.GetText("SS_CHOOSE_UPDATE");
            Icon = ImageResources.LoadIcon05();
        }

        defaultPath = documentSettings.ReadString("Settings", "Default_Path", "/");
        client = CreateClient();
        folderIcon = AppPaths.ExtractIcon("bin", 3, false);
        openFolderIcon = AppPaths.ExtractIcon("bin", 4, false);
        rootIcon = AppPaths.ExtractIcon("bin", 9, false);
        otherIcon = AppPaths.ExtractIcon("bin", 7, false);
        folderBitmap = folderIcon.ToBitmap();
        // Draws an overlay at offset (4,2) onto the copy of the folder icon, so folder nodes look
        // different from the plain icon.
        Graphics.FromImage(folderBitmap).DrawImage(ImageResources.LoadBitmap078(), 4, 2);
        treeDir.Nodes.Clear();
        // Short-circuit evaluation keeps ReconnectWithTimeout from being called on a null client,
        // and the status text is added only when a client exists.
        if (client == null || !client.ReconnectWithTimeout()) {
            Application.UseWaitCursor = false;
            UseWaitCursor = false;
            MessageBox.Show(language.GetText("SS_ERR_CONN") + "\n\n" + (client != null ? client.GetStatusMessage() : string.Empty), language.GetText("SS_ERR_TITLE"),
                MessageBoxButtons.OK, MessageBoxIcon.Hand);
            // Abort lets the caller tell a connection failure apart from a user Cancel.
            DialogResult = DialogResult.Abort;
            Close();
        } else {
            // The top node is labelled with the settings file's name without its extension, and
            // its Tag carries the default remote path.
            rootNode = new Node(Path.GetFileNameWithoutExtension(documentSettings.Path));
            rootNode.Image = rootIcon.ToBitmap();
            rootNode.Tag = defaultPath;
            treeDir.Nodes.Add(rootNode);
            rootNode.ExpandAll();
            treeDir.SelectedNode = rootNode;
            client.Login(defaultPath);
            currentPath = rootNode.Tag.ToString();
            currentNode = rootNode;
            LoadDirectory(rootNode);
            Application.UseWaitCursor = false;
            UseWaitCursor = false;
        }
    }

    /// <summary>
    /// Clears both views, logs in to the node's path, then sorts each entry by whether its
    /// Attributes contain "drw": those become child nodes and the rest become list rows. Child
    /// paths join with "/": Tag "/data" plus "logs" gives "/data/logs", and the default "/" plus
    /// "logs" gives "//logs". On a failed login it returns false with the node's children already
    /// cleared.
    /// </summary>
    private bool LoadDirectory(Node node) {
        treeDir.BeginUpdate();
        node.Nodes.Clear();
        listFiles.BeginUpdate();
        listFiles.Items.Clear();
        if (node != rootNode) {
            node.Image = openFolderIcon.ToBitmap();
        }

        // Each early return must call EndUpdate on both controls, because BeginUpdate was already
        // called on both.
        if (!client.Login(node.Tag.ToString())) {
            Cursor = Cursors.Default;
            MessageBox.Show(language.GetText("SS_ERR_RETR_DIR") + "\n\n" + client.GetStatusMessage(), language.GetText("SS_ERR_FILE_TITLE"),
                MessageBoxButtons.OK, MessageBoxIcon.Hand);
            treeDir.EndUpdate();
            listFiles.EndUpdate();
            return false;
        }

        var entries = client.ListFiles();
        listFiles.Items.Clear();
        foreach (var entry in entries) {
            if (entry.Attributes.Contains("drw")) {
                Node child = null;
                // "." and ".." are skipped so that the tree cannot hold nodes pointing back at the
                // same or the parent directory.
                if (!(entry.Name == ".") && !(entry.Name == "..")) {
                    child = new Node(entry.Name);
                    child.Tag = node.Tag + "/" + entry.Name;
                    child.Image = folderBitmap;
                    node.Nodes.Add(child);
                }
            } else {
                var item = new ListViewItem(entry.Name);
                item.SubItems.Add(entry.Size.ToString());
                item.SubItems.Add(entry.Modified.ToString());
                item.SubItems.Add(entry.Attributes.ToString());
                listFiles.Items.Add(item);
            }
        }

        treeDir.EndUpdate();
        listFiles.EndUpdate();
        return true;
    }

    /// <summary>
    /// Depth-first search whose StartsWith is a prefix test, so "/a" also matches "/ab".
    /// </summary>
    private bool ContainsPath(Node node, string path) {
        foreach (Node child in (CollectionBase) node.Nodes) {
            if (child.Tag.ToString().StartsWith(path)) {
                return true;
            }

            if (ContainsPath(child, path)) {
                return true;
            }
        }

        return false;
    }

    /// <summary>
    /// Collection form of the search; it recurses through the per-node overload above.
    /// </summary>
    private bool ContainsPath(NodeCollection nodes, string path) {
        foreach (Node child in (CollectionBase) nodes) {
            if (child.Tag.ToString().StartsWith(path)) {
                return true;
            }

            if (ContainsPath(child, path)) {
                return true;
            }
        }

        return false;
    }

    /// <summary>
    /// Also called with made-up event args by the delete and rename handlers, to reload currentNode
    /// after a change.
    /// </summary>
    private void OnTreeNodeClick(object sender, TreeNodeMouseEventArgs e) {
        Cursor = Cursors.AppStarting;
        currentPath = e.Node.Tag.ToString();
        currentNode = e.Node;
        // Both branches load the node; a path containing "/" also makes the node rootNode, so
        // LoadDirectory leaves its image unchanged from then on.
        if (e.Node.Tag.ToString().Contains("/")) {
            rootNode = e.Node;
            LoadDirectory(e.Node);
        } else {
            LoadDirectory(e.Node);
        }

        e.Node.ExpandAll();
        listFiles.EndUpdate();
        Cursor = Cursors.Default;
    }

    /// <summary>
    /// Closes the connection before returning the paths; for example, currentPath "/data" with a
    /// row "a.txt" gives "/data/a.txt".
    /// </summary>
    private void OnSaveClick(object sender, EventArgs e) {
        client.CloseConnection();
        var items = new List<string>();
        foreach (ListViewItem item in listFiles.SelectedItems) {
            items.Add(currentPath + "/" + item.Text);
        }

        SetSelectedItems(items.ToArray());
        DialogResult = DialogResult.OK;
        Close();
    }

    /// <summary>
    /// Folder mode returns nothing through selectedItems; the caller reads the chosen folder
    /// through GetCurrentPath.
    /// </summary>
    private void OnOkClick(object sender, EventArgs e) {
        client.CloseConnection();
        DialogResult = DialogResult.OK;
        Close();
    }

    /// <summary>
    /// Double-click confirms only in file mode, and only with at least one row selected.
    /// </summary>
    private void OnListDoubleClick(object sender, MouseEventArgs e) {
        if (mode == SelectorMode.SelectFile && listFiles.SelectedItems != null && listFiles.SelectedItems.Count > 0) {
            OnSaveClick(sender, e);
        }
    }

    /// <summary>
    /// Asks once per file: Cancel stops the rest, No skips that file, and Yes deletes it and
    /// reloads the list. The loop runs over the array built beforehand, so a reload does not
    /// disturb it.
    /// </summary>
    private void OnDeleteFileClick(object sender, EventArgs e) {
        var items = new List<string>();
        foreach (ListViewItem item in listFiles.SelectedItems) {
            items.Add(currentPath + "/" + item.Text);
        }

        SetSelectedItems(items.ToArray());
        if (GetSelectedItems().Length != 0) {
            foreach (var file in GetSelectedItems()) {
                var answer = MessageBox.Show(string.Format(language.GetText("SS_SURE_TO_DEL_FILE"), Path.GetFileName(file)),
                    language.GetText("MSG_TITLE_CONFIRM_DEL"), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation);
                if (answer == DialogResult.Cancel) {
                    return;
                }

                if (answer == DialogResult.Yes) {
                    if (!client.DeleteIfExists(file)) {
                        Cursor = Cursors.Default;
                        MessageBox.Show(language.GetText("SS_ERR_DEL_FILE") + "\n\n" + client.GetStatusMessage(),
                            language.GetText("SS_ERR_TITLE"), MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        treeDir.EndUpdate();
                        listFiles.EndUpdate();
                        return;
                    }

                    OnTreeNodeClick(treeDir, new TreeNodeMouseEventArgs(currentNode, MouseButtons.None, 0, 0, 0, 0));
                }
            }
        }
    }

    /// <summary>
    /// Runs only with exactly one selection; MoveFile receives the full source path and the bare
    /// new name. A null from Prompt means the dialog was dismissed, and an empty string is passed
    /// through.
    /// </summary>
    private void OnRenameFileClick(object sender, EventArgs e) {
        var items = new List<string>();
        foreach (ListViewItem item in listFiles.SelectedItems) {
            items.Add(currentPath + "/" + item.Text);
        }

        SetSelectedItems(items.ToArray());
        if (GetSelectedItems().Length == 1) {
            var file = GetSelectedItems()[0];
            var dialog = new InputDialog();
            var newName = dialog.Prompt(language.GetText("SS_INPUT_NEW_FILE_NAME"), language.GetText("FDLG_RENAME_TITLE_FOLDER"),
                language.GetText("SS_INPUT_NEW_FILE_NAME_INFO") + Path.GetFileName(file), Path.GetFileName(file));
            if (newName != null) {
                if (!client.MoveFile(file, newName)) {
                    Cursor = Cursors.Default;
                    MessageBox.Show(language.GetText("SS_ERR_DEL_FILE") + "\n\n" + client.GetStatusMessage(),
                        language.GetText("SS_ERR_TITLE"),
                        MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    treeDir.EndUpdate();
                    listFiles.EndUpdate();
                    return;
                }

                OnTreeNodeClick(treeDir, new TreeNodeMouseEventArgs(currentNode, MouseButtons.None, 0, 0, 0, 0));
            }
        }
    }

    /// <summary>
    /// Acts on currentPath, the last clicked node, not on the node under the mouse when the menu
    /// opened.
    /// </summary>
    private void OnDeleteFolderClick(object sender, EventArgs e) {
        if (!string.IsNullOrEmpty(currentPath)) {
            var answer = MessageBox.Show(string.Format(language.GetText("SS_SURE_TO_DEL_NODE"), Path.GetFileName(currentPath)),
                language.GetText("SS_DEL_FILE_TITLE"), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation);
            if (answer == DialogResult.Cancel) {
                return;
            }

            if (answer == DialogResult.Yes) {
                if (!client.EnsureRemoteFolder(currentPath)) {
                    Cursor = Cursors.Default;
                    MessageBox.Show(language.GetText("SS_ERR_DELETE_NODE") + "\n\n" + client.GetStatusMessage(),
                        language.GetText("SS_ERR_FILE_TITLE"), MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    treeDir.EndUpdate();
                    listFiles.EndUpdate();
                    return;
                }

                // After the folder call succeeds the parent node, or the node itself at the top of
                // the tree, is reloaded, because the current node's listing is no longer valid.
                OnTreeNodeClick(treeDir, new TreeNodeMouseEventArgs(currentNode.Parent ?? currentNode, MouseButtons.None, 0, 0, 0, 0));
            }
        }
    }

    /// <summary>
    /// Both items start disabled, and Delete is enabled only for a non-empty path whose Tag does
    /// not end in "/", "CON" or "COM1"; the root "/" therefore cannot be deleted. Rename stays
    /// disabled in every case.
    /// </summary>
    private void OnDirMenuOpening(object sender, CancelEventArgs e) {
        menuDirDelete.Enabled = false;
        menuDirRename.Enabled = false;
        if (string.IsNullOrEmpty(currentPath)) {
            return;
        }

        if (currentNode.Tag.ToString().EndsWith("/") || currentNode.Tag.ToString().EndsWith("CON") ||
            currentNode.Tag.ToString().EndsWith("COM1")) {
            return;
        }

        menuDirDelete.Enabled = true;
        menuDirRename.Enabled = false;
    }

    /// <summary>
    /// Disposes the container, which owns both context menus because they were created with it.
    /// </summary>
    protected override void Dispose(bool disposing) {
        if (disposing && components != null) {
            components.Dispose();
        }

        base.Dispose(disposing);
    }

    /// <summary>
    /// Wires the behaviour as well as the layout. New Folder logs in to currentPath, creates the
    /// folder and reloads currentNode. SelectedIndexChanged enables Save in file mode only while
    /// rows are selected. The file menu's Opening handler enables Rename only for a single
    /// selection, and disables both items for rows whose fourth column contains "drw". FormClosing
    /// closes any open connection, and Shown runs OnFormShown.
    /// </summary>
    private void InitializeComponent() {
        components = new Container();
        lblTitle = new Label();
        panelClose = new Panel();
        btnCancel = new DevComponents.DotNetBar.ButtonX();
        btnSave = new DevComponents.DotNetBar.ButtonX();
        btnRefresh = new DevComponents.DotNetBar.ButtonX();
        panelSave = new Panel();
        btnOk = new DevComponents.DotNetBar.ButtonX();
        panelOk = new Panel();
        btnConvert = new DevComponents.DotNetBar.ButtonX();
        panelConvert = new Panel();
        btnNewFolder = new DevComponents.DotNetBar.ButtonX();
        panelButtons = new Panel();
        panelNewFolder = new Panel();
        btnRefresh2 = new DevComponents.DotNetBar.ButtonX();
        nodeStyle = new DevComponents.DotNetBar.ElementStyle();
        nodeConnector = new NodeConnector();
        nodeRoot = new Node();
        treeDir = new AdvTree();
        colModified = new ColumnHeader();
        colLength = new ColumnHeader();
        colName = new ColumnHeader();
        listFiles = new ListView();
        colType = new ColumnHeader();
        panelList = new Panel();
        menuFileList = new ContextMenuStrip(components);
        menuFileDelete = new ToolStripMenuItem();
        menuFileRename = new ToolStripMenuItem();
        menuDirList = new ContextMenuStrip(components);
        menuDirDelete = new ToolStripMenuItem();
        menuDirRename = new ToolStripMenuItem();
        panelClose.SuspendLayout();
        panelSave.SuspendLayout();
        panelOk.SuspendLayout();
        panelConvert.SuspendLayout();
        panelButtons.SuspendLayout();
        panelNewFolder.SuspendLayout();
        ((ISupportInitialize) treeDir).BeginInit();
        panelList.SuspendLayout();
        menuFileList.SuspendLayout();
        menuDirList.SuspendLayout();
        SuspendLayout();
        lblTitle.Dock = DockStyle.Top;
        lblTitle.Location = new Point(10, 10);
        lblTitle.Name = "lit_title";
        lblTitle.Size = new Size(738, 42);
        lblTitle.TabIndex = 18;
        lblTitle.Text = "Please select the directory to copy the files";
        panelClose.BackColor = Color.Transparent;
        panelClose.Controls.Add(btnCancel);
        panelClose.Dock = DockStyle.Right;
        panelClose.Location = new Point(628, 0);
        panelClose.Name = "panel_close";
        panelClose.Padding = new Padding(5);
        panelClose.Size = new Size(110, 42);
        panelClose.TabIndex = 6;
        btnCancel.AccessibleRole = AccessibleRole.PushButton;
        btnCancel.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
        btnCancel.Dock = DockStyle.Fill;
        btnCancel.Location = new Point(5, 5);
        btnCancel.Name = "btn_cancel";
        btnCancel.Size = new Size(100, 32);
        btnCancel.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
        btnCancel.TabIndex = 0;
        btnCancel.Text = "Cancel";
        btnCancel.Click += (sender, e) => {
            DialogResult = DialogResult.Cancel;
            Close();
        };
        btnSave.AccessibleRole = AccessibleRole.PushButton;
        btnSave.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
        btnSave.Dock = DockStyle.Fill;
        btnSave.Image = ImageResources.LoadBitmap036();
        btnSave.Location = new Point(5, 5);
        btnSave.Name = "btn_save";
        btnSave.Size = new Size(100, 32);
        btnSave.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
        btnSave.TabIndex = 2;
        btnSave.Text = "Save";
        btnSave.Click += OnSaveClick;
        btnRefresh.AccessibleRole = AccessibleRole.PushButton;
        btnRefresh.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
        btnRefresh.Location = new Point(5, 10);
        btnRefresh.Name = "btn_refresh";
        btnRefresh.Size = new Size(75, 23);
        btnRefresh.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
        btnRefresh.TabIndex = 0;
        btnRefresh.Text = "Refresh";
        panelSave.Controls.Add(btnSave);
        panelSave.Controls.Add(btnRefresh);
        panelSave.Dock = DockStyle.Right;
        panelSave.Location = new Point(518, 0);
        panelSave.Name = "panel_save";
        panelSave.Padding = new Padding(5);
        panelSave.Size = new Size(110, 42);
        panelSave.TabIndex = 7;
        btnOk.AccessibleRole = AccessibleRole.PushButton;
        btnOk.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
        btnOk.Dock = DockStyle.Fill;
        btnOk.Image = ImageResources.LoadBitmap114();
        btnOk.Location = new Point(5, 5);
        btnOk.Name = "btn_ok";
        btnOk.Size = new Size(100, 32);
        btnOk.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
        btnOk.TabIndex = 2;
        btnOk.Text = "OK";
        btnOk.Click += OnOkClick;
        panelOk.Controls.Add(btnOk);
        panelOk.Dock = DockStyle.Right;
        panelOk.Location = new Point(408, 0);
        panelOk.Name = "panel_ok";
        panelOk.Padding = new Padding(5);
        panelOk.Size = new Size(110, 42);
        panelOk.TabIndex = 9;
        btnConvert.AccessibleRole = AccessibleRole.PushButton;
        btnConvert.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
        btnConvert.Dock = DockStyle.Fill;
        btnConvert.Location = new Point(5, 5);
        btnConvert.Name = "btn_convert";
        btnConvert.Size = new Size(106, 32);
        btnConvert.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
        btnConvert.TabIndex = 2;
        btnConvert.Text = "Convert";
        btnConvert.Visible = false;
        panelConvert.Controls.Add(btnConvert);
        panelConvert.Dock = DockStyle.Right;
        panelConvert.Location = new Point(292, 0);
        panelConvert.Name = "panel_convert";
        panelConvert.Padding = new Padding(5);
        panelConvert.Size = new Size(116, 42);
        panelConvert.TabIndex = 8;
        btnNewFolder.AccessibleRole = AccessibleRole.PushButton;
        btnNewFolder.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
        btnNewFolder.Dock = DockStyle.Fill;
        btnNewFolder.Image = ImageResources.LoadBitmap001();
        btnNewFolder.Location = new Point(5, 5);
        btnNewFolder.Name = "btn_new";
        btnNewFolder.Size = new Size(113, 32);
        btnNewFolder.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
        btnNewFolder.TabIndex = 2;
        btnNewFolder.Text = "New Folder";
        btnNewFolder.Click += (sender, e) => {
            var dialog = new InputDialog();
            var folderName = dialog.Prompt(language.GetText("SS_INPUT_FOLDER_NAME"), language.GetText("SS_INPUT_FOLDER_NAME_TITLE"),
                language.GetText("SS_INPUT_FOLDER_NAME_INFO"), language.GetText("MSG_BASE_FOLDER_NAME"));
            if (!string.IsNullOrEmpty(folderName)) {
                if (!client.Login(currentPath)) {
                    Cursor = Cursors.Default;
                    MessageBox.Show(language.GetText("SS_ERR_RETR_DIR") + "\n\n" + client.GetStatusMessage(),
                        language.GetText("SS_ERR_FILE_TITLE"), MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    treeDir.EndUpdate();
                    listFiles.EndUpdate();
                    return;
                }

                if (!client.CreateDirectory(folderName)) {
                    Cursor = Cursors.Default;
                    MessageBox.Show(language.GetText("SS_ERR_CREATE_FOLDER") + "\n\n" + client.GetStatusMessage(),
                        language.GetText("SS_ERR_FOLDER_TITLE"), MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    treeDir.EndUpdate();
                    listFiles.EndUpdate();
                    return;
                }

                LoadDirectory(currentNode);
            }
        };
        panelButtons.Controls.Add(panelNewFolder);
        panelButtons.Controls.Add(panelConvert);
        panelButtons.Controls.Add(panelOk);
        panelButtons.Controls.Add(panelSave);
        panelButtons.Controls.Add(panelClose);
        panelButtons.Dock = DockStyle.Bottom;
        panelButtons.Location = new Point(10, 391);
        panelButtons.Name = "panel_title";
        panelButtons.Size = new Size(738, 42);
        panelButtons.TabIndex = 17;
        panelNewFolder.Controls.Add(btnNewFolder);
        panelNewFolder.Controls.Add(btnRefresh2);
        panelNewFolder.Dock = DockStyle.Left;
        panelNewFolder.Location = new Point(0, 0);
        panelNewFolder.Name = "panel_new_folder";
        panelNewFolder.Padding = new Padding(5);
        panelNewFolder.Size = new Size(123, 42);
        panelNewFolder.TabIndex = 10;
        btnRefresh2.AccessibleRole = AccessibleRole.PushButton;
        btnRefresh2.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
        btnRefresh2.Location = new Point(5, 10);
        btnRefresh2.Name = "btn_refresh2";
        btnRefresh2.Size = new Size(75, 23);
        btnRefresh2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
        btnRefresh2.TabIndex = 0;
        btnRefresh2.Text = "Refresh";
        nodeStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        nodeStyle.Name = "Node";
        nodeStyle.TextColor = SystemColors.ControlText;
        nodeConnector.LineColor = SystemColors.ControlText;
        nodeRoot.Expanded = true;
        nodeRoot.Name = "nodeFullPC";
        nodeRoot.Text = "/";
        treeDir.AccessibleRole = AccessibleRole.Outline;
        treeDir.BackColor = SystemColors.Window;
        treeDir.BackgroundStyle.Class = "TreeBorderKey";
        treeDir.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        treeDir.ContextMenuStrip = menuDirList;
        treeDir.Dock = DockStyle.Left;
        treeDir.Font = new Font("黑体", 9.75f);
        treeDir.LicenseKey = "YOUR-ADVTREE-LICENSE-KEY";
        treeDir.Location = new Point(0, 0);
        treeDir.Name = "tree_dir";
        treeDir.Nodes.AddRange(new Node[] { nodeRoot });
        treeDir.NodesConnector = nodeConnector;
        treeDir.NodeStyle = nodeStyle;
        treeDir.PathSeparator = ";";
        treeDir.Size = new Size(214, 339);
        treeDir.Styles.Add(nodeStyle);
        treeDir.TabIndex = 13;
        treeDir.Text = "advTree1";
        treeDir.NodeClick += OnTreeNodeClick;
        colModified.Text = "Modified";
        colModified.TextAlign = HorizontalAlignment.Right;
        colModified.Width = 83;
        colLength.Text = "Length (KB)";
        colLength.Width = 100;
        colName.Text = "Name";
        colName.Width = 242;
        listFiles.Columns.AddRange(new ColumnHeader[] { colName, colLength, colModified, colType });
        listFiles.ContextMenuStrip = menuFileList;
        listFiles.Dock = DockStyle.Fill;
        listFiles.FullRowSelect = true;
        listFiles.GridLines = true;
        listFiles.HideSelection = false;
        listFiles.Location = new Point(214, 0);
        listFiles.Name = "list_file";
        listFiles.Size = new Size(524, 339);
        listFiles.TabIndex = 14;
        listFiles.UseCompatibleStateImageBehavior = false;
        listFiles.View = View.Details;
        listFiles.SelectedIndexChanged += (sender, e) => {
            if (mode == SelectorMode.SelectFile) {
                if (listFiles.SelectedIndices != null && listFiles.SelectedIndices.Count > 0) {
                    btnSave.Enabled = true;
                } else {
                    btnSave.Enabled = false;
                }
            }
        };
        listFiles.MouseClick += (sender, e) => {
            if (mode == SelectorMode.SelectFile && listFiles.SelectedIndices != null && listFiles.SelectedIndices.Count > 0) {
                btnSave.Enabled = true;
            }
        };
        listFiles.MouseDoubleClick += OnListDoubleClick;
        colType.Text = "Type";
        panelList.Controls.Add(listFiles);
        panelList.Controls.Add(treeDir);
        panelList.Dock = DockStyle.Fill;
        panelList.Location = new Point(10, 52);
        panelList.Name = "panel_list";
        panelList.Size = new Size(738, 339);
        panelList.TabIndex = 16;
        menuFileList.Items.AddRange(new ToolStripItem[] { menuFileDelete, menuFileRename });
        menuFileList.Name = "contextMenuStrip_FileList";
        menuFileList.Size = new Size(153, 70);
        menuFileList.Opening += (sender, e) => {
            if (listFiles.SelectedItems != null) {
                if (listFiles.SelectedIndices.Count > 0) {
                    menuFileDelete.Enabled = true;
                    if (listFiles.SelectedIndices.Count == 1) {
                        menuFileRename.Enabled = true;
                    } else {
                        menuFileRename.Enabled = false;
                    }

                    foreach (ListViewItem item in listFiles.SelectedItems) {
                        if (item.SubItems[3].Text.Contains("drw")) {
                            menuFileDelete.Enabled = false;
                        }

                        if (item.SubItems[3].Text.Contains("drw")) {
                            menuFileRename.Enabled = false;
                        }
                    }
                } else {
                    menuFileDelete.Enabled = false;
                    menuFileRename.Enabled = false;
                }
            } else {
                menuFileDelete.Enabled = false;
                menuFileRename.Enabled = false;
            }
        };
        menuFileDelete.Image = ImageResources.LoadBitmap032();
        menuFileDelete.Name = "解压到此目录ToolStripMenuItem";
        menuFileDelete.ShortcutKeys = Keys.Delete;
        menuFileDelete.Size = new Size(152, 22);
        menuFileDelete.Text = "Delete";
        menuFileDelete.Click += OnDeleteFileClick;
        menuFileRename.Image = ImageResources.LoadBitmap086();
        menuFileRename.Name = "重命名ToolStripMenuItem";
        menuFileRename.ShortcutKeys = Keys.F2;
        menuFileRename.Size = new Size(152, 22);
        menuFileRename.Text = "Rename";
        menuFileRename.Click += OnRenameFileClick;
        menuDirList.Items.AddRange(new ToolStripItem[] { menuDirDelete, menuDirRename });
        menuDirList.Name = "contextMenuStrip_DirList";
        menuDirList.Size = new Size(126, 48);
        menuDirList.Opening += OnDirMenuOpening;
        menuDirDelete.Image = ImageResources.LoadBitmap032();
        menuDirDelete.Name = "dirDeleteToolStripMenuItem";
        menuDirDelete.Size = new Size(152, 22);
        menuDirDelete.Text = "Delete";
        menuDirDelete.Click += OnDeleteFolderClick;
        menuDirRename.Image = ImageResources.LoadBitmap086();
        menuDirRename.Name = "dirRenameToolStripMenuItem";
        menuDirRename.Size = new Size(152, 22);
        menuDirRename.Text = "Rename";
        AutoScaleDimensions = new SizeF(6f, 13f);
        AutoScaleMode = AutoScaleMode.Font;
        ClientSize = new Size(758, 443);
        Controls.Add(panelList);
        Controls.Add(lblTitle);
        Controls.Add(panelButtons);
        Name = "frm_copyfile";
        Padding = new Padding(10);
        StartPosition = FormStartPosition.CenterParent;
        Text = "Select destination directory";
        FormClosing += (sender, e) => {
            if (client != null) {
                client.CloseConnection();
            }
        };
        Shown += OnFormShown;
        panelClose.ResumeLayout(false);
        panelSave.ResumeLayout(false);
        panelOk.ResumeLayout(false);
        panelConvert.ResumeLayout(false);
        panelButtons.ResumeLayout(false);
        panelNewFolder.ResumeLayout(false);
        ((ISupportInitialize) treeDir).EndInit();
        panelList.ResumeLayout(false);
        menuFileList.ResumeLayout(false);
        menuDirList.ResumeLayout(false);
        ResumeLayout(false);
    }
}
