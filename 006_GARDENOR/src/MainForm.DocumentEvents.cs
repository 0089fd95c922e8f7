using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Text;
using System.Windows.Forms;
using DevComponents.DotNetBar;
using ICSharpCode.TextEditor;
using BraroNia;

/// <summary>
/// Members the other parts use and that stood nowhere: the designer-wired handlers, document
/// registration, the busy window pair and some fields.
/// </summary>
public sealed partial class MainForm : DevComponents.DotNetBar.Office2007RibbonForm
{
    private ButtonItem SqlLinkButton;
    private ButtonItem ConvertAlternateButton;
    private ToolStripMenuItem ContextSelectAllItem;
    /// <summary>Worker result, written by OnWorkCompleted.</summary>
    private string processedText;
    /// <summary>Cleared by RunUpdater so that its restart skips the exit prompt.</summary>
    private bool FormClose = true;
    private string lastBrowsedName = string.Empty;
    private string lastBrowsedFolder = string.Empty;
    private string lastSelectedFile = string.Empty;

    #region Documents

    /// <summary>
    /// Makes a newly opened tab the current one: it becomes the active document and the selected
    /// tab of its (shown) strip, the commands follow it as on a tab change, and the refresh timer
    /// that closing the last tab stopped runs again.
    /// </summary>
    private void RegisterDocument(IDocumentTab document)
    {
        activeDocument = document;
        activeTab = GetTabItem(document);
        DevComponents.DotNetBar.TabControl tabControl = document.GetTabControl();
        if (tabControl != null)
        {
            tabControl.Show();
            tabControl.SelectedTab = activeTab;
        }
        if (settings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137561), true))
            refreshTimer.Enabled = true;
        RefreshCommandStates();
        UpdateMenuState();
        UpdateTabSpecificItems();
    }

    /// <summary>Raised by a document on a click in its editor or a caret move.</summary>
    private void OnDocumentClicked(object sender, EventArgs e)
    {
        IDocumentTab document = sender as IDocumentTab;
        if (document != null && document.GetTabControl() != null)
        {
            activeDocument = document;
            activeTab = GetTabItem(document);
        }
        RefreshCommandStates();
    }

    private void OnDocumentMouseClick(object sender, MouseEventArgs e)
    {
        RefreshCommandStates();
        UpdateMenuState();
    }

    private void OnEditorClick(object sender, EventArgs e)
    {
        RefreshCommandStates();
    }

    private void OnEditorMouseDown(object sender, MouseEventArgs e)
    {
        OnDocumentMouseClick(sender, e);
    }

    /// <summary>The data view toggle shows whether the tab has a data view docked.</summary>
    private void DisplaySQLButtons(TabItem tab)
    {
        SqlExecuteButton.Checked = FindDataView(tab) != null;
    }

    /// <summary>SplitVertically, beside ToggleSplit (OnToggleSplitClicked).</summary>
    private void OnExportPdfClicked(object sender, EventArgs e)
    {
        if (activeDocument == null || activeTab == null)
            return;
        activeDocument.SplitVertically();
    }

    /// <summary>Unsplit, beside ToggleSplit (OnToggleSplitClicked).</summary>
    private void OnExportTextClicked(object sender, EventArgs e)
    {
        if (activeDocument == null || activeTab == null)
            return;
        activeDocument.Unsplit();
    }

    #endregion

    #region Busy window

    /// <summary>
    /// Shows the busy window that OnWorkProgress moves while the worker runs.
    /// </summary>
    private void BeginProcessing(Form owner)
    {
        busyForm = new SplashForm();
        busyForm.Show(owner);
    }

    private void EndProcessing()
    {
        if (busyForm != null)
        {
            busyForm.Close();
            busyForm = null;
        }
    }

    #endregion

    #region NC text tools

    /// <summary>
    /// Runs one worker command on the active document's text and puts the result back in one undo
    /// group, as the other text tools do.
    /// </summary>
    private void RunWorkCommand(object[] command)
    {
        BeginProcessing(this);
        worker.RunWorkerAsync(command);
        while (worker.IsBusy)
            Application.DoEvents();
        if (activeDocument.GetEditor() != null && activeDocument is EditorTab5)
        {
            activeDocument.GetEditor().ActiveTextAreaControl.Document.UndoStack.StartUndoGroup();
            activeDocument.GetEditor().ActiveTextAreaControl.Document.Remove(0, activeDocument.GetText().Length);
            activeDocument.GetEditor().ActiveTextAreaControl.Document.Insert(0, processedText);
            activeDocument.GetEditor().ActiveTextAreaControl.Document.UndoStack.EndUndoGroup();
        }
        else
            activeDocument.SetText(processedText);
        EndProcessing();
    }

    /// <summary>
    /// Renumbers the blocks, or in the dialog's second mode removes the block numbers, through
    /// the Renumber and RemoveBlock commands of ProcessWork.
    /// </summary>
    private void OnProfileNewClicked(object sender, EventArgs e)
    {
        if (activeDocument == null || activeTab == null)
            return;
        string text = activeDocument.GetText();
        OptionsForm2 dialog = new OptionsForm2();
        dialog.SetSourceText(text);
        if (dialog.ShowDialog(this) != DialogResult.OK)
            return;
        if (dialog.IsAlternateModeSelected())
            RunWorkCommand(new object[] { EditCommand.RemoveBlock, text, dialog.IsSecondOptionChecked() });
        else
            RunWorkCommand(new object[] { EditCommand.Renumber, text, dialog.GetFirstNumber(), dialog.GetSecondNumber(), dialog.GetThirdNumber(), dialog.GetFirstText(), dialog.GetSecondText(), dialog.IsFirstOptionChecked(), dialog.IsSecondOptionChecked(), dialog.IsThirdOptionChecked(), dialog.IsFourthOptionChecked(), dialog.IsFifthOptionChecked() });
    }

    /// <summary>Tool list: the tool numbers the program calls, in order of first use.</summary>
    private void OnProfileSaveClicked(object sender, EventArgs e)
    {
        if (activeDocument == null || activeTab == null)
            return;
        List<double> tools = new List<double>();
        foreach (string line in activeDocument.GetText().Split('\n'))
        {
            double tool = AppPaths.ReadAddressValue('T', line);
            if (!double.IsNaN(tool) && !tools.Contains(tool))
                tools.Add(tool);
        }
        StringBuilder list = new StringBuilder();
        foreach (double tool in tools)
            list.AppendLine("T" + tool.ToString(System.Globalization.CultureInfo.InvariantCulture));
        MessageBox.Show(this, list.ToString(), ProfileSaveButton.Text, MessageBoxButtons.OK, MessageBoxIcon.Information);
    }

    /// <summary>Shows the lowest and highest X, Y, Z, R, F and S values of the program.</summary>
    private void OnProfileLoadClicked(object sender, EventArgs e)
    {
        if (activeDocument == null || activeTab == null)
            return;
        ExtremesForm form = new ExtremesForm();
        form.SetMeasurementText(activeDocument.GetText());
        form.ShowDialog(this);
    }

    #endregion

    #region Other commands

    private void OnAboutClicked(object sender, EventArgs e)
    {
        ShowAboutBox(sender, e);
    }

    private void OnAboutButtonClicked(object sender, EventArgs e)
    {
        ShowAboutBox(sender, e);
    }

    /// <summary>The macro script has its own button; this one opens the curve preview.</summary>
    private void OnMacroClicked(object sender, EventArgs e)
    {
        ShowCurvePreview(sender, e);
    }

    /// <summary>
    /// The key pressed next is the keypad decimal key: OnKeyPressed then turns its comma into a
    /// dot when that setting is on.
    /// </summary>
    private void OnFormKeyDown(object sender, KeyEventArgs e)
    {
        decimalKeyPressed = e.KeyCode == Keys.Decimal;
    }

    /// <summary>
    /// Receives programs from the machine, the counterpart of SendActiveDocument's send, by the
    /// profile's transfer mode as SendFilesByMode sends: mode 0 over the serial line, 6 through the
    /// NC9200 unit, 2 from the files picked on the FTP server, 4 from those picked on the device.
    /// A program lands in the profile's folder, the inbox that FileBrowserForm3 lists and moves
    /// from, under its name or the time it came. A profile without that folder opens it in a new tab.
    /// </summary>
    private void ReceivePrograms(object sender, EventArgs e)
    {
        int mode = fileSettings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753077684), 0);
        refreshTimer.Enabled = false;
        if (mode == 0 || mode == 6)
        {
            SerialTransferForm serialTransferForm = mode == 0 ? new SerialTransferForm() : new NewFileDialog();
            serialTransferForm.Settings = fileSettings;
            serialTransferForm.Text = language.GetText(StringResources.GetResourceString(-753097938));
            serialTransferForm.SetFilePath(string.Empty);
            serialTransferForm.PortValueLabel.Text = Path.GetFileNameWithoutExtension(fileSettings.Path);
            if (serialTransferForm.ShowTransferDialog(this, SerialTransferForm.TransferMode.Receive) == DialogResult.OK && serialTransferForm.GetDataBytes() != null)
                LandReceived(DateTime.Now.ToString("yyyyMMddHHmmss", System.Globalization.CultureInfo.InvariantCulture), serialTransferForm.GetDataBytes());
        }
        else if (mode == 2)
        {
            ListingBrowserForm browser = new ListingBrowserForm();
            browser.Settings = fileSettings;
            if (browser.ShowWithMode(this, ListingBrowserForm.BrowseMode.OpenFile) == DialogResult.OK)
            {
                TransferDialog2 transferDialog = new TransferDialog2() { appSettings = fileSettings, Text = language.GetText(StringResources.GetResourceString(-753097938)) };
                transferDialog.SetSourceFiles(browser.GetResults());
                transferDialog.SetOutputRoot(browser.GetCurrentPath());
                LandReceived(transferDialog.ShowForOwner(this, TransferDialog2.DialogMode.TempFiles) == DialogResult.OK, transferDialog.GetFileQueue());
            }
        }
        else if (mode == 4)
        {
            FileBrowserForm2 browser = new FileBrowserForm2();
            browser.sourceSettings = fileSettings;
            if (browser.ShowBrowser(this, FileBrowserForm2.BrowseMode.DownloadFtpFile) == DialogResult.OK)
            {
                TransferDialog transferDialog = new TransferDialog() { Settings = fileSettings, Text = language.GetText(StringResources.GetResourceString(-753097938)) };
                transferDialog.SetSourceFiles(browser.GetSelectedPaths());
                LandReceived(transferDialog.ShowTransfer(this, TransferDialog.TransferMode.NcDirCopy) == DialogResult.OK, transferDialog.GetTransferList());
            }
        }
        if (settings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137561), true))
            refreshTimer.Enabled = true;
    }

    /// <summary>The downloads' temporary files (name, path): each lands if the transfer ended well, and goes.</summary>
    private void LandReceived(bool received, List<KeyValuePair<string, string>> files)
    {
        foreach (KeyValuePair<string, string> file in files)
        {
            if (received)
                LandReceived(file.Key, File.ReadAllBytes(file.Value));
            File.Delete(file.Value);
        }
    }

    private void LandReceived(string name, byte[] data)
    {
        string inbox = fileSettings.ReadString(StringResources.GetResourceString(-753104426), StringResources.GetResourceString(-753104392), string.Empty);
        if (inbox.Length == 0)
            CreateUntitledDocumentTab(language.GetText(StringResources.GetResourceString(-753103069)), documentTabs).SetText(Encoding.GetEncoding(1252).GetString(data));
        else
        {
            Directory.CreateDirectory(inbox);
            File.WriteAllBytes(Path.Combine(inbox, name), data);
        }
    }

    /// <summary>
    /// A template from the gallery: its fields are asked for in ScriptInputForm and the text it
    /// builds goes in at the caret, or into a new tab when no document is open.
    /// </summary>
    private void OnInsertClicked(object sender, EventArgs e)
    {
        ScriptInputForm form = new ScriptInputForm();
        form.LoadFile((string)((ButtonItem)sender).Tag);
        if (form.ShowDialog(this) != DialogResult.OK)
            return;
        if (activeDocument == null || activeDocument.GetEditor() == null)
        {
            CreateUntitledDocumentTab(language.GetText(StringResources.GetResourceString(-753103069)), documentTabs).SetText(form.FirstOutput);
            return;
        }
        TextEditorControl editor = activeDocument.GetEditor();
        editor.Document.Insert(editor.Document.PositionToOffset(editor.ActiveTextAreaControl.Caret.Position), form.FirstOutput);
        activeDocument.RefreshView();
    }

    #endregion

    #region Scripts

    /// <summary>Runs the script chosen in the scripts menu; its path is the item's Tag.</summary>
    private void OnRunScriptClicked(object sender, EventArgs e)
    {
        string fileName = (string)((ButtonItem)sender).Tag;
        if (!File.Exists(fileName))
            return;
        ScriptInterpreter script = new ScriptInterpreter();
        script.OnError += OnScriptError;
        script.UserFunction += OnScriptUserFunction;
        script.ScriptPath = Path.GetDirectoryName(fileName);
        string code = File.ReadAllText(fileName, Encoding.Default);
        script.Tolka(ref code);
    }

    private void OnScriptError(ScriptInterpreter.ERRORS error, int lineNumber)
    {
        MessageBox.Show(this, error.ToString() + " (" + lineNumber.ToString() + ")", Text, MessageBoxButtons.OK, MessageBoxIcon.Error);
    }

    /// <summary>The program registers no script functions of its own, so each answers empty.</summary>
    private void OnScriptUserFunction(string name, string[] parameters, ref string result)
    {
        result = string.Empty;
    }

    #endregion
}
