/*
 * A modal folder picker: callers fill the title, prompt, root path and initial selection through
 * the setters before showing it, and FormShown copies them onto the form, label and expTree once
 * it appears. Select stores the tree's current SelectPath and closes with OK, while Cancel stores
 * an empty string and closes with Cancel. After closing, GetSelectedPath therefore holds either
 * the chosen path or an empty string.
 */
using System;
using System.Drawing.Text;
using System.Windows.Forms;

using ExpTreeLib;

public sealed partial class FolderPickerDialog : Form
{
    private string _selectedFile;
    private string _lblAddText;
    private string _screenLayoutsHome;
    private string _title;

    public FolderPickerDialog()
    {
        InitializeComponent();
    }

    public string GetSelectedPath()
    {
        return _selectedFile;
    }

    public void SetSelectedPath(string value)
    {
        _selectedFile = value;
    }

    public string GetPrompt()
    {
        return _lblAddText;
    }

    public void SetPrompt(string lblAddText)
    {
        this._lblAddText = lblAddText;
    }

    public string GetRootPath()
    {
        return _screenLayoutsHome;
    }

    public void SetRootPath(string value)
    {
        _screenLayoutsHome = value;
    }

    public string GetTitle()
    {
        return _title;
    }

    public void SetTitle(string value)
    {
        _title = value;
    }

    void BtnSelClick(object sender, EventArgs e)
    {
        this.SetSelectedPath(expTree.SelectPath);
        DialogResult = DialogResult.OK;
        Close();
    }

    private void FormShown(object sender, EventArgs e)
    {
        this.Text = this.GetTitle();
        // A null or empty prompt hides the whole top panel, so the tree docked Fill takes its
        // space.
        if (String.IsNullOrEmpty(GetPrompt()))
        {
            pnlLabel.Visible = false;
        }
        lblAdd.Text = GetPrompt();
        // Errors from either step are swallowed, so the dialog still opens when the root or
        // initial path cannot be resolved.
        try
        {
            expTree.RootItem = CShItem.GetCShItem(GetRootPath());
        }
        catch (Exception)
        {
        }
        try
        {
            expTree.SelectPath = GetSelectedPath();
        }
        catch (Exception)
        {
        }
    }

    void BtnCancelClick(object sender, EventArgs e)
    {
        this.SetSelectedPath(String.Empty);
        DialogResult = DialogResult.Cancel;
        Close();
    }
}
