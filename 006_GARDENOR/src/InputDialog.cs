/*
 * Shows a modal prompt with a caption, a heading, a prompt label and one text box, and returns
 * what was typed. Prompt fills these from its arguments and calls ShowDialog. The Done button and
 * the Enter key close the form with OK, so Prompt returns the text. The Cancel button or Escape
 * closes it with Cancel, so Prompt returns null.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;

public sealed class InputDialog : System.Windows.Forms.Form
    {
    private IContainer components;
    private System.Windows.Forms.TextBox Filter;
    private System.Windows.Forms.Label PromptLabel;
    private System.Windows.Forms.Label Title;
    private System.Windows.Forms.Button Push;
    private System.Windows.Forms.Button Cancel;
    public InputDialog()
        {
        this.InitializeComponent();
        }
    /// <summary>
    /// Masking uses '*' and '\0' turns it off, so this is true only while the box masks with '*'.
    /// </summary>
    public bool GetPasswordMasked()
        {
        return this.Filter.PasswordChar == '*';

        }
    public void SetPasswordMasked(bool value)
        {
        if (value)
            this.Filter.PasswordChar = '*';
        else
            this.Filter.PasswordChar = '\0';
        }
    public string Prompt(string titledlg, string sPrompt, string sTitle, string default_str)
        {
        this.Text = titledlg;
        Title.Text = sTitle;
        PromptLabel.Text = sPrompt;
        Filter.Text = default_str;

        if (this.ShowDialog() == DialogResult.OK)
            return this.Filter.Text;
        return null;
        }
    /// <summary>
    /// Every time a key is pressed - Test for Enter Key
    /// </summary>
    private void tbLevel_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
        {
        if (e.KeyCode == Keys.Return)
            this.Push_Click(sender, e);
        }
    private void Push_Click(object sender, System.EventArgs e)
        {
            DialogResult = DialogResult.OK;
            this.Close();
        }
    private void Cancel_Click(object sender, System.EventArgs e)
        {
        DialogResult = DialogResult.Cancel;
        this.Close();
        }
    protected override void Dispose(bool disposing)
        {
        if (disposing && (components != null))
            {
            components.Dispose();
            }
        base.Dispose(disposing);
        }
    #region Windows-Form-Designer generated 
    /// <summary>
    /// The field Push is the Cancel button, wired to Cancel_Click and used as CancelButton. The
    /// field Cancel is the Done button, wired to Push_Click and used as AcceptButton.
    /// </summary>
    private void InitializeComponent()
        {
        this.Filter = new System.Windows.Forms.TextBox();
        this.PromptLabel = new System.Windows.Forms.Label();
        this.Title = new System.Windows.Forms.Label();
        this.Push = new System.Windows.Forms.Button();
        this.Cancel = new System.Windows.Forms.Button();
        this.SuspendLayout();
        // 
        // Filter
        // 
        this.Filter.Location = new System.Drawing.Point(80, 54);
        this.Filter.Name = "tbLevel";
        this.Filter.Size = new System.Drawing.Size(347, 20);
        this.Filter.TabIndex = 0;
        // 
        // PromptLabel
        // 
        this.PromptLabel.AutoSize = true;
        this.PromptLabel.Location = new System.Drawing.Point(12, 57);
        this.PromptLabel.Name = "lblLevel";
        this.PromptLabel.Size = new System.Drawing.Size(35, 13);
        this.PromptLabel.TabIndex = 1;
        this.PromptLabel.Text = "Level:";
        // 
        // Title
        // 
        this.Title.Dock = System.Windows.Forms.DockStyle.Top;
        this.Title.Location = new System.Drawing.Point(0, 0);
        this.Title.Name = "lblMessage";
        this.Title.Padding = new System.Windows.Forms.Padding(5);
        this.Title.Size = new System.Drawing.Size(454, 34);
        this.Title.TabIndex = 2;
        this.Title.Text = "Please use the UP and Down Arrows to select the required number for the line numb" +
            "er change, and then press Enter.";
        // 
        // Push
        // 
        this.Push.DialogResult = System.Windows.Forms.DialogResult.Cancel;
        this.Push.Location = new System.Drawing.Point(352, 104);
        this.Push.Name = "btnCancel";
        this.Push.Size = new System.Drawing.Size(75, 23);
        this.Push.TabIndex = 3;
        this.Push.Text = "Cancel";
        this.Push.UseVisualStyleBackColor = true;
        this.Push.Click += new System.EventHandler(this.Cancel_Click);
        // 
        // Cancel
        // 
        this.Cancel.Location = new System.Drawing.Point(271, 104);
        this.Cancel.Name = "btnOk";
        this.Cancel.Size = new System.Drawing.Size(75, 23);
        this.Cancel.TabIndex = 4;
        this.Cancel.Text = "Done";
        this.Cancel.UseVisualStyleBackColor = true;
        this.Cancel.Click += new System.EventHandler(this.Push_Click);
        // 
        // InputDialog
        // 
        this.AcceptButton = this.Cancel;
        this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
        this.CancelButton = this.Push;
        this.ClientSize = new System.Drawing.Size(454, 149);
        this.Controls.Add(this.Cancel);
        this.Controls.Add(this.Push);
        this.Controls.Add(this.Title);
        this.Controls.Add(this.PromptLabel);
        this.Controls.Add(this.Filter);
        this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
        this.Name = "FilterForm";
        this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
        this.Text = "FilterForm";
        this.Load += new System.EventHandler(this.InputDialog_Load);
        this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.tbLevel_KeyDown);
        this.ResumeLayout(false);
        this.PerformLayout();

        }
    private void InputDialog_Load(object sender, EventArgs e)
        {

        }
    #endregion
    }
