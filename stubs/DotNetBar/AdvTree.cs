// Stand-in for the DevComponents AdvTree control (part of the DotNetBar library, not available
// here): a tree of nodes with cells under columns, shown with a WinForms TreeView whose node
// text is drawn cell by cell under a row of column headers.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevComponents.DotNetBar;

namespace DevComponents.AdvTree
{
    public delegate void TreeNodeMouseEventHandler(object sender, TreeNodeMouseEventArgs e);
    public delegate void AdvTreeCellEventHandler(object sender, AdvTreeCellEventArgs e);

    /// <summary>Data of a mouse action on a node.</summary>
    public class TreeNodeMouseEventArgs : EventArgs
    {
        public TreeNodeMouseEventArgs(Node node, MouseButtons button, int clicks, int delta, int x, int y) { Node = node; }
        public Node Node { get; }
    }

    /// <summary>Data of a cell event.</summary>
    public class AdvTreeCellEventArgs : EventArgs
    {
    }

    /// <summary>Draws the lines between nodes: stored only.</summary>
    public class NodeConnector : Component
    {
        public Color LineColor { get; set; }
    }

    /// <summary>A column width, in pixels.</summary>
    public class ColumnWidth
    {
        private readonly ColumnHeader owner;
        private int absolute = 100;
        internal ColumnWidth(ColumnHeader owner) { this.owner = owner; }
        public int Absolute
        {
            get { return absolute; }
            set { absolute = value; owner.Changed(); }
        }
    }

    /// <summary>A column of the tree: its header and width.</summary>
    public class ColumnHeader : Component
    {
        private string text = "";
        public ColumnHeader() { Width = new ColumnWidth(this); }
        public ColumnHeader(string text) : this() { this.text = text ?? ""; }
        internal AdvTree Tree { get; set; }
        public ColumnWidth Width { get; }
        public string Name { get; set; }
        public string Text
        {
            get { return text; }
            set { text = value ?? ""; Changed(); }
        }
        internal void Changed() { Tree?.OnColumnsChanged(); }
    }

    /// <summary>The columns of a tree.</summary>
    public class ColumnHeaderCollection : CollectionBase
    {
        private readonly AdvTree tree;
        internal ColumnHeaderCollection(AdvTree tree) { this.tree = tree; }
        public ColumnHeader this[int index] { get { return (ColumnHeader)List[index]; } }
        public int Add(ColumnHeader column) { return List.Add(column); }
        public void Insert(int index, ColumnHeader column) { List.Insert(index, column); }
        protected override void OnInsertComplete(int index, object value) { ((ColumnHeader)value).Tree = tree; tree.OnColumnsChanged(); }
    }

    /// <summary>A cell of a node; the first cell holds the node's own text.</summary>
    public class Cell : Component
    {
        private string text = "";
        public Cell() { }
        public Cell(string text) { this.text = text ?? ""; }
        internal Node Owner { get; set; }
        public string Text
        {
            get { return text; }
            set { text = value ?? ""; Owner?.OnCellChanged(this); }
        }
        public override string ToString() { return text; }
    }

    /// <summary>The cells of a node.</summary>
    public class CellCollection : CollectionBase
    {
        private readonly Node owner;
        internal CellCollection(Node owner) { this.owner = owner; }
        public Cell this[int index] { get { return (Cell)List[index]; } }
        public int Add(Cell cell) { return List.Add(cell); }
        protected override void OnInsertComplete(int index, object value) { ((Cell)value).Owner = owner; owner.OnCellChanged((Cell)value); }
    }

    /// <summary>The child nodes of a tree or a node.</summary>
    public class NodeCollection : CollectionBase
    {
        private readonly AdvTree tree;
        private readonly Node parent;

        internal NodeCollection(AdvTree tree) { this.tree = tree; }
        internal NodeCollection(Node parent) { this.parent = parent; }

        public Node this[int index] { get { return (Node)List[index]; } }
        public int Add(Node node) { return List.Add(node); }
        public void AddRange(Node[] nodes) { foreach (Node n in nodes) Add(n); }
        public Node[] ToArray() { return InnerList.Cast<Node>().ToArray(); }

        private TreeNodeCollection ViewNodes
        {
            get
            {
                if (tree != null) return tree.View.Nodes;
                if (parent != null && parent.View != null) return parent.View.Nodes;
                return null;
            }
        }

