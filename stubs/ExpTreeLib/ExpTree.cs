// Stand-in for ExpTreeLib (an Explorer-style folder tree), which can't be had here. A folder tree
// over the local file system built on a Windows Forms TreeView: a root item, folders loaded when a
// node is expanded, a selectable path and a selection event. Only the members the program calls.
using System;
using System.IO;
using System.Windows.Forms;

namespace ExpTreeLib
{
    /// <summary>A folder of the local file system.</summary>
    public class CShItem
    {
        private readonly string path;

        private CShItem(string path)
        {
            this.path = path;
        }

        public static CShItem GetCShItem(string path)
        {
            if (string.IsNullOrEmpty(path) || !Directory.Exists(path))
            {
                throw new DirectoryNotFoundException(path);
            }
            return new CShItem(System.IO.Path.GetFullPath(path));
        }

        public string Path
        {
            get { return path; }
        }

        public string DisplayName
        {
            get
            {
                string name = System.IO.Path.GetFileName(path.TrimEnd(System.IO.Path.DirectorySeparatorChar));
                return string.IsNullOrEmpty(name) ? path : name;
            }
        }

        public CShItem[] GetDirectories()
        {
            try
            {
                string[] dirs = Directory.GetDirectories(path);
                Array.Sort(dirs, StringComparer.OrdinalIgnoreCase);
                CShItem[] items = new CShItem[dirs.Length];
                for (int i = 0; i < dirs.Length; i++)
                {
                    items[i] = new CShItem(dirs[i]);
                }
                return items;
            }
            catch (Exception)
            {
                // A folder that can't be read shows no children.
                return new CShItem[0];
            }
        }

        public override string ToString()
        {
            return DisplayName;
        }
    }

    public delegate void ExpTreeNodeSelectedEventHandler(string SelPath, CShItem Item);

    /// <summary>A folder tree: set RootItem, then SelectPath to open the tree at a folder.</summary>
    public class ExpTree : UserControl
    {
        private const string Placeholder = "\0";
        private readonly TreeView tree = new TreeView();
        private CShItem rootItem;

        public event ExpTreeNodeSelectedEventHandler ExpTreeNodeSelected;

        public event MouseEventHandler TreeViewMouseUp;

        public ExpTree()
        {
            tree.Dock = DockStyle.Fill;
            tree.HideSelection = false;
            tree.BeforeExpand += OnBeforeExpand;
            tree.AfterSelect += OnAfterSelect;
            tree.MouseUp += (s, e) => TreeViewMouseUp?.Invoke(this, e);
            Controls.Add(tree);
        }

        public bool AllowDrag { get; set; }

        public bool ShowRootLines
        {
            get { return tree.ShowRootLines; }
            set { tree.ShowRootLines = value; }
        }

        public TreeView TreeView()
        {
            return tree;
        }

        public CShItem RootItem
        {
            get { return rootItem; }
            set
            {
                rootItem = value;
                RefreshTree(null);
            }
        }

        /// <summary>The selected tree node; a node that is not part of this tree is ignored.</summary>
        public TreeNode SelectedNode
        {
            get { return tree.SelectedNode; }
            set
            {
                if (value == null || value.TreeView == tree)
                {
                    tree.SelectedNode = value;
                }
            }
        }

        /// <summary>
        /// The path of the selected folder. Setting it opens the tree down to that folder; a path
        /// outside the root, or one that does not exist, leaves the selection as it is.
        /// </summary>
        public string SelectPath
        {
            get
            {
                CShItem item = tree.SelectedNode == null ? rootItem : tree.SelectedNode.Tag as CShItem;
                return item == null ? string.Empty : item.Path;
            }
            set
            {
                if (string.IsNullOrEmpty(value) || !Directory.Exists(value))
                {
                    return;
                }
                string full = Path.GetFullPath(value).TrimEnd(Path.DirectorySeparatorChar);
                if (rootItem == null)
                {
                    rootItem = CShItem.GetCShItem(Path.GetPathRoot(full));
                    RefreshTree(null);
                }
                if (tree.Nodes.Count == 0)
                {
                    return;
                }
                TreeNode node = tree.Nodes[0];
                string nodePath = ((CShItem)node.Tag).Path.TrimEnd(Path.DirectorySeparatorChar);
                if (!IsSameOrBelow(full, nodePath))
                {
                    return;
                }
                while (!string.Equals(nodePath, full, StringComparison.OrdinalIgnoreCase))
                {
                    node.Expand();
                    TreeNode next = null;
                    foreach (TreeNode child in node.Nodes)
                    {
                        CShItem item = child.Tag as CShItem;
                        if (item != null && IsSameOrBelow(full, item.Path))
                        {
                            next = child;
                            break;
                        }
                    }
                    if (next == null)
                    {
                        return;
                    }
                    node = next;
                    nodePath = ((CShItem)node.Tag).Path;
                }
                tree.SelectedNode = node;
            }
        }

        /// <summary>Reloads the whole tree from the root and keeps the selected path if it still exists.</summary>
        public void RefreshTree()
        {
            RefreshTree(null);
        }

        public void RefreshTree(CShItem item)
        {
            string selected = tree.SelectedNode == null ? null : SelectPath;
            tree.BeginUpdate();
            tree.Nodes.Clear();
            if (rootItem != null)
            {
                TreeNode root = CreateNode(rootItem);
                tree.Nodes.Add(root);
                root.Expand();
            }
            tree.EndUpdate();
            if (selected != null)
            {
                SelectPath = selected;
            }
        }

        private static bool IsSameOrBelow(string path, string folder)
        {
            folder = folder.TrimEnd(Path.DirectorySeparatorChar);
            return string.Equals(path, folder, StringComparison.OrdinalIgnoreCase)
                || path.StartsWith(folder + Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase)
                || (folder.Length == 0 && path.StartsWith(Path.DirectorySeparatorChar.ToString()));
        }

        private static TreeNode CreateNode(CShItem item)
        {
            TreeNode node = new TreeNode(item.DisplayName);
            node.Tag = item;
            // A placeholder child makes the node expandable; the folders are read on expansion.
            node.Nodes.Add(new TreeNode(Placeholder));
            return node;
        }

        private void OnBeforeExpand(object sender, TreeViewCancelEventArgs e)
        {
            if (e.Node.Nodes.Count == 1 && e.Node.Nodes[0].Text == Placeholder)
            {
                e.Node.Nodes.Clear();
                foreach (CShItem child in ((CShItem)e.Node.Tag).GetDirectories())
                {
                    e.Node.Nodes.Add(CreateNode(child));
                }
            }
        }

        private void OnAfterSelect(object sender, TreeViewEventArgs e)
        {
            CShItem item = e.Node == null ? null : e.Node.Tag as CShItem;
            if (item != null)
            {
                ExpTreeNodeSelected?.Invoke(item.Path, item);
            }
        }
    }
}
