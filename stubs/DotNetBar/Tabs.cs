// Stand-in for the DevComponents DotNetBar UI library (not available here): tab controls. A tab
// control is a strip of tab buttons (a ToolStrip) above the selected tab's panel; a close button
// on the strip asks to close the selected tab.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    /// <summary>Data of a change of the selected tab.</summary>
    public class TabStripTabChangedEventArgs : EventArgs
    {
    }

    /// <summary>Data of a user action on a tab (closing it).</summary>
    public class TabStripActionEventArgs : EventArgs
    {
    }

    /// <summary>The strip of tab buttons of a tab control.</summary>
    public class TabStrip : ToolStrip
    {
        public delegate void SelectedTabChangedEventHandler(object sender, TabStripTabChangedEventArgs e);
        public delegate void UserActionEventHandler(object sender, TabStripActionEventArgs e);

        public TabStrip()
        {
            GripStyle = ToolStripGripStyle.Hidden;
            RenderMode = ToolStripRenderMode.System;
            CanOverflow = true;
        }
    }

    /// <summary>The tabs of a tab control.</summary>
    public class TabsCollection : CollectionBase, IEnumerable<TabItem>
    {
        private readonly TabControl owner;

        internal TabsCollection(TabControl owner) { this.owner = owner; }

        public TabItem this[int index] { get { return (TabItem)List[index]; } }

        public int Add(TabItem item) { return List.Add(item); }

        public void AddRange(BaseItem[] items) { foreach (BaseItem item in items) Add((TabItem)item); }

        public void Remove(TabItem item) { List.Remove(item); }

        public bool Contains(TabItem item) { return List.Contains(item); }

        public int IndexOf(TabItem item) { return List.IndexOf(item); }

        IEnumerator<TabItem> IEnumerable<TabItem>.GetEnumerator() { return InnerList.Cast<TabItem>().ToList().GetEnumerator(); }

        protected override void OnInsertComplete(int index, object value) { owner.OnTabAdded((TabItem)value); }

        protected override void OnRemoveComplete(int index, object value) { owner.OnTabRemoved((TabItem)value); }
    }

    /// <summary>A tab: a button on the strip and the control (panel) it shows.</summary>
    public class TabItem : BaseItem
    {
        private Control attachedControl;
        private Color textColor = Color.Empty;

        public TabItem() { }
        public TabItem(IContainer container) { container?.Add(this); }

        internal TabControl Owner { get; set; }

        /// <summary>The tab strip that shows this tab (its Parent is the tab control), or null.</summary>
        public new TabStrip Parent { get { return Owner?.Strip; } }

        public eTabItemColor PredefinedColor { get; set; }

        public Control AttachedControl
        {
            get { return attachedControl; }
            set
            {
                attachedControl = value;
                Owner?.AttachPanel(this);
            }
        }

        public Color TextColor
        {
            get { return textColor; }
            set { textColor = value; UpdateViews(); }
        }

        public override bool Visible
        {
            get { return base.Visible; }
            set { base.Visible = value; Owner?.OnTabVisibleChanged(this); }
        }

        protected override ToolStripItem CreateView(bool inMenu)
        {
            ToolStripButton button = new ToolStripButton();
            button.DisplayStyle = ToolStripItemDisplayStyle.Text;
            button.Click += (s, e) =>
            {
                if (!Enabled || Owner == null) return;
                Owner.SelectTab(this);
                RaiseClick();
            };
            return button;
        }

        protected override void UpdateView(ToolStripItem view)
        {
            base.UpdateView(view);
            if (!textColor.IsEmpty) view.ForeColor = textColor;
            ((ToolStripButton)view).Checked = Owner != null && Owner.SelectedTab == this;
        }

        internal void Refresh() { UpdateViews(); }

        /// <summary>A disposed tab leaves its tab control.</summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && Owner != null) Owner.Tabs.Remove(this);
            base.Dispose(disposing);
        }
    }

    /// <summary>The tab control: a strip of tabs and the selected tab's attached panel.</summary>
    public class TabControl : Control, ISupportInitialize, IItemHost
    {
        private readonly TabStrip strip = new TabStrip();
        private readonly ToolStripButton closeButton = new ToolStripButton("\u00d7");
        private TabItem selectedTab;
        private eTabStripAlignment tabAlignment;
        private bool closeVisible;

        public TabControl()
        {
            Tabs = new TabsCollection(this);
            strip.Dock = DockStyle.Top;
            closeButton.Alignment = ToolStripItemAlignment.Right;
            closeButton.DisplayStyle = ToolStripItemDisplayStyle.Text;
            closeButton.Visible = false;
            closeButton.Click += (s, e) => CloseTab(selectedTab);
            strip.Items.Add(closeButton);
            Controls.Add(strip);
        }

        public event TabStrip.SelectedTabChangedEventHandler SelectedTabChanged;
        public event TabStrip.UserActionEventHandler TabItemClose;

        internal TabStrip Strip { get { return strip; } }

        public TabsCollection Tabs { get; }
        public TabColorScheme ColorScheme { get; } = new TabColorScheme();
        public bool CanReorderTabs { get; set; }
        public bool ReorderTabsEnabled { get; set; }
        public eTabCloseButtonPosition CloseButtonPosition { get; set; }
        public Font SelectedTabFont { get; set; }
        public Font TabFont { get; set; }
        public eTabStripStyle Style { get; set; }
        public eTabLayoutType TabLayoutType { get; set; }
        public bool TabStripTabStop { get; set; }
        public bool ThemeAware { get; set; }
        public Size FixedTabSize { get; set; }

        IEnumerable<BaseItem> IItemHost.HostedItems { get { return Tabs; } }

        void IItemHost.ItemsChanged() { RebuildStrip(); }

        /// <summary>Shows a close button on the strip for the selected tab.</summary>
        public bool CloseButtonOnTabsVisible
        {
            get { return closeVisible; }
            set { closeVisible = value; closeButton.Visible = value; }
        }

        public eTabStripAlignment TabAlignment
        {
            get { return tabAlignment; }
            set
            {
                tabAlignment = value;
                bool left = value == eTabStripAlignment.Left;
                strip.Dock = left ? DockStyle.Left : DockStyle.Top;
                strip.LayoutStyle = left ? ToolStripLayoutStyle.VerticalStackWithOverflow : ToolStripLayoutStyle.HorizontalStackWithOverflow;
            }
        }

        public TabItem SelectedTab
        {
            get { return selectedTab; }
            set { SelectTab(value); }
        }

        public int SelectedTabIndex
        {
            get { return selectedTab == null ? -1 : Tabs.IndexOf(selectedTab); }
            set { SelectTab(value >= 0 && value < Tabs.Count ? Tabs[value] : null); }
        }

        public void BeginInit() { }
        public void EndInit() { if (selectedTab == null) SelectFirstVisible(); }

        /// <summary>Lays out the strip and the panels again.</summary>
        public void RecalcLayout()
        {
            RebuildStrip();
            PerformLayout();
        }

        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            // The strip stays last, so it is docked first and the panels fill what is left.
            if (e.Control != strip) Controls.SetChildIndex(strip, Controls.Count - 1);
            UpdatePanels();
        }

        internal void SelectTab(TabItem tab)
        {
            if (tab != null && !Tabs.Contains(tab)) return;
            if (tab == selectedTab) return;
            selectedTab = tab;
            UpdatePanels();
            foreach (TabItem t in Tabs) t.Refresh();
            OnSelectedTabChanged(new TabStripTabChangedEventArgs());
        }

        protected virtual void OnSelectedTabChanged(TabStripTabChangedEventArgs e)
        {
            SelectedTabChanged?.Invoke(this, e);
        }

        /// <summary>Asks the handlers to close the tab; one that they have not removed is removed.</summary>
        internal void CloseTab(TabItem tab)
        {
            if (tab == null) return;
            TabItemClose?.Invoke(this, new TabStripActionEventArgs());
            if (Tabs.Contains(tab)) Tabs.Remove(tab);
        }

        internal void OnTabAdded(TabItem tab)
        {
            tab.Owner = this;
            AttachPanel(tab);
            RebuildStrip();
            if (selectedTab == null && tab.Visible) SelectTab(tab);
            else UpdatePanels();
        }

        internal void OnTabRemoved(TabItem tab)
        {
            if (tab.Owner == this) tab.Owner = null;
            if (tab.AttachedControl != null && Controls.Contains(tab.AttachedControl))
            {
                Controls.Remove(tab.AttachedControl);
            }
            RebuildStrip();
            if (tab == selectedTab)
            {
                selectedTab = null;
                TabItem next = Tabs.FirstOrDefault(t => t.Visible);
                if (next != null) SelectTab(next);
                else OnSelectedTabChanged(new TabStripTabChangedEventArgs());
            }
        }

        internal void OnTabVisibleChanged(TabItem tab)
        {
            if (!tab.Visible && tab == selectedTab)
            {
                TabItem next = Tabs.FirstOrDefault(t => t.Visible && t != tab);
                SelectTab(next);
            }
            UpdatePanels();
        }

        internal void AttachPanel(TabItem tab)
        {
            Control panel = tab.AttachedControl;
            if (panel == null) return;
            if (!Controls.Contains(panel)) Controls.Add(panel);
            if (panel is TabControlPanel tp && tp.TabItem == null) tp.TabItem = tab;
            UpdatePanels();
        }

        private void SelectFirstVisible()
        {
            TabItem first = Tabs.FirstOrDefault(t => t.Visible);
            if (first != null) SelectTab(first);
        }

        private void RebuildStrip()
        {
            foreach (ToolStripItem old in strip.Items.Cast<ToolStripItem>().ToArray())
            {
                if (old == closeButton) continue;
                strip.Items.Remove(old);
                old.Dispose();
            }
            int i = 0;
            foreach (TabItem tab in Tabs)
            {
                foreach (ToolStripItem view in tab.CreateViews(false)) strip.Items.Insert(i++, view);
            }
        }

        private void UpdatePanels()
        {
            foreach (TabItem tab in Tabs)
            {
                Control panel = tab.AttachedControl;
                if (panel == null) continue;
                bool shown = tab == selectedTab;
                if (shown) panel.Dock = DockStyle.Fill;
                panel.Visible = shown;
                if (shown) panel.BringToFront();
            }
            strip.SendToBack();
        }
    }

    /// <summary>The panel shown by a tab.</summary>
    public class TabControlPanel : PanelEx
    {
        public TabItem TabItem { get; set; }
    }

    /// <summary>The close and menu boxes of a super tab control's strip.</summary>
    public class SuperTabControlBox : BaseItem
    {
        public BaseItem CloseBox { get; } = new BaseItem();
        public BaseItem MenuBox { get; } = new BaseItem();
    }

    /// <summary>A tab control of the newer style.</summary>
    public class SuperTabControl : TabControl
    {
        public SuperTabControlBox ControlBox { get; } = new SuperTabControlBox();
        public eSuperTabStyle TabStyle { get; set; }
    }

    /// <summary>A tab of a super tab control.</summary>
    public class SuperTabItem : TabItem
    {
    }

    /// <summary>The panel shown by a super tab.</summary>
    public class SuperTabControlPanel : TabControlPanel
    {
    }
}