        protected override void OnInsertComplete(int index, object value)
        {
            Node node = (Node)value;
            node.ParentNode = parent;
            node.OwnerTree = tree ?? parent?.TreeControl;
            ViewNodes?.Insert(index, node.MakeView());
            if (node.OwnerTree != null && node.OwnerTree.PendingSelection == node) node.OwnerTree.SelectedNode = node;
        }

        protected override void OnClear()
        {
            foreach (Node node in InnerList) { node.ParentNode = null; node.OwnerTree = null; node.DropView(); }
            ViewNodes?.Clear();
        }
    }

    /// <summary>A node of the tree: text (its first cell), further cells, image, tag and child nodes.</summary>
    public class Node : Component
    {
        private bool expanded;
        private Image image;
        private int imageIndex = -1;

        public Node()
        {
            Cells = new CellCollection(this);
            Nodes = new NodeCollection(this);
            Cells.Add(new Cell());
        }

        public Node(string text) : this() { Cells[0].Text = text; }

        internal TreeNode View { get; private set; }
        internal Node ParentNode { get; set; }
        internal AdvTree OwnerTree { get; set; }

        /// <summary>The tree this node is shown in, through its parents.</summary>
        internal AdvTree TreeControl { get { return OwnerTree ?? ParentNode?.TreeControl; } }

        public CellCollection Cells { get; }
        public NodeCollection Nodes { get; }
        public Node Parent { get { return ParentNode; } }
        public object Tag { get; set; }
        public string Name { get; set; } = "";
        public ElementStyle Style { get; set; }

        public string Text
        {
            get { return Cells[0].Text; }
            set { Cells[0].Text = value; }
        }

        public Image Image
        {
            get { return image; }
            set { image = value; TreeControl?.ApplyImage(this); }
        }

        public int ImageIndex
        {
            get { return imageIndex; }
            set { imageIndex = value; TreeControl?.ApplyImage(this); }
        }

        public bool Expanded
        {
            get { return expanded; }
            set
            {
                expanded = value;
                if (View != null) { if (value) View.Expand(); else View.Collapse(); }
            }
        }

        /// <summary>Records an expand or collapse done in the view, without touching the view again.</summary>
        internal void SetExpandedFromView(bool value) { expanded = value; }

        public void ExpandAll()
        {
            Expanded = true;
            foreach (Node child in Nodes) child.ExpandAll();
        }

        public void EnsureVisible() { View?.EnsureVisible(); }

        internal void OnCellChanged(Cell cell)
        {
            if (View == null) return;
            if (cell == Cells[0]) View.Text = Text;
            View.TreeView?.Invalidate();
        }

        internal TreeNode MakeView()
        {
            View = new TreeNode(Text) { Tag = this, Name = Name };
            AdvTree tree = TreeControl;
            if (tree != null) tree.ApplyImage(this);
            foreach (Node child in Nodes) View.Nodes.Add(child.MakeView());
            if (expanded) View.Expand();
            return View;
        }

        internal void DropView()
        {
            if (View != null && View.TreeView != null) View.Remove();
            View = null;
        }

        public override string ToString() { return Text; }
    }

    /// <summary>A tree (or multi-column list) of nodes.</summary>
    public class AdvTree : Control, ISupportInitialize
    {
        private readonly TreeView view = new TreeView();
        private readonly HeaderBar header;
        private readonly ImageList nodeImages = new ImageList();
        private readonly Dictionary<Image, string> imageKeys = new Dictionary<Image, string>();
        private ImageList imageList;
        private Node lastSelected;
        private readonly List<Node> extraSelected = new List<Node>();

        public AdvTree()
        {
            Nodes = new NodeCollection(this);
            Columns = new ColumnHeaderCollection(this);
            SelectedNodes = new SelectedNodeCollection(this);
            header = new HeaderBar(this);
            view.Dock = DockStyle.Fill;
            view.HideSelection = false;
            view.FullRowSelect = true;
            view.DrawMode = TreeViewDrawMode.OwnerDrawText;
            view.DrawNode += OnDrawNode;
            view.AfterSelect += OnAfterSelect;
            view.NodeMouseClick += (s, e) => OnNodeMouse(e);
            view.AfterExpand += (s, e) => SetExpandedFlag(e.Node, true);
            view.AfterCollapse += (s, e) => SetExpandedFlag(e.Node, false);
            view.MouseDoubleClick += (s, e) => OnMouseDoubleClick(e);
            view.MouseClick += (s, e) => OnMouseClick(e);
            view.MouseDown += (s, e) => OnMouseDown(e);
            view.MouseUp += (s, e) => OnMouseUp(e);
            view.KeyDown += (s, e) => OnKeyDown(e);
            nodeImages.ColorDepth = ColorDepth.Depth32Bit;
            view.ImageList = nodeImages;
            header.Dock = DockStyle.Top;
            header.Visible = false;
            Controls.Add(view);
            Controls.Add(header);
        }

