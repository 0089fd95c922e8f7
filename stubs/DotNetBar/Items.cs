// Stand-in for the DevComponents DotNetBar UI library (not available here): the items (buttons,
// labels, check boxes, combo boxes, containers) placed on ribbon bars, menus and tab strips.
// Items are Components; each one is shown through WinForms ToolStrip items that it creates.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    /// <summary>A control that shows items and rebuilds its view when they change.</summary>
    internal interface IItemHost
    {
        void ItemsChanged();
        IEnumerable<BaseItem> HostedItems { get; }
    }

    /// <summary>The items of a bar, a container or a drop-down.</summary>
    public class SubItemsCollection : Collection<BaseItem>
    {
        private readonly BaseItem ownerItem;
        private readonly IItemHost ownerHost;

        internal SubItemsCollection(BaseItem owner) { ownerItem = owner; }
        internal SubItemsCollection(IItemHost host) { ownerHost = host; }

        public void AddRange(BaseItem[] items) { foreach (BaseItem item in items) Add(item); }

        protected override void InsertItem(int index, BaseItem item)
        {
            base.InsertItem(index, item);
            Attach(item);
            Changed();
        }

        protected override void RemoveItem(int index)
        {
            Detach(this[index]);
            base.RemoveItem(index);
            Changed();
        }

        protected override void ClearItems()
        {
            foreach (BaseItem item in this) Detach(item);
            base.ClearItems();
            Changed();
        }

        private void Attach(BaseItem item)
        {
            if (item == null) return;
            item.Parent = ownerItem;
            item.Host = ownerItem == null ? ownerHost : null;
        }

        private void Detach(BaseItem item)
        {
            if (item == null) return;
            if (item.Parent == ownerItem) item.Parent = null;
            if (ownerHost != null && item.Host == ownerHost) item.Host = null;
        }

        private void Changed()
        {
            if (ownerItem != null) ownerItem.OnStructureChanged();
            else ownerHost?.ItemsChanged();
        }
    }

    /// <summary>The shortcut keys of an item.</summary>
    public class ShortcutsCollection : List<eShortcut> { }

    /// <summary>Base of every item: a component with text, state, sub-items and a Click event.</summary>
    [ToolboxItem(false), DesignTimeVisible(false)]
    public class BaseItem : Component
    {
        private string text = "";
        private bool visible = true;
        private bool enabled = true;
        private string tooltip;
        private readonly List<ToolStripItem> views = new List<ToolStripItem>();

        public BaseItem()
        {
            SubItems = new SubItemsCollection(this);
        }

        public event EventHandler Click;

        public string Name { get; set; } = "";
        public object Tag { get; set; }
        public bool BeginGroup { get; set; }
        public bool Stretch { get; set; }
        public bool CanCustomize { get; set; } = true;
        public Cursor Cursor { get; set; }
        public SubItemsCollection SubItems { get; }
        public BaseItem Parent { get; internal set; }
        internal IItemHost Host { get; set; }
        public bool GlobalItem { get; set; }

        public virtual string Text
        {
            get { return text; }
            set { text = value ?? ""; UpdateViews(); }
        }

        public virtual bool Visible
        {
            get { return visible; }
            set { visible = value; UpdateViews(); }
        }

        public virtual bool Enabled
        {
            get { return enabled; }
            set { enabled = value; UpdateViews(); }
        }

        public string Tooltip
        {
            get { return tooltip; }
            set { tooltip = value; UpdateViews(); }
        }

        /// <summary>Runs the item as if it were clicked.</summary>
        public void RaiseClick() { OnClick(EventArgs.Empty); }

        protected virtual void OnClick(EventArgs e) { Click?.Invoke(this, e); }

        /// <summary>The control that shows this item (walking up through containers), or null.</summary>
        internal IItemHost FindHost()
        {
            BaseItem item = this;
            while (item.Parent != null) item = item.Parent;
            return item.Host;
        }

        internal virtual void OnStructureChanged()
        {
            FindHost()?.ItemsChanged();
        }

        /// <summary>Makes the ToolStrip items that show this item, on a bar or (inMenu) in a drop-down.</summary>
        internal virtual IEnumerable<ToolStripItem> CreateViews(bool inMenu)
        {
            List<ToolStripItem> list = new List<ToolStripItem>();
            ToolStripItem view = CreateView(inMenu);
            if (view == null) return list;
            if (BeginGroup) list.Add(new ToolStripSeparator());
            views.RemoveAll(v => v.IsDisposed);
            if (!views.Contains(view)) views.Add(view);
            view.Tag = this;
            UpdateView(view);
            list.Add(view);
            return list;
        }

        protected virtual ToolStripItem CreateView(bool inMenu)
        {
            return new ToolStripLabel();
        }

        protected virtual void UpdateView(ToolStripItem view)
        {
            view.Name = Name;
            view.Text = Text;
            view.Available = Visible;
            view.Enabled = Enabled;
            view.ToolTipText = Tooltip;
        }

        protected void UpdateViews()
        {
            views.RemoveAll(v => v.IsDisposed);
            foreach (ToolStripItem view in views.ToArray()) UpdateView(view);
        }

        internal static ToolStripItem[] ViewsOf(IEnumerable<BaseItem> items, bool inMenu)
        {
            return items.SelectMany(i => i.CreateViews(inMenu)).ToArray();
        }

        /// <summary>Takes every view off the strip; the hosted controls are kept, their items show them again.</summary>
        internal static void ClearViews(ToolStrip strip)
        {
            foreach (ToolStripItem old in strip.Items.Cast<ToolStripItem>().ToArray())
            {
                strip.Items.Remove(old);
                if (!(old is ToolStripControlHost)) old.Dispose();
            }
        }

        public override string ToString() { return Text; }
    }

    /// <summary>An item that can show its sub-items in a pop-up.</summary>
    public class PopupItem : BaseItem
    {
        public ePopupAnimation PopupAnimation { get; set; }
        public int PopupWidth { get; set; }
        public bool AutoExpandOnClick { get; set; }
    }

    /// <summary>A clickable button; with sub-items it opens a drop-down.</summary>
    public class ButtonItem : PopupItem
    {
        private bool isChecked;
        private Image image;
        private bool showSubItems = true;

        public ButtonItem() { }

        public ButtonItem(string name, string text)
        {
            Name = name;
            Text = text;
        }

        public event EventHandler CheckedChanged;

        public bool AutoCheckOnClick { get; set; }
        public eButtonStyle ButtonStyle { get; set; }
        public bool FontBold { get; set; }
        public Icon Icon { get; set; }
        public Size ImageFixedSize { get; set; }
        public int ImagePaddingVertical { get; set; }
        public int ImagePaddingHorizontal { get; set; }
        public eImagePosition ImagePosition { get; set; }
        public eHotTrackingStyle HotTrackingStyle { get; set; }
        public int SubItemsExpandWidth { get; set; }
        public ShortcutsCollection Shortcuts { get; } = new ShortcutsCollection();

        public bool ShowSubItems
        {
            get { return showSubItems; }
            set { showSubItems = value; OnStructureChanged(); }
        }

        public virtual bool Checked
        {
            get { return isChecked; }
            set
            {
                if (isChecked == value) return;
                isChecked = value;
                UpdateViews();
                OnCheckedChanged(EventArgs.Empty);
            }
        }

        public Image Image
        {
            get { return image; }
            set { image = value; UpdateViews(); }
        }

        protected virtual void OnCheckedChanged(EventArgs e) { CheckedChanged?.Invoke(this, e); }

        /// <summary>Called by a view when the user clicks it.</summary>
        internal void PerformUserClick()
        {
            if (!Enabled) return;
            if (AutoCheckOnClick) Checked = !Checked;
            RaiseClick();
        }

        protected override ToolStripItem CreateView(bool inMenu)
        {
            ToolStripItem view;
            if (inMenu)
            {
                ToolStripMenuItem menuItem = new ToolStripMenuItem();
                menuItem.DropDownItems.AddRange(ViewsOf(SubItems, true));
                menuItem.Click += (s, e) => PerformUserClick();
                view = menuItem;
            }
            else if (SubItems.Count > 0)
            {
                if (ShowSubItems && !AutoExpandOnClick)
                {
                    ToolStripSplitButton split = new ToolStripSplitButton();
                    split.DropDownItems.AddRange(ViewsOf(SubItems, true));
                    split.ButtonClick += (s, e) => PerformUserClick();
                    view = split;
                }
                else
                {
                    ToolStripDropDownButton drop = new ToolStripDropDownButton();
                    drop.ShowDropDownArrow = ShowSubItems;
                    drop.DropDownItems.AddRange(ViewsOf(SubItems, true));
                    drop.Click += (s, e) => PerformUserClick();
                    view = drop;
                }
            }
            else
            {
                ToolStripButton button = new ToolStripButton();
                button.Click += (s, e) => PerformUserClick();
                view = button;
            }
            view.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
            if (!inMenu && ImagePosition == eImagePosition.Top)
            {
                view.TextImageRelation = TextImageRelation.ImageAboveText;
            }
            return view;
        }

        protected override void UpdateView(ToolStripItem view)
        {
            base.UpdateView(view);
            view.Image = image ?? Icon?.ToBitmap();
            if (FontBold && view.Font != null && !view.Font.Bold) view.Font = new Font(view.Font, FontStyle.Bold);
            if (view is ToolStripButton button) button.Checked = isChecked;
            if (view is ToolStripMenuItem menuItem)
            {
                menuItem.Checked = isChecked;
                if (Shortcuts.Count > 0) menuItem.ShortcutKeyDisplayString = new KeysConverter().ConvertToString((Keys)Shortcuts[0]);
            }
        }

        /// <summary>True when one of this item's shortcuts is the given key combination.</summary>
        internal bool HasShortcut(Keys keyData)
        {
            return Shortcuts.Any(s => (Keys)s == keyData);
        }

        /// <summary>Runs the first enabled, visible button item under the given items whose shortcut
        /// is keyData; true when one ran.</summary>
        internal static bool ProcessShortcut(IEnumerable<BaseItem> items, Keys keyData)
        {
            foreach (BaseItem item in items)
            {
                if (!item.Visible || !item.Enabled) continue;
                ButtonItem button = item as ButtonItem;
                if (button != null && button.HasShortcut(keyData))
                {
                    button.RaiseClick();
                    return true;
                }
                if (ProcessShortcut(item.SubItems, keyData)) return true;
            }
            return false;
        }
    }

    /// <summary>The application button of the ribbon: a button whose sub-items form its menu.</summary>
    public class Office2007StartButton : ButtonItem
    {
        public Office2007StartButton() { AutoExpandOnClick = true; }
    }

    /// <summary>A text label.</summary>
    public class LabelItem : BaseItem
    {
        private Color foreColor = Color.Empty;

        public eBorderSide BorderSide { get; set; }
        public eBorderType BorderType { get; set; }
        public int PaddingBottom { get; set; }
        public int PaddingTop { get; set; }
        public int Width { get; set; }

        public Color ForeColor
        {
            get { return foreColor; }
            set { foreColor = value; UpdateViews(); }
        }

        protected override ToolStripItem CreateView(bool inMenu)
        {
            ToolStripLabel label = new ToolStripLabel();
            label.Click += (s, e) => RaiseClick();
            return label;
        }

        protected override void UpdateView(ToolStripItem view)
        {
            base.UpdateView(view);
            if (!foreColor.IsEmpty) view.ForeColor = foreColor;
            if (Width > 0) { view.AutoSize = false; view.Width = Width; }
        }
    }

    /// <summary>A check box item.</summary>
    public class CheckBoxItem : BaseItem
    {
        private bool isChecked;

        public bool Checked
        {
            get { return isChecked; }
            set
            {
                if (isChecked == value) return;
                isChecked = value;
                UpdateViews();
            }
        }

        protected override ToolStripItem CreateView(bool inMenu)
        {
            ToolStripItem view = inMenu ? (ToolStripItem)new ToolStripMenuItem() : new ToolStripButton();
            view.Click += (s, e) =>
            {
                if (!Enabled) return;
                Checked = !Checked;
                RaiseClick();
            };
            return view;
        }

        protected override void UpdateView(ToolStripItem view)
        {
            base.UpdateView(view);
            string mark = isChecked ? "\u2611 " : "\u2610 ";
            view.Text = mark + Text;
            if (view is ToolStripMenuItem m) m.Checked = isChecked;
            if (view is ToolStripButton b) b.Checked = isChecked;
        }
    }

    /// <summary>A combo box item: holds and selects entries. Click is raised when the user picks an entry.</summary>
    public class ComboBoxItem : BaseItem
    {
        private readonly ComboBox combo = new ComboBox();
        private ToolStripControlHost view;

        public ComboBoxItem()
        {
            combo.SelectedIndexChanged += (s, e) => SelectedIndexChanged?.Invoke(this, e);
            combo.SelectionChangeCommitted += (s, e) => RaiseClick();
        }

        public event EventHandler SelectedIndexChanged;

        public ComboBox.ObjectCollection Items { get { return combo.Items; } }
        public bool AlwaysShowCaption { get; set; }
        public int DropDownHeight { get { return combo.DropDownHeight; } set { combo.DropDownHeight = value; } }
        public int ItemHeight { get { return combo.ItemHeight; } set { combo.ItemHeight = value; } }
        public ComboBoxStyle DropDownStyle { get { return combo.DropDownStyle; } set { combo.DropDownStyle = value; } }

        public int ComboWidth
        {
            get { return combo.Width; }
            set { combo.Width = value; }
        }

        public int SelectedIndex
        {
            get { return combo.SelectedIndex; }
            set { combo.SelectedIndex = value; }
        }

        /// <summary>The text of the combo box (the selected entry's text).</summary>
        public override string Text
        {
            get { return combo.Text; }
            set
            {
                string s = value ?? "";
                int index = combo.FindStringExact(s);
                if (index >= 0) combo.SelectedIndex = index;
                else if (combo.DropDownStyle != ComboBoxStyle.DropDownList) combo.Text = s;
            }
        }

        protected override ToolStripItem CreateView(bool inMenu)
        {
            if (view == null) view = new ToolStripControlHost(combo);
            return view;
        }

        protected override void UpdateView(ToolStripItem item)
        {
            item.Name = Name;
            item.Available = Visible;
            item.Enabled = Enabled;
            item.ToolTipText = Tooltip;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) combo.Dispose();
            base.Dispose(disposing);
        }
    }

    /// <summary>A text box item.</summary>
    public class TextBoxItem : BaseItem
    {
        private readonly TextBox box = new TextBox();
        private ToolStripControlHost view;

        public TextBoxItem()
        {
            box.TextChanged += (s, e) => TextChanged?.Invoke(this, e);
            box.KeyDown += (s, e) => KeyDown?.Invoke(this, e);
            box.KeyUp += (s, e) => KeyUp?.Invoke(this, e);
        }

        public event EventHandler TextChanged;
        public event KeyEventHandler KeyDown;
        public event KeyEventHandler KeyUp;

        public int TextBoxWidth { get { return box.Width; } set { box.Width = value; } }

        public override string Text
        {
            get { return box.Text; }
            set { box.Text = value ?? ""; }
        }

        protected override ToolStripItem CreateView(bool inMenu)
        {
            if (view == null) view = new ToolStripControlHost(box);
            return view;
        }

        protected override void UpdateView(ToolStripItem item)
        {
            item.Name = Name;
            item.Available = Visible;
            item.Enabled = Enabled;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) box.Dispose();
            base.Dispose(disposing);
        }
    }

    /// <summary>Groups items; they are shown in its place, in order.</summary>
    public class ItemContainer : BaseItem
    {
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public ElementStyle TitleStyle { get; } = new ElementStyle();
        public eHorizontalItemsAlignment HorizontalItemAlignment { get; set; }
        public int ItemSpacing { get; set; }
        public eOrientation LayoutOrientation { get; set; }
        public Size MinimumSize { get; set; }
        public bool MultiLine { get; set; }

        /// <summary>A container has no view of its own: showing or hiding it rebuilds its host.</summary>
        public override bool Visible
        {
            get { return base.Visible; }
            set { base.Visible = value; OnStructureChanged(); }
        }

        internal override IEnumerable<ToolStripItem> CreateViews(bool inMenu)
        {
            List<ToolStripItem> list = new List<ToolStripItem>();
            if (!Visible) return list;
            if (BeginGroup) list.Add(new ToolStripSeparator());
            list.AddRange(ViewsOf(SubItems, inMenu));
            return list;
        }
    }

    /// <summary>A gallery: a container of items, always after a separator.</summary>
    public class GalleryContainer : ItemContainer
    {
        public GalleryContainer() { BeginGroup = true; }

        public bool EnableGalleryPopup { get; set; }
        public bool PopupUsesStandardScrollbars { get; set; }
    }

    /// <summary>The quick access toolbar's customize item; it has no command of its own.</summary>
    public class QatCustomizeItem : BaseItem
    {
        protected override ToolStripItem CreateView(bool inMenu) { return null; }
    }
}
