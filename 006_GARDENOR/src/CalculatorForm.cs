/*
 * Runs a two-tab calculator dialog. Each panel recomputes its result on every edit by passing the
 * raw text of its input boxes to static NumericCalculator methods, so the form itself stores no
 * numbers. Transfer buttons copy one panel's result text into input boxes of other panels. That
 * assignment raises those boxes' TextChanged, so the receiving panels recompute at once and
 * results can be chained by clicks. Copy buttons put a non-empty result on the clipboard, and
 * Clear empties every box. The constructor must build the controls before it translates their
 * captions from a language file chosen in settings.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using NcEdit;

/// <summary>
/// A fixed-border dialog centered on its parent, with no icon and no minimize or maximize box. The
/// main tab holds six calculation panels and the additional tab holds three.
/// </summary>
public sealed class CalculatorForm : DevComponents.DotNetBar.Office2007Form
{
    /// <summary>
    /// Translator created in the constructor; its LanguageFile is assigned before Translate is
    /// called on the form.
    /// </summary>
    private GARDENOR.cLanguage.CLanguage language;
    /// <summary>
    /// Settings store opened from a file under the data path; it is read only in the constructor,
    /// to pick the language name that goes into the language file path.
    /// </summary>
    private GARDENOR.cSettings settings;
    /// <summary>
    /// Container passed to both TabItem constructors so they are disposed with the form; it stays
    /// null until InitializeComponent runs, which Dispose checks.
    /// </summary>
    private IContainer components = null;
    private DevComponents.DotNetBar.TabControl tabControl;
    private DevComponents.DotNetBar.TabControlPanel mainTabPanel;
    private DevComponents.DotNetBar.TabItem mainTabItem;
    private DevComponents.DotNetBar.PanelEx bottomPanel;
    private DevComponents.DotNetBar.TabControlPanel additionalTabPanel;
    private DevComponents.DotNetBar.TabItem additionalTabItem;
    /// <summary>
    /// Every calculation panel repeats one layout: InputN text boxes feed a Result box, each box
    /// has a CaptionN and UnitN label beside it, and a separator label sits between the inputs and
    /// the result.
    /// </summary>
    private DevComponents.DotNetBar.ExpandablePanel ratioPanel;
    private DevComponents.DotNetBar.LabelX ratioUnit1Label;
    private DevComponents.DotNetBar.LabelX ratioCaption1Label;
    private DevComponents.DotNetBar.Controls.TextBoxX ratioInput1TextBox;
    private DevComponents.DotNetBar.LabelX ratioResultUnitLabel;
    private DevComponents.DotNetBar.LabelX ratioResultCaptionLabel;
    private DevComponents.DotNetBar.Controls.TextBoxX ratioResultTextBox;
    private DevComponents.DotNetBar.LabelX ratioUnit2Label;
    private DevComponents.DotNetBar.LabelX ratioCaption2Label;
    private DevComponents.DotNetBar.Controls.TextBoxX ratioInput2TextBox;
    private DevComponents.DotNetBar.LabelX ratioSeparatorLabel;
    private DevComponents.DotNetBar.ExpandablePanel lengthPanel;
    private DevComponents.DotNetBar.LabelX lengthResultUnitLabel;
    private DevComponents.DotNetBar.LabelX lengthResultCaptionLabel;
    private DevComponents.DotNetBar.Controls.TextBoxX lengthResultTextBox;
    private DevComponents.DotNetBar.LabelX lengthUnit2Label;
    private DevComponents.DotNetBar.LabelX lengthCaption2Label;
    private DevComponents.DotNetBar.Controls.TextBoxX lengthInput2TextBox;
    private DevComponents.DotNetBar.LabelX lengthUnit1Label;
    private DevComponents.DotNetBar.LabelX lengthCaption1Label;
    private DevComponents.DotNetBar.Controls.TextBoxX lengthInput1TextBox;
    private DevComponents.DotNetBar.LabelX lengthSeparatorLabel;
    private DevComponents.DotNetBar.ExpandablePanel squareRootPanel;
    private DevComponents.DotNetBar.LabelX squareRootUnit3Label;
    private DevComponents.DotNetBar.LabelX squareRootCaption3Label;
    private DevComponents.DotNetBar.Controls.TextBoxX squareRootInput3TextBox;
    private DevComponents.DotNetBar.LabelX squareRootResultUnitLabel;
    private DevComponents.DotNetBar.LabelX squareRootResultCaptionLabel;
    private DevComponents.DotNetBar.Controls.TextBoxX squareRootResultTextBox;
    private DevComponents.DotNetBar.LabelX squareRootUnit2Label;
    private DevComponents.DotNetBar.LabelX squareRootCaption2Label;
    private DevComponents.DotNetBar.Controls.TextBoxX squareRootInput2TextBox;
    private DevComponents.DotNetBar.LabelX squareRootUnit1Label;
    private DevComponents.DotNetBar.LabelX squareRootCaption1Label;
    private DevComponents.DotNetBar.Controls.TextBoxX squareRootInput1TextBox;
    private DevComponents.DotNetBar.LabelX squareRootSeparatorLabel;
    private DevComponents.DotNetBar.ExpandablePanel inverseRootPanel;
    private DevComponents.DotNetBar.LabelX inverseRootUnit3Label;
    private DevComponents.DotNetBar.LabelX inverseRootCaption3Label;
    private DevComponents.DotNetBar.Controls.TextBoxX inverseRootInput3TextBox;
    private DevComponents.DotNetBar.LabelX inverseRootResultUnitLabel;
    private DevComponents.DotNetBar.LabelX inverseRootResultCaptionLabel;
    private DevComponents.DotNetBar.Controls.TextBoxX inverseRootResultTextBox;
    private DevComponents.DotNetBar.LabelX inverseRootUnit2Label;
    private DevComponents.DotNetBar.LabelX inverseRootCaption2Label;
    private DevComponents.DotNetBar.Controls.TextBoxX inverseRootInput2TextBox;
    private DevComponents.DotNetBar.LabelX inverseRootUnit1Label;
    private DevComponents.DotNetBar.LabelX inverseRootCaption1Label;
    private DevComponents.DotNetBar.Controls.TextBoxX inverseRootInput1TextBox;
    private DevComponents.DotNetBar.LabelX inverseRootSeparatorLabel;
    private DevComponents.DotNetBar.ExpandablePanel product3Panel;
    private DevComponents.DotNetBar.LabelX product3Unit3Label;
    private DevComponents.DotNetBar.LabelX product3Caption3Label;
    private DevComponents.DotNetBar.Controls.TextBoxX product3Input3TextBox;
    private DevComponents.DotNetBar.LabelX product3ResultUnitLabel;
    private DevComponents.DotNetBar.LabelX product3ResultCaptionLabel;
    private DevComponents.DotNetBar.Controls.TextBoxX product3ResultTextBox;
    private DevComponents.DotNetBar.LabelX product3Unit2Label;
    private DevComponents.DotNetBar.LabelX product3Caption2Label;
    private DevComponents.DotNetBar.Controls.TextBoxX product3Input2TextBox;
    private DevComponents.DotNetBar.LabelX product3Unit1Label;
    private DevComponents.DotNetBar.LabelX product3Caption1Label;
    private DevComponents.DotNetBar.Controls.TextBoxX product3Input1TextBox;
    private DevComponents.DotNetBar.LabelX product3SeparatorLabel;
    private DevComponents.DotNetBar.ExpandablePanel product2Panel;
    private DevComponents.DotNetBar.LabelX product2ResultUnitLabel;
    private DevComponents.DotNetBar.LabelX product2ResultCaptionLabel;
    private DevComponents.DotNetBar.Controls.TextBoxX product2ResultTextBox;
    private DevComponents.DotNetBar.LabelX product2Unit2Label;
    private DevComponents.DotNetBar.LabelX product2Caption2Label;
    private DevComponents.DotNetBar.Controls.TextBoxX product2Input2TextBox;
    private DevComponents.DotNetBar.LabelX product2Unit1Label;
    private DevComponents.DotNetBar.LabelX product2Caption1Label;
    private DevComponents.DotNetBar.Controls.TextBoxX product2Input1TextBox;
    private DevComponents.DotNetBar.LabelX product2SeparatorLabel;
    private DevComponents.DotNetBar.ExpandablePanel loadPanel;
    private DevComponents.DotNetBar.LabelX loadResultUnitLabel;
    private DevComponents.DotNetBar.LabelX loadResultCaptionLabel;
    private DevComponents.DotNetBar.Controls.TextBoxX loadResultTextBox;
    private DevComponents.DotNetBar.LabelX loadUnit2Label;
    private DevComponents.DotNetBar.LabelX loadCaption2Label;
    private DevComponents.DotNetBar.Controls.TextBoxX loadInput2TextBox;
    private DevComponents.DotNetBar.LabelX loadUnit1Label;
    private DevComponents.DotNetBar.LabelX loadCaption1Label;
    private DevComponents.DotNetBar.Controls.TextBoxX loadInput1TextBox;
    private DevComponents.DotNetBar.LabelX loadSeparatorLabel;
    private DevComponents.DotNetBar.ExpandablePanel circumferencePanel;
    private DevComponents.DotNetBar.LabelX circumferenceResultUnitLabel;
    private DevComponents.DotNetBar.LabelX circumferenceResultCaptionLabel;
    private DevComponents.DotNetBar.Controls.TextBoxX circumferenceResultTextBox;
    private DevComponents.DotNetBar.LabelX circumferenceUnit2Label;
    private DevComponents.DotNetBar.LabelX circumferenceCaption2Label;
    private DevComponents.DotNetBar.Controls.TextBoxX circumferenceInput2TextBox;
    private DevComponents.DotNetBar.LabelX circumferenceUnit1Label;
    private DevComponents.DotNetBar.LabelX circumferenceCaption1Label;
    private DevComponents.DotNetBar.Controls.TextBoxX circumferenceInput1TextBox;
    private DevComponents.DotNetBar.LabelX circumferenceSeparatorLabel;
    private DevComponents.DotNetBar.ExpandablePanel checkedRatioPanel;
    private DevComponents.DotNetBar.LabelX checkedRatioResultUnitLabel;
    private DevComponents.DotNetBar.LabelX checkedRatioResultCaptionLabel;
    private DevComponents.DotNetBar.Controls.TextBoxX checkedRatioResultTextBox;
    private DevComponents.DotNetBar.LabelX checkedRatioUnit2Label;
    private DevComponents.DotNetBar.LabelX checkedRatioCaption2Label;
    private DevComponents.DotNetBar.Controls.TextBoxX checkedRatioInput2TextBox;
    private DevComponents.DotNetBar.LabelX checkedRatioUnit1Label;
    private DevComponents.DotNetBar.LabelX checkedRatioCaption1Label;
    private DevComponents.DotNetBar.Controls.TextBoxX checkedRatioInput1TextBox;
    private DevComponents.DotNetBar.LabelX checkedRatioSeparatorLabel;
    /// <summary>
    /// Right-docked strip inside bottomPanel that holds the Clear and Close buttons.
    /// </summary>
    private Panel buttonPanel;
    private DevComponents.DotNetBar.ButtonX clearButton;
    private DevComponents.DotNetBar.ButtonX closeButton;
    /// <summary>
    /// Transfer buttons write a result into other panels' input boxes and copy buttons place a
    /// result on the clipboard; some are wired to the named handlers below, others to lambdas
    /// inside InitializeComponent.
    /// </summary>
    private DevComponents.DotNetBar.ButtonX ratioTransferButton;
    private DevComponents.DotNetBar.ButtonX ratioCopyButton;
    private DevComponents.DotNetBar.ButtonX lengthTransferButton;
    private DevComponents.DotNetBar.ButtonX inverseRootTransferButton;
    private DevComponents.DotNetBar.ButtonX squareRootTransferButton;
    private DevComponents.DotNetBar.ButtonX inverseRootCopyButton;
    private DevComponents.DotNetBar.ButtonX product3CopyButton;
    private DevComponents.DotNetBar.ButtonX product2CopyButton;
    private DevComponents.DotNetBar.ButtonX squareRootCopyButton;
    private DevComponents.DotNetBar.ButtonX lengthCopyButton;
    private DevComponents.DotNetBar.ButtonX circumferenceTransferButton;
    private DevComponents.DotNetBar.ButtonX checkedRatioTransferButton;
    private DevComponents.DotNetBar.ButtonX loadCopyButton;
    private DevComponents.DotNetBar.ButtonX circumferenceCopyButton;
    private DevComponents.DotNetBar.ButtonX checkedRatioCopyButton;

    /// <summary>
    /// InitializeComponent must run first, because the settings and translation steps that follow
    /// work on the finished control tree.
    /// </summary>
    public CalculatorForm()
    {
        this.InitializeComponent();
        this.settings = new GARDENOR.cSettings(AppPaths.GetDataPath() + StringResources.GetResourceString(-753104504));
        this.language = new GARDENOR.cLanguage.CLanguage();
        // The path joins the startup folder, a fixed prefix, the language name read from settings
        // and a fixed suffix by plain concatenation, so any separator has to come from those
        // pieces themselves.
        this.language.LanguageFile = Application.StartupPath + StringResources.GetResourceString(-753104483) + this.settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753104478), StringResources.GetResourceString(-753104461)) + StringResources.GetResourceString(-753104447);
        // The whole form is handed to the translator only after every caption and unit label has
        // been created and given its default text.
        this.language.Translate(this);
    }

    /// <summary>
    /// Both checked-ratio input boxes share this handler, so editing either one recomputes from the
    /// current text of both; the text is passed unparsed, leaving empty or non-numeric input to the
    /// calculator.
    /// </summary>
    private void CheckedRatioInput_TextChanged(object sender, EventArgs e)
    {
        this.checkedRatioResultTextBox.Text = NumericCalculator.CalculateCircularRatioChecked(this.checkedRatioInput1TextBox.Text, this.checkedRatioInput2TextBox.Text);
    }

    /// <summary>
    /// Shared by both load inputs; the load result box is read-only, so this handler is the only
    /// writer apart from Clear.
    /// </summary>
    private void LoadInput_TextChanged(object sender, EventArgs e)
    {
        this.loadResultTextBox.Text = NumericCalculator.CalculateSquareScaledLoad(this.loadInput1TextBox.Text, this.loadInput2TextBox.Text);
    }

    /// <summary>
    /// Also fires when the checked-ratio transfer button writes into circumference input 1, so that
    /// transfer recomputes this panel immediately.
    /// </summary>
    private void CircumferenceInput_TextChanged(object sender, EventArgs e)
    {
        this.circumferenceResultTextBox.Text = NumericCalculator.CalculateCircumferenceValue(this.circumferenceInput1TextBox.Text, this.circumferenceInput2TextBox.Text);
    }

    /// <summary>
    /// Each input assignment raises that box's TextChanged handler, so the calculators run
    /// repeatedly with partly empty text while clearing. In most panels the result box is cleared
    /// after its inputs, which overwrites whatever those calls produced.
    /// </summary>
    private void ClearButton_Click(object sender, EventArgs e)
    {
        this.product3Input2TextBox.Text = string.Empty;
        this.product3Input3TextBox.Text = string.Empty;
        this.product3Input1TextBox.Text = string.Empty;
        this.product3ResultTextBox.Text = string.Empty;
        this.squareRootInput2TextBox.Text = string.Empty;
        this.squareRootInput1TextBox.Text = string.Empty;
        this.squareRootInput3TextBox.Text = string.Empty;
        this.squareRootResultTextBox.Text = string.Empty;
        this.product2Input2TextBox.Text = string.Empty;
        this.product2Input1TextBox.Text = string.Empty;
        this.product2ResultTextBox.Text = string.Empty;
        this.inverseRootInput2TextBox.Text = string.Empty;
        this.inverseRootInput3TextBox.Text = string.Empty;
        this.inverseRootInput1TextBox.Text = string.Empty;
        this.inverseRootResultTextBox.Text = string.Empty;
        this.lengthInput2TextBox.Text = string.Empty;
        this.lengthInput1TextBox.Text = string.Empty;
        this.lengthResultTextBox.Text = string.Empty;
        this.ratioInput2TextBox.Text = string.Empty;
        this.ratioInput1TextBox.Text = string.Empty;
        this.ratioResultTextBox.Text = string.Empty;
        this.circumferenceInput2TextBox.Text = string.Empty;
        this.circumferenceResultTextBox.Text = string.Empty;
        this.circumferenceInput1TextBox.Text = string.Empty;
        this.checkedRatioInput2TextBox.Text = string.Empty;
        this.checkedRatioInput1TextBox.Text = string.Empty;
        this.checkedRatioResultTextBox.Text = string.Empty;
        this.loadInput1TextBox.Text = string.Empty;
        this.loadInput2TextBox.Text = string.Empty;
        this.loadResultTextBox.Text = string.Empty;
    }

    /// <summary>
    /// Runs on edits to either ratio input, including the write into input 1 made by the length
    /// transfer button.
    /// </summary>
    private void RatioInput_TextChanged(object sender, EventArgs e)
    {
        this.ratioResultTextBox.Text = NumericCalculator.CalculateCircularRatio(this.ratioInput1TextBox.Text, this.ratioInput2TextBox.Text);
    }

    /// <summary>
    /// Runs on edits to either length input, including the write into input 1 made by the ratio
    /// transfer button.
    /// </summary>
    private void LengthInput_TextChanged(object sender, EventArgs e)
    {
        this.lengthResultTextBox.Text = NumericCalculator.CalculateCircumferenceLength(this.lengthInput1TextBox.Text, this.lengthInput2TextBox.Text);
    }

    /// <summary>
    /// Takes three operands; input 1 can arrive from the ratio transfer and input 3 from the
    /// square-root transfer, and each such write triggers a fresh product.
    /// </summary>
    private void Product3Input_TextChanged(object sender, EventArgs e)
    {
        this.product3ResultTextBox.Text = NumericCalculator.MultiplyThreeValues(this.product3Input1TextBox.Text, this.product3Input2TextBox.Text, this.product3Input3TextBox.Text);
    }

    /// <summary>
    /// Input 1 is also filled by the square-root transfer button, which recomputes this product
    /// from the root and the current second operand.
    /// </summary>
    private void Product2Input_TextChanged(object sender, EventArgs e)
    {
        this.product2ResultTextBox.Text = NumericCalculator.MultiplyTwoValues(this.product2Input1TextBox.Text, this.product2Input2TextBox.Text);
    }

    /// <summary>
    /// Input 1 is also filled by the inverse-root transfer, so the two root panels can feed each
    /// other.
    /// </summary>
    private void SquareRootInput_TextChanged(object sender, EventArgs e)
    {
        this.squareRootResultTextBox.Text = NumericCalculator.CalculateScaledSquareRoot(this.squareRootInput1TextBox.Text, this.squareRootInput2TextBox.Text, this.squareRootInput3TextBox.Text);
    }

    /// <summary>
    /// Input 1 is also filled by the square-root transfer button.
    /// </summary>
    private void InverseRootInput_TextChanged(object sender, EventArgs e)
    {
        this.inverseRootResultTextBox.Text = NumericCalculator.CalculateInverseScaledSquareRoot(this.inverseRootInput1TextBox.Text, this.inverseRootInput2TextBox.Text, this.inverseRootInput3TextBox.Text);
    }

    /// <summary>
    /// If the ratio result reads 2.5, both lengthInput1 and product3Input1 become 2.5. Each write
    /// raises its own TextChanged, so the length and three-value product panels both recompute,
    /// using 2.5 with whatever their other boxes already hold.
    /// </summary>
    private void RatioTransferButton_Click(object sender, EventArgs e)
    {
        this.lengthInput1TextBox.Text = this.ratioResultTextBox.Text;
        this.product3Input1TextBox.Text = this.ratioResultTextBox.Text;
    }

    /// <summary>
    /// Writes the length result into ratio input 1, which recomputes the ratio. A later ratio
    /// transfer sends that value back to length, so the pair can be iterated by hand but never
    /// loops on its own, because transfers run only on clicks.
    /// </summary>
    private void LengthTransferButton_Click(object sender, EventArgs e)
    {
        this.ratioInput1TextBox.Text = this.lengthResultTextBox.Text;
    }

    /// <summary>
    /// Feeds the inverse-root result into the square-root panel's first input, triggering its
    /// recomputation.
    /// </summary>
    private void InverseRootTransferButton_Click(object sender, EventArgs e)
    {
        this.squareRootInput1TextBox.Text = this.inverseRootResultTextBox.Text;
    }

    /// <summary>
    /// One root value fans out to three panels. With a result of 12, inverse-root input 1, product2
    /// input 1 and product3 input 3 each become 12, and three separate recalculations run in that
    /// order.
    /// </summary>
    private void SquareRootTransferButton_Click(object sender, EventArgs e)
    {
        this.inverseRootInput1TextBox.Text = this.squareRootResultTextBox.Text;
        this.product2Input1TextBox.Text = this.squareRootResultTextBox.Text;
        this.product3Input3TextBox.Text = this.squareRootResultTextBox.Text;
    }

    /// <summary>
    /// Clipboard.SetText throws for null or empty text, so the check turns a click on a blank
    /// result into a no-op; the other copy buttons use the same guard.
    /// </summary>
    private void RatioCopyButton_Click(object sender, EventArgs e)
    {
        if (!string.IsNullOrEmpty(this.ratioResultTextBox.Text))
        {
            Clipboard.SetText(this.ratioResultTextBox.Text, TextDataFormat.Text);
        }
    }

    private void LengthCopyButton_Click(object sender, EventArgs e)
    {
        if (!string.IsNullOrEmpty(this.lengthResultTextBox.Text))
        {
            Clipboard.SetText(this.lengthResultTextBox.Text, TextDataFormat.Text);
        }
    }

    private void CheckedRatioCopyButton_Click(object sender, EventArgs e)
    {
        if (!string.IsNullOrEmpty(this.checkedRatioResultTextBox.Text))
        {
            Clipboard.SetText(this.checkedRatioResultTextBox.Text, TextDataFormat.Text);
        }
    }

    private void CircumferenceCopyButton_Click(object sender, EventArgs e)
    {
        if (!string.IsNullOrEmpty(this.circumferenceResultTextBox.Text))
        {
            Clipboard.SetText(this.circumferenceResultTextBox.Text, TextDataFormat.Text);
        }
    }

    private void LoadCopyButton_Click(object sender, EventArgs e)
    {
        if (!string.IsNullOrEmpty(this.loadResultTextBox.Text))
        {
            Clipboard.SetText(this.loadResultTextBox.Text, TextDataFormat.Text);
        }
    }

    /// <summary>
    /// Disposes the container that owns the tab items, then lets the base form release its
    /// controls; components is null if InitializeComponent never ran.
    /// </summary>
    protected override void Dispose(bool disposing)
    {
        if (disposing && this.components != null)
        {
            this.components.Dispose();
        }
        base.Dispose(disposing);
    }

    /// <summary>
    /// Builds all controls with layout suspended, then resumes it at the end. Result boxes on the
    /// additional tab are read-only, while those on the main tab stay editable but have no
    /// TextChanged handler. The checked-ratio transfer lambda copies only a non-empty result,
    /// whereas the circumference transfer lambda copies even an empty one, which clears
    /// checked-ratio input 1 and triggers its recompute.
    /// </summary>
    private void InitializeComponent()
    {
        this.components = new Container();
        this.tabControl = new DevComponents.DotNetBar.TabControl();
        this.additionalTabPanel = new DevComponents.DotNetBar.TabControlPanel();
        this.loadPanel = new DevComponents.DotNetBar.ExpandablePanel();
        this.loadCopyButton = new DevComponents.DotNetBar.ButtonX();
        this.loadResultUnitLabel = new DevComponents.DotNetBar.LabelX();
        this.loadResultCaptionLabel = new DevComponents.DotNetBar.LabelX();
        this.loadResultTextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.loadUnit2Label = new DevComponents.DotNetBar.LabelX();
        this.loadCaption2Label = new DevComponents.DotNetBar.LabelX();
        this.loadInput2TextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.loadUnit1Label = new DevComponents.DotNetBar.LabelX();
        this.loadCaption1Label = new DevComponents.DotNetBar.LabelX();
        this.loadInput1TextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.loadSeparatorLabel = new DevComponents.DotNetBar.LabelX();
        this.circumferencePanel = new DevComponents.DotNetBar.ExpandablePanel();
        this.circumferenceCopyButton = new DevComponents.DotNetBar.ButtonX();
        this.circumferenceTransferButton = new DevComponents.DotNetBar.ButtonX();
        this.circumferenceResultUnitLabel = new DevComponents.DotNetBar.LabelX();
        this.circumferenceResultCaptionLabel = new DevComponents.DotNetBar.LabelX();
        this.circumferenceResultTextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.circumferenceUnit2Label = new DevComponents.DotNetBar.LabelX();
        this.circumferenceCaption2Label = new DevComponents.DotNetBar.LabelX();
        this.circumferenceInput2TextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.circumferenceUnit1Label = new DevComponents.DotNetBar.LabelX();
        this.circumferenceCaption1Label = new DevComponents.DotNetBar.LabelX();
        this.circumferenceInput1TextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.circumferenceSeparatorLabel = new DevComponents.DotNetBar.LabelX();
        this.checkedRatioPanel = new DevComponents.DotNetBar.ExpandablePanel();
        this.checkedRatioCopyButton = new DevComponents.DotNetBar.ButtonX();
        this.checkedRatioTransferButton = new DevComponents.DotNetBar.ButtonX();
        this.checkedRatioResultUnitLabel = new DevComponents.DotNetBar.LabelX();
        this.checkedRatioResultCaptionLabel = new DevComponents.DotNetBar.LabelX();
        this.checkedRatioResultTextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.checkedRatioUnit2Label = new DevComponents.DotNetBar.LabelX();
        this.checkedRatioCaption2Label = new DevComponents.DotNetBar.LabelX();
        this.checkedRatioInput2TextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.checkedRatioUnit1Label = new DevComponents.DotNetBar.LabelX();
        this.checkedRatioCaption1Label = new DevComponents.DotNetBar.LabelX();
        this.checkedRatioInput1TextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.checkedRatioSeparatorLabel = new DevComponents.DotNetBar.LabelX();
        this.additionalTabItem = new DevComponents.DotNetBar.TabItem(this.components);
        this.mainTabPanel = new DevComponents.DotNetBar.TabControlPanel();
        this.inverseRootPanel = new DevComponents.DotNetBar.ExpandablePanel();
        this.inverseRootCopyButton = new DevComponents.DotNetBar.ButtonX();
        this.inverseRootTransferButton = new DevComponents.DotNetBar.ButtonX();
        this.inverseRootUnit3Label = new DevComponents.DotNetBar.LabelX();
        this.inverseRootCaption3Label = new DevComponents.DotNetBar.LabelX();
        this.inverseRootInput3TextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.inverseRootResultUnitLabel = new DevComponents.DotNetBar.LabelX();
        this.inverseRootResultCaptionLabel = new DevComponents.DotNetBar.LabelX();
        this.inverseRootResultTextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.inverseRootUnit2Label = new DevComponents.DotNetBar.LabelX();
        this.inverseRootCaption2Label = new DevComponents.DotNetBar.LabelX();
        this.inverseRootInput2TextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.inverseRootUnit1Label = new DevComponents.DotNetBar.LabelX();
        this.inverseRootCaption1Label = new DevComponents.DotNetBar.LabelX();
        this.inverseRootInput1TextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.inverseRootSeparatorLabel = new DevComponents.DotNetBar.LabelX();
        this.product3Panel = new DevComponents.DotNetBar.ExpandablePanel();
        this.product3CopyButton = new DevComponents.DotNetBar.ButtonX();
        this.product3Unit3Label = new DevComponents.DotNetBar.LabelX();
        this.product3Caption3Label = new DevComponents.DotNetBar.LabelX();
        this.product3Input3TextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.product3ResultUnitLabel = new DevComponents.DotNetBar.LabelX();
        this.product3ResultCaptionLabel = new DevComponents.DotNetBar.LabelX();
        this.product3ResultTextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.product3Unit2Label = new DevComponents.DotNetBar.LabelX();
        this.product3Caption2Label = new DevComponents.DotNetBar.LabelX();
        this.product3Input2TextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.product3Unit1Label = new DevComponents.DotNetBar.LabelX();
        this.product3Caption1Label = new DevComponents.DotNetBar.LabelX();
        this.product3Input1TextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.product3SeparatorLabel = new DevComponents.DotNetBar.LabelX();
        this.product2Panel = new DevComponents.DotNetBar.ExpandablePanel();
        this.product2CopyButton = new DevComponents.DotNetBar.ButtonX();
        this.product2ResultUnitLabel = new DevComponents.DotNetBar.LabelX();
        this.product2ResultCaptionLabel = new DevComponents.DotNetBar.LabelX();
        this.product2ResultTextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.product2Unit2Label = new DevComponents.DotNetBar.LabelX();
        this.product2Caption2Label = new DevComponents.DotNetBar.LabelX();
        this.product2Input2TextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.product2Unit1Label = new DevComponents.DotNetBar.LabelX();
        this.product2Caption1Label = new DevComponents.DotNetBar.LabelX();
        this.product2Input1TextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.product2SeparatorLabel = new DevComponents.DotNetBar.LabelX();
        this.squareRootPanel = new DevComponents.DotNetBar.ExpandablePanel();
        this.squareRootCopyButton = new DevComponents.DotNetBar.ButtonX();
        this.squareRootTransferButton = new DevComponents.DotNetBar.ButtonX();
        this.squareRootUnit3Label = new DevComponents.DotNetBar.LabelX();
        this.squareRootCaption3Label = new DevComponents.DotNetBar.LabelX();
        this.squareRootInput3TextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.squareRootResultUnitLabel = new DevComponents.DotNetBar.LabelX();
        this.squareRootResultCaptionLabel = new DevComponents.DotNetBar.LabelX();
        this.squareRootResultTextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.squareRootUnit2Label = new DevComponents.DotNetBar.LabelX();
        this.squareRootCaption2Label = new DevComponents.DotNetBar.LabelX();
        this.squareRootInput2TextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.squareRootUnit1Label = new DevComponents.DotNetBar.LabelX();
        this.squareRootCaption1Label = new DevComponents.DotNetBar.LabelX();
        this.squareRootInput1TextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.squareRootSeparatorLabel = new DevComponents.DotNetBar.LabelX();
        this.lengthPanel = new DevComponents.DotNetBar.ExpandablePanel();
        this.lengthCopyButton = new DevComponents.DotNetBar.ButtonX();
        this.lengthTransferButton = new DevComponents.DotNetBar.ButtonX();
        this.lengthResultUnitLabel = new DevComponents.DotNetBar.LabelX();
        this.lengthResultCaptionLabel = new DevComponents.DotNetBar.LabelX();
        this.lengthResultTextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.lengthUnit2Label = new DevComponents.DotNetBar.LabelX();
        this.lengthCaption2Label = new DevComponents.DotNetBar.LabelX();
        this.lengthInput2TextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.lengthUnit1Label = new DevComponents.DotNetBar.LabelX();
        this.lengthCaption1Label = new DevComponents.DotNetBar.LabelX();
        this.lengthInput1TextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.lengthSeparatorLabel = new DevComponents.DotNetBar.LabelX();
        this.ratioPanel = new DevComponents.DotNetBar.ExpandablePanel();
        this.ratioCopyButton = new DevComponents.DotNetBar.ButtonX();
        this.ratioTransferButton = new DevComponents.DotNetBar.ButtonX();
        this.ratioResultUnitLabel = new DevComponents.DotNetBar.LabelX();
        this.ratioResultCaptionLabel = new DevComponents.DotNetBar.LabelX();
        this.ratioResultTextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.ratioUnit2Label = new DevComponents.DotNetBar.LabelX();
        this.ratioCaption2Label = new DevComponents.DotNetBar.LabelX();
        this.ratioInput2TextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.ratioUnit1Label = new DevComponents.DotNetBar.LabelX();
        this.ratioCaption1Label = new DevComponents.DotNetBar.LabelX();
        this.ratioInput1TextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.ratioSeparatorLabel = new DevComponents.DotNetBar.LabelX();
        this.mainTabItem = new DevComponents.DotNetBar.TabItem(this.components);
        this.bottomPanel = new DevComponents.DotNetBar.PanelEx();
        this.buttonPanel = new Panel();
        this.clearButton = new DevComponents.DotNetBar.ButtonX();
        this.closeButton = new DevComponents.DotNetBar.ButtonX();
        ((ISupportInitialize)this.tabControl).BeginInit();
        this.tabControl.SuspendLayout();
        this.additionalTabPanel.SuspendLayout();
        this.loadPanel.SuspendLayout();
        this.circumferencePanel.SuspendLayout();
        this.checkedRatioPanel.SuspendLayout();
        this.mainTabPanel.SuspendLayout();
        this.inverseRootPanel.SuspendLayout();
        this.product3Panel.SuspendLayout();
        this.product2Panel.SuspendLayout();
        this.squareRootPanel.SuspendLayout();
        this.lengthPanel.SuspendLayout();
        this.ratioPanel.SuspendLayout();
        this.bottomPanel.SuspendLayout();
        this.buttonPanel.SuspendLayout();
        this.SuspendLayout();
        this.tabControl.BackColor = Color.FromArgb(255, 255, 255);
        this.tabControl.CanReorderTabs = true;
        this.tabControl.Controls.Add(this.additionalTabPanel);
        this.tabControl.Controls.Add(this.mainTabPanel);
        this.tabControl.Dock = DockStyle.Fill;
        this.tabControl.ForeColor = Color.Black;
        this.tabControl.Location = new Point(0, 0);
        this.tabControl.Name = StringResources.GetResourceString(-753092891);
        this.tabControl.SelectedTabFont = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold);
        this.tabControl.SelectedTabIndex = 0;
        this.tabControl.Size = new Size(855, 578);
        this.tabControl.Style = (DevComponents.DotNetBar.eTabStripStyle)11;
        this.tabControl.TabIndex = 0;
        this.tabControl.TabLayoutType = (DevComponents.DotNetBar.eTabLayoutType)1;
        this.tabControl.Tabs.Add(this.mainTabItem);
        this.tabControl.Tabs.Add(this.additionalTabItem);
        this.tabControl.Text = StringResources.GetResourceString(-753092891);
        this.additionalTabPanel.Controls.Add(this.loadPanel);
        this.additionalTabPanel.Controls.Add(this.circumferencePanel);
        this.additionalTabPanel.Controls.Add(this.checkedRatioPanel);
        this.additionalTabPanel.DisabledBackColor = Color.Empty;
        this.additionalTabPanel.Dock = DockStyle.Fill;
        this.additionalTabPanel.Location = new Point(0, 27);
        this.additionalTabPanel.Name = StringResources.GetResourceString(-753034667);
        this.additionalTabPanel.Padding = new Padding(1);
        this.additionalTabPanel.Size = new Size(855, 551);
        this.additionalTabPanel.Style.BackColor1.Color = Color.FromArgb(227, 239, 255);
        this.additionalTabPanel.Style.BackColor2.Color = Color.FromArgb(176, 210, 255);
        this.additionalTabPanel.Style.Border = (DevComponents.DotNetBar.eBorderType)1;
        this.additionalTabPanel.Style.BorderColor.Color = Color.FromArgb(146, 165, 199);
        this.additionalTabPanel.Style.BorderSide = (DevComponents.DotNetBar.eBorderSide)11;
        this.additionalTabPanel.Style.GradientAngle = 90;
        this.additionalTabPanel.TabIndex = 2;
        this.additionalTabPanel.TabItem = this.additionalTabItem;
        this.loadPanel.CanvasColor = SystemColors.Control;
        this.loadPanel.ColorSchemeStyle = (DevComponents.DotNetBar.eDotNetBarStyle)9;
        this.loadPanel.Controls.Add(this.loadCopyButton);
        this.loadPanel.Controls.Add(this.loadResultUnitLabel);
        this.loadPanel.Controls.Add(this.loadResultCaptionLabel);
        this.loadPanel.Controls.Add(this.loadResultTextBox);
        this.loadPanel.Controls.Add(this.loadUnit2Label);
        this.loadPanel.Controls.Add(this.loadCaption2Label);
        this.loadPanel.Controls.Add(this.loadInput2TextBox);
        this.loadPanel.Controls.Add(this.loadUnit1Label);
        this.loadPanel.Controls.Add(this.loadCaption1Label);
        this.loadPanel.Controls.Add(this.loadInput1TextBox);
        this.loadPanel.Controls.Add(this.loadSeparatorLabel);
        this.loadPanel.DisabledBackColor = Color.Empty;
        this.loadPanel.Location = new Point(9, 300);
        this.loadPanel.Name = StringResources.GetResourceString(-753034654);
        this.loadPanel.Size = new Size(413, 142);
        this.loadPanel.Style.Alignment = StringAlignment.Center;
        this.loadPanel.Style.BackColor1.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)51;
        this.loadPanel.Style.Border = (DevComponents.DotNetBar.eBorderType)1;
        this.loadPanel.Style.ForeColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)40;
        this.loadPanel.Style.GradientAngle = 90;
        this.loadPanel.TabIndex = 3;
        this.loadPanel.TitleStyle.Alignment = StringAlignment.Center;
        this.loadPanel.TitleStyle.BackColor1.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)51;
        this.loadPanel.TitleStyle.Border = (DevComponents.DotNetBar.eBorderType)7;
        this.loadPanel.TitleStyle.BorderColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)53;
        this.loadPanel.TitleStyle.ForeColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)54;
        this.loadPanel.TitleStyle.GradientAngle = 90;
        this.loadPanel.TitleText = StringResources.GetResourceString(-753034609);
        this.loadCopyButton.AccessibleRole = AccessibleRole.PushButton;
        this.loadCopyButton.ColorTable = (DevComponents.DotNetBar.eButtonColor)3;
        this.loadCopyButton.Image = ImageResources.LoadBitmap028();
        this.loadCopyButton.ImageFixedSize = new Size(16, 16);
        this.loadCopyButton.Location = new Point(373, 103);
        this.loadCopyButton.Name = StringResources.GetResourceString(-753034593);
        this.loadCopyButton.Size = new Size(24, 23);
        this.loadCopyButton.Style = (DevComponents.DotNetBar.eDotNetBarStyle)9;
        this.loadCopyButton.TabIndex = 3;
        this.loadCopyButton.Click += new EventHandler(this.LoadCopyButton_Click);
        this.loadResultUnitLabel.BackColor = Color.Transparent;
        this.loadResultUnitLabel.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.loadResultUnitLabel.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.loadResultUnitLabel.Location = new Point(251, 103);
        this.loadResultUnitLabel.Name = StringResources.GetResourceString(-753034590);
        this.loadResultUnitLabel.Size = new Size(125, 23);
        this.loadResultUnitLabel.TabIndex = 9;
        this.loadResultUnitLabel.Text = StringResources.GetResourceString(-753034562);
        this.loadResultCaptionLabel.BackColor = Color.Transparent;
        this.loadResultCaptionLabel.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.loadResultCaptionLabel.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.loadResultCaptionLabel.Location = new Point(14, 104);
        this.loadResultCaptionLabel.Name = StringResources.GetResourceString(-753034545);
        this.loadResultCaptionLabel.Size = new Size(125, 23);
        this.loadResultCaptionLabel.TabIndex = 8;
        this.loadResultCaptionLabel.Text = StringResources.GetResourceString(-753034541);
        this.loadResultCaptionLabel.TextAlignment = StringAlignment.Far;
        this.loadResultTextBox.BackColor = Color.White;
        this.loadResultTextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.loadResultTextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.loadResultTextBox.DisabledBackColor = Color.White;
        this.loadResultTextBox.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.loadResultTextBox.ForeColor = Color.Black;
        this.loadResultTextBox.Location = new Point(145, 106);
        this.loadResultTextBox.Name = StringResources.GetResourceString(-753034523);
        this.loadResultTextBox.ReadOnly = true;
        this.loadResultTextBox.Size = new Size(100, 20);
        this.loadResultTextBox.TabIndex = 2;
        this.loadUnit2Label.BackColor = Color.Transparent;
        this.loadUnit2Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.loadUnit2Label.Location = new Point(251, 63);
        this.loadUnit2Label.Name = StringResources.GetResourceString(-753034508);
        this.loadUnit2Label.Size = new Size(125, 23);
        this.loadUnit2Label.TabIndex = 6;
        this.loadUnit2Label.Text = StringResources.GetResourceString(-753034494);
        this.loadCaption2Label.BackColor = Color.Transparent;
        this.loadCaption2Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.loadCaption2Label.Location = new Point(14, 64);
        this.loadCaption2Label.Name = StringResources.GetResourceString(-753034465);
        this.loadCaption2Label.Size = new Size(125, 23);
        this.loadCaption2Label.TabIndex = 5;
        this.loadCaption2Label.Text = StringResources.GetResourceString(-753034461);
        this.loadCaption2Label.TextAlignment = StringAlignment.Far;
        this.loadInput2TextBox.BackColor = Color.White;
        this.loadInput2TextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.loadInput2TextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.loadInput2TextBox.DisabledBackColor = Color.White;
        this.loadInput2TextBox.ForeColor = Color.Black;
        this.loadInput2TextBox.Location = new Point(145, 66);
        this.loadInput2TextBox.Name = StringResources.GetResourceString(-753034417);
        this.loadInput2TextBox.Size = new Size(100, 20);
        this.loadInput2TextBox.TabIndex = 1;
        this.loadInput2TextBox.TextChanged += new EventHandler(this.LoadInput_TextChanged);
        this.loadUnit1Label.BackColor = Color.Transparent;
        this.loadUnit1Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.loadUnit1Label.Location = new Point(251, 37);
        this.loadUnit1Label.Name = StringResources.GetResourceString(-753034402);
        this.loadUnit1Label.Size = new Size(125, 23);
        this.loadUnit1Label.TabIndex = 3;
        this.loadUnit1Label.Text = StringResources.GetResourceString(-753034400);
        this.loadCaption1Label.BackColor = Color.Transparent;
        this.loadCaption1Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.loadCaption1Label.Location = new Point(14, 38);
        this.loadCaption1Label.Name = StringResources.GetResourceString(-753034384);
        this.loadCaption1Label.Size = new Size(125, 23);
        this.loadCaption1Label.TabIndex = 2;
        this.loadCaption1Label.Text = StringResources.GetResourceString(-753034354);
        this.loadCaption1Label.TextAlignment = StringAlignment.Far;
        this.loadInput1TextBox.BackColor = Color.White;
        this.loadInput1TextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.loadInput1TextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.loadInput1TextBox.DisabledBackColor = Color.White;
        this.loadInput1TextBox.ForeColor = Color.Black;
        this.loadInput1TextBox.Location = new Point(145, 40);
        this.loadInput1TextBox.Name = StringResources.GetResourceString(-753034338);
        this.loadInput1TextBox.Size = new Size(100, 20);
        this.loadInput1TextBox.TabIndex = 0;
        this.loadInput1TextBox.TextChanged += new EventHandler(this.LoadInput_TextChanged);
        this.loadSeparatorLabel.BackColor = Color.Transparent;
        this.loadSeparatorLabel.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.loadSeparatorLabel.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.loadSeparatorLabel.Location = new Point(3, 81);
        this.loadSeparatorLabel.Name = StringResources.GetResourceString(-753034322);
        this.loadSeparatorLabel.Size = new Size(407, 19);
        this.loadSeparatorLabel.TabIndex = 10;
        this.loadSeparatorLabel.Text = StringResources.GetResourceString(-753034305);
        this.loadSeparatorLabel.TextAlignment = StringAlignment.Center;
        this.circumferencePanel.CanvasColor = SystemColors.Control;
        this.circumferencePanel.ColorSchemeStyle = (DevComponents.DotNetBar.eDotNetBarStyle)9;
        this.circumferencePanel.Controls.Add(this.circumferenceCopyButton);
        this.circumferencePanel.Controls.Add(this.circumferenceTransferButton);
        this.circumferencePanel.Controls.Add(this.circumferenceResultUnitLabel);
        this.circumferencePanel.Controls.Add(this.circumferenceResultCaptionLabel);
        this.circumferencePanel.Controls.Add(this.circumferenceResultTextBox);
        this.circumferencePanel.Controls.Add(this.circumferenceUnit2Label);
        this.circumferencePanel.Controls.Add(this.circumferenceCaption2Label);
        this.circumferencePanel.Controls.Add(this.circumferenceInput2TextBox);
        this.circumferencePanel.Controls.Add(this.circumferenceUnit1Label);
        this.circumferencePanel.Controls.Add(this.circumferenceCaption1Label);
        this.circumferencePanel.Controls.Add(this.circumferenceInput1TextBox);
        this.circumferencePanel.Controls.Add(this.circumferenceSeparatorLabel);
        this.circumferencePanel.DisabledBackColor = Color.Empty;
        this.circumferencePanel.Location = new Point(12, 152);
        this.circumferencePanel.Name = StringResources.GetResourceString(-753034241);
        this.circumferencePanel.Size = new Size(413, 142);
        this.circumferencePanel.Style.Alignment = StringAlignment.Center;
        this.circumferencePanel.Style.BackColor1.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)51;
        this.circumferencePanel.Style.Border = (DevComponents.DotNetBar.eBorderType)1;
        this.circumferencePanel.Style.ForeColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)40;
        this.circumferencePanel.Style.GradientAngle = 90;
        this.circumferencePanel.TabIndex = 2;
        this.circumferencePanel.TitleStyle.Alignment = StringAlignment.Center;
        this.circumferencePanel.TitleStyle.BackColor1.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)51;
        this.circumferencePanel.TitleStyle.Border = (DevComponents.DotNetBar.eBorderType)7;
        this.circumferencePanel.TitleStyle.BorderColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)53;
        this.circumferencePanel.TitleStyle.ForeColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)54;
        this.circumferencePanel.TitleStyle.GradientAngle = 90;
        this.circumferencePanel.TitleText = StringResources.GetResourceString(-753035238);
        this.circumferenceCopyButton.AccessibleRole = AccessibleRole.PushButton;
        this.circumferenceCopyButton.ColorTable = (DevComponents.DotNetBar.eButtonColor)3;
        this.circumferenceCopyButton.Image = ImageResources.LoadBitmap028();
        this.circumferenceCopyButton.ImageFixedSize = new Size(16, 16);
        this.circumferenceCopyButton.Location = new Point(370, 104);
        this.circumferenceCopyButton.Name = StringResources.GetResourceString(-753035218);
        this.circumferenceCopyButton.Size = new Size(24, 23);
        this.circumferenceCopyButton.Style = (DevComponents.DotNetBar.eDotNetBarStyle)9;
        this.circumferenceCopyButton.TabIndex = 4;
        this.circumferenceCopyButton.Click += new EventHandler(this.CircumferenceCopyButton_Click);
        this.circumferenceTransferButton.AccessibleRole = AccessibleRole.PushButton;
        this.circumferenceTransferButton.ColorTable = (DevComponents.DotNetBar.eButtonColor)3;
        this.circumferenceTransferButton.Image = ImageResources.LoadBitmap033();
        this.circumferenceTransferButton.Location = new Point(25, 103);
        this.circumferenceTransferButton.Name = StringResources.GetResourceString(-753035209);
        this.circumferenceTransferButton.Size = new Size(24, 23);
        this.circumferenceTransferButton.Style = (DevComponents.DotNetBar.eDotNetBarStyle)9;
        this.circumferenceTransferButton.TabIndex = 2;
        this.circumferenceTransferButton.Click += new EventHandler((object sender, EventArgs e) =>
        {
            this.checkedRatioInput1TextBox.Text = this.circumferenceResultTextBox.Text;
        });
        this.circumferenceResultUnitLabel.BackColor = Color.Transparent;
        this.circumferenceResultUnitLabel.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.circumferenceResultUnitLabel.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.circumferenceResultUnitLabel.Location = new Point(251, 103);
        this.circumferenceResultUnitLabel.Name = StringResources.GetResourceString(-753035176);
        this.circumferenceResultUnitLabel.Size = new Size(125, 23);
        this.circumferenceResultUnitLabel.TabIndex = 9;
        this.circumferenceResultUnitLabel.Text = StringResources.GetResourceString(-753035158);
        this.circumferenceResultCaptionLabel.BackColor = Color.Transparent;
        this.circumferenceResultCaptionLabel.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.circumferenceResultCaptionLabel.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.circumferenceResultCaptionLabel.Location = new Point(14, 104);
        this.circumferenceResultCaptionLabel.Name = StringResources.GetResourceString(-753035144);
        this.circumferenceResultCaptionLabel.Size = new Size(125, 23);
        this.circumferenceResultCaptionLabel.TabIndex = 8;
        this.circumferenceResultCaptionLabel.Text = StringResources.GetResourceString(-753035135);
        this.circumferenceResultCaptionLabel.TextAlignment = StringAlignment.Far;
        this.circumferenceResultTextBox.BackColor = Color.White;
        this.circumferenceResultTextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.circumferenceResultTextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.circumferenceResultTextBox.DisabledBackColor = Color.White;
        this.circumferenceResultTextBox.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.circumferenceResultTextBox.ForeColor = Color.Black;
        this.circumferenceResultTextBox.Location = new Point(145, 106);
        this.circumferenceResultTextBox.Name = StringResources.GetResourceString(-753035116);
        this.circumferenceResultTextBox.ReadOnly = true;
        this.circumferenceResultTextBox.Size = new Size(100, 20);
        this.circumferenceResultTextBox.TabIndex = 3;
        this.circumferenceUnit2Label.BackColor = Color.Transparent;
        this.circumferenceUnit2Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.circumferenceUnit2Label.Location = new Point(251, 63);
        this.circumferenceUnit2Label.Name = StringResources.GetResourceString(-753035079);
        this.circumferenceUnit2Label.Size = new Size(125, 23);
        this.circumferenceUnit2Label.TabIndex = 6;
        this.circumferenceUnit2Label.Text = StringResources.GetResourceString(-753034494);
        this.circumferenceCaption2Label.BackColor = Color.Transparent;
        this.circumferenceCaption2Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.circumferenceCaption2Label.Location = new Point(14, 64);
        this.circumferenceCaption2Label.Name = StringResources.GetResourceString(-753035081);
        this.circumferenceCaption2Label.Size = new Size(125, 23);
        this.circumferenceCaption2Label.TabIndex = 5;
        this.circumferenceCaption2Label.Text = StringResources.GetResourceString(-753035055);
        this.circumferenceCaption2Label.TextAlignment = StringAlignment.Far;
        this.circumferenceInput2TextBox.BackColor = Color.White;
        this.circumferenceInput2TextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.circumferenceInput2TextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.circumferenceInput2TextBox.DisabledBackColor = Color.White;
        this.circumferenceInput2TextBox.ForeColor = Color.Black;
        this.circumferenceInput2TextBox.Location = new Point(145, 66);
        this.circumferenceInput2TextBox.Name = StringResources.GetResourceString(-753035034);
        this.circumferenceInput2TextBox.Size = new Size(100, 20);
        this.circumferenceInput2TextBox.TabIndex = 1;
        this.circumferenceInput2TextBox.TextChanged += new EventHandler(this.CircumferenceInput_TextChanged);
        this.circumferenceUnit1Label.BackColor = Color.Transparent;
        this.circumferenceUnit1Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.circumferenceUnit1Label.Location = new Point(251, 37);
        this.circumferenceUnit1Label.Name = StringResources.GetResourceString(-753034997);
        this.circumferenceUnit1Label.Size = new Size(125, 23);
        this.circumferenceUnit1Label.TabIndex = 3;
        this.circumferenceUnit1Label.Text = StringResources.GetResourceString(-753034977);
        this.circumferenceCaption1Label.BackColor = Color.Transparent;
        this.circumferenceCaption1Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.circumferenceCaption1Label.Location = new Point(14, 38);
        this.circumferenceCaption1Label.Name = StringResources.GetResourceString(-753034962);
        this.circumferenceCaption1Label.Size = new Size(125, 23);
        this.circumferenceCaption1Label.TabIndex = 2;
        this.circumferenceCaption1Label.Text = StringResources.GetResourceString(-753034954);
        this.circumferenceCaption1Label.TextAlignment = StringAlignment.Far;
        this.circumferenceInput1TextBox.BackColor = Color.White;
        this.circumferenceInput1TextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.circumferenceInput1TextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.circumferenceInput1TextBox.DisabledBackColor = Color.White;
        this.circumferenceInput1TextBox.ForeColor = Color.Black;
        this.circumferenceInput1TextBox.Location = new Point(145, 40);
        this.circumferenceInput1TextBox.Name = StringResources.GetResourceString(-753034938);
        this.circumferenceInput1TextBox.Size = new Size(100, 20);
        this.circumferenceInput1TextBox.TabIndex = 0;
        this.circumferenceInput1TextBox.TextChanged += new EventHandler(this.CircumferenceInput_TextChanged);
        this.circumferenceSeparatorLabel.BackColor = Color.Transparent;
        this.circumferenceSeparatorLabel.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.circumferenceSeparatorLabel.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.circumferenceSeparatorLabel.Location = new Point(3, 81);
        this.circumferenceSeparatorLabel.Name = StringResources.GetResourceString(-753034904);
        this.circumferenceSeparatorLabel.Size = new Size(407, 19);
        this.circumferenceSeparatorLabel.TabIndex = 10;
        this.circumferenceSeparatorLabel.Text = StringResources.GetResourceString(-753034305);
        this.circumferenceSeparatorLabel.TextAlignment = StringAlignment.Center;
        this.checkedRatioPanel.CanvasColor = SystemColors.Control;
        this.checkedRatioPanel.ColorSchemeStyle = (DevComponents.DotNetBar.eDotNetBarStyle)9;
        this.checkedRatioPanel.Controls.Add(this.checkedRatioCopyButton);
        this.checkedRatioPanel.Controls.Add(this.checkedRatioTransferButton);
        this.checkedRatioPanel.Controls.Add(this.checkedRatioResultUnitLabel);
        this.checkedRatioPanel.Controls.Add(this.checkedRatioResultCaptionLabel);
        this.checkedRatioPanel.Controls.Add(this.checkedRatioResultTextBox);
        this.checkedRatioPanel.Controls.Add(this.checkedRatioUnit2Label);
        this.checkedRatioPanel.Controls.Add(this.checkedRatioCaption2Label);
        this.checkedRatioPanel.Controls.Add(this.checkedRatioInput2TextBox);
        this.checkedRatioPanel.Controls.Add(this.checkedRatioUnit1Label);
        this.checkedRatioPanel.Controls.Add(this.checkedRatioCaption1Label);
        this.checkedRatioPanel.Controls.Add(this.checkedRatioInput1TextBox);
        this.checkedRatioPanel.Controls.Add(this.checkedRatioSeparatorLabel);
        this.checkedRatioPanel.DisabledBackColor = Color.Empty;
        this.checkedRatioPanel.Location = new Point(12, 4);
        this.checkedRatioPanel.Name = StringResources.GetResourceString(-753034887);
        this.checkedRatioPanel.Size = new Size(413, 142);
        this.checkedRatioPanel.Style.Alignment = StringAlignment.Center;
        this.checkedRatioPanel.Style.BackColor1.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)51;
        this.checkedRatioPanel.Style.Border = (DevComponents.DotNetBar.eBorderType)1;
        this.checkedRatioPanel.Style.ForeColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)40;
        this.checkedRatioPanel.Style.GradientAngle = 90;
        this.checkedRatioPanel.TabIndex = 1;
        this.checkedRatioPanel.TitleStyle.Alignment = StringAlignment.Center;
        this.checkedRatioPanel.TitleStyle.BackColor1.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)51;
        this.checkedRatioPanel.TitleStyle.Border = (DevComponents.DotNetBar.eBorderType)7;
        this.checkedRatioPanel.TitleStyle.BorderColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)53;
        this.checkedRatioPanel.TitleStyle.ForeColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)54;
        this.checkedRatioPanel.TitleStyle.GradientAngle = 90;
        this.checkedRatioPanel.TitleText = StringResources.GetResourceString(-753034865);
        this.checkedRatioCopyButton.AccessibleRole = AccessibleRole.PushButton;
        this.checkedRatioCopyButton.ColorTable = (DevComponents.DotNetBar.eButtonColor)3;
        this.checkedRatioCopyButton.Image = ImageResources.LoadBitmap028();
        this.checkedRatioCopyButton.ImageFixedSize = new Size(16, 16);
        this.checkedRatioCopyButton.Location = new Point(370, 106);
        this.checkedRatioCopyButton.Name = StringResources.GetResourceString(-753034851);
        this.checkedRatioCopyButton.Size = new Size(24, 23);
        this.checkedRatioCopyButton.Style = (DevComponents.DotNetBar.eDotNetBarStyle)9;
        this.checkedRatioCopyButton.TabIndex = 4;
        this.checkedRatioCopyButton.Click += new EventHandler(this.CheckedRatioCopyButton_Click);
        this.checkedRatioTransferButton.AccessibleRole = AccessibleRole.PushButton;
        this.checkedRatioTransferButton.ColorTable = (DevComponents.DotNetBar.eButtonColor)3;
        this.checkedRatioTransferButton.Image = ImageResources.LoadBitmap033();
        this.checkedRatioTransferButton.Location = new Point(25, 106);
        this.checkedRatioTransferButton.Name = StringResources.GetResourceString(-753034843);
        this.checkedRatioTransferButton.Size = new Size(24, 23);
        this.checkedRatioTransferButton.Style = (DevComponents.DotNetBar.eDotNetBarStyle)9;
        this.checkedRatioTransferButton.TabIndex = 2;
        this.checkedRatioTransferButton.Click += new EventHandler((object sender, EventArgs e) =>
        {
            if (!string.IsNullOrEmpty(this.checkedRatioResultTextBox.Text))
            {
                this.circumferenceInput1TextBox.Text = this.checkedRatioResultTextBox.Text;
            }
        });
        this.checkedRatioResultUnitLabel.BackColor = Color.Transparent;
        this.checkedRatioResultUnitLabel.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.checkedRatioResultUnitLabel.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.checkedRatioResultUnitLabel.Location = new Point(251, 103);
        this.checkedRatioResultUnitLabel.Name = StringResources.GetResourceString(-753034807);
        this.checkedRatioResultUnitLabel.Size = new Size(125, 23);
        this.checkedRatioResultUnitLabel.TabIndex = 9;
        this.checkedRatioResultUnitLabel.Text = StringResources.GetResourceString(-753034977);
        this.checkedRatioResultCaptionLabel.BackColor = Color.Transparent;
        this.checkedRatioResultCaptionLabel.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.checkedRatioResultCaptionLabel.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.checkedRatioResultCaptionLabel.Location = new Point(14, 104);
        this.checkedRatioResultCaptionLabel.Name = StringResources.GetResourceString(-753034787);
        this.checkedRatioResultCaptionLabel.Size = new Size(125, 23);
        this.checkedRatioResultCaptionLabel.TabIndex = 8;
        this.checkedRatioResultCaptionLabel.Text = StringResources.GetResourceString(-753034779);
        this.checkedRatioResultCaptionLabel.TextAlignment = StringAlignment.Far;
        this.checkedRatioResultTextBox.BackColor = Color.White;
        this.checkedRatioResultTextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.checkedRatioResultTextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.checkedRatioResultTextBox.DisabledBackColor = Color.White;
        this.checkedRatioResultTextBox.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.checkedRatioResultTextBox.ForeColor = Color.Black;
        this.checkedRatioResultTextBox.Location = new Point(145, 106);
        this.checkedRatioResultTextBox.Name = StringResources.GetResourceString(-753034766);
        this.checkedRatioResultTextBox.ReadOnly = true;
        this.checkedRatioResultTextBox.Size = new Size(100, 20);
        this.checkedRatioResultTextBox.TabIndex = 3;
        this.checkedRatioUnit2Label.BackColor = Color.Transparent;
        this.checkedRatioUnit2Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.checkedRatioUnit2Label.Location = new Point(251, 63);
        this.checkedRatioUnit2Label.Name = StringResources.GetResourceString(-753033722);
        this.checkedRatioUnit2Label.Size = new Size(125, 23);
        this.checkedRatioUnit2Label.TabIndex = 6;
        this.checkedRatioUnit2Label.Text = StringResources.GetResourceString(-753034494);
        this.checkedRatioCaption2Label.BackColor = Color.Transparent;
        this.checkedRatioCaption2Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.checkedRatioCaption2Label.Location = new Point(14, 64);
        this.checkedRatioCaption2Label.Name = StringResources.GetResourceString(-753033707);
        this.checkedRatioCaption2Label.Size = new Size(125, 23);
        this.checkedRatioCaption2Label.TabIndex = 5;
        this.checkedRatioCaption2Label.Text = StringResources.GetResourceString(-753035055);
        this.checkedRatioCaption2Label.TextAlignment = StringAlignment.Far;
        this.checkedRatioInput2TextBox.BackColor = Color.White;
        this.checkedRatioInput2TextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.checkedRatioInput2TextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.checkedRatioInput2TextBox.DisabledBackColor = Color.White;
        this.checkedRatioInput2TextBox.ForeColor = Color.Black;
        this.checkedRatioInput2TextBox.Location = new Point(145, 66);
        this.checkedRatioInput2TextBox.Name = StringResources.GetResourceString(-753033666);
        this.checkedRatioInput2TextBox.Size = new Size(100, 20);
        this.checkedRatioInput2TextBox.TabIndex = 1;
        this.checkedRatioInput2TextBox.TextChanged += new EventHandler(this.CheckedRatioInput_TextChanged);
        this.checkedRatioUnit1Label.BackColor = Color.Transparent;
        this.checkedRatioUnit1Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.checkedRatioUnit1Label.Location = new Point(251, 37);
        this.checkedRatioUnit1Label.Name = StringResources.GetResourceString(-753033659);
        this.checkedRatioUnit1Label.Size = new Size(125, 23);
        this.checkedRatioUnit1Label.TabIndex = 3;
        this.checkedRatioUnit1Label.Text = StringResources.GetResourceString(-753035158);
        this.checkedRatioCaption1Label.BackColor = Color.Transparent;
        this.checkedRatioCaption1Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.checkedRatioCaption1Label.Location = new Point(14, 38);
        this.checkedRatioCaption1Label.Name = StringResources.GetResourceString(-753033641);
        this.checkedRatioCaption1Label.Size = new Size(125, 23);
        this.checkedRatioCaption1Label.TabIndex = 2;
        this.checkedRatioCaption1Label.Text = StringResources.GetResourceString(-753033604);
        this.checkedRatioCaption1Label.TextAlignment = StringAlignment.Far;
        this.checkedRatioInput1TextBox.BackColor = Color.White;
        this.checkedRatioInput1TextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.checkedRatioInput1TextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.checkedRatioInput1TextBox.DisabledBackColor = Color.White;
        this.checkedRatioInput1TextBox.ForeColor = Color.Black;
        this.checkedRatioInput1TextBox.Location = new Point(145, 40);
        this.checkedRatioInput1TextBox.Name = StringResources.GetResourceString(-753033598);
        this.checkedRatioInput1TextBox.Size = new Size(100, 20);
        this.checkedRatioInput1TextBox.TabIndex = 0;
        this.checkedRatioInput1TextBox.TextChanged += new EventHandler(this.CheckedRatioInput_TextChanged);
        this.checkedRatioSeparatorLabel.BackColor = Color.Transparent;
        this.checkedRatioSeparatorLabel.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.checkedRatioSeparatorLabel.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.checkedRatioSeparatorLabel.Location = new Point(3, 81);
        this.checkedRatioSeparatorLabel.Name = StringResources.GetResourceString(-753033559);
        this.checkedRatioSeparatorLabel.Size = new Size(407, 19);
        this.checkedRatioSeparatorLabel.TabIndex = 10;
        this.checkedRatioSeparatorLabel.Text = StringResources.GetResourceString(-753034305);
        this.checkedRatioSeparatorLabel.TextAlignment = StringAlignment.Center;
        this.additionalTabItem.AttachedControl = this.additionalTabPanel;
        this.additionalTabItem.Name = StringResources.GetResourceString(-753114252);
        this.additionalTabItem.Text = StringResources.GetResourceString(-753033562);
        this.mainTabPanel.Controls.Add(this.inverseRootPanel);
        this.mainTabPanel.Controls.Add(this.product3Panel);
        this.mainTabPanel.Controls.Add(this.product2Panel);
        this.mainTabPanel.Controls.Add(this.squareRootPanel);
        this.mainTabPanel.Controls.Add(this.lengthPanel);
        this.mainTabPanel.Controls.Add(this.ratioPanel);
        this.mainTabPanel.DisabledBackColor = Color.Empty;
        this.mainTabPanel.Dock = DockStyle.Fill;
        this.mainTabPanel.Location = new Point(0, 27);
        this.mainTabPanel.Name = StringResources.GetResourceString(-753033546);
        this.mainTabPanel.Padding = new Padding(1);
        this.mainTabPanel.Size = new Size(855, 551);
        this.mainTabPanel.Style.BackColor1.Color = Color.FromArgb(227, 239, 255);
        this.mainTabPanel.Style.BackColor2.Color = Color.FromArgb(176, 210, 255);
        this.mainTabPanel.Style.Border = (DevComponents.DotNetBar.eBorderType)1;
        this.mainTabPanel.Style.BorderColor.Color = Color.FromArgb(146, 165, 199);
        this.mainTabPanel.Style.BorderSide = (DevComponents.DotNetBar.eBorderSide)11;
        this.mainTabPanel.Style.GradientAngle = 90;
        this.mainTabPanel.TabIndex = 1;
        this.mainTabPanel.TabItem = this.mainTabItem;
        this.inverseRootPanel.CanvasColor = SystemColors.Control;
        this.inverseRootPanel.ColorSchemeStyle = (DevComponents.DotNetBar.eDotNetBarStyle)9;
        this.inverseRootPanel.Controls.Add(this.inverseRootCopyButton);
        this.inverseRootPanel.Controls.Add(this.inverseRootTransferButton);
        this.inverseRootPanel.Controls.Add(this.inverseRootUnit3Label);
        this.inverseRootPanel.Controls.Add(this.inverseRootCaption3Label);
        this.inverseRootPanel.Controls.Add(this.inverseRootInput3TextBox);
        this.inverseRootPanel.Controls.Add(this.inverseRootResultUnitLabel);
        this.inverseRootPanel.Controls.Add(this.inverseRootResultCaptionLabel);
        this.inverseRootPanel.Controls.Add(this.inverseRootResultTextBox);
        this.inverseRootPanel.Controls.Add(this.inverseRootUnit2Label);
        this.inverseRootPanel.Controls.Add(this.inverseRootCaption2Label);
        this.inverseRootPanel.Controls.Add(this.inverseRootInput2TextBox);
        this.inverseRootPanel.Controls.Add(this.inverseRootUnit1Label);
        this.inverseRootPanel.Controls.Add(this.inverseRootCaption1Label);
        this.inverseRootPanel.Controls.Add(this.inverseRootInput1TextBox);
        this.inverseRootPanel.Controls.Add(this.inverseRootSeparatorLabel);
        this.inverseRootPanel.DisabledBackColor = Color.Empty;
        this.inverseRootPanel.Location = new Point(431, 329);
        this.inverseRootPanel.Name = StringResources.GetResourceString(-753033532);
        this.inverseRootPanel.Size = new Size(413, 171);
        this.inverseRootPanel.Style.Alignment = StringAlignment.Center;
        this.inverseRootPanel.Style.BackColor1.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)51;
        this.inverseRootPanel.Style.Border = (DevComponents.DotNetBar.eBorderType)1;
        this.inverseRootPanel.Style.ForeColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)40;
        this.inverseRootPanel.Style.GradientAngle = 90;
        this.inverseRootPanel.TabIndex = 5;
        this.inverseRootPanel.TitleStyle.Alignment = StringAlignment.Center;
        this.inverseRootPanel.TitleStyle.BackColor1.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)51;
        this.inverseRootPanel.TitleStyle.Border = (DevComponents.DotNetBar.eBorderType)7;
        this.inverseRootPanel.TitleStyle.BorderColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)53;
        this.inverseRootPanel.TitleStyle.ForeColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)54;
        this.inverseRootPanel.TitleStyle.GradientAngle = 90;
        this.inverseRootPanel.TitleText = StringResources.GetResourceString(-753033489);
        this.inverseRootCopyButton.AccessibleRole = AccessibleRole.PushButton;
        this.inverseRootCopyButton.ColorTable = (DevComponents.DotNetBar.eButtonColor)3;
        this.inverseRootCopyButton.Image = ImageResources.LoadBitmap028();
        this.inverseRootCopyButton.ImageFixedSize = new Size(16, 16);
        this.inverseRootCopyButton.Location = new Point(371, 128);
        this.inverseRootCopyButton.Name = StringResources.GetResourceString(-753033481);
        this.inverseRootCopyButton.Size = new Size(24, 23);
        this.inverseRootCopyButton.Style = (DevComponents.DotNetBar.eDotNetBarStyle)9;
        this.inverseRootCopyButton.TabIndex = 5;
        this.inverseRootCopyButton.Click += new EventHandler((object sender, EventArgs e) =>
        {
            if (!string.IsNullOrEmpty(this.inverseRootResultTextBox.Text))
            {
                Clipboard.SetText(this.inverseRootResultTextBox.Text, TextDataFormat.Text);
            }
        });
        this.inverseRootTransferButton.AccessibleRole = AccessibleRole.PushButton;
        this.inverseRootTransferButton.ColorTable = (DevComponents.DotNetBar.eButtonColor)3;
        this.inverseRootTransferButton.Image = ImageResources.LoadBitmap033();
        this.inverseRootTransferButton.Location = new Point(14, 128);
        this.inverseRootTransferButton.Name = StringResources.GetResourceString(-753033441);
        this.inverseRootTransferButton.Size = new Size(24, 23);
        this.inverseRootTransferButton.Style = (DevComponents.DotNetBar.eDotNetBarStyle)9;
        this.inverseRootTransferButton.TabIndex = 3;
        this.inverseRootTransferButton.Click += new EventHandler(this.InverseRootTransferButton_Click);
        this.inverseRootUnit3Label.BackColor = Color.Transparent;
        this.inverseRootUnit3Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.inverseRootUnit3Label.Location = new Point(251, 89);
        this.inverseRootUnit3Label.Name = StringResources.GetResourceString(-753033437);
        this.inverseRootUnit3Label.Size = new Size(125, 23);
        this.inverseRootUnit3Label.TabIndex = 13;
        this.inverseRootUnit3Label.Text = StringResources.GetResourceString(-753034494);
        this.inverseRootCaption3Label.BackColor = Color.Transparent;
        this.inverseRootCaption3Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.inverseRootCaption3Label.Location = new Point(14, 90);
        this.inverseRootCaption3Label.Name = StringResources.GetResourceString(-753033410);
        this.inverseRootCaption3Label.Size = new Size(125, 23);
        this.inverseRootCaption3Label.TabIndex = 12;
        this.inverseRootCaption3Label.Text = StringResources.GetResourceString(-753033401);
        this.inverseRootCaption3Label.TextAlignment = StringAlignment.Far;
        this.inverseRootInput3TextBox.BackColor = Color.White;
        this.inverseRootInput3TextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.inverseRootInput3TextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.inverseRootInput3TextBox.DisabledBackColor = Color.White;
        this.inverseRootInput3TextBox.ForeColor = Color.Black;
        this.inverseRootInput3TextBox.Location = new Point(145, 92);
        this.inverseRootInput3TextBox.Name = StringResources.GetResourceString(-753033374);
        this.inverseRootInput3TextBox.Size = new Size(100, 20);
        this.inverseRootInput3TextBox.TabIndex = 2;
        this.inverseRootInput3TextBox.TextChanged += new EventHandler(this.InverseRootInput_TextChanged);
        this.inverseRootResultUnitLabel.BackColor = Color.Transparent;
        this.inverseRootResultUnitLabel.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.inverseRootResultUnitLabel.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.inverseRootResultUnitLabel.Location = new Point(251, 128);
        this.inverseRootResultUnitLabel.Name = StringResources.GetResourceString(-753033353);
        this.inverseRootResultUnitLabel.Size = new Size(125, 23);
        this.inverseRootResultUnitLabel.TabIndex = 9;
        this.inverseRootResultUnitLabel.Text = StringResources.GetResourceString(-753034494);
        this.inverseRootResultCaptionLabel.BackColor = Color.Transparent;
        this.inverseRootResultCaptionLabel.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.inverseRootResultCaptionLabel.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.inverseRootResultCaptionLabel.Location = new Point(14, 128);
        this.inverseRootResultCaptionLabel.Name = StringResources.GetResourceString(-753033342);
        this.inverseRootResultCaptionLabel.Size = new Size(125, 23);
        this.inverseRootResultCaptionLabel.TabIndex = 8;
        this.inverseRootResultCaptionLabel.Text = StringResources.GetResourceString(-753033300);
        this.inverseRootResultCaptionLabel.TextAlignment = StringAlignment.Far;
        this.inverseRootResultTextBox.BackColor = Color.White;
        this.inverseRootResultTextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.inverseRootResultTextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.inverseRootResultTextBox.DisabledBackColor = Color.White;
        this.inverseRootResultTextBox.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.inverseRootResultTextBox.ForeColor = Color.Black;
        this.inverseRootResultTextBox.Location = new Point(145, 131);
        this.inverseRootResultTextBox.Name = StringResources.GetResourceString(-753033289);
        this.inverseRootResultTextBox.Size = new Size(100, 20);
        this.inverseRootResultTextBox.TabIndex = 4;
        this.inverseRootUnit2Label.BackColor = Color.Transparent;
        this.inverseRootUnit2Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.inverseRootUnit2Label.Location = new Point(251, 63);
        this.inverseRootUnit2Label.Name = StringResources.GetResourceString(-753033253);
        this.inverseRootUnit2Label.Size = new Size(125, 23);
        this.inverseRootUnit2Label.TabIndex = 6;
        this.inverseRootUnit2Label.Text = StringResources.GetResourceString(-753034494);
        this.inverseRootCaption2Label.BackColor = Color.Transparent;
        this.inverseRootCaption2Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.inverseRootCaption2Label.Location = new Point(14, 64);
        this.inverseRootCaption2Label.Name = StringResources.GetResourceString(-753033258);
        this.inverseRootCaption2Label.Size = new Size(125, 23);
        this.inverseRootCaption2Label.TabIndex = 5;
        this.inverseRootCaption2Label.Text = StringResources.GetResourceString(-753033217);
        this.inverseRootCaption2Label.TextAlignment = StringAlignment.Far;
        this.inverseRootInput2TextBox.BackColor = Color.White;
        this.inverseRootInput2TextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.inverseRootInput2TextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.inverseRootInput2TextBox.DisabledBackColor = Color.White;
        this.inverseRootInput2TextBox.ForeColor = Color.Black;
        this.inverseRootInput2TextBox.Location = new Point(145, 66);
        this.inverseRootInput2TextBox.Name = StringResources.GetResourceString(-753034238);
        this.inverseRootInput2TextBox.Size = new Size(100, 20);
        this.inverseRootInput2TextBox.TabIndex = 1;
        this.inverseRootInput2TextBox.TextChanged += new EventHandler(this.InverseRootInput_TextChanged);
        this.inverseRootUnit1Label.BackColor = Color.Transparent;
        this.inverseRootUnit1Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.inverseRootUnit1Label.Location = new Point(251, 37);
        this.inverseRootUnit1Label.Name = StringResources.GetResourceString(-753034217);
        this.inverseRootUnit1Label.Size = new Size(125, 23);
        this.inverseRootUnit1Label.TabIndex = 3;
        this.inverseRootUnit1Label.Text = StringResources.GetResourceString(-753034182);
        this.inverseRootCaption1Label.BackColor = Color.Transparent;
        this.inverseRootCaption1Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.inverseRootCaption1Label.Location = new Point(14, 38);
        this.inverseRootCaption1Label.Name = StringResources.GetResourceString(-753034166);
        this.inverseRootCaption1Label.Size = new Size(125, 23);
        this.inverseRootCaption1Label.TabIndex = 2;
        this.inverseRootCaption1Label.Text = StringResources.GetResourceString(-753034157);
        this.inverseRootCaption1Label.TextAlignment = StringAlignment.Far;
        this.inverseRootInput1TextBox.BackColor = Color.White;
        this.inverseRootInput1TextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.inverseRootInput1TextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.inverseRootInput1TextBox.DisabledBackColor = Color.White;
        this.inverseRootInput1TextBox.ForeColor = Color.Black;
        this.inverseRootInput1TextBox.Location = new Point(145, 40);
        this.inverseRootInput1TextBox.Name = StringResources.GetResourceString(-753034118);
        this.inverseRootInput1TextBox.Size = new Size(100, 20);
        this.inverseRootInput1TextBox.TabIndex = 0;
        this.inverseRootInput1TextBox.TextChanged += new EventHandler(this.InverseRootInput_TextChanged);
        this.inverseRootSeparatorLabel.BackColor = Color.Transparent;
        this.inverseRootSeparatorLabel.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.inverseRootSeparatorLabel.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.inverseRootSeparatorLabel.Location = new Point(3, 106);
        this.inverseRootSeparatorLabel.Name = StringResources.GetResourceString(-753034098);
        this.inverseRootSeparatorLabel.Size = new Size(407, 19);
        this.inverseRootSeparatorLabel.TabIndex = 10;
        this.inverseRootSeparatorLabel.Text = StringResources.GetResourceString(-753034305);
        this.inverseRootSeparatorLabel.TextAlignment = StringAlignment.Center;
        this.product3Panel.CanvasColor = SystemColors.Control;
        this.product3Panel.ColorSchemeStyle = (DevComponents.DotNetBar.eDotNetBarStyle)9;
        this.product3Panel.Controls.Add(this.product3CopyButton);
        this.product3Panel.Controls.Add(this.product3Unit3Label);
        this.product3Panel.Controls.Add(this.product3Caption3Label);
        this.product3Panel.Controls.Add(this.product3Input3TextBox);
        this.product3Panel.Controls.Add(this.product3ResultUnitLabel);
        this.product3Panel.Controls.Add(this.product3ResultCaptionLabel);
        this.product3Panel.Controls.Add(this.product3ResultTextBox);
        this.product3Panel.Controls.Add(this.product3Unit2Label);
        this.product3Panel.Controls.Add(this.product3Caption2Label);
        this.product3Panel.Controls.Add(this.product3Input2TextBox);
        this.product3Panel.Controls.Add(this.product3Unit1Label);
        this.product3Panel.Controls.Add(this.product3Caption1Label);
        this.product3Panel.Controls.Add(this.product3Input1TextBox);
        this.product3Panel.Controls.Add(this.product3SeparatorLabel);
        this.product3Panel.DisabledBackColor = Color.Empty;
        this.product3Panel.Location = new Point(12, 300);
        this.product3Panel.Name = StringResources.GetResourceString(-753034081);
        this.product3Panel.Size = new Size(413, 171);
        this.product3Panel.Style.Alignment = StringAlignment.Center;
        this.product3Panel.Style.BackColor1.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)51;
        this.product3Panel.Style.Border = (DevComponents.DotNetBar.eBorderType)1;
        this.product3Panel.Style.ForeColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)40;
        this.product3Panel.Style.GradientAngle = 90;
        this.product3Panel.TabIndex = 4;
        this.product3Panel.TitleStyle.Alignment = StringAlignment.Center;
        this.product3Panel.TitleStyle.BackColor1.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)51;
        this.product3Panel.TitleStyle.Border = (DevComponents.DotNetBar.eBorderType)7;
        this.product3Panel.TitleStyle.BorderColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)53;
        this.product3Panel.TitleStyle.ForeColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)54;
        this.product3Panel.TitleStyle.GradientAngle = 90;
        this.product3Panel.TitleText = StringResources.GetResourceString(-753034080);
        this.product3CopyButton.AccessibleRole = AccessibleRole.PushButton;
        this.product3CopyButton.ColorTable = (DevComponents.DotNetBar.eButtonColor)3;
        this.product3CopyButton.Image = ImageResources.LoadBitmap028();
        this.product3CopyButton.ImageFixedSize = new Size(16, 16);
        this.product3CopyButton.Location = new Point(372, 135);
        this.product3CopyButton.Name = StringResources.GetResourceString(-753034059);
        this.product3CopyButton.Size = new Size(24, 23);
        this.product3CopyButton.Style = (DevComponents.DotNetBar.eDotNetBarStyle)9;
        this.product3CopyButton.TabIndex = 4;
        this.product3CopyButton.Click += new EventHandler((object sender, EventArgs e) =>
        {
            if (!string.IsNullOrEmpty(this.product3ResultTextBox.Text))
            {
                Clipboard.SetText(this.product3ResultTextBox.Text, TextDataFormat.Text);
            }
        });
        this.product3Unit3Label.BackColor = Color.Transparent;
        this.product3Unit3Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.product3Unit3Label.Location = new Point(251, 89);
        this.product3Unit3Label.Name = StringResources.GetResourceString(-753034023);
        this.product3Unit3Label.Size = new Size(125, 23);
        this.product3Unit3Label.TabIndex = 13;
        this.product3Unit3Label.Text = StringResources.GetResourceString(-753034182);
        this.product3Caption3Label.BackColor = Color.Transparent;
        this.product3Caption3Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.product3Caption3Label.Location = new Point(14, 90);
        this.product3Caption3Label.Name = StringResources.GetResourceString(-753034003);
        this.product3Caption3Label.Size = new Size(125, 23);
        this.product3Caption3Label.TabIndex = 12;
        this.product3Caption3Label.Text = StringResources.GetResourceString(-753034157);
        this.product3Caption3Label.TextAlignment = StringAlignment.Far;
        this.product3Input3TextBox.BackColor = Color.White;
        this.product3Input3TextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.product3Input3TextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.product3Input3TextBox.DisabledBackColor = Color.White;
        this.product3Input3TextBox.ForeColor = Color.Black;
        this.product3Input3TextBox.Location = new Point(145, 92);
        this.product3Input3TextBox.Name = StringResources.GetResourceString(-753033997);
        this.product3Input3TextBox.Size = new Size(100, 20);
        this.product3Input3TextBox.TabIndex = 2;
        this.product3Input3TextBox.TextChanged += new EventHandler(this.Product3Input_TextChanged);
        this.product3ResultUnitLabel.BackColor = Color.Transparent;
        this.product3ResultUnitLabel.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.product3ResultUnitLabel.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.product3ResultUnitLabel.Location = new Point(251, 128);
        this.product3ResultUnitLabel.Name = StringResources.GetResourceString(-753033979);
        this.product3ResultUnitLabel.Size = new Size(125, 23);
        this.product3ResultUnitLabel.TabIndex = 9;
        this.product3ResultUnitLabel.Text = StringResources.GetResourceString(-753033961);
        this.product3ResultCaptionLabel.BackColor = Color.Transparent;
        this.product3ResultCaptionLabel.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.product3ResultCaptionLabel.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.product3ResultCaptionLabel.Location = new Point(14, 128);
        this.product3ResultCaptionLabel.Name = StringResources.GetResourceString(-753033948);
        this.product3ResultCaptionLabel.Size = new Size(125, 23);
        this.product3ResultCaptionLabel.TabIndex = 8;
        this.product3ResultCaptionLabel.Text = StringResources.GetResourceString(-753033911);
        this.product3ResultCaptionLabel.TextAlignment = StringAlignment.Far;
        this.product3ResultTextBox.BackColor = Color.White;
        this.product3ResultTextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.product3ResultTextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.product3ResultTextBox.DisabledBackColor = Color.White;
        this.product3ResultTextBox.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.product3ResultTextBox.ForeColor = Color.Black;
        this.product3ResultTextBox.Location = new Point(145, 131);
        this.product3ResultTextBox.Name = StringResources.GetResourceString(-753033892);
        this.product3ResultTextBox.Size = new Size(100, 20);
        this.product3ResultTextBox.TabIndex = 3;
        this.product3Unit2Label.BackColor = Color.Transparent;
        this.product3Unit2Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.product3Unit2Label.Location = new Point(251, 63);
        this.product3Unit2Label.Name = StringResources.GetResourceString(-753033876);
        this.product3Unit2Label.Size = new Size(125, 23);
        this.product3Unit2Label.TabIndex = 6;
        this.product3Unit2Label.Text = StringResources.GetResourceString(-753033861);
        this.product3Caption2Label.BackColor = Color.Transparent;
        this.product3Caption2Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.product3Caption2Label.Location = new Point(14, 64);
        this.product3Caption2Label.Name = StringResources.GetResourceString(-753033868);
        this.product3Caption2Label.Size = new Size(125, 23);
        this.product3Caption2Label.TabIndex = 5;
        this.product3Caption2Label.Text = StringResources.GetResourceString(-753033831);
        this.product3Caption2Label.TextAlignment = StringAlignment.Far;
        this.product3Input2TextBox.BackColor = Color.White;
        this.product3Input2TextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.product3Input2TextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.product3Input2TextBox.DisabledBackColor = Color.White;
        this.product3Input2TextBox.ForeColor = Color.Black;
        this.product3Input2TextBox.Location = new Point(145, 66);
        this.product3Input2TextBox.Name = StringResources.GetResourceString(-753033812);
        this.product3Input2TextBox.Size = new Size(100, 20);
        this.product3Input2TextBox.TabIndex = 1;
        this.product3Input2TextBox.TextChanged += new EventHandler(this.Product3Input_TextChanged);
        this.product3Unit1Label.BackColor = Color.Transparent;
        this.product3Unit1Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.product3Unit1Label.Location = new Point(251, 37);
        this.product3Unit1Label.Name = StringResources.GetResourceString(-753033793);
        this.product3Unit1Label.Size = new Size(125, 23);
        this.product3Unit1Label.TabIndex = 3;
        this.product3Unit1Label.Text = StringResources.GetResourceString(-753034977);
        this.product3Caption1Label.BackColor = Color.Transparent;
        this.product3Caption1Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.product3Caption1Label.Location = new Point(14, 38);
        this.product3Caption1Label.Name = StringResources.GetResourceString(-753033789);
        this.product3Caption1Label.Size = new Size(125, 23);
        this.product3Caption1Label.TabIndex = 2;
        this.product3Caption1Label.Text = StringResources.GetResourceString(-753034954);
        this.product3Caption1Label.TextAlignment = StringAlignment.Far;
        this.product3Input1TextBox.BackColor = Color.White;
        this.product3Input1TextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.product3Input1TextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.product3Input1TextBox.DisabledBackColor = Color.White;
        this.product3Input1TextBox.ForeColor = Color.Black;
        this.product3Input1TextBox.Location = new Point(145, 40);
        this.product3Input1TextBox.Name = StringResources.GetResourceString(-753033749);
        this.product3Input1TextBox.Size = new Size(100, 20);
        this.product3Input1TextBox.TabIndex = 0;
        this.product3Input1TextBox.TextChanged += new EventHandler(this.Product3Input_TextChanged);
        this.product3SeparatorLabel.BackColor = Color.Transparent;
        this.product3SeparatorLabel.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.product3SeparatorLabel.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.product3SeparatorLabel.Location = new Point(3, 106);
        this.product3SeparatorLabel.Name = StringResources.GetResourceString(-753033733);
        this.product3SeparatorLabel.Size = new Size(407, 19);
        this.product3SeparatorLabel.TabIndex = 10;
        this.product3SeparatorLabel.Text = StringResources.GetResourceString(-753034305);
        this.product3SeparatorLabel.TextAlignment = StringAlignment.Center;
        this.product2Panel.CanvasColor = SystemColors.Control;
        this.product2Panel.ColorSchemeStyle = (DevComponents.DotNetBar.eDotNetBarStyle)9;
        this.product2Panel.Controls.Add(this.product2CopyButton);
        this.product2Panel.Controls.Add(this.product2ResultUnitLabel);
        this.product2Panel.Controls.Add(this.product2ResultCaptionLabel);
        this.product2Panel.Controls.Add(this.product2ResultTextBox);
        this.product2Panel.Controls.Add(this.product2Unit2Label);
        this.product2Panel.Controls.Add(this.product2Caption2Label);
        this.product2Panel.Controls.Add(this.product2Input2TextBox);
        this.product2Panel.Controls.Add(this.product2Unit1Label);
        this.product2Panel.Controls.Add(this.product2Caption1Label);
        this.product2Panel.Controls.Add(this.product2Input1TextBox);
        this.product2Panel.Controls.Add(this.product2SeparatorLabel);
        this.product2Panel.DisabledBackColor = Color.Empty;
        this.product2Panel.Location = new Point(431, 4);
        this.product2Panel.Name = StringResources.GetResourceString(-753036792);
        this.product2Panel.Size = new Size(413, 142);
        this.product2Panel.Style.Alignment = StringAlignment.Center;
        this.product2Panel.Style.BackColor1.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)51;
        this.product2Panel.Style.Border = (DevComponents.DotNetBar.eBorderType)1;
        this.product2Panel.Style.ForeColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)40;
        this.product2Panel.Style.GradientAngle = 90;
        this.product2Panel.TabIndex = 3;
        this.product2Panel.TitleStyle.Alignment = StringAlignment.Center;
        this.product2Panel.TitleStyle.BackColor1.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)51;
        this.product2Panel.TitleStyle.Border = (DevComponents.DotNetBar.eBorderType)7;
        this.product2Panel.TitleStyle.BorderColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)53;
        this.product2Panel.TitleStyle.ForeColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)54;
        this.product2Panel.TitleStyle.GradientAngle = 90;
        this.product2Panel.TitleText = StringResources.GetResourceString(-753036772);
        this.product2CopyButton.AccessibleRole = AccessibleRole.PushButton;
        this.product2CopyButton.ColorTable = (DevComponents.DotNetBar.eButtonColor)3;
        this.product2CopyButton.Image = ImageResources.LoadBitmap028();
        this.product2CopyButton.ImageFixedSize = new Size(16, 16);
        this.product2CopyButton.Location = new Point(371, 103);
        this.product2CopyButton.Name = StringResources.GetResourceString(-753036763);
        this.product2CopyButton.Size = new Size(24, 23);
        this.product2CopyButton.Style = (DevComponents.DotNetBar.eDotNetBarStyle)9;
        this.product2CopyButton.TabIndex = 3;
        this.product2CopyButton.Click += new EventHandler((object sender, EventArgs e) =>
        {
            if (!string.IsNullOrEmpty(this.product2ResultTextBox.Text))
            {
                Clipboard.SetText(this.product2ResultTextBox.Text, TextDataFormat.Text);
            }
        });
        this.product2ResultUnitLabel.BackColor = Color.Transparent;
        this.product2ResultUnitLabel.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.product2ResultUnitLabel.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.product2ResultUnitLabel.Location = new Point(251, 103);
        this.product2ResultUnitLabel.Name = StringResources.GetResourceString(-753036721);
        this.product2ResultUnitLabel.Size = new Size(125, 23);
        this.product2ResultUnitLabel.TabIndex = 9;
        this.product2ResultUnitLabel.Text = StringResources.GetResourceString(-753034400);
        this.product2ResultCaptionLabel.BackColor = Color.Transparent;
        this.product2ResultCaptionLabel.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.product2ResultCaptionLabel.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.product2ResultCaptionLabel.Location = new Point(14, 104);
        this.product2ResultCaptionLabel.Name = StringResources.GetResourceString(-753036720);
        this.product2ResultCaptionLabel.Size = new Size(125, 23);
        this.product2ResultCaptionLabel.TabIndex = 8;
        this.product2ResultCaptionLabel.Text = StringResources.GetResourceString(-753036675);
        this.product2ResultCaptionLabel.TextAlignment = StringAlignment.Far;
        this.product2ResultTextBox.BackColor = Color.White;
        this.product2ResultTextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.product2ResultTextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.product2ResultTextBox.DisabledBackColor = Color.White;
        this.product2ResultTextBox.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.product2ResultTextBox.ForeColor = Color.Black;
        this.product2ResultTextBox.Location = new Point(145, 106);
        this.product2ResultTextBox.Name = StringResources.GetResourceString(-753036672);
        this.product2ResultTextBox.Size = new Size(100, 20);
        this.product2ResultTextBox.TabIndex = 2;
        this.product2Unit2Label.BackColor = Color.Transparent;
        this.product2Unit2Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.product2Unit2Label.Location = new Point(251, 63);
        this.product2Unit2Label.Name = StringResources.GetResourceString(-753036650);
        this.product2Unit2Label.Size = new Size(125, 23);
        this.product2Unit2Label.TabIndex = 6;
        this.product2Unit2Label.Text = StringResources.GetResourceString(-753033861);
        this.product2Caption2Label.BackColor = Color.Transparent;
        this.product2Caption2Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.product2Caption2Label.Location = new Point(14, 64);
        this.product2Caption2Label.Name = StringResources.GetResourceString(-753036636);
        this.product2Caption2Label.Size = new Size(125, 23);
        this.product2Caption2Label.TabIndex = 5;
        this.product2Caption2Label.Text = StringResources.GetResourceString(-753033831);
        this.product2Caption2Label.TextAlignment = StringAlignment.Far;
        this.product2Input2TextBox.BackColor = Color.White;
        this.product2Input2TextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.product2Input2TextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.product2Input2TextBox.DisabledBackColor = Color.White;
        this.product2Input2TextBox.ForeColor = Color.Black;
        this.product2Input2TextBox.Location = new Point(145, 66);
        this.product2Input2TextBox.Name = StringResources.GetResourceString(-753036600);
        this.product2Input2TextBox.Size = new Size(100, 20);
        this.product2Input2TextBox.TabIndex = 1;
        this.product2Input2TextBox.TextChanged += new EventHandler(this.Product2Input_TextChanged);
        this.product2Unit1Label.BackColor = Color.Transparent;
        this.product2Unit1Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.product2Unit1Label.Location = new Point(251, 37);
        this.product2Unit1Label.Name = StringResources.GetResourceString(-753036577);
        this.product2Unit1Label.Size = new Size(125, 23);
        this.product2Unit1Label.TabIndex = 3;
        this.product2Unit1Label.Text = StringResources.GetResourceString(-753034182);
        this.product2Caption1Label.BackColor = Color.Transparent;
        this.product2Caption1Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.product2Caption1Label.Location = new Point(14, 38);
        this.product2Caption1Label.Name = StringResources.GetResourceString(-753036574);
        this.product2Caption1Label.Size = new Size(125, 23);
        this.product2Caption1Label.TabIndex = 2;
        this.product2Caption1Label.Text = StringResources.GetResourceString(-753034157);
        this.product2Caption1Label.TextAlignment = StringAlignment.Far;
        this.product2Input1TextBox.BackColor = Color.White;
        this.product2Input1TextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.product2Input1TextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.product2Input1TextBox.DisabledBackColor = Color.White;
        this.product2Input1TextBox.ForeColor = Color.Black;
        this.product2Input1TextBox.Location = new Point(145, 40);
        this.product2Input1TextBox.Name = StringResources.GetResourceString(-753036533);
        this.product2Input1TextBox.Size = new Size(100, 20);
        this.product2Input1TextBox.TabIndex = 0;
        this.product2Input1TextBox.TextChanged += new EventHandler(this.Product2Input_TextChanged);
        this.product2SeparatorLabel.BackColor = Color.Transparent;
        this.product2SeparatorLabel.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.product2SeparatorLabel.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.product2SeparatorLabel.Location = new Point(3, 81);
        this.product2SeparatorLabel.Name = StringResources.GetResourceString(-753036527);
        this.product2SeparatorLabel.Size = new Size(407, 19);
        this.product2SeparatorLabel.TabIndex = 10;
        this.product2SeparatorLabel.Text = StringResources.GetResourceString(-753034305);
        this.product2SeparatorLabel.TextAlignment = StringAlignment.Center;
        this.squareRootPanel.CanvasColor = SystemColors.Control;
        this.squareRootPanel.ColorSchemeStyle = (DevComponents.DotNetBar.eDotNetBarStyle)9;
        this.squareRootPanel.Controls.Add(this.squareRootCopyButton);
        this.squareRootPanel.Controls.Add(this.squareRootTransferButton);
        this.squareRootPanel.Controls.Add(this.squareRootUnit3Label);
        this.squareRootPanel.Controls.Add(this.squareRootCaption3Label);
        this.squareRootPanel.Controls.Add(this.squareRootInput3TextBox);
        this.squareRootPanel.Controls.Add(this.squareRootResultUnitLabel);
        this.squareRootPanel.Controls.Add(this.squareRootResultCaptionLabel);
        this.squareRootPanel.Controls.Add(this.squareRootResultTextBox);
        this.squareRootPanel.Controls.Add(this.squareRootUnit2Label);
        this.squareRootPanel.Controls.Add(this.squareRootCaption2Label);
        this.squareRootPanel.Controls.Add(this.squareRootInput2TextBox);
        this.squareRootPanel.Controls.Add(this.squareRootUnit1Label);
        this.squareRootPanel.Controls.Add(this.squareRootCaption1Label);
        this.squareRootPanel.Controls.Add(this.squareRootInput1TextBox);
        this.squareRootPanel.Controls.Add(this.squareRootSeparatorLabel);
        this.squareRootPanel.DisabledBackColor = Color.Empty;
        this.squareRootPanel.Location = new Point(431, 152);
        this.squareRootPanel.Name = StringResources.GetResourceString(-753036498);
        this.squareRootPanel.Size = new Size(413, 171);
        this.squareRootPanel.Style.Alignment = StringAlignment.Center;
        this.squareRootPanel.Style.BackColor1.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)51;
        this.squareRootPanel.Style.Border = (DevComponents.DotNetBar.eBorderType)1;
        this.squareRootPanel.Style.ForeColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)40;
        this.squareRootPanel.Style.GradientAngle = 90;
        this.squareRootPanel.TabIndex = 2;
        this.squareRootPanel.TitleStyle.Alignment = StringAlignment.Center;
        this.squareRootPanel.TitleStyle.BackColor1.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)51;
        this.squareRootPanel.TitleStyle.Border = (DevComponents.DotNetBar.eBorderType)7;
        this.squareRootPanel.TitleStyle.BorderColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)53;
        this.squareRootPanel.TitleStyle.ForeColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)54;
        this.squareRootPanel.TitleStyle.GradientAngle = 90;
        this.squareRootPanel.TitleText = StringResources.GetResourceString(-753036492);
        this.squareRootCopyButton.AccessibleRole = AccessibleRole.PushButton;
        this.squareRootCopyButton.ColorTable = (DevComponents.DotNetBar.eButtonColor)3;
        this.squareRootCopyButton.Image = ImageResources.LoadBitmap028();
        this.squareRootCopyButton.ImageFixedSize = new Size(16, 16);
        this.squareRootCopyButton.Location = new Point(371, 128);
        this.squareRootCopyButton.Name = StringResources.GetResourceString(-753036451);
        this.squareRootCopyButton.Size = new Size(24, 23);
        this.squareRootCopyButton.Style = (DevComponents.DotNetBar.eDotNetBarStyle)9;
        this.squareRootCopyButton.TabIndex = 5;
        this.squareRootCopyButton.Click += new EventHandler((object sender, EventArgs e) =>
        {
            if (!string.IsNullOrEmpty(this.squareRootResultTextBox.Text))
            {
                Clipboard.SetText(this.squareRootResultTextBox.Text, TextDataFormat.Text);
            }
        });
        this.squareRootTransferButton.AccessibleRole = AccessibleRole.PushButton;
        this.squareRootTransferButton.ColorTable = (DevComponents.DotNetBar.eButtonColor)3;
        this.squareRootTransferButton.Image = ImageResources.LoadBitmap033();
        this.squareRootTransferButton.Location = new Point(14, 128);
        this.squareRootTransferButton.Name = StringResources.GetResourceString(-753036441);
        this.squareRootTransferButton.Size = new Size(24, 23);
        this.squareRootTransferButton.Style = (DevComponents.DotNetBar.eDotNetBarStyle)9;
        this.squareRootTransferButton.TabIndex = 3;
        this.squareRootTransferButton.Click += new EventHandler(this.SquareRootTransferButton_Click);
        this.squareRootUnit3Label.BackColor = Color.Transparent;
        this.squareRootUnit3Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.squareRootUnit3Label.Location = new Point(251, 89);
        this.squareRootUnit3Label.Name = StringResources.GetResourceString(-753036403);
        this.squareRootUnit3Label.Size = new Size(125, 23);
        this.squareRootUnit3Label.TabIndex = 13;
        this.squareRootUnit3Label.Text = StringResources.GetResourceString(-753034494);
        this.squareRootCaption3Label.BackColor = Color.Transparent;
        this.squareRootCaption3Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.squareRootCaption3Label.Location = new Point(14, 90);
        this.squareRootCaption3Label.Name = StringResources.GetResourceString(-753036392);
        this.squareRootCaption3Label.Size = new Size(125, 23);
        this.squareRootCaption3Label.TabIndex = 12;
        this.squareRootCaption3Label.Text = StringResources.GetResourceString(-753033401);
        this.squareRootCaption3Label.TextAlignment = StringAlignment.Far;
        this.squareRootInput3TextBox.BackColor = Color.White;
        this.squareRootInput3TextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.squareRootInput3TextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.squareRootInput3TextBox.DisabledBackColor = Color.White;
        this.squareRootInput3TextBox.ForeColor = Color.Black;
        this.squareRootInput3TextBox.Location = new Point(145, 92);
        this.squareRootInput3TextBox.Name = StringResources.GetResourceString(-753036370);
        this.squareRootInput3TextBox.Size = new Size(100, 20);
        this.squareRootInput3TextBox.TabIndex = 2;
        this.squareRootInput3TextBox.TextChanged += new EventHandler(this.SquareRootInput_TextChanged);
        this.squareRootResultUnitLabel.BackColor = Color.Transparent;
        this.squareRootResultUnitLabel.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.squareRootResultUnitLabel.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.squareRootResultUnitLabel.Location = new Point(251, 128);
        this.squareRootResultUnitLabel.Name = StringResources.GetResourceString(-753036363);
        this.squareRootResultUnitLabel.Size = new Size(125, 23);
        this.squareRootResultUnitLabel.TabIndex = 9;
        this.squareRootResultUnitLabel.Text = StringResources.GetResourceString(-753034182);
        this.squareRootResultCaptionLabel.BackColor = Color.Transparent;
        this.squareRootResultCaptionLabel.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.squareRootResultCaptionLabel.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.squareRootResultCaptionLabel.Location = new Point(14, 128);
        this.squareRootResultCaptionLabel.Name = StringResources.GetResourceString(-753036328);
        this.squareRootResultCaptionLabel.Size = new Size(125, 23);
        this.squareRootResultCaptionLabel.TabIndex = 8;
        this.squareRootResultCaptionLabel.Text = StringResources.GetResourceString(-753036319);
        this.squareRootResultCaptionLabel.TextAlignment = StringAlignment.Far;
        this.squareRootResultTextBox.BackColor = Color.White;
        this.squareRootResultTextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.squareRootResultTextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.squareRootResultTextBox.DisabledBackColor = Color.White;
        this.squareRootResultTextBox.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.squareRootResultTextBox.ForeColor = Color.Black;
        this.squareRootResultTextBox.Location = new Point(145, 131);
        this.squareRootResultTextBox.Name = StringResources.GetResourceString(-753036300);
        this.squareRootResultTextBox.Size = new Size(100, 20);
        this.squareRootResultTextBox.TabIndex = 4;
        this.squareRootUnit2Label.BackColor = Color.Transparent;
        this.squareRootUnit2Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.squareRootUnit2Label.Location = new Point(251, 63);
        this.squareRootUnit2Label.Name = StringResources.GetResourceString(-753037286);
        this.squareRootUnit2Label.Size = new Size(125, 23);
        this.squareRootUnit2Label.TabIndex = 6;
        this.squareRootUnit2Label.Text = StringResources.GetResourceString(-753034494);
        this.squareRootCaption2Label.BackColor = Color.Transparent;
        this.squareRootCaption2Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.squareRootCaption2Label.Location = new Point(14, 64);
        this.squareRootCaption2Label.Name = StringResources.GetResourceString(-753037271);
        this.squareRootCaption2Label.Size = new Size(125, 23);
        this.squareRootCaption2Label.TabIndex = 5;
        this.squareRootCaption2Label.Text = StringResources.GetResourceString(-753033217);
        this.squareRootCaption2Label.TextAlignment = StringAlignment.Far;
        this.squareRootInput2TextBox.BackColor = Color.White;
        this.squareRootInput2TextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.squareRootInput2TextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.squareRootInput2TextBox.DisabledBackColor = Color.White;
        this.squareRootInput2TextBox.ForeColor = Color.Black;
        this.squareRootInput2TextBox.Location = new Point(145, 66);
        this.squareRootInput2TextBox.Name = StringResources.GetResourceString(-753037250);
        this.squareRootInput2TextBox.Size = new Size(100, 20);
        this.squareRootInput2TextBox.TabIndex = 1;
        this.squareRootInput2TextBox.TextChanged += new EventHandler(this.SquareRootInput_TextChanged);
        this.squareRootUnit1Label.BackColor = Color.Transparent;
        this.squareRootUnit1Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.squareRootUnit1Label.Location = new Point(251, 37);
        this.squareRootUnit1Label.Name = StringResources.GetResourceString(-753037243);
        this.squareRootUnit1Label.Size = new Size(125, 23);
        this.squareRootUnit1Label.TabIndex = 3;
        this.squareRootUnit1Label.Text = StringResources.GetResourceString(-753034494);
        this.squareRootCaption1Label.BackColor = Color.Transparent;
        this.squareRootCaption1Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.squareRootCaption1Label.Location = new Point(14, 38);
        this.squareRootCaption1Label.Name = StringResources.GetResourceString(-753037232);
        this.squareRootCaption1Label.Size = new Size(125, 23);
        this.squareRootCaption1Label.TabIndex = 2;
        this.squareRootCaption1Label.Text = StringResources.GetResourceString(-753037189);
        this.squareRootCaption1Label.TextAlignment = StringAlignment.Far;
        this.squareRootInput1TextBox.BackColor = Color.White;
        this.squareRootInput1TextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.squareRootInput1TextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.squareRootInput1TextBox.DisabledBackColor = Color.White;
        this.squareRootInput1TextBox.ForeColor = Color.Black;
        this.squareRootInput1TextBox.Location = new Point(145, 40);
        this.squareRootInput1TextBox.Name = StringResources.GetResourceString(-753037179);
        this.squareRootInput1TextBox.Size = new Size(100, 20);
        this.squareRootInput1TextBox.TabIndex = 0;
        this.squareRootInput1TextBox.TextChanged += new EventHandler(this.SquareRootInput_TextChanged);
        this.squareRootSeparatorLabel.BackColor = Color.Transparent;
        this.squareRootSeparatorLabel.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.squareRootSeparatorLabel.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.squareRootSeparatorLabel.Location = new Point(3, 106);
        this.squareRootSeparatorLabel.Name = StringResources.GetResourceString(-753037141);
        this.squareRootSeparatorLabel.Size = new Size(407, 19);
        this.squareRootSeparatorLabel.TabIndex = 10;
        this.squareRootSeparatorLabel.Text = StringResources.GetResourceString(-753034305);
        this.squareRootSeparatorLabel.TextAlignment = StringAlignment.Center;
        this.lengthPanel.CanvasColor = SystemColors.Control;
        this.lengthPanel.ColorSchemeStyle = (DevComponents.DotNetBar.eDotNetBarStyle)9;
        this.lengthPanel.Controls.Add(this.lengthCopyButton);
        this.lengthPanel.Controls.Add(this.lengthTransferButton);
        this.lengthPanel.Controls.Add(this.lengthResultUnitLabel);
        this.lengthPanel.Controls.Add(this.lengthResultCaptionLabel);
        this.lengthPanel.Controls.Add(this.lengthResultTextBox);
        this.lengthPanel.Controls.Add(this.lengthUnit2Label);
        this.lengthPanel.Controls.Add(this.lengthCaption2Label);
        this.lengthPanel.Controls.Add(this.lengthInput2TextBox);
        this.lengthPanel.Controls.Add(this.lengthUnit1Label);
        this.lengthPanel.Controls.Add(this.lengthCaption1Label);
        this.lengthPanel.Controls.Add(this.lengthInput1TextBox);
        this.lengthPanel.Controls.Add(this.lengthSeparatorLabel);
        this.lengthPanel.DisabledBackColor = Color.Empty;
        this.lengthPanel.Location = new Point(12, 152);
        this.lengthPanel.Name = StringResources.GetResourceString(-753037128);
        this.lengthPanel.Size = new Size(413, 142);
        this.lengthPanel.Style.Alignment = StringAlignment.Center;
        this.lengthPanel.Style.BackColor1.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)51;
        this.lengthPanel.Style.Border = (DevComponents.DotNetBar.eBorderType)1;
        this.lengthPanel.Style.ForeColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)40;
        this.lengthPanel.Style.GradientAngle = 90;
        this.lengthPanel.TabIndex = 1;
        this.lengthPanel.TitleStyle.Alignment = StringAlignment.Center;
        this.lengthPanel.TitleStyle.BackColor1.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)51;
        this.lengthPanel.TitleStyle.Border = (DevComponents.DotNetBar.eBorderType)7;
        this.lengthPanel.TitleStyle.BorderColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)53;
        this.lengthPanel.TitleStyle.ForeColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)54;
        this.lengthPanel.TitleStyle.GradientAngle = 90;
        this.lengthPanel.TitleText = StringResources.GetResourceString(-753035238);
        this.lengthCopyButton.AccessibleRole = AccessibleRole.PushButton;
        this.lengthCopyButton.ColorTable = (DevComponents.DotNetBar.eButtonColor)3;
        this.lengthCopyButton.Image = ImageResources.LoadBitmap028();
        this.lengthCopyButton.ImageFixedSize = new Size(16, 16);
        this.lengthCopyButton.Location = new Point(372, 106);
        this.lengthCopyButton.Name = StringResources.GetResourceString(-753037106);
        this.lengthCopyButton.Size = new Size(24, 23);
        this.lengthCopyButton.Style = (DevComponents.DotNetBar.eDotNetBarStyle)9;
        this.lengthCopyButton.TabIndex = 4;
        this.lengthCopyButton.Click += new EventHandler(this.LengthCopyButton_Click);
        this.lengthTransferButton.AccessibleRole = AccessibleRole.PushButton;
        this.lengthTransferButton.ColorTable = (DevComponents.DotNetBar.eButtonColor)3;
        this.lengthTransferButton.Image = ImageResources.LoadBitmap033();
        this.lengthTransferButton.Location = new Point(27, 106);
        this.lengthTransferButton.Name = StringResources.GetResourceString(-753037102);
        this.lengthTransferButton.Size = new Size(24, 23);
        this.lengthTransferButton.Style = (DevComponents.DotNetBar.eDotNetBarStyle)9;
        this.lengthTransferButton.TabIndex = 2;
        this.lengthTransferButton.Click += new EventHandler(this.LengthTransferButton_Click);
        this.lengthResultUnitLabel.BackColor = Color.Transparent;
        this.lengthResultUnitLabel.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.lengthResultUnitLabel.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.lengthResultUnitLabel.Location = new Point(251, 103);
        this.lengthResultUnitLabel.Name = StringResources.GetResourceString(-753037086);
        this.lengthResultUnitLabel.Size = new Size(125, 23);
        this.lengthResultUnitLabel.TabIndex = 9;
        this.lengthResultUnitLabel.Text = StringResources.GetResourceString(-753035158);
        this.lengthResultCaptionLabel.BackColor = Color.Transparent;
        this.lengthResultCaptionLabel.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.lengthResultCaptionLabel.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.lengthResultCaptionLabel.Location = new Point(14, 104);
        this.lengthResultCaptionLabel.Name = StringResources.GetResourceString(-753037068);
        this.lengthResultCaptionLabel.Size = new Size(125, 23);
        this.lengthResultCaptionLabel.TabIndex = 8;
        this.lengthResultCaptionLabel.Text = StringResources.GetResourceString(-753035135);
        this.lengthResultCaptionLabel.TextAlignment = StringAlignment.Far;
        this.lengthResultTextBox.BackColor = Color.White;
        this.lengthResultTextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.lengthResultTextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.lengthResultTextBox.DisabledBackColor = Color.White;
        this.lengthResultTextBox.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.lengthResultTextBox.ForeColor = Color.Black;
        this.lengthResultTextBox.Location = new Point(145, 106);
        this.lengthResultTextBox.Name = StringResources.GetResourceString(-753037027);
        this.lengthResultTextBox.Size = new Size(100, 20);
        this.lengthResultTextBox.TabIndex = 3;
        this.lengthUnit2Label.BackColor = Color.Transparent;
        this.lengthUnit2Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.lengthUnit2Label.Location = new Point(251, 63);
        this.lengthUnit2Label.Name = StringResources.GetResourceString(-753037011);
        this.lengthUnit2Label.Size = new Size(125, 23);
        this.lengthUnit2Label.TabIndex = 6;
        this.lengthUnit2Label.Text = StringResources.GetResourceString(-753034494);
        this.lengthCaption2Label.BackColor = Color.Transparent;
        this.lengthCaption2Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.lengthCaption2Label.Location = new Point(14, 64);
        this.lengthCaption2Label.Name = StringResources.GetResourceString(-753037000);
        this.lengthCaption2Label.Size = new Size(125, 23);
        this.lengthCaption2Label.TabIndex = 5;
        this.lengthCaption2Label.Text = StringResources.GetResourceString(-753033217);
        this.lengthCaption2Label.TextAlignment = StringAlignment.Far;
        this.lengthInput2TextBox.BackColor = Color.White;
        this.lengthInput2TextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.lengthInput2TextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.lengthInput2TextBox.DisabledBackColor = Color.White;
        this.lengthInput2TextBox.ForeColor = Color.Black;
        this.lengthInput2TextBox.Location = new Point(145, 66);
        this.lengthInput2TextBox.Name = StringResources.GetResourceString(-753036991);
        this.lengthInput2TextBox.Size = new Size(100, 20);
        this.lengthInput2TextBox.TabIndex = 1;
        this.lengthInput2TextBox.TextChanged += new EventHandler(this.LengthInput_TextChanged);
        this.lengthUnit1Label.BackColor = Color.Transparent;
        this.lengthUnit1Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.lengthUnit1Label.Location = new Point(251, 37);
        this.lengthUnit1Label.Name = StringResources.GetResourceString(-753036975);
        this.lengthUnit1Label.Size = new Size(125, 23);
        this.lengthUnit1Label.TabIndex = 3;
        this.lengthUnit1Label.Text = StringResources.GetResourceString(-753034977);
        this.lengthCaption1Label.BackColor = Color.Transparent;
        this.lengthCaption1Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.lengthCaption1Label.Location = new Point(14, 38);
        this.lengthCaption1Label.Name = StringResources.GetResourceString(-753036955);
        this.lengthCaption1Label.Size = new Size(125, 23);
        this.lengthCaption1Label.TabIndex = 2;
        this.lengthCaption1Label.Text = StringResources.GetResourceString(-753034954);
        this.lengthCaption1Label.TextAlignment = StringAlignment.Far;
        this.lengthInput1TextBox.BackColor = Color.White;
        this.lengthInput1TextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.lengthInput1TextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.lengthInput1TextBox.DisabledBackColor = Color.White;
        this.lengthInput1TextBox.ForeColor = Color.Black;
        this.lengthInput1TextBox.Location = new Point(145, 40);
        this.lengthInput1TextBox.Name = StringResources.GetResourceString(-753036915);
        this.lengthInput1TextBox.Size = new Size(100, 20);
        this.lengthInput1TextBox.TabIndex = 0;
        this.lengthInput1TextBox.TextChanged += new EventHandler(this.LengthInput_TextChanged);
        this.lengthSeparatorLabel.BackColor = Color.Transparent;
        this.lengthSeparatorLabel.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.lengthSeparatorLabel.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.lengthSeparatorLabel.Location = new Point(3, 81);
        this.lengthSeparatorLabel.Name = StringResources.GetResourceString(-753036899);
        this.lengthSeparatorLabel.Size = new Size(407, 19);
        this.lengthSeparatorLabel.TabIndex = 10;
        this.lengthSeparatorLabel.Text = StringResources.GetResourceString(-753034305);
        this.lengthSeparatorLabel.TextAlignment = StringAlignment.Center;
        this.ratioPanel.CanvasColor = SystemColors.Control;
        this.ratioPanel.ColorSchemeStyle = (DevComponents.DotNetBar.eDotNetBarStyle)9;
        this.ratioPanel.Controls.Add(this.ratioCopyButton);
        this.ratioPanel.Controls.Add(this.ratioTransferButton);
        this.ratioPanel.Controls.Add(this.ratioResultUnitLabel);
        this.ratioPanel.Controls.Add(this.ratioResultCaptionLabel);
        this.ratioPanel.Controls.Add(this.ratioResultTextBox);
        this.ratioPanel.Controls.Add(this.ratioUnit2Label);
        this.ratioPanel.Controls.Add(this.ratioCaption2Label);
        this.ratioPanel.Controls.Add(this.ratioInput2TextBox);
        this.ratioPanel.Controls.Add(this.ratioUnit1Label);
        this.ratioPanel.Controls.Add(this.ratioCaption1Label);
        this.ratioPanel.Controls.Add(this.ratioInput1TextBox);
        this.ratioPanel.Controls.Add(this.ratioSeparatorLabel);
        this.ratioPanel.DisabledBackColor = Color.Empty;
        this.ratioPanel.Location = new Point(12, 4);
        this.ratioPanel.Name = StringResources.GetResourceString(-753036886);
        this.ratioPanel.Size = new Size(413, 142);
        this.ratioPanel.Style.Alignment = StringAlignment.Center;
        this.ratioPanel.Style.BackColor1.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)51;
        this.ratioPanel.Style.Border = (DevComponents.DotNetBar.eBorderType)1;
        this.ratioPanel.Style.ForeColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)40;
        this.ratioPanel.Style.GradientAngle = 90;
        this.ratioPanel.TabIndex = 0;
        this.ratioPanel.TitleStyle.Alignment = StringAlignment.Center;
        this.ratioPanel.TitleStyle.BackColor1.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)51;
        this.ratioPanel.TitleStyle.Border = (DevComponents.DotNetBar.eBorderType)7;
        this.ratioPanel.TitleStyle.BorderColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)53;
        this.ratioPanel.TitleStyle.ForeColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)54;
        this.ratioPanel.TitleStyle.GradientAngle = 90;
        this.ratioPanel.TitleText = StringResources.GetResourceString(-753034865);
        this.ratioCopyButton.AccessibleRole = AccessibleRole.PushButton;
        this.ratioCopyButton.ColorTable = (DevComponents.DotNetBar.eButtonColor)3;
        this.ratioCopyButton.Image = ImageResources.LoadBitmap028();
        this.ratioCopyButton.ImageFixedSize = new Size(16, 16);
        this.ratioCopyButton.Location = new Point(372, 106);
        this.ratioCopyButton.Name = StringResources.GetResourceString(-753036869);
        this.ratioCopyButton.Size = new Size(24, 23);
        this.ratioCopyButton.Style = (DevComponents.DotNetBar.eDotNetBarStyle)9;
        this.ratioCopyButton.TabIndex = 4;
        this.ratioCopyButton.Click += new EventHandler(this.RatioCopyButton_Click);
        this.ratioTransferButton.AccessibleRole = AccessibleRole.PushButton;
        this.ratioTransferButton.ColorTable = (DevComponents.DotNetBar.eButtonColor)3;
        this.ratioTransferButton.Image = ImageResources.LoadBitmap033();
        this.ratioTransferButton.Location = new Point(27, 106);
        this.ratioTransferButton.Name = StringResources.GetResourceString(-753036854);
        this.ratioTransferButton.Size = new Size(24, 23);
        this.ratioTransferButton.Style = (DevComponents.DotNetBar.eDotNetBarStyle)9;
        this.ratioTransferButton.TabIndex = 2;
        this.ratioTransferButton.Click += new EventHandler(this.RatioTransferButton_Click);
        this.ratioResultUnitLabel.BackColor = Color.Transparent;
        this.ratioResultUnitLabel.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.ratioResultUnitLabel.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.ratioResultUnitLabel.Location = new Point(251, 103);
        this.ratioResultUnitLabel.Name = StringResources.GetResourceString(-753036839);
        this.ratioResultUnitLabel.Size = new Size(125, 23);
        this.ratioResultUnitLabel.TabIndex = 9;
        this.ratioResultUnitLabel.Text = StringResources.GetResourceString(-753034977);
        this.ratioResultCaptionLabel.BackColor = Color.Transparent;
        this.ratioResultCaptionLabel.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.ratioResultCaptionLabel.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.ratioResultCaptionLabel.Location = new Point(14, 104);
        this.ratioResultCaptionLabel.Name = StringResources.GetResourceString(-753036822);
        this.ratioResultCaptionLabel.Size = new Size(125, 23);
        this.ratioResultCaptionLabel.TabIndex = 8;
        this.ratioResultCaptionLabel.Text = StringResources.GetResourceString(-753034779);
        this.ratioResultCaptionLabel.TextAlignment = StringAlignment.Far;
        this.ratioResultTextBox.BackColor = Color.White;
        this.ratioResultTextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.ratioResultTextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.ratioResultTextBox.DisabledBackColor = Color.White;
        this.ratioResultTextBox.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.ratioResultTextBox.ForeColor = Color.Black;
        this.ratioResultTextBox.Location = new Point(145, 106);
        this.ratioResultTextBox.Name = StringResources.GetResourceString(-753036813);
        this.ratioResultTextBox.Size = new Size(100, 20);
        this.ratioResultTextBox.TabIndex = 3;
        this.ratioUnit2Label.BackColor = Color.Transparent;
        this.ratioUnit2Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.ratioUnit2Label.Location = new Point(251, 63);
        this.ratioUnit2Label.Name = StringResources.GetResourceString(-753035771);
        this.ratioUnit2Label.Size = new Size(125, 23);
        this.ratioUnit2Label.TabIndex = 6;
        this.ratioUnit2Label.Text = StringResources.GetResourceString(-753034494);
        this.ratioCaption2Label.BackColor = Color.Transparent;
        this.ratioCaption2Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.ratioCaption2Label.Location = new Point(14, 64);
        this.ratioCaption2Label.Name = StringResources.GetResourceString(-753035760);
        this.ratioCaption2Label.Size = new Size(125, 23);
        this.ratioCaption2Label.TabIndex = 2;
        this.ratioCaption2Label.Text = StringResources.GetResourceString(-753033217);
        this.ratioCaption2Label.TextAlignment = StringAlignment.Far;
        this.ratioInput2TextBox.BackColor = Color.White;
        this.ratioInput2TextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.ratioInput2TextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.ratioInput2TextBox.DisabledBackColor = Color.White;
        this.ratioInput2TextBox.ForeColor = Color.Black;
        this.ratioInput2TextBox.Location = new Point(145, 66);
        this.ratioInput2TextBox.Name = StringResources.GetResourceString(-753035738);
        this.ratioInput2TextBox.Size = new Size(100, 20);
        this.ratioInput2TextBox.TabIndex = 1;
        this.ratioInput2TextBox.TextChanged += new EventHandler(this.RatioInput_TextChanged);
        this.ratioUnit1Label.BackColor = Color.Transparent;
        this.ratioUnit1Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.ratioUnit1Label.Location = new Point(251, 37);
        this.ratioUnit1Label.Name = StringResources.GetResourceString(-753035701);
        this.ratioUnit1Label.Size = new Size(125, 23);
        this.ratioUnit1Label.TabIndex = 3;
        this.ratioUnit1Label.Text = StringResources.GetResourceString(-753035158);
        this.ratioCaption1Label.BackColor = Color.Transparent;
        this.ratioCaption1Label.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.ratioCaption1Label.Location = new Point(14, 38);
        this.ratioCaption1Label.Name = StringResources.GetResourceString(-753035686);
        this.ratioCaption1Label.Size = new Size(125, 23);
        this.ratioCaption1Label.TabIndex = 1;
        this.ratioCaption1Label.Text = StringResources.GetResourceString(-753033604);
        this.ratioCaption1Label.TextAlignment = StringAlignment.Far;
        this.ratioInput1TextBox.BackColor = Color.White;
        this.ratioInput1TextBox.Border.Class = StringResources.GetResourceString(-753102941);
        this.ratioInput1TextBox.Border.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.ratioInput1TextBox.DisabledBackColor = Color.White;
        this.ratioInput1TextBox.ForeColor = Color.Black;
        this.ratioInput1TextBox.Location = new Point(145, 40);
        this.ratioInput1TextBox.Name = StringResources.GetResourceString(-753035680);
        this.ratioInput1TextBox.Size = new Size(100, 20);
        this.ratioInput1TextBox.TabIndex = 0;
        this.ratioInput1TextBox.TextChanged += new EventHandler(this.RatioInput_TextChanged);
        this.ratioSeparatorLabel.BackColor = Color.Transparent;
        this.ratioSeparatorLabel.BackgroundStyle.CornerType = (DevComponents.DotNetBar.eCornerType)1;
        this.ratioSeparatorLabel.Font = new Font(StringResources.GetResourceString(-753103371), 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
        this.ratioSeparatorLabel.Location = new Point(3, 81);
        this.ratioSeparatorLabel.Name = StringResources.GetResourceString(-753035659);
        this.ratioSeparatorLabel.Size = new Size(407, 19);
        this.ratioSeparatorLabel.TabIndex = 10;
        this.ratioSeparatorLabel.Text = StringResources.GetResourceString(-753034305);
        this.ratioSeparatorLabel.TextAlignment = StringAlignment.Center;
        this.mainTabItem.AttachedControl = this.mainTabPanel;
        this.mainTabItem.Name = StringResources.GetResourceString(-753114604);
        this.mainTabItem.Text = StringResources.GetResourceString(-753035645);
        this.bottomPanel.CanvasColor = SystemColors.Control;
        this.bottomPanel.ColorSchemeStyle = (DevComponents.DotNetBar.eDotNetBarStyle)9;
        this.bottomPanel.Controls.Add(this.buttonPanel);
        this.bottomPanel.DisabledBackColor = Color.Empty;
        this.bottomPanel.Dock = DockStyle.Bottom;
        this.bottomPanel.Location = new Point(0, 531);
        this.bottomPanel.Name = StringResources.GetResourceString(-753134553);
        this.bottomPanel.Size = new Size(855, 47);
        this.bottomPanel.Style.Alignment = StringAlignment.Center;
        this.bottomPanel.Style.BackColor1.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)51;
        this.bottomPanel.Style.Border = (DevComponents.DotNetBar.eBorderType)1;
        this.bottomPanel.Style.BorderColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)53;
        this.bottomPanel.Style.ForeColor.ColorSchemePart = (DevComponents.DotNetBar.eColorSchemePart)54;
        this.bottomPanel.Style.GradientAngle = 90;
        this.bottomPanel.TabIndex = 1;
        this.bottomPanel.Text = StringResources.GetResourceString(-753093541);
        this.buttonPanel.Controls.Add(this.clearButton);
        this.buttonPanel.Controls.Add(this.closeButton);
        this.buttonPanel.Dock = DockStyle.Right;
        this.buttonPanel.Location = new Point(638, 0);
        this.buttonPanel.Name = StringResources.GetResourceString(-753106763);
        this.buttonPanel.Size = new Size(217, 47);
        this.buttonPanel.TabIndex = 0;
        this.clearButton.AccessibleRole = AccessibleRole.PushButton;
        this.clearButton.ColorTable = (DevComponents.DotNetBar.eButtonColor)3;
        this.clearButton.Location = new Point(50, 12);
        this.clearButton.Name = StringResources.GetResourceString(-753035632);
        this.clearButton.Size = new Size(75, 23);
        this.clearButton.Style = (DevComponents.DotNetBar.eDotNetBarStyle)9;
        this.clearButton.TabIndex = 0;
        this.clearButton.Text = StringResources.GetResourceString(-753035615);
        this.clearButton.Click += new EventHandler(this.ClearButton_Click);
        this.closeButton.AccessibleRole = AccessibleRole.PushButton;
        this.closeButton.ColorTable = (DevComponents.DotNetBar.eButtonColor)3;
        this.closeButton.Location = new Point(131, 12);
        this.closeButton.Name = StringResources.GetResourceString(-753091824);
        this.closeButton.Size = new Size(75, 23);
        this.closeButton.Style = (DevComponents.DotNetBar.eDotNetBarStyle)9;
        this.closeButton.TabIndex = 1;
        this.closeButton.Text = StringResources.GetResourceString(-753106707);
        this.closeButton.Click += new EventHandler((object sender, EventArgs e) =>
        {
            this.Close();
        });
        this.AutoScaleDimensions = new SizeF(6f, 13f);
        this.AutoScaleMode = AutoScaleMode.Font;
        this.ClientSize = new Size(855, 578);
        this.Controls.Add(this.bottomPanel);
        this.Controls.Add(this.tabControl);
        this.DoubleBuffered = true;
        this.FormBorderStyle = FormBorderStyle.FixedDialog;
        this.MaximizeBox = false;
        this.MinimizeBox = false;
        this.Name = StringResources.GetResourceString(-753035587);
        this.ShowIcon = false;
        this.StartPosition = FormStartPosition.CenterParent;
        this.Text = StringResources.GetResourceString(-753035570);
        ((ISupportInitialize)this.tabControl).EndInit();
        this.tabControl.ResumeLayout(false);
        this.additionalTabPanel.ResumeLayout(false);
        this.loadPanel.ResumeLayout(false);
        this.circumferencePanel.ResumeLayout(false);
        this.checkedRatioPanel.ResumeLayout(false);
        this.mainTabPanel.ResumeLayout(false);
        this.inverseRootPanel.ResumeLayout(false);
        this.product3Panel.ResumeLayout(false);
        this.product2Panel.ResumeLayout(false);
        this.squareRootPanel.ResumeLayout(false);
        this.lengthPanel.ResumeLayout(false);
        this.ratioPanel.ResumeLayout(false);
        this.bottomPanel.ResumeLayout(false);
        this.buttonPanel.ResumeLayout(false);
        this.ResumeLayout(false);
    }
}
