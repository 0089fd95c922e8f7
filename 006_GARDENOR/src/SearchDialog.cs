/*
 * Hosts a reusable dialog that takes one or two pieces of text and hands them to its owning
 * MainForm to build or insert a measurement or a condition. The constructor loads settings and
 * translates the form into the configured language. SetMode then resizes the form and shows or
 * hides the second box for the chosen mode. Each button handler casts Owner to MainForm and calls
 * it with the typed text. The radio buttons, not the mode, decide whether the measurement or the
 * condition method is called.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevComponents.DotNetBar;
using DevComponents.DotNetBar.Controls;
using DevComponents.DotNetBar.Metro.ColorTables;
using GARDENOR;
using GARDENOR.cLanguage;

public sealed class SearchDialog : Office2007Form
{
    public enum DialogMode
    {
        Measurement,
        Condition,
        // MainForm opens the dialog under this name; it shows both boxes, as Condition does.
        Find = Condition
    }

    private DialogMode sDialogType;
    private CLanguage clsLanguage;
    private cSettings clsSettings;

    private IContainer components;
    private LabelX lblSearch;
    private ButtonX btnSearch;
    private ButtonX btnReplace;
    private CheckBoxX btnLookup;
    private ButtonX btnFile;
    private ButtonX btnFormular;
    private LabelX lblWrninge;
    private TextBoxX txt1;
    private TextBoxX txt2;
    private StyleManager styleManager;
    private RadioButton rBtn1;
    private RadioButton rBtn2;

    public SearchDialog()
    {
        InitializeComponent();

        // The language is read from the user settings file before the object may be replaced by
        // the local file, so the local file never decides the language.
        clsSettings = new GARDENOR.cSettings(AppPaths.GetUserConfPath() + StringResources.GetResourceString(-753104504));
        clsLanguage = new CLanguage();
        // Builds the language file path from the startup folder and the stored language name,
        // passing German as the default.
        clsLanguage.LanguageFile = System.Windows.Forms.Application.StartupPath + StringResources.GetResourceString(-753104483) + clsSettings.ReadString(StringResources.GetResourceString(-753104491), "Language", "German") + ".lng";
        clsLanguage.Translate(this);

        if (clsSettings.ReadBool(StringResources.GetResourceString(-753104491), "UseLocalSetting", false))
        {
            clsSettings = new GARDENOR.cSettings(AppPaths.GetLocalConfPath() + StringResources.GetResourceString(-753104504));
        }
    }

    /// <summary>
    /// Find equals Condition, so it takes the else branch; the fixed Text set here replaces any
    /// title that Translate gave the form.
    /// </summary>
    public void SetMode(DialogMode q)
    {
        if (q == DialogMode.Measurement)
        {
            txt2.Visible = false;
            btnFile.Visible = false;
            // Without the second box, the lower controls move up and the form shrinks to 150
            // pixels high.
            btnFormular.Top = 59;
            btnLookup.Top = 59;
            rBtn1.Top = 63;
            rBtn2.Top = 86;
            lblWrninge.Visible = false;

            this.Height = 150;
            this.Text = "Messung";
        }
        else
        {
            txt2.Visible = true;
            btnFile.Visible = true;
            btnFormular.Top = 131;
            btnLookup.Top = 128;
            rBtn1.Top = 112;
            rBtn2.Top = 135;
            lblWrninge.Visible = true;

            this.Height = 211;
            this.Text = "Bedingung";
        }
        sDialogType = q;
    }

    public DialogMode GetMode()
    {
        return sDialogType;
    }

    private void btnSearch_Click(object sender, EventArgs e)
    {
        PerformSearch();
    }

    /// <summary>
    /// Owner must be a MainForm: the cast throws for any other type, and a null Owner ends in
    /// NullReferenceException. rBtn2 is checked by default, so a fresh dialog builds a condition.
    /// </summary>
    internal void PerformSearch()
    {
        if (rBtn2.Checked)
        {
            ((MainForm)Owner).BuildConditionFromWork(txt1.Text);
        }
        else
        {
            ((MainForm)Owner).BuildMeasurementFromWork(txt1.Text);
        }
    }

    private void ConditionDialog_FormClosing(object sender, FormClosingEventArgs e)
    {
        // A user close only hides the dialog, so one instance and its typed text can be shown again.
        if (e.CloseReason == CloseReason.UserClosing)
        {
            e.Cancel = true;
            this.Hide();
        }
    }

    /// <summary>
    /// Wired to btnFile; it passes both boxes whatever the radio buttons or the mode say.
    /// </summary>
    private void AnyControl_Click(object sender, EventArgs e)
    {
        ((MainForm)Owner).BuildConditionFromText(txt1.Text, txt2.Text);
    }

    private void btnReplace_Click(object sender, EventArgs e)
    {
        if (rBtn2.Checked)
        {
            ((MainForm)Owner).InsertConditionFromText(txt1.Text, txt2.Text);
        }
        else
        {
            ((MainForm)Owner).InsertMeasurementFromText(txt1.Text, txt2.Text);
        }
    }

    private void btnFormular_Click(object sender, EventArgs e)
    {
        this.DialogResult = DialogResult.Cancel;
        this.Close();
    }

    /// <summary>
    /// Handles both Shown and VisibleChanged; VisibleChanged also fires on hiding, so the check
    /// limits this to when the form appears.
    /// </summary>
    private void FocusSearchText(object sender, EventArgs e)
    {
        if (this.Visible)
        {
            txt1.Focus();
            txt1.SelectAll();
        }
    }

    internal void SetSearchText(string Text)
    {
        // An empty argument keeps the text already in the box, which the hide-on-close behaviour
        // preserves between uses.
        if (Text != string.Empty)
        {
            txt1.Text = Text;
        }
        txt1.Focus();
        txt1.SelectAll();
    }

    private void SearchDialog_KeyDown(object sender, KeyEventArgs e)
    {
        // KeyPreview is set, so F1 reaches this handler even while a text box has focus.
        if (e.KeyCode == Keys.F1)
        {
            DWHelp.Help.ShowHelp(clsLanguage.GetText("frmFunktionales_Bedingung_HelpTitle", "Help/Title"), "Training/Programmierung", "frmFunktionales_Bedingung", Launcher.IsWebLicensed);
        }
    }

    protected override void Dispose(bool disposing)
    {
        if (disposing && components != null)
        {
            components.Dispose();
        }
        base.Dispose(disposing);
    }

    /// <summary>
    /// Enter triggers btnSearch through AcceptButton and Escape triggers btnFormular through
    /// CancelButton; the style manager is added to components, so Dispose releases it.
    /// </summary>
    private void InitializeComponent()
    {
        this.components = new Container();
        this.lblSearch = new LabelX();
        this.btnSearch = new ButtonX();
        this.btnReplace = new ButtonX();
        this.btnLookup = new CheckBoxX();
        this.btnFile = new ButtonX();
        this.btnFormular = new ButtonX();
        this.lblWrninge = new LabelX();
        this.txt1 = new TextBoxX();
        this.txt2 = new TextBoxX();
        this.styleManager = new StyleManager(this.components);
        this.rBtn1 = new RadioButton();
        this.rBtn2 = new RadioButton();
        this.SuspendLayout();

        this.lblSearch.BackgroundStyle.CornerType = eCornerType.Square;
        this.lblSearch.Location = new Point(26, 21);
        this.lblSearch.Margin = new Padding(4);
        this.lblSearch.Name = StringResources.GetResourceString(-753127505);
        this.lblSearch.Size = new Size(100, 28);
        this.lblSearch.TabIndex = 0;
        this.lblSearch.Text = StringResources.GetResourceString(-753127491);

        this.btnSearch.AccessibleRole = AccessibleRole.PushButton;
        this.btnSearch.ColorTable = eButtonColor.OrangeWithBackground;
        this.btnSearch.Location = new Point(389, 24);
        this.btnSearch.Margin = new Padding(4);
        this.btnSearch.Name = StringResources.GetResourceString(-753127476);
        this.btnSearch.Size = new Size(100, 28);
        this.btnSearch.Style = eDotNetBarStyle.StyleManagerControlled;
        this.btnSearch.TabIndex = 1;
        this.btnSearch.Text = StringResources.GetResourceString(-753127458);
        this.btnSearch.Click += new EventHandler(this.btnSearch_Click);

        this.btnReplace.AccessibleRole = AccessibleRole.PushButton;
        this.btnReplace.ColorTable = eButtonColor.OrangeWithBackground;
        this.btnReplace.Location = new Point(389, 59);
        this.btnReplace.Margin = new Padding(4);
        this.btnReplace.Name = StringResources.GetResourceString(-753127442);
        this.btnReplace.Size = new Size(100, 28);
        this.btnReplace.Style = eDotNetBarStyle.StyleManagerControlled;
        this.btnReplace.TabIndex = 2;
        this.btnReplace.Text = "Bedingung";
        this.btnReplace.Click += new EventHandler(this.btnReplace_Click);

        this.btnLookup.BackgroundStyle.CornerType = eCornerType.Square;
        this.btnLookup.Location = new Point(26, 128);
        this.btnLookup.Margin = new Padding(4);
        this.btnLookup.Name = StringResources.GetResourceString(-753127439);
        this.btnLookup.Size = new Size(263, 28);
        this.btnLookup.Style = eDotNetBarStyle.StyleManagerControlled;
        this.btnLookup.TabIndex = 3;
        this.btnLookup.Text = StringResources.GetResourceString(-753128443);

        this.btnFile.AccessibleRole = AccessibleRole.PushButton;
        this.btnFile.ColorTable = eButtonColor.OrangeWithBackground;
        this.btnFile.Location = new Point(389, 95);
        this.btnFile.Margin = new Padding(4);
        this.btnFile.Name = StringResources.GetResourceString(-753128405);
        this.btnFile.Size = new Size(100, 28);
        this.btnFile.Style = eDotNetBarStyle.StyleManagerControlled;
        this.btnFile.TabIndex = 4;
        this.btnFile.Text = StringResources.GetResourceString(-753128385);
        this.btnFile.Click += new EventHandler(this.AnyControl_Click);

        this.btnFormular.AccessibleRole = AccessibleRole.PushButton;
        this.btnFormular.ColorTable = eButtonColor.OrangeWithBackground;
        this.btnFormular.DialogResult = DialogResult.Cancel;
        this.btnFormular.Location = new Point(389, 131);
        this.btnFormular.Margin = new Padding(4);
        this.btnFormular.Name = StringResources.GetResourceString(-753103001);
        this.btnFormular.Size = new Size(100, 28);
        this.btnFormular.Style = eDotNetBarStyle.StyleManagerControlled;
        this.btnFormular.TabIndex = 5;
        this.btnFormular.Text = StringResources.GetResourceString(-753102985);
        this.btnFormular.Click += new EventHandler(this.btnFormular_Click);

        this.lblWrninge.BackgroundStyle.CornerType = eCornerType.Square;
        this.lblWrninge.Location = new Point(26, 56);
        this.lblWrninge.Margin = new Padding(4);
        this.lblWrninge.Name = StringResources.GetResourceString(-753128383);
        this.lblWrninge.Size = new Size(100, 28);
        this.lblWrninge.TabIndex = 6;
        this.lblWrninge.Text = StringResources.GetResourceString(-753128368);

        this.txt1.BackColor = Color.White;
        this.txt1.Border.Class = StringResources.GetResourceString(-753102941);
        this.txt1.Border.CornerType = eCornerType.Square;
        this.txt1.DisabledBackColor = Color.White;
        this.txt1.ForeColor = Color.Black;
        this.txt1.Location = new Point(157, 24);
        this.txt1.Margin = new Padding(4);
        this.txt1.Name = StringResources.GetResourceString(-753128350);
        this.txt1.Size = new Size(224, 20);
        this.txt1.TabIndex = 7;

        this.txt2.BackColor = Color.White;
        this.txt2.Border.Class = StringResources.GetResourceString(-753102941);
        this.txt2.Border.CornerType = eCornerType.Square;
        this.txt2.DisabledBackColor = Color.White;
        this.txt2.ForeColor = Color.Black;
        this.txt2.Location = new Point(157, 60);
        this.txt2.Margin = new Padding(4);
        this.txt2.Name = StringResources.GetResourceString(-753128336);
        this.txt2.Size = new Size(224, 20);
        this.txt2.TabIndex = 8;

        this.styleManager.ManagerStyle = eStyle.OfficeMobile2014;
        this.styleManager.MetroColorParameters = new MetroColorGeneratorParameters(Color.FromArgb(255, 255, 255), Color.SteelBlue);

        this.rBtn1.AutoSize = true;
        this.rBtn1.Location = new Point(278, 118);
        this.rBtn1.Name = StringResources.GetResourceString(-753128317);
        this.rBtn1.Size = new Size(74, 17);
        this.rBtn1.TabIndex = 9;
        this.rBtn1.Text = StringResources.GetResourceString(-753128292);
        this.rBtn1.UseVisualStyleBackColor = true;

        this.rBtn2.AutoSize = true;
        this.rBtn2.Checked = true;
        this.rBtn2.Location = new Point(278, 141);
        this.rBtn2.Name = StringResources.GetResourceString(-753128276);
        this.rBtn2.Size = new Size(74, 17);
        this.rBtn2.TabIndex = 10;
        this.rBtn2.TabStop = true;
        this.rBtn2.Text = StringResources.GetResourceString(-753128261);
        this.rBtn2.UseVisualStyleBackColor = true;

        this.AcceptButton = this.btnSearch;
        this.AutoScaleMode = AutoScaleMode.None;
        this.CancelButton = this.btnFormular;
        this.ClientSize = new Size(499, 173);
        this.Controls.Add(this.rBtn2);
        this.Controls.Add(this.rBtn1);
        this.Controls.Add(this.txt2);
        this.Controls.Add(this.txt1);
        this.Controls.Add(this.lblWrninge);
        this.Controls.Add(this.btnFormular);
        this.Controls.Add(this.btnFile);
        this.Controls.Add(this.btnLookup);
        this.Controls.Add(this.btnReplace);
        this.Controls.Add(this.btnSearch);
        this.Controls.Add(this.lblSearch);
        this.DoubleBuffered = true;
        this.FormBorderStyle = FormBorderStyle.FixedDialog;
        this.KeyPreview = true;
        this.Margin = new Padding(4);
        this.MaximizeBox = false;
        this.MinimizeBox = false;
        this.Name = StringResources.GetResourceString(-753128245);
        this.ShowIcon = false;
        this.StartPosition = FormStartPosition.CenterParent;
        this.Text = "Messung";
        this.FormClosing += new FormClosingEventHandler(this.ConditionDialog_FormClosing);
        this.Shown += new EventHandler(this.FocusSearchText);
        this.VisibleChanged += new EventHandler(this.FocusSearchText);
        this.KeyDown += new KeyEventHandler(this.SearchDialog_KeyDown);
        this.ResumeLayout(false);
        this.PerformLayout();
    }
}
