// Stand-in for the DevComponents DotNetBar UI library (not available here): style enums and
// style objects. Styling members only store their value; nothing is drawn from them.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    // Where the program's files cast a number to one of these enums, the named value it stands
    // for elsewhere in the files has that number.
    public enum eCornerType { Inherit, Square }
    public enum eDotNetBarStyle { Office2007, Office2010, StyleManagerControlled = 9 }
    public enum eButtonColor { Default, OrangeWithBackground = 3, BlueWithBackground, BlueOrb }
    public enum eBorderType { None, SingleLine, Etched, RaisedInner = 7 }
    [Flags]
    public enum eBorderSide { None = 0, Left = 1, Right = 2, Top = 4, Bottom = 8 }
    public enum eColorSchemePart
    {
        None, BarBackground, BarBackground2, BarDockedBorder, MenuBackground, MenuBackground2,
        PanelBorder, PanelText, PanelBackground2, ItemText = 40, PanelBackground = 51
    }
    public enum eTooltipColor { Yellow, Lemon, Office2007 }
    public enum eTabItemColor { Default, Blue }
    public enum eTabStripStyle { Office2010BackstageTab = 11 }
    public enum eTabStripAlignment { Top, Left }
    public enum eTabLayoutType { FixedWithNavigationBox = 1, MultilineWithNavigationBox }
    public enum eSuperTabStyle { Office2010BackstageBlue }
    public enum eTabCloseButtonPosition { Left, Right }
    public enum eImagePosition { Left, Top }
    public enum eButtonStyle { Default, ImageAndText }
    public enum eHorizontalItemsAlignment { Left, Center, Right }
    public enum eVerticalItemsAlignment { Top, Middle }
    public enum eOrientation { Horizontal, Vertical }
    public enum eHotTrackingStyle { Default, Image }
    public enum ePopupAnimation { ManagerControlled, Slide }
    public enum eStyle { Office2010Blue, OfficeMobile2014 }
    public enum eBackgroundImagePosition { Stretch, Top }

    /// <summary>Keyboard shortcuts: each value is the WinForms key combination it stands for.</summary>
    public enum eShortcut
    {
        None = 0,
        CtrlA = Keys.Control | Keys.A, CtrlD = Keys.Control | Keys.D, CtrlE = Keys.Control | Keys.E,
        CtrlF = Keys.Control | Keys.F, CtrlN = Keys.Control | Keys.N, CtrlO = Keys.Control | Keys.O,
        CtrlP = Keys.Control | Keys.P, CtrlS = Keys.Control | Keys.S, CtrlW = Keys.Control | Keys.W,
        CtrlZ = Keys.Control | Keys.Z,
        F5 = Keys.F5, F8 = Keys.F8, F11 = Keys.F11, F12 = Keys.F12
    }

    /// <summary>Style of an element: stored only.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class ElementStyle : Component
    {
        public ElementStyle() { }
        public ElementStyle(Color textColor) { TextColor = textColor; }
        public eCornerType CornerType { get; set; }
        public string Class { get; set; } = "";
        public eColorSchemePart BackColorSchemePart { get; set; }
        public eColorSchemePart BackColor2SchemePart { get; set; }
        public Font Font { get; set; }
        public string Name { get; set; } = "";
        public Color TextColor { get; set; }
    }

    /// <summary>A colour given directly or by a colour scheme part.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class ItemStyleColor
    {
        public Color Color { get; set; }
        public eColorSchemePart ColorSchemePart { get; set; }
    }

    /// <summary>Style of a panel or its title bar: stored only.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class ItemStyle
    {
        public StringAlignment Alignment { get; set; }
        public ItemStyleColor BackColor1 { get; } = new ItemStyleColor();
        public ItemStyleColor BackColor2 { get; } = new ItemStyleColor();
        public ItemStyleColor BorderColor { get; } = new ItemStyleColor();
        public ItemStyleColor ForeColor { get; } = new ItemStyleColor();
        public eBorderType Border { get; set; }
        public eBorderSide BorderSide { get; set; }
        public int GradientAngle { get; set; }
        public Image BackgroundImage { get; set; }
        public eBackgroundImagePosition BackgroundImagePosition { get; set; }
    }

    public class BackgroundColorBlend
    {
        public BackgroundColorBlend(Color color, float position) { }
    }

    public class BackgroundColorBlendCollection : List<BackgroundColorBlend> { }

    /// <summary>Colours of a tab strip: stored only.</summary>
    public class TabColorScheme
    {
        public Color TabBackground { get; set; }
        public Color TabBackground2 { get; set; }
        public Color TabItemBackground { get; set; }
        public Color TabItemBackground2 { get; set; }
        public BackgroundColorBlendCollection TabItemBackgroundColorBlend { get; } = new BackgroundColorBlendCollection();
        public BackgroundColorBlendCollection TabItemHotBackgroundColorBlend { get; } = new BackgroundColorBlendCollection();
        public BackgroundColorBlendCollection TabItemSelectedBackgroundColorBlend { get; } = new BackgroundColorBlendCollection();
        public Color TabItemBorder { get; set; }
        public Color TabItemSelectedBackground { get; set; }
        public Color TabItemSelectedBackground2 { get; set; }
        public Color TabItemSelectedBorder { get; set; }
        public Color TabItemSelectedBorderDark { get; set; }
        public Color TabItemSelectedBorderLight { get; set; }
        public Color TabPanelBackground { get; set; }
        public Color TabPanelBackground2 { get; set; }
        public Color TabPanelBorder { get; set; }
    }

    /// <summary>Application-wide visual style: stored only.</summary>
    public class StyleManager : Component
    {
        public StyleManager(IContainer container) { container?.Add(this); }
        public eStyle ManagerStyle { get; set; }
        public Metro.ColorTables.MetroColorGeneratorParameters MetroColorParameters { get; set; }
    }

    /// <summary>Tooltip text of a rich tooltip.</summary>
    public class SuperTooltipInfo
    {
        public SuperTooltipInfo(string headerText, string footerText, string bodyText, Image bodyImage, Image footerImage, eTooltipColor color)
        {
            HeaderText = headerText; FooterText = footerText; BodyText = bodyText;
        }
        public string HeaderText { get; set; }
        public string FooterText { get; set; }
        public string BodyText { get; set; }
    }

    /// <summary>Shows tooltips: a control's tooltip is shown with a WinForms ToolTip,
    /// an item's becomes its Tooltip text.</summary>
    public class SuperTooltip : Component
    {
        private readonly ToolTip tip = new ToolTip();
        public SuperTooltipInfo DefaultTooltipSettings { get; set; }
        public string LicenseKey { get; set; }
        public Size MinimumTooltipSize { get; set; }

        public void SetSuperTooltip(IComponent component, SuperTooltipInfo info)
        {
            if (component == null) return;
            string text = info == null ? null : string.Join(Environment.NewLine, new[] { info.HeaderText, info.BodyText, info.FooterText }).Trim();
            if (component is Control c) tip.SetToolTip(c, text);
            else if (component is BaseItem item) item.Tooltip = text;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) tip.Dispose();
            base.Dispose(disposing);
        }
    }

    /// <summary>Texts of the ribbon's own menus and dialogs: stored only.</summary>
    public class RibbonSystemText
    {
        public string MaximizeRibbonText { get; set; }
        public string MinimizeRibbonText { get; set; }
        public string QatAddItemText { get; set; }
        public string QatCustomizeMenuLabel { get; set; }
        public string QatCustomizeText { get; set; }
        public string QatDialogAddButton { get; set; }
        public string QatDialogCancelButton { get; set; }
        public string QatDialogCaption { get; set; }
        public string QatDialogCategoriesLabel { get; set; }
        public string QatDialogOkButton { get; set; }
        public string QatDialogPlacementCheckbox { get; set; }
        public string QatDialogRemoveButton { get; set; }
        public string QatPlaceAboveRibbonText { get; set; }
        public string QatPlaceBelowRibbonText { get; set; }
        public string QatRemoveItemText { get; set; }
    }
}

namespace DevComponents.DotNetBar.Metro.ColorTables
{
    /// <summary>Base colours of the Metro style: nothing here draws with them.</summary>
    public struct MetroColorGeneratorParameters
    {
        public MetroColorGeneratorParameters(Color canvasColor, Color baseColor) { }
    }
}
