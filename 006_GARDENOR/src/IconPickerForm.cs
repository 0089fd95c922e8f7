/*
 * Shows a dialog with a tree of directories read from an EntrySource, so the user can pick one and
 * confirm with OK. The constructor builds one root node. When the form is first shown, the root's
 * children are filled from the starting path. Each later click loads the clicked node's
 * subdirectories and sets the selection to the node's tag plus its text. Folder images come from
 * shell32 through ExtractIconEx.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using DevComponents.AdvTree;
using DevComponents.DotNetBar;

public sealed class IconPickerForm : Form
{
    /// <summary>
    /// Directory source shared by the shown and click handlers; each listing first moves it with
    /// ChangeDirectoryOrThrow, so its current directory is whatever was last opened.
    /// </summary>
    private EntrySource _parser;
    /// <summary>
    /// Returned by GetSelectedPath; null until a non-root node is clicked or SetSelectedPath is
    /// called.
    /// </summary>
    private string _selectedFile;
    private Node _rootNode;
    private Icon _folderIconLarge;
    private Icon _folderIconOpenLarge;
    private Icon _folderIconClosedLarge;
    private IContainer components;
    private Button btn_cancel;
    private Button btn_ok;
    private Panel panel_bottom;
    private Panel panel_main;
    private Panel panel_top;
    private AdvTree node_tree;
    private Node node1;
    private NodeConnector nodeConnector1;
    private ElementStyle elementStyle1;
    private Label lb_desc;

    [DllImport("shell32.dll", CharSet=CharSet.Auto)]
    private static extern uint ExtractIconEx(string lpszFile, int nIconIndex, IntPtr[] phiconLarge, IntPtr[] phiconSmall, uint nIcons);

    /// <summary>
    /// Prefix for every directory change; the four-argument constructor replaces it.
    /// </summary>
    private string _path = @"NC000";

    public IconPickerForm()
    {
        InitializeComponent();
    }

    public IconPickerForm(EntrySource lvParser, string path, string title, string desc)
    {
        InitializeComponent();

        Text = title;
        lb_desc.Text = desc;
        _path = path;
        _parser = lvParser;
        _folderIconLarge = ExtractIconFromFile(@"shell32.dll", 3, false);
        _folderIconOpenLarge = ExtractIconFromFile(@"shell32.dll", 4, false);
        _folderIconClosedLarge = ExtractIconFromFile(@"shell32.dll", 9, false);
        // Drops the designer's node so the root built here is the only top-level node.
        node_tree.Nodes.Clear();
        _rootNode = new Node(@"NC000");
        _rootNode.Image = _folderIconClosedLarge.ToBitmap();
        _rootNode.Tag = @"NC000";
        node_tree.Nodes.Add(_rootNode);
        _rootNode.ExpandAll();
    }

    public string GetSelectedPath()
    {
        return _selectedFile;
    }

    public void SetSelectedPath(string value)
    {
        _selectedFile = value;
    }

    private void file_selection_Shown(object sender, EventArgs e)
    {
        _parser.ChangeDirectoryOrThrow(_path);
        foreach (string rec in _parser.ListRecords())
        {
            string[] fields = rec.Split(';');
            // A record is a directory when its first ';' field is RT=D; the name is the third
            // field, so "RT=D;x;Docs" yields a node named Docs.
            if ((fields.Length > 0) &&
                ((fields[0].Split(new char[] {'='}))[0] == @"RT") &&
                ((fields[0].Split(new char[] {'='}))[1] == @"D"))
            {
                Node dir = new Node(fields[2].Trim());
                dir.Image = _folderIconLarge.ToBitmap();
                // First-level nodes carry the root's tag as their prefix, so clicking Docs selects
                // NC000Docs.
                dir.Tag = @"NC000";
                _rootNode.Nodes.Add(dir);
            }

        }
    }

    private void tree_nodes_NodeClick(object sender, TreeNodeMouseEventArgs e)
    {
        // The root's children are loaded when the form is shown, and its path is its tag alone.
        if (e.Node == _rootNode)
        {
            _selectedFile = e.Node.Tag.ToString();
            return;
        }
        // Each click rebuilds the children from a fresh listing, so clicking a node twice
        // refreshes it rather than duplicating entries.
        e.Node.Nodes.Clear();
        e.Node.Image = _folderIconOpenLarge.ToBitmap();
        string tag = e.Node.Tag.ToString();
        _selectedFile = (tag) + e.Node.Text;
        // The selection is set before this call, so it changes even if moving the source throws.
        _parser.ChangeDirectoryOrThrow((_path) + tag + e.Node.Text);
        foreach (string rec in _parser.ListRecords())
        {
            string[] fields = rec.Split(';');
            if ((fields.Length > 0) &&
                ((fields[0].Split(new char[] {'='}))[0] == @"RT") &&
                ((fields[0].Split(new char[] {'='}))[1] == @"D"))
            {
                Node dir = new Node(fields[2].Trim());
                // The verbatim literal appends two backslash characters, so a child of Docs named
                // Sub selects NC000Docs, two backslashes, then Sub.
                dir.Tag = (tag) + e.Node.Text + @"\\";
                dir.Image = _folderIconLarge.ToBitmap();
                e.Node.Nodes.Add(dir);
            }

        }
        e.Node.ExpandAll();
    }

    private void ok_click(object sender, EventArgs e)
    {
        // Cancel needs no handler; its DialogResult and the form's CancelButton close the dialog.
        DialogResult = DialogResult.OK;
        Close();
    }

    private void file_selection_load(object sender, EventArgs e)
    {
    }

    /// <summary>
    /// Extracts an icon from a file.
    /// </summary>
    /// <param name="iconPath">Filename containing icons.</param>
    /// <param name="iconIndex">Zero-based Index of icon to extract.</param>
    /// <param name="index">Swaps the large and small icon buffers.</param>
    /// <returns>Icon object.</returns>
    public static System.Drawing.Icon ExtractIconFromFile(string iconPath, int iconIndex, bool index)
    {
        uint iconCount = 0;
        System.IntPtr[] phiconLarge = new System.IntPtr[] {System.IntPtr.Zero};
        System.IntPtr[] phiconSmall = new System.IntPtr[] {System.IntPtr.Zero};

        try
        {
            // With true the large icon lands in phiconSmall, so this flag decides which size is
            // returned.
            if (index)
            {
            iconCount = ExtractIconEx(iconPath, iconIndex, phiconSmall, phiconLarge, 1);
            }
            else
            {
                iconCount = ExtractIconEx(iconPath, iconIndex, phiconLarge, phiconSmall, 1);
            }
            if ((iconCount > 0) && (phiconSmall[0] != System.IntPtr.Zero))
            {
                // The clone outlives the finally block, which destroys both extracted handles;
                // zero extracted icons gives null.
                return (Icon) System.Drawing.Icon.FromHandle(phiconSmall[0]).Clone();
            }else
                {
                    return null;
                }
        }
        catch (System.Exception e)
        {
            throw new System.ApplicationException(@"An error occurred when accessing an icon.", e);
        }
        finally
        {
            foreach (System.IntPtr ptr in phiconSmall)
            {
                if (ptr != System.IntPtr.Zero)
                {
                    DestroyIcon(ptr);
                }
            }
            foreach (System.IntPtr ptr2 in phiconLarge)
            {
                if (ptr2 != System.IntPtr.Zero)
                {
                    DestroyIcon(ptr2);
                }
            }
        }
    }

    protected override void Dispose(bool disposing)
    {
        if (disposing && (components != null))
        {
            components.Dispose();
        }
        base.Dispose(disposing);
    }

    private void InitializeComponent()
    {
        btn_cancel = new Button();
        btn_ok = new Button();
        panel_bottom = new Panel();
        panel_main = new Panel();
        node_tree = new AdvTree();
        node1 = new Node();
        nodeConnector1 = new NodeConnector();
        elementStyle1 = new ElementStyle();
        panel_top = new Panel();
        lb_desc = new Label();
        panel_bottom.SuspendLayout();
        panel_main.SuspendLayout();
        ((ISupportInitialize)node_tree).BeginInit();
        panel_top.SuspendLayout();
        SuspendLayout();
        //
        // btn_cancel
        //
        btn_cancel.DialogResult = DialogResult.Cancel;
        btn_cancel.Location = new Point(439, 14);
        btn_cancel.Name = @"btn_cancel";
        btn_cancel.Size = new Size(75, 23);
        btn_cancel.TabIndex = 1;
        btn_cancel.Text = @"Cancel";
        btn_cancel.UseVisualStyleBackColor = true;
        //
        // btn_ok
        //
        btn_ok.Location = new Point(358, 14);
        btn_ok.Name = @"btn_ok";
        btn_ok.Size = new Size(75, 23);
        btn_ok.TabIndex = 2;
        btn_ok.Text = @"OK";
        btn_ok.UseVisualStyleBackColor = true;
        btn_ok.Click += new EventHandler(ok_click);
        //
        // panel_bottom
        //
        panel_bottom.Controls.Add(btn_cancel);
        panel_bottom.Controls.Add(btn_ok);
        panel_bottom.Dock = DockStyle.Bottom;
        panel_bottom.Location = new Point(0, 427);
        panel_bottom.Name = @"panel_bottom";
        panel_bottom.Size = new Size(526, 54);
        panel_bottom.TabIndex = 3;
        //
        // panel_main
        //
        panel_main.Controls.Add(node_tree);
        panel_main.Controls.Add(panel_top);
        panel_main.Dock = DockStyle.Fill;
        panel_main.Location = new Point(0, 0);
        panel_main.Name = @"panel_main";
        panel_main.Padding = new Padding(10);
        panel_main.Size = new Size(526, 427);
        panel_main.TabIndex = 4;
        //
        // node_tree
        //
        node_tree.AccessibleRole = AccessibleRole.Outline;
        node_tree.BackColor = SystemColors.Window;
        node_tree.BackgroundStyle.Class = @"TreeBorderKey";
        node_tree.BackgroundStyle.CornerType = eCornerType.Square;
        node_tree.Dock = DockStyle.Fill;
        node_tree.Font = new Font(@"Microsoft Sans Serif", 9.75f);
        node_tree.LicenseKey = @"YOUR_DOTNETBAR_LICENSE_KEY";
        node_tree.Location = new Point(10, 82);
        node_tree.Name = @"node_tree";
        node_tree.Nodes.AddRange(new Node[] {node1});
        node_tree.NodesConnector = nodeConnector1;
        node_tree.NodeStyle = elementStyle1;
        node_tree.PathSeparator = @";";
        node_tree.Size = new Size(506, 335);
        node_tree.Styles.Add(elementStyle1);
        node_tree.TabIndex = 2;
        node_tree.Text = @"node_tree";
        node_tree.NodeClick += new TreeNodeMouseEventHandler(tree_nodes_NodeClick);
        //
        // node1
        //
        node1.Expanded = true;
        node1.Name = @"node1";
        node1.Text = @"NC000";
        //
        // nodeConnector1
        //
        nodeConnector1.LineColor = SystemColors.ControlText;
        //
        // elementStyle1
        //
        elementStyle1.CornerType = eCornerType.Square;
        elementStyle1.Name = @"elementStyle1";
        elementStyle1.TextColor = SystemColors.ControlText;
        //
        // panel_top
        //
        panel_top.Controls.Add(lb_desc);
        panel_top.Dock = DockStyle.Top;
        panel_top.Location = new Point(10, 10);
        panel_top.Name = @"panel_top";
        panel_top.Size = new Size(506, 72);
        panel_top.TabIndex = 1;
        //
        // lb_desc
        //
        lb_desc.Dock = DockStyle.Fill;
        lb_desc.Location = new Point(0, 0);
        lb_desc.Name = @"lb_desc";
        lb_desc.Size = new Size(506, 72);
        lb_desc.TabIndex = 0;
        lb_desc.Text = @"Description";
        //
        // IconPickerForm
        //
        AcceptButton = btn_ok;
        AutoScaleDimensions = new SizeF(6f, 13f);
        AutoScaleMode = AutoScaleMode.Font;
        CancelButton = btn_cancel;
        ClientSize = new Size(526, 481);
        Controls.Add(panel_main);
        Controls.Add(panel_bottom);
        Name = @"file_selection";
        StartPosition = FormStartPosition.CenterParent;
        Text = @"file_selection";
        Load += new EventHandler(file_selection_load);
        Shown += new EventHandler(file_selection_Shown);
        panel_bottom.ResumeLayout(false);
        panel_main.ResumeLayout(false);
        ((ISupportInitialize)node_tree).EndInit();
        panel_top.ResumeLayout(false);
        ResumeLayout(false);
    }

    /// <summary>
    /// Releases handles that ExtractIconEx filled; called only from ExtractIconFromFile's finally
    /// block.
    /// </summary>
    [DllImport("user32.dll", SetLastError=true)]
    private static extern int DestroyIcon(IntPtr hIcon);
}