        public event TreeNodeMouseEventHandler NodeClick;
        public event AdvTreeCellEventHandler CellSelected;
        public event EventHandler SelectionChanged;

        internal TreeView View { get { return view; } }

        protected override void OnContextMenuStripChanged(EventArgs e)
        {
            view.ContextMenuStrip = ContextMenuStrip;
            base.OnContextMenuStripChanged(e);
        }

        public NodeCollection Nodes { get; }
        public ColumnHeaderCollection Columns { get; }
        public SelectedNodeCollection SelectedNodes { get; }
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public ElementStyle NodeStyle { get; set; }
        public List<ElementStyle> Styles { get; } = new List<ElementStyle>();
        public NodeConnector NodesConnector { get; set; }
        public string PathSeparator { get { return view.PathSeparator; } set { view.PathSeparator = value; } }
        public string LicenseKey { get; set; }

        /// <summary>With MultiSelect, a Ctrl+click adds a node to (or takes it from) the selected nodes.</summary>
        public bool MultiSelect { get; set; }

        /// <summary>Images addressed by the nodes' ImageIndex.</summary>
        public ImageList ImageList
        {
            get { return imageList; }
            set { imageList = value; foreach (Node n in AllNodes()) ApplyImage(n); }
        }

        /// <summary>A node selected before it was added to the tree: it is selected once added.</summary>
        internal Node PendingSelection { get; private set; }

        public Node SelectedNode
        {
            get { return view.SelectedNode?.Tag as Node; }
            set
            {
                PendingSelection = value != null && value.View == null ? value : null;
                extraSelected.Clear();
                view.SelectedNode = value?.View;
                if (value == null) UpdateSelection();
                view.Invalidate();
            }
        }

        /// <summary>The selected node followed by the other nodes selected with Ctrl+click.</summary>
        internal IEnumerable<Node> SelectedList()
        {
            Node main = SelectedNode;
            if (main != null) yield return main;
            foreach (Node n in extraSelected) if (n != main && n.View != null) yield return n;
        }

        public void BeginInit() { }
        public void EndInit() { }
        public void BeginUpdate() { view.BeginUpdate(); }
        public void EndUpdate() { view.EndUpdate(); }

        /// <summary>Every node, depth first.</summary>
        internal IEnumerable<Node> AllNodes()
        {
            Stack<Node> stack = new Stack<Node>(Nodes.ToArray().Reverse());
            while (stack.Count > 0)
            {
                Node n = stack.Pop();
                yield return n;
                foreach (Node c in n.Nodes.ToArray().Reverse()) stack.Push(c);
            }
        }

        internal void OnColumnsChanged()
        {
            header.Visible = Columns.Count > 0;
            header.Invalidate();
            view.Invalidate();
        }

        internal void ApplyImage(Node node)
        {
            if (node.View == null) return;
            Image img = node.Image;
            if (img == null && imageList != null && node.ImageIndex >= 0 && node.ImageIndex < imageList.Images.Count)
            {
                img = imageList.Images[node.ImageIndex];
            }
            string key = "";
            if (img != null && !imageKeys.TryGetValue(img, out key))
            {
                key = "i" + imageKeys.Count;
                imageKeys[img] = key;
                nodeImages.Images.Add(key, img);
            }
            node.View.ImageKey = key;
            node.View.SelectedImageKey = key;
        }

        private static void SetExpandedFlag(TreeNode tn, bool value)
        {
            Node node = tn?.Tag as Node;
            if (node == null) return;
            node.SetExpandedFromView(value);
        }

        private void OnAfterSelect(object sender, TreeViewEventArgs e)
        {
            UpdateSelection();
        }

        private void UpdateSelection()
        {
            Node node = SelectedNode;
            if (node == lastSelected) return;
            lastSelected = node;
            if (node != null) CellSelected?.Invoke(this, new AdvTreeCellEventArgs());
            SelectionChanged?.Invoke(this, EventArgs.Empty);
        }

