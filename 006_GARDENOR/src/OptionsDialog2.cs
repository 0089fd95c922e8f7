/*
 * Dialog showing an input box and up to four option rows, each a check box paired with a read-only
 * value box. The constructor builds the controls, reads a language choice from a settings file and
 * translates the form's texts. Callers fill the rows through SetValueText and SetOptionState
 * before showing the dialog, then read the results with IsOptionChecked and GetInputText. Each
 * change to a check box recomputes whether OK is enabled, allowing it only while more than one
 * option is checked.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using ICSharpCode.TextEditor;
using ICSharpCode.TextEditor.Actions;
using ICSharpCode.TextEditor.Document;
using ICSharpCode.TextEditor.Util;


using GARDENOR.cLanguage;
using GARDENOR;

public sealed class OptionsDialog2 : Form
{
    private CLanguage language;

    private cSettings settings;

    private IContainer components;

    private TextBox inputTextBox;

    private Label inputLabel;

    private CheckBox optionCheckBox1;

    private CheckBox optionCheckBox2;

    private CheckBox optionCheckBox3;

    private CheckBox optionCheckBox4;

    private Button okButton;

    private Button cancelButton;

    private TextBox valueTextBox1;

    private TextBox valueTextBox2;

    private TextBox valueTextBox3;

    private TextBox valueTextBox4;

    /// <summary>
    /// Translation runs after InitializeComponent so the newly created controls receive the
    /// translated texts; the language file path joins the startup folder with a language name read
    /// from settings, which falls back to a resource default.
    /// </summary>
    public OptionsDialog2()
    {
        InitializeComponent();
        settings = new cSettings(AppPaths.GetDataPath() + StringResources.GetResourceString(-753104504));
        language = new CLanguage();
        language.LanguageFile = Application.StartupPath + StringResources.GetResourceString(-753104483) + settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753104478), StringResources.GetResourceString(-753104461)) + StringResources.GetResourceString(-753104447);
        language.Translate(this);
    }

    #region Public Interface

    public string GetInputText()
    {
        return inputTextBox.Text;
    }

    public void SetInputText(string text)
    {
        inputTextBox.Text = text;
    }

    public bool IsInputVisible()
    {
        return inputTextBox.Visible;
    }

    public void SetInputVisible(bool visible)
    {
        inputTextBox.Visible = visible;
        inputLabel.Visible = visible;
    }

    /// <summary>
    /// Indexes outside 1 to 4 are ignored.
    /// </summary>
    public void SetValueText(int index, string text)
    {
        switch (index)
        {
            case 1: valueTextBox1.Text = text; break;
            case 2: valueTextBox2.Text = text; break;
            case 3: valueTextBox3.Text = text; break;
            case 4: valueTextBox4.Text = text; break;
        }
    }

    /// <summary>
    /// Shows or hides a row and sets its check state to match, which raises CheckedChanged and
    /// rechecks OK when the state changes; indexes outside 1 to 4 return false.
    /// </summary>
    public bool SetOptionState(int index, bool enabled)
    {
        switch (index)
        {
            case 1:
                optionCheckBox1.Visible = enabled;
                optionCheckBox1.Checked = enabled;
                valueTextBox1.Visible = enabled;
                break;
            case 2:
                optionCheckBox2.Visible = enabled;
                optionCheckBox2.Checked = enabled;
                valueTextBox2.Visible = enabled;
                break;
            case 3:
                optionCheckBox3.Visible = enabled;
                optionCheckBox3.Checked = enabled;
                valueTextBox3.Visible = enabled;
                break;
            case 4:
                optionCheckBox4.Visible = enabled;
                optionCheckBox4.Checked = enabled;
                valueTextBox4.Visible = enabled;
                break;
            default:
                return false;
        }
        return true;
    }

    /// <summary>
    /// Unknown indexes report false.
    /// </summary>
    public bool IsOptionChecked(int index)
    {
        switch (index)
        {
            case 1: return optionCheckBox1.Checked;
            case 2: return optionCheckBox2.Checked;
            case 3: return optionCheckBox3.Checked;
            case 4: return optionCheckBox4.Checked;
            default: return false;
        }
    }

    #endregion

    #region Event Handlers

    /// <summary>
    /// Counts all four boxes whether visible or not and enables OK only for two or more; e.g. with
    /// three of four unchecked, OK is disabled.
    /// </summary>
    private void OnOptionCheckedChanged(object sender, EventArgs e)
    {
        int checkedCount = 0;
        if (optionCheckBox1.Checked)
        {
            checkedCount++;
        }
        if (optionCheckBox2.Checked)
        {
            checkedCount++;
        }
        if (optionCheckBox3.Checked)
        {
            checkedCount++;
        }
        if (optionCheckBox4.Checked)
        {
            checkedCount++;
        }

        okButton.Enabled = checkedCount > 1;
    }

    #endregion

    #region Base Form Methods

    #region Destructor

    protected override void Dispose(bool disposing)
    {
        if (disposing && components != null)
            components.Dispose();
        base.Dispose(disposing);
    }

    #endregion

    #region Components

    /// <summary>
    /// All four check boxes start checked and share one CheckedChanged handler; the value boxes are
    /// read-only.
    /// </summary>
    private void InitializeComponent()
    {
        this.inputTextBox = new TextBox();
        this.inputLabel = new Label();
        this.optionCheckBox1 = new CheckBox();
        this.optionCheckBox2 = new CheckBox();
        this.optionCheckBox3 = new CheckBox();
        this.optionCheckBox4 = new CheckBox();
        this.okButton = new Button();
        this.cancelButton = new Button();
        this.valueTextBox1 = new TextBox();
        this.valueTextBox2 = new TextBox();
        this.valueTextBox3 = new TextBox();
        this.valueTextBox4 = new TextBox();
        this.SuspendLayout();
        // 
        // textBox1
        // 
        this.inputTextBox.Location = new System.Drawing.Point(15, 25);
        this.inputTextBox.Name = StringResources.GetResourceString(-753090469);
        this.inputTextBox.Size = new System.Drawing.Size(118, 20);
        this.inputTextBox.TabIndex = 0;
        // 
        // Klasse
        // 
        this.inputLabel.AutoSize = true;
        this.inputLabel.Location = new System.Drawing.Point(12, 9);
        this.inputLabel.Name = StringResources.GetResourceString(-753090456);
        this.inputLabel.Size = new System.Drawing.Size(85, 13);
        this.inputLabel.TabIndex = 1;
        this.inputLabel.Text = StringResources.GetResourceString(-753090439);
        // 
        // checkBox1
        // 
        this.optionCheckBox1.AutoSize = true;
        this.optionCheckBox1.Checked = true;
        this.optionCheckBox1.CheckState = CheckState.Checked;
        this.optionCheckBox1.Location = new System.Drawing.Point(20, 65);
        this.optionCheckBox1.Name = StringResources.GetResourceString(-753090418);
        this.optionCheckBox1.Size = new System.Drawing.Size(62, 17);
        this.optionCheckBox1.TabIndex = 2;
        this.optionCheckBox1.Text = StringResources.GetResourceString(-753090416);
        this.optionCheckBox1.UseVisualStyleBackColor = true;
        this.optionCheckBox1.CheckedChanged += new EventHandler(OnOptionCheckedChanged);
        // 
        // checkBox2
        // 
        this.optionCheckBox2.AutoSize = true;
        this.optionCheckBox2.Checked = true;
        this.optionCheckBox2.CheckState = CheckState.Checked;
        this.optionCheckBox2.Location = new System.Drawing.Point(20, 88);
        this.optionCheckBox2.Name = StringResources.GetResourceString(-753090386);
        this.optionCheckBox2.Size = new System.Drawing.Size(62, 17);
        this.optionCheckBox2.TabIndex = 3;
        this.optionCheckBox2.Text = StringResources.GetResourceString(-753090384);
        this.optionCheckBox2.UseVisualStyleBackColor = true;
        this.optionCheckBox2.CheckedChanged += new EventHandler(OnOptionCheckedChanged);
        // 
        // checkBox3
        // 
        this.optionCheckBox3.AutoSize = true;
        this.optionCheckBox3.Checked = true;
        this.optionCheckBox3.CheckState = CheckState.Checked;
        this.optionCheckBox3.Location = new System.Drawing.Point(20, 111);
        this.optionCheckBox3.Name = StringResources.GetResourceString(-753090354);
        this.optionCheckBox3.Size = new System.Drawing.Size(62, 17);
        this.optionCheckBox3.TabIndex = 4;
        this.optionCheckBox3.Text = StringResources.GetResourceString(-753090352);
        this.optionCheckBox3.UseVisualStyleBackColor = true;
        this.optionCheckBox3.CheckedChanged += new EventHandler(OnOptionCheckedChanged);
        // 
        // checkBox4
        // 
        this.optionCheckBox4.AutoSize = true;
        this.optionCheckBox4.Checked = true;
        this.optionCheckBox4.CheckState = CheckState.Checked;
        this.optionCheckBox4.Location = new System.Drawing.Point(20, 134);
        this.optionCheckBox4.Name = StringResources.GetResourceString(-753090322);
        this.optionCheckBox4.Size = new System.Drawing.Size(62, 17);
        this.optionCheckBox4.TabIndex = 5;
        this.optionCheckBox4.Text = StringResources.GetResourceString(-753090320);
        this.optionCheckBox4.UseVisualStyleBackColor = true;
        this.optionCheckBox4.CheckedChanged += new EventHandler(OnOptionCheckedChanged);
        // 
        // button1
        // 
        this.okButton.DialogResult = DialogResult.OK;
        this.okButton.Location = new System.Drawing.Point(123, 167);
        this.okButton.Name = StringResources.GetResourceString(-753090290);
        this.okButton.Size = new System.Drawing.Size(75, 23);
        this.okButton.TabIndex = 6;
        this.okButton.Text = StringResources.GetResourceString(-753090274);
        this.okButton.UseVisualStyleBackColor = true;
        // 
        // button2
        // 
        this.cancelButton.DialogResult = DialogResult.Cancel;
        this.cancelButton.Location = new System.Drawing.Point(204, 167);
        this.cancelButton.Name = StringResources.GetResourceString(-753103001);
        this.cancelButton.Size = new System.Drawing.Size(75, 23);
        this.cancelButton.TabIndex = 7;
        this.cancelButton.Text = StringResources.GetResourceString(-753102985);
        this.cancelButton.UseVisualStyleBackColor = true;
        // 
        // textBox2
        // 
        this.valueTextBox1.Location = new System.Drawing.Point(88, 63);
        this.valueTextBox1.Name = StringResources.GetResourceString(-753092013);
        this.valueTextBox1.ReadOnly = true;
        this.valueTextBox1.Size = new System.Drawing.Size(191, 20);
        this.valueTextBox1.TabIndex = 8;
        // 
        // textBox3
        // 
        this.valueTextBox2.Location = new System.Drawing.Point(88, 86);
        this.valueTextBox2.Name = StringResources.GetResourceString(-753090259);
        this.valueTextBox2.ReadOnly = true;
        this.valueTextBox2.Size = new System.Drawing.Size(191, 20);
        this.valueTextBox2.TabIndex = 9;
        // 
        // textBox4
        // 
        this.valueTextBox3.Location = new System.Drawing.Point(88, 109);
        this.valueTextBox3.Name = StringResources.GetResourceString(-753090246);
        this.valueTextBox3.ReadOnly = true;
        this.valueTextBox3.Size = new System.Drawing.Size(191, 20);
        this.valueTextBox3.TabIndex = 10;
        // 
        // textBox5
        // 
        this.valueTextBox4.Location = new System.Drawing.Point(88, 131);
        this.valueTextBox4.Name = StringResources.GetResourceString(-753090229);
        this.valueTextBox4.ReadOnly = true;
        this.valueTextBox4.Size = new System.Drawing.Size(191, 20);
        this.valueTextBox4.TabIndex = 11;
        // 
        // Version
        // 
        this.AcceptButton = this.okButton;
        this.AutoScaleDimensions = new SizeF(6F, 13F);
        this.AutoScaleMode = AutoScaleMode.Font;
        this.CancelButton = this.cancelButton;
        this.ClientSize = new System.Drawing.Size(299, 201);
        this.Controls.Add(this.valueTextBox4);
        this.Controls.Add(this.valueTextBox3);
        this.Controls.Add(this.valueTextBox2);
        this.Controls.Add(this.valueTextBox1);
        this.Controls.Add(this.cancelButton);
        this.Controls.Add(this.okButton);
        this.Controls.Add(this.optionCheckBox4);
        this.Controls.Add(this.optionCheckBox3);
        this.Controls.Add(this.optionCheckBox2);
        this.Controls.Add(this.optionCheckBox1);
        this.Controls.Add(this.inputLabel);
        this.Controls.Add(this.inputTextBox);
        this.FormBorderStyle = FormBorderStyle.FixedDialog;
        this.MaximizeBox = false;
        this.MinimizeBox = false;
        this.Name = StringResources.GetResourceString(-753090216);
        this.StartPosition = FormStartPosition.CenterParent;
        this.Text = StringResources.GetResourceString(-753090218);
        this.ResumeLayout(false);
        this.PerformLayout();

    }

    #endregion

    #endregion
}
