// Stand-in for the DevComponents DotNetBar UI library (not available here): the styled WinForms
// controls. Each is the WinForms control it stands for; its styling members only store their value.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    /// <summary>A control with a background style and a visual style.</summary>
    public interface BaseItemControl
    {
        ElementStyle BackgroundStyle { get; }
        eDotNetBarStyle Style { get; set; }
    }

    /// <summary>A control with a visual style and pop-up.</summary>
    public interface PopupItemControl
    {
        eDotNetBarStyle Style { get; set; }
    }

    /// <summary>A push button.</summary>
    public class ButtonX : Button, PopupItemControl
    {
        public eButtonColor ColorTable { get; set; }
        public eDotNetBarStyle Style { get; set; }
        public Size ImageFixedSize { get; set; }
    }

    /// <summary>A text label.</summary>
    public class LabelX : Label, BaseItemControl
    {
        private StringAlignment textAlignment;

        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public eDotNetBarStyle Style { get; set; }
        public bool WordWrap { get; set; }

        public StringAlignment TextAlignment
        {
            get { return textAlignment; }
            set
            {
                textAlignment = value;
                TextAlign = value == StringAlignment.Far ? ContentAlignment.MiddleRight
                    : value == StringAlignment.Center ? ContentAlignment.MiddleCenter : ContentAlignment.MiddleLeft;
            }
        }
    }

    /// <summary>A panel with a styled background.</summary>
    public class PanelEx : Panel
    {
        public ItemStyle Style { get; } = new ItemStyle();
        public Color CanvasColor { get; set; }
        public eDotNetBarStyle ColorSchemeStyle { get; set; }
        public Color DisabledBackColor { get; set; }
        public bool ThemeAware { get; set; }
    }

    /// <summary>Data of an expand or collapse of an expandable panel.</summary>
    public class ExpandedChangeEventArgs : EventArgs
    {
    }

    public delegate void ExpandChangeEventHandler(object sender, ExpandedChangeEventArgs e);

    /// <summary>A panel with a title bar whose button collapses it to the title or expands it again.</summary>
    public class ExpandablePanel : PanelEx
    {
        private readonly Panel titleBar = new Panel();
        private readonly Label titleLabel = new Label();
        private readonly Button expandButton = new Button();
        private bool expanded = true;
        private Rectangle expandedBounds;

        public ExpandablePanel()
        {
            titleBar.Dock = DockStyle.Top;
            titleBar.Height = 26;
            titleLabel.Dock = DockStyle.Fill;
            titleLabel.TextAlign = ContentAlignment.MiddleLeft;
            expandButton.Dock = DockStyle.Right;
            expandButton.Width = 26;
            expandButton.Text = "\u25b2";
            expandButton.Click += (s, e) => SetExpanded(!expanded);
            titleBar.Controls.Add(titleLabel);
            titleBar.Controls.Add(expandButton);
            Controls.Add(titleBar);
        }

        public event ExpandChangeEventHandler ExpandedChanged;

        public ItemStyle TitleStyle { get; } = new ItemStyle();
        public bool HideControlsWhenCollapsed { get; set; }

        public string TitleText
        {
            get { return titleLabel.Text; }
            set { titleLabel.Text = value; }
        }

        public bool Expanded
        {
            get { return expanded; }
            set { SetExpanded(value); }
        }

        /// <summary>The bounds the panel has when expanded.</summary>
        public Rectangle ExpandedBounds
        {
            get { return expanded ? Bounds : expandedBounds; }
            set { expandedBounds = value; if (expanded) Bounds = value; }
        }

        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            // The title bar stays last, so it is docked first, at the top.
            if (e.Control != titleBar) Controls.SetChildIndex(titleBar, Controls.Count - 1);
        }

        private void SetExpanded(bool value)
        {
            if (expanded == value) return;
            if (value)
            {
                expanded = true;
                if (!expandedBounds.IsEmpty) Height = expandedBounds.Height;
            }
            else
            {
                expandedBounds = Bounds;
                expanded = false;
                Height = titleBar.Height;
            }
            expandButton.Text = expanded ? "\u25b2" : "\u25bc";
            foreach (Control c in Controls)
            {
                if (c != titleBar && HideControlsWhenCollapsed) c.Visible = expanded;
            }
            ExpandedChanged?.Invoke(this, new ExpandedChangeEventArgs());
        }
    }
}

namespace DevComponents.DotNetBar.Controls
{
    using DevComponents.DotNetBar;

    /// <summary>A text box with a styled border.</summary>
    public class TextBoxX : TextBox
    {
        public ElementStyle Border { get; } = new ElementStyle();
        public Color DisabledBackColor { get; set; }
        public bool PreventEnterBeep { get; set; }
    }

    /// <summary>A check box. CheckValue is "Y" when checked, else "N"; setting it to "Y" checks the box.</summary>
    public class CheckBoxX : CheckBox, BaseItemControl
    {
        public CheckBoxX()
        {
            CheckedChanged += (s, e) => CheckValueChanged?.Invoke(this, e);
        }

        public event EventHandler CheckValueChanged;

        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public eDotNetBarStyle Style { get; set; }
        private const string CheckValueChecked = "Y";
        private const string CheckValueUnchecked = "N";

        public object CheckValue
        {
            get { return Checked ? CheckValueChecked : CheckValueUnchecked; }
            set { Checked = value != null && value.ToString() == CheckValueChecked; }
        }
    }

    /// <summary>A combo box. When owner-drawn it draws each entry's text itself, before any DrawItem handler.</summary>
    public class ComboBoxEx : ComboBox
    {
        public eDotNetBarStyle Style { get; set; }

        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            e.DrawBackground();
            if (e.Index >= 0 && e.Index < Items.Count)
            {
                Color fore = (e.State & DrawItemState.Selected) != 0 ? SystemColors.HighlightText : ForeColor;
                TextRenderer.DrawText(e.Graphics, GetItemText(Items[e.Index]), e.Font ?? Font, e.Bounds, fore,
                    TextFormatFlags.VerticalCenter | TextFormatFlags.Left | TextFormatFlags.EndEllipsis);
            }
            e.DrawFocusRectangle();
            base.OnDrawItem(e);
        }
    }
}

namespace DevComponents.Editors
{
    /// <summary>An entry of a combo box: shown by its Text, carrying a Value.</summary>
    public class ComboItem : System.ComponentModel.Component
    {
        public string Text { get; set; } = "";
        public object Value { get; set; }
        public override string ToString() { return Text; }
    }
}