        private void OnNodeMouse(TreeNodeMouseClickEventArgs e)
        {
            Node node = e.Node?.Tag as Node;
            if (node == null) return;
            if (MultiSelect && e.Button == MouseButtons.Left && (ModifierKeys & Keys.Control) != 0 && SelectedNode != null && SelectedNode != node)
            {
                // Ctrl+click keeps the selection and adds or removes the clicked node.
                if (!extraSelected.Remove(node)) extraSelected.Add(node);
                view.Invalidate();
                SelectionChanged?.Invoke(this, EventArgs.Empty);
            }
            else if (e.Button == MouseButtons.Left || (e.Button == MouseButtons.Right && !SelectedList().Contains(node)))
            {
                extraSelected.Clear();
                view.SelectedNode = e.Node;
                view.Invalidate();
            }
            NodeClick?.Invoke(this, new TreeNodeMouseEventArgs(node, e.Button, e.Clicks, 0, e.X, e.Y));
        }

        /// <summary>Draws the node's cells: the first at the node, the others under their columns.</summary>
        private void OnDrawNode(object sender, DrawTreeNodeEventArgs e)
        {
            Node node = e.Node.Tag as Node;
            if (node == null || e.Bounds.IsEmpty) { e.DrawDefault = true; return; }
            bool selected = (e.State & TreeNodeStates.Selected) != 0 || extraSelected.Contains(node);
            Color fore = selected ? SystemColors.HighlightText : view.ForeColor;
            if (selected)
            {
                using (Brush b = new SolidBrush(SystemColors.Highlight))
                    e.Graphics.FillRectangle(b, new Rectangle(e.Bounds.X, e.Bounds.Y, Math.Max(view.ClientSize.Width - e.Bounds.X, e.Bounds.Width), e.Bounds.Height));
            }
            Font font = view.Font;
            if (Columns.Count == 0)
            {
                TextRenderer.DrawText(e.Graphics, node.Text, font, e.Bounds, fore, TextFormatFlags.VerticalCenter | TextFormatFlags.Left);
                return;
            }
            int x = 0;
            for (int i = 0; i < Columns.Count; i++)
            {
                int w = Columns[i].Width.Absolute;
                string text = i < node.Cells.Count ? node.Cells[i].Text : "";
                Rectangle r = i == 0
                    ? new Rectangle(e.Bounds.X, e.Bounds.Y, Math.Max(0, w - e.Bounds.X), e.Bounds.Height)
                    : new Rectangle(x, e.Bounds.Y, w, e.Bounds.Height);
                TextRenderer.DrawText(e.Graphics, text, font, r, fore, TextFormatFlags.VerticalCenter | TextFormatFlags.Left | TextFormatFlags.EndEllipsis);
                x += w;
            }
        }

        /// <summary>The row of column headers above the nodes.</summary>
        private sealed class HeaderBar : Control
        {
            private readonly AdvTree tree;
            public HeaderBar(AdvTree tree)
            {
                this.tree = tree;
                Height = 20;
                DoubleBuffered = true;
            }
            protected override void OnPaint(PaintEventArgs e)
            {
                e.Graphics.Clear(SystemColors.Control);
                int x = 0;
                foreach (ColumnHeader c in tree.Columns)
                {
                    Rectangle r = new Rectangle(x, 0, c.Width.Absolute, Height - 1);
                    TextRenderer.DrawText(e.Graphics, c.Text, Font, r, SystemColors.ControlText, TextFormatFlags.VerticalCenter | TextFormatFlags.Left | TextFormatFlags.EndEllipsis);
                    e.Graphics.DrawLine(SystemPens.ControlDark, r.Right - 1, 0, r.Right - 1, Height);
                    x += c.Width.Absolute;
                }
                e.Graphics.DrawLine(SystemPens.ControlDark, 0, Height - 1, Width, Height - 1);
            }
        }
    }

    /// <summary>The selected nodes of a tree; Clear deselects them.</summary>
    public class SelectedNodeCollection : IEnumerable
    {
        private readonly AdvTree tree;
        internal SelectedNodeCollection(AdvTree tree) { this.tree = tree; }
        public int Count { get { return tree.SelectedList().Count(); } }
        public void Clear() { tree.SelectedNode = null; }
        public IEnumerator GetEnumerator() { return tree.SelectedList().ToList().GetEnumerator(); }
    }
}
