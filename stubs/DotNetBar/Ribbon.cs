// Stand-in for the DevComponents DotNetBar UI library (not available here): the ribbon, its tabs,
// panels and bars, and the Office-styled forms. A ribbon is a row of tab buttons (after the
// start button's menu) above the selected tab's panel; each bar shows its items on a ToolStrip.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    /// <summary>A form of the Office style. Keyboard shortcuts of the items it shows run those items.</summary>
    public class Office2007Form : Form
    {
        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            if (RunShortcut(this, keyData)) return true;
            return base.ProcessCmdKey(ref msg, keyData);
        }

        /// <summary>Runs the item under any item host on the form whose shortcut is keyData.</summary>
        internal static bool RunShortcut(Control root, Keys keyData)
        {
            if (!Enum.IsDefined(typeof(eShortcut), (int)keyData)) return false;
            foreach (Control c in root.Controls)
            {
                IItemHost host = c as IItemHost;
                if (host != null && ButtonItem.ProcessShortcut(host.HostedItems, keyData)) return true;
                if (RunShortcut(c, keyData)) return true;
            }
            return false;
        }
    }

    /// <summary>The form that holds a ribbon.</summary>
    public class Office2007RibbonForm : Office2007Form
    {
    }

    /// <summary>The ribbon: the start button and tab buttons on a strip, the selected tab's panel below.</summary>
    public class RibbonControl : Control, IItemHost
    {
        private readonly ToolStrip strip = new ToolStrip();
        private bool expanded = true;
        private int expandedHeight;

        public RibbonControl()
        {
            Items = new SubItemsCollection(this);
            QuickToolbarItems = new SubItemsCollection(this);
            strip.GripStyle = ToolStripGripStyle.Hidden;
            strip.Dock = DockStyle.Top;
            strip.RenderMode = ToolStripRenderMode.System;
            Controls.Add(strip);
        }

        public SubItemsCollection Items { get; }
        public SubItemsCollection QuickToolbarItems { get; }
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public RibbonSystemText SystemText { get; } = new RibbonSystemText();
        public bool CaptionVisible { get; set; }
        public Font KeyTipsFont { get; set; }
        public eDotNetBarStyle Style { get; set; }
        public int TabGroupHeight { get; set; }
        public string QatLayout { get; set; }

        IEnumerable<BaseItem> IItemHost.HostedItems { get { return Items.Concat(QuickToolbarItems); } }

        /// <summary>The checked (shown) tab.</summary>
        public RibbonTabItem SelectedRibbonTabItem
        {
            get { return Items.OfType<RibbonTabItem>().FirstOrDefault(t => t.Checked); }
            set { if (value != null) value.Checked = true; }
        }

        /// <summary>False shows only the tab strip, without panels.</summary>
        public bool Expanded
        {
            get { return expanded; }
            set
            {
                if (expanded == value) return;
                if (!value) expandedHeight = Height;
                expanded = value;
                UpdatePanels();
                if (value) { if (expandedHeight > 0) Height = expandedHeight; }
                else Height = strip.Height;
            }
        }

        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            // The tab strip stays last, so it is docked first and the panels fill what is left.
            if (e.Control != strip) Controls.SetChildIndex(strip, Controls.Count - 1);
        }

        void IItemHost.ItemsChanged()
        {
            BaseItem.ClearViews(strip);
            strip.Items.AddRange(BaseItem.ViewsOf(Items, false));
            ToolStripItem[] qat = BaseItem.ViewsOf(QuickToolbarItems, false);
            foreach (ToolStripItem item in qat) item.Alignment = ToolStripItemAlignment.Right;
            strip.Items.AddRange(qat);
            UpdatePanels();
        }

        /// <summary>Called when a tab is checked: unchecks the others and shows its panel.</summary>
        internal void OnTabChecked(RibbonTabItem tab)
        {
            foreach (RibbonTabItem other in Items.OfType<RibbonTabItem>())
            {
                if (other != tab) other.Checked = false;
            }
            UpdatePanels();
        }

        /// <summary>Shows the selected tab's panel and hides the other tabs' panels.</summary>
        internal void UpdatePanels()
        {
            RibbonTabItem selected = SelectedRibbonTabItem;
            foreach (RibbonTabItem tab in Items.OfType<RibbonTabItem>())
            {
                if (tab.Panel != null && tab != selected) tab.Panel.Visible = false;
            }
            if (selected != null && selected.Panel != null)
            {
                selected.Panel.Visible = expanded;
                if (expanded) selected.Panel.BringToFront();
                strip.SendToBack();
            }
        }
    }

    /// <summary>A tab of the ribbon; choosing it shows its Panel.</summary>
    public class RibbonTabItem : ButtonItem
    {
        private RibbonPanel panel;

        public RibbonPanel Panel
        {
            get { return panel; }
            set { panel = value; Ribbon?.UpdatePanels(); }
        }

        private RibbonControl Ribbon { get { return FindHost() as RibbonControl; } }

        /// <summary>Makes this the shown tab.</summary>
        public void Select() { Checked = true; }

        public override bool Visible
        {
            get { return base.Visible; }
            set
            {
                base.Visible = value;
                if (!value && Checked)
                {
                    // A hidden tab gives its place to the first visible tab.
                    RibbonTabItem next = Ribbon?.Items.OfType<RibbonTabItem>().FirstOrDefault(t => t != this && t.Visible);
                    if (next != null) next.Checked = true;
                }
            }
        }

        protected override void OnCheckedChanged(EventArgs e)
        {
            if (Checked) Ribbon?.OnTabChecked(this);
            base.OnCheckedChanged(e);
        }

        protected override ToolStripItem CreateView(bool inMenu)
        {
            ToolStripButton button = new ToolStripButton();
            button.DisplayStyle = ToolStripItemDisplayStyle.Text;
            button.Click += (s, e) => { if (Enabled) { Select(); RaiseClick(); } };
            return button;
        }
    }

    /// <summary>The panel of a ribbon tab; it holds the tab's ribbon bars.</summary>
    public class RibbonPanel : Panel
    {
        public ElementStyle Style { get; } = new ElementStyle();
        public ElementStyle StyleMouseDown { get; } = new ElementStyle();
        public ElementStyle StyleMouseOver { get; } = new ElementStyle();
        public eDotNetBarStyle ColorSchemeStyle { get; set; }
        public bool StretchLastRibbonBar { get; set; }
    }

    /// <summary>A group of items on a ribbon panel, with its title below.</summary>
    public class RibbonBar : Control, IItemHost
    {
        private readonly ToolStrip strip = new ToolStrip();
        private readonly Label title = new Label();
        private bool titleVisible = true;

        public RibbonBar()
        {
            Items = new SubItemsCollection(this);
            strip.GripStyle = ToolStripGripStyle.Hidden;
            strip.Dock = DockStyle.Fill;
            strip.AutoSize = false;
            strip.RenderMode = ToolStripRenderMode.System;
            strip.ImageScalingSize = new Size(32, 32);
            title.Dock = DockStyle.Bottom;
            title.TextAlign = ContentAlignment.MiddleCenter;
            title.Height = 16;
            Controls.Add(strip);
            Controls.Add(title);
        }

        public SubItemsCollection Items { get; }
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public ElementStyle BackgroundMouseOverStyle { get; } = new ElementStyle();
        public ElementStyle TitleStyle { get; } = new ElementStyle();
        public ElementStyle TitleStyleMouseOver { get; } = new ElementStyle();
        public bool AutoOverflowEnabled { get; set; }
        public bool AutoSizeItems { get; set; }
        public bool AutoScroll { get; set; }
        public bool ContainerControlProcessDialogKey { get; set; }
        public bool DragDropSupport { get; set; }
        public eHorizontalItemsAlignment HorizontalItemAlignment { get; set; }
        public eVerticalItemsAlignment VerticalItemAlignment { get; set; }
        public int ItemSpacing { get; set; }
        public eOrientation LayoutOrientation { get; set; }
        public string LicenseKey { get; set; }
        public eDotNetBarStyle Style { get; set; }

        public bool TitleVisible
        {
            get { return titleVisible; }
            set { titleVisible = value; title.Visible = value; }
        }

        IEnumerable<BaseItem> IItemHost.HostedItems { get { return Items; } }

        protected override void OnTextChanged(EventArgs e)
        {
            title.Text = Text;
            base.OnTextChanged(e);
        }

        void IItemHost.ItemsChanged()
        {
            strip.SuspendLayout();
            BaseItem.ClearViews(strip);
            strip.LayoutStyle = LayoutOrientation == eOrientation.Vertical
                ? ToolStripLayoutStyle.VerticalStackWithOverflow : ToolStripLayoutStyle.HorizontalStackWithOverflow;
            strip.Items.AddRange(BaseItem.ViewsOf(Items, false));
            strip.ResumeLayout();
        }

        public override void Refresh()
        {
            ((IItemHost)this).ItemsChanged();
            base.Refresh();
        }
    }
}

namespace DevComponents.DotNetBar.Ribbon
{
    /// <summary>The client area below a ribbon.</summary>
    public class RibbonClientPanel : Panel
    {
    }
}
