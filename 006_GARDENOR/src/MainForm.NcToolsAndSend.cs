/*
 * Implements the main form's text-transform commands, the send-to-machine routing, a one-time
 * settings migration, and the refresh of appearance and menu state. Each text command hands the
 * active document's text and a command tag to the shared background worker. It then pumps the
 * message loop until the worker stops and replaces the document contents with processedText.
 * Sending goes through SendFile, which reads a transfer mode from fileSettings and either shows a
 * serial or progress form itself or delegates to SendFilesByMode for the dialog-based modes. Both
 * methods pause refreshTimer while they run.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

using DevComponents.DotNetBar;
using GARDENOR;

public sealed partial class MainForm : Office2007RibbonForm {
    /// <summary>
    /// Migrates a settings store in place. A version integer is read first, defaulting to 0 when
    /// absent, and any value above 6 means the migration already ran, so nothing is touched.
    /// Otherwise several string settings become integer codes or other strings, list settings are
    /// wrapped item by item, and the version is stamped as 8 at the end. Example: a stored version
    /// of 6 runs every step and leaves 8, while a stored 7 returns at once.
    /// </summary>
    public static void NormalizeSettings(cSettings settings) {
        string value = string.Empty;
        if(settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753118035), 0) > 6) {
            return;
        }

        // Values are uppercased before comparison, so matching ignores case. A value that matches
        // no branch is left exactly as stored, including one that is already numeric.
        value = settings.ReadString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753083319), string.Empty).ToUpper();
        if(value == StringResources.GetResourceString(-753078959)) {
            // Two different strings map to code 0 for this key and one maps to -1; the codes are
            // what the readers of this key receive.
            settings.WriteInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753083319), 0);
        }
        else if(value == StringResources.GetResourceString(-753118021)) {
            settings.WriteInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753083319), 4);
        }
        else if(value == StringResources.GetResourceString(-753118025)) {
            settings.WriteInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753083319), 0);
        }
        else if(value == StringResources.GetResourceString(-753078929)) {
            settings.WriteInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753083319), 1);
        }
        else if(value == StringResources.GetResourceString(-753118012)) {
            settings.WriteInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753083319), 2);
        }
        else if(value == StringResources.GetResourceString(-753117995)) {
            settings.WriteInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753083319), 3);
        }
        else if(value == StringResources.GetResourceString(-753117981)) {
            settings.WriteInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753083319), -1);
        }

        // Same pattern for a second key, whose three accepted strings map to 0, 1 and 2.
        value = settings.ReadString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753085441), string.Empty).ToUpper();
        if(value == StringResources.GetResourceString(-753079026)) {
            settings.WriteInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753085441), 0);
        }
        else if(value == StringResources.GetResourceString(-753079016)) {
            settings.WriteInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753085441), 1);
        }
        else if(value == StringResources.GetResourceString(-753117967)) {
            settings.WriteInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753085441), 2);
        }

        // This key maps in descending order, first match to 2, then 1, then 0. The string that
        // gives 0 here is the same resource that gives 4 for the first key.
        value = settings.ReadString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753083159), string.Empty).ToUpper();
        if(value == StringResources.GetResourceString(-753117939)) {
            settings.WriteInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753083159), 2);
        }
        else if(value == StringResources.GetResourceString(-753117946)) {
            settings.WriteInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753083159), 1);
        }
        else if(value == StringResources.GetResourceString(-753118021)) {
            settings.WriteInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753083159), 0);
        }

        // Unlike the earlier keys, this one is rewritten from one string to another rather than to
        // an integer.
        value = settings.ReadString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753086456), string.Empty).ToUpper();
        if(value == StringResources.GetResourceString(-753117933)) {
            settings.WriteString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753086456), StringResources.GetResourceString(-753074399));
        }
        else if(value == StringResources.GetResourceString(-753083730)) {
            settings.WriteString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753086456), StringResources.GetResourceString(-753079282));
        }
        else if(value == StringResources.GetResourceString(-753083787)) {
            settings.WriteString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753086456), StringResources.GetResourceString(-753086458));
        }
        else if(value == StringResources.GetResourceString(-753117905)) {
            settings.WriteString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753086456), StringResources.GetResourceString(-753079269));
        }

        // The next five keys are uppercased and rewritten through QuoteEachItem. The version stamp
        // at the end stops the method from running again, so each list is wrapped only once.
        // Running this block twice would wrap already wrapped items a second time.
        value = settings.ReadString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753074367), string.Empty).ToUpper();
        settings.WriteString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753074367), QuoteEachItem(value));

        value = settings.ReadString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753086445), string.Empty).ToUpper();
        settings.WriteString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753086445), QuoteEachItem(value));

        value = settings.ReadString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753086386), string.Empty).ToUpper();
        settings.WriteString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753086386), QuoteEachItem(value));

        value = settings.ReadString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753074370), string.Empty).ToUpper();
        settings.WriteString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753074370), QuoteEachItem(value));

        value = settings.ReadString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753086370), string.Empty).ToUpper();
        settings.WriteString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753086370), QuoteEachItem(value));

        // This value is read with a non-empty default, so a missing key is written back as that
        // default with the substring removed.
        value = settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103125), StringResources.GetResourceString(-753093234));
        value = value.Replace(StringResources.GetResourceString(-753100275), string.Empty);
        settings.WriteString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103125), value);
        // Overwrites this key with a fixed value, whatever it held before.
        settings.WriteString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753093211), StringResources.GetResourceString(-753093154));

        // Written last, so an exception partway through leaves the old version in place and the
        // migration runs again on the next call.
        settings.WriteInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753118035), 8);
    }


    /// <summary>
    /// Wraps a comma-separated value so each item is enclosed by a fixed prefix and suffix. Null or
    /// empty input returns an empty string. If the separator resource is not found, or is found
    /// only at index 0, the whole value is wrapped once without splitting. Otherwise the value is
    /// split on commas and the wrapped items are joined with nothing between them: with prefix P
    /// and suffix S, the items A and B become PASPBS. Items are not trimmed, so spaces after commas
    /// end up inside the wrap.
    /// </summary>
    private static string QuoteEachItem(string value) {
        if(string.IsNullOrEmpty(value)) {
            return string.Empty;
        }
        if(value.IndexOf(StringResources.GetResourceString(-753093612)) <= 0) {
            return StringResources.GetResourceString(-753097239) + value + StringResources.GetResourceString(-753097224);
        }

        string result = string.Empty;
        // Split keeps empty items, so a trailing comma in A,B, adds a third, empty item that
        // becomes PS.
        foreach(string item in value.Split(new char[] { ',' })) {
            result = result + StringResources.GetResourceString(-753097239) + item + StringResources.GetResourceString(-753097224);
        }
        return result;
    }

    /// <summary>
    /// Replaces the whole active document with the worker's expanded text. The UI thread spins
    /// Application.DoEvents until IsBusy is false, so the method blocks its caller while the window
    /// keeps responding, and processedText is read only after that. Unlike the ASCII, capitalize
    /// and remove-empty commands, this one does not reset errorCount or show a summary.
    /// </summary>
    private void RunExpand(object sender, EventArgs e) {
        if(this.activeDocument == null || this.activeTab == null) {
            return;
        }

        // The document text is passed to the worker, and its length is used in the Remove calls
        // below.
        string source = this.activeDocument.GetText();
        // BeginProcessing and EndProcessing bracket the worker run; EndProcessing is reached only
        // if applying the result does not throw.
        this.BeginProcessing(this);
        this.worker.RunWorkerAsync(new object[] { EditCommand.Expand, source });
        while(this.worker.IsBusy) {
            Application.DoEvents();
        }

        // A document without an editor control gets the text through SetText rather than through
        // the editor's undo stack.
        if(this.activeDocument.GetEditor() == null) {
            this.activeDocument.SetText(this.processedText);
        }
        else
            if((this.activeDocument is EditorTab5)) {
            if(this.activeDocument is EditorTab5) {
                // Remove and Insert sit inside one undo group so the user can undo the whole
                // replacement in one step. The removed length is read again from the document at
                // this point, not taken from the copy sent to the worker.
                this.activeDocument.GetEditor().ActiveTextAreaControl.Document.UndoStack.StartUndoGroup();
                this.activeDocument.GetEditor().ActiveTextAreaControl.Document.Remove(0, this.activeDocument.GetText().Length);
                this.activeDocument.GetEditor().ActiveTextAreaControl.Document.Insert(0, this.processedText);
                this.activeDocument.GetEditor().ActiveTextAreaControl.Document.UndoStack.EndUndoGroup();
            }
            else {
                this.activeDocument.SetText(this.processedText);
            }
        }
        else {
            this.activeDocument.SetText(this.processedText);
        }

        this.EndProcessing();
    }

    /// <summary>
    /// Same flow as RunExpand with the compress command, and likewise with no error count or
    /// message.
    /// </summary>
    private void RunCompress(object sender, EventArgs e) {
        if(this.activeDocument == null || this.activeTab == null) {
            return;
        }

        string source = this.activeDocument.GetText();
        this.BeginProcessing(this);
        this.worker.RunWorkerAsync(new object[] { EditCommand.Compress, source });
        while(this.worker.IsBusy) {
            Application.DoEvents();
        }

        if(this.activeDocument.GetEditor() == null) {
            this.activeDocument.SetText(this.processedText);
        }
        else
            if((this.activeDocument is EditorTab5)) {
            // The undo-grouped replacement is taken only for EditorTab5 documents; other tabs that
            // have an editor fall back to SetText.
            this.activeDocument.GetEditor().ActiveTextAreaControl.Document.UndoStack.StartUndoGroup();
            this.activeDocument.GetEditor().ActiveTextAreaControl.Document.Remove(0, this.activeDocument.GetText().Length);
            this.activeDocument.GetEditor().ActiveTextAreaControl.Document.Insert(0, this.processedText);
            this.activeDocument.GetEditor().ActiveTextAreaControl.Document.UndoStack.EndUndoGroup();
        }
        else {
            this.activeDocument.SetText(this.processedText);
        }

        this.EndProcessing();
    }

    /// <summary>
    /// Runs the ASCII-clearing command and then reports how many errors the run produced.
    /// </summary>
    private void RunClearAscii(object sender, EventArgs e) {
        if(this.activeDocument == null || this.activeTab == null) {
            return;
        }

        string source = this.activeDocument.GetText();
        // errorCount is zeroed before the worker starts so the reported count belongs to this run
        // only.
        this.errorCount = 0;
        this.BeginProcessing(this);
        this.worker.RunWorkerAsync(new object[] { EditCommand.ClearAscii, source });
        while(this.worker.IsBusy) {
            Application.DoEvents();
        }

        if(this.activeDocument.GetEditor() == null) {
            this.activeDocument.SetText(this.processedText);
        }
        else
            if((this.activeDocument is EditorTab5)) {
            this.activeDocument.GetEditor().ActiveTextAreaControl.Document.UndoStack.StartUndoGroup();
            this.activeDocument.GetEditor().ActiveTextAreaControl.Document.Remove(0, this.activeDocument.GetText().Length);
            this.activeDocument.GetEditor().ActiveTextAreaControl.Document.Insert(0, this.processedText);
            this.activeDocument.GetEditor().ActiveTextAreaControl.Document.UndoStack.EndUndoGroup();
        }
        else {
            this.activeDocument.SetText(this.processedText);
        }

        this.EndProcessing();
        // A count-formatted message is shown when errors were found and a plain completion message
        // otherwise; both use this command's title resource.
        if(this.errorCount > 0) {
            string message = string.Format(this.language.GetText(StringResources.GetResourceString(-753117122)), this.errorCount.ToString());
            string title = string.Format(this.language.GetText(StringResources.GetResourceString(-753117090)), string.Empty);
            MessageBox.Show(message, title, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            return;
        }
        else {
            string message = string.Format(this.language.GetText(StringResources.GetResourceString(-753117085)), string.Empty);
            string title = string.Format(this.language.GetText(StringResources.GetResourceString(-753117090)), string.Empty);
            MessageBox.Show(message, title, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            return;
        }
    }

    /// <summary>
    /// Capitalize command, with the same worker, replacement and reporting flow as RunClearAscii
    /// and its own title resource.
    /// </summary>
    private void RunCapitalize(object sender, EventArgs e) {
        if(this.activeDocument == null || this.activeTab == null) {
            return;
        }

        string source = this.activeDocument.GetText();
        this.errorCount = 0;
        this.BeginProcessing(this);
        this.worker.RunWorkerAsync(new object[] { EditCommand.Capitalize, source });
        while(this.worker.IsBusy) {
            Application.DoEvents();
        }

        if(this.activeDocument.GetEditor() == null) {
            this.activeDocument.SetText(this.processedText);
        }
        else
            if((this.activeDocument is EditorTab5)) {
            this.activeDocument.GetEditor().ActiveTextAreaControl.Document.UndoStack.StartUndoGroup();
            this.activeDocument.GetEditor().ActiveTextAreaControl.Document.Remove(0, this.activeDocument.GetText().Length);
            this.activeDocument.GetEditor().ActiveTextAreaControl.Document.Insert(0, this.processedText);
            this.activeDocument.GetEditor().ActiveTextAreaControl.Document.UndoStack.EndUndoGroup();
        }
        else {
            this.activeDocument.SetText(this.processedText);
        }

        this.EndProcessing();
        if(this.errorCount > 0) {
            string message = string.Format(this.language.GetText(StringResources.GetResourceString(-753117122)), this.errorCount.ToString());
            string title = string.Format(this.language.GetText(StringResources.GetResourceString(-753117042)), string.Empty);
            MessageBox.Show(message, title, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            return;
        }
        else {
            // The count is passed to the completion format as well; in this branch it is always 0.
            string message = string.Format(this.language.GetText(StringResources.GetResourceString(-753117085)), this.errorCount.ToString());
            string title = string.Format(this.language.GetText(StringResources.GetResourceString(-753117042)), string.Empty);
            MessageBox.Show(message, title, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            return;
        }
    }

    /// <summary>
    /// Remove-empty command, with the same flow as RunClearAscii and its own title resource.
    /// </summary>
    private void RunRemoveEmpty(object sender, EventArgs e) {
        if(this.activeDocument == null || this.activeTab == null) {
            return;
        }

        string source = this.activeDocument.GetText();
        this.errorCount = 0;
        this.BeginProcessing(this);
        this.worker.RunWorkerAsync(new object[] { EditCommand.RemoveEmpty, source });
        while(this.worker.IsBusy) {
            Application.DoEvents();
        }

        if(this.activeDocument.GetEditor() == null) {
            this.activeDocument.SetText(this.processedText);
        }
        else
            if((this.activeDocument is EditorTab5)) {
            this.activeDocument.GetEditor().ActiveTextAreaControl.Document.UndoStack.StartUndoGroup();
            this.activeDocument.GetEditor().ActiveTextAreaControl.Document.Remove(0, this.activeDocument.GetText().Length);
            this.activeDocument.GetEditor().ActiveTextAreaControl.Document.Insert(0, this.processedText);
            this.activeDocument.GetEditor().ActiveTextAreaControl.Document.UndoStack.EndUndoGroup();
        }
        else {
            this.activeDocument.SetText(this.processedText);
        }

        this.EndProcessing();
        if(this.errorCount > 0) {
            string message = string.Format(this.language.GetText(StringResources.GetResourceString(-753117122)), this.errorCount.ToString());
            string title = string.Format(this.language.GetText(StringResources.GetResourceString(-753117038)), string.Empty);
            MessageBox.Show(message, title, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            return;
        }
        else {
            string message = string.Format(this.language.GetText(StringResources.GetResourceString(-753117085)), this.errorCount.ToString());
            string title = string.Format(this.language.GetText(StringResources.GetResourceString(-753117038)), string.Empty);
            MessageBox.Show(message, title, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            return;
        }
    }

    /// <summary>
    /// Opens the profile settings dialog for the selected profile. On OK the selected name is
    /// copied into both the profile and encoding combos. Profiles, recent files and the gallery are
    /// rebuilt whether or not the dialog was accepted.
    /// </summary>
    private void EditDisplayName(object sender, EventArgs e) {
        // The profile file path is the configured directory (or its default) with a fixed suffix
        // appended. SendFile builds the same path for mode 1.
        SettingsForm settingsForm = new SettingsForm(this.ProfileCombo.Text, this.settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137625), StringResources.GetResourceString(-753116519)) + StringResources.GetResourceString(-753132034));
        if(settingsForm.ShowDialog(this) == DialogResult.OK) {
            this.ProfileCombo.Text = settingsForm.GetSelectedName();
            this.EncodingCombo.Text = settingsForm.GetSelectedName();
        }

        this.LoadProfiles();
        this.LoadRecentFiles();
        this.RebuildGallery();
    }

    /// <summary>
    /// Sends files using the dialog for the transfer mode stored in fileSettings. refreshTimer is
    /// stopped for the duration and restarted at the end only when the auto-refresh setting,
    /// default true, is on. fileNames needs at least one entry because every branch reads
    /// fileNames[0]. A mode with no branch, such as 5, opens nothing but still restores the timer.
    /// </summary>
    public void SendFilesByMode(cSettings machineSettings, string[] fileNames, string sourcePath) {
        this.refreshTimer.Enabled = false;
        // A missing mode key reads as 0, so the default route is the serial form in SendFile,
        // which receives only the first file.
        int transferMode = this.fileSettings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753077684), 0);
        if(transferMode == 0 || transferMode == 1) {
            // SendFile sends modes 2 to 6 back here, but modes 0 and 1 are handled in
            // SendFile itself, so the two methods cannot call each other in a loop.
            this.SendFile(machineSettings, fileNames[0], sourcePath);
        }
        else if(transferMode == 2) {
            // Mode 2 first asks for a target location in ListingBrowserForm. The transfer dialog
            // opens only on OK and receives every file name, with the chosen path as the output
            // root.
            ListingBrowserForm browser = new ListingBrowserForm();
            browser.Settings = this.fileSettings;
            browser.SetPendingText(Path.GetFileName(fileNames[0]));
            if(browser.ShowWithMode(this, ListingBrowserForm.BrowseMode.Send) == DialogResult.OK) {
                TransferDialog2 transferDialog = new TransferDialog2() {
                    appSettings = this.fileSettings,
                    Text = this.language.GetText(StringResources.GetResourceString(-753097843))
                };
                transferDialog.SetSourceFiles(fileNames);
                transferDialog.SetTargetPath(sourcePath);
                transferDialog.SetOutputRoot(browser.GetCurrentPath());
                transferDialog.currentFileLabel.Text = fileNames[0];
                transferDialog.nameValue.Text = this.language.GetText(StringResources.GetResourceString(-753134787));
                transferDialog.folderValue.Text = Path.GetFileNameWithoutExtension(this.fileSettings.Path);
                transferDialog.titleLabel.Text = this.language.GetText(StringResources.GetResourceString(-753095055));
                transferDialog.ShowForOwner(this, TransferDialog2.DialogMode.Send);
            }
        }
        else if(transferMode == 3) {
            // Mode 3 mirrors mode 2 with PageSelectorForm and FileTransferForm; cancelling the
            // selector sends nothing.
            PageSelectorForm selector = new PageSelectorForm();
            selector.documentSettings = this.fileSettings;
            selector.SetLastPath(Path.GetFileName(fileNames[0]));
            if(selector.ShowSelector(this, PageSelectorForm.SelectorMode.Send) == DialogResult.OK) {
                FileTransferForm transferForm = new FileTransferForm() {
                    Settings = this.fileSettings,
                    Text = this.language.GetText(StringResources.GetResourceString(-753097843))
                };
                transferForm.SetSourceFiles(fileNames);
                transferForm.SetRemoteRoot(sourcePath);
                transferForm.SetRemoteFolder(selector.GetCurrentPath());
                transferForm.CurrentFileLabel.Text = fileNames[0];
                transferForm.NameValueLabel.Text = this.language.GetText(StringResources.GetResourceString(-753134787));
                transferForm.SizeValueLabel.Text = Path.GetFileNameWithoutExtension(this.fileSettings.Path);
                transferForm.TitleLabel.Text = this.language.GetText(StringResources.GetResourceString(-753095055));
                transferForm.ShowWithMode(this, FileTransferForm.TransferMode.Send);
            }
        }
        else if(transferMode == 4) {
            // Mode 4 opens its transfer dialog directly, with a fixed target folder from resources
            // and no location prompt.
            TransferDialog transferDialog = new TransferDialog();
            transferDialog.Settings = this.fileSettings;
            transferDialog.Text = this.language.GetText(StringResources.GetResourceString(-753097843));
            transferDialog.SetSourceFiles(fileNames);
            transferDialog.SetDestinationName(sourcePath);
            transferDialog.SetTargetFolder(StringResources.GetResourceString(-753094989));
            transferDialog.CurrentFileValue.Text = fileNames[0];
            transferDialog.TargetFolderValue.Text = this.language.GetText(StringResources.GetResourceString(-753134787));
            transferDialog.SourceFolderValue.Text = Path.GetFileNameWithoutExtension(this.fileSettings.Path);
            transferDialog.MessageLabel.Text = this.language.GetText(StringResources.GetResourceString(-753095055));
            transferDialog.ShowTransfer(this, TransferDialog.TransferMode.Send);
        }
        else if(transferMode == 6) {
            // Mode 6 is configured from machineSettings rather than fileSettings and, like modes 0
            // and 1, uses only the first file name.
            NewFileDialog newFileDialog = new NewFileDialog() {
                Settings = machineSettings
            };
            newFileDialog.Text = this.language.GetText(StringResources.GetResourceString(-753097843));
            newFileDialog.SetFilePath(sourcePath);
            newFileDialog.FileNameLabel.Text = Path.GetFileName(fileNames[0]);
            newFileDialog.TitleLabel.Text = this.language.GetText(StringResources.GetResourceString(-753134787));
            newFileDialog.PortValueLabel.Text = Path.GetFileNameWithoutExtension(machineSettings.Path);
            newFileDialog.CaptionLabel.Text = this.language.GetText(StringResources.GetResourceString(-753135232));
            newFileDialog.ShowTransferDialog(this, NewFileDialog.NewFileDialogMode.Send);
        }

        // The timer is only switched back on here, never off, so with the setting off it stays
        // stopped after a send.
        if(this.settings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137561), true)) {
            this.refreshTimer.Enabled = true;
        }
    }

    /// <summary>
    /// Modes 0 and 1 are handled here. Every other known mode is passed to SendFilesByMode wrapped
    /// as a one-item array.
    /// </summary>
    public void SendFile(cSettings machineSettings, string fileName, string sourcePath) {
        // Pauses refreshTimer while sending, and each way out restores it when the auto-refresh
        // setting is on. When a call goes through SendFilesByMode, that method restores the timer
        // first and this one sets it again.
        this.refreshTimer.Enabled = false;
        int transferMode = this.fileSettings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753077684), 0);
        // Mode 0 shows a serial transfer form configured from machineSettings; only the file-name
        // part of fileName is displayed.
        if(transferMode == 0) {
            SerialTransferForm serialTransferForm = new SerialTransferForm() {
                Settings = machineSettings,
                Text = this.language.GetText(StringResources.GetResourceString(-753097843))
            };
            serialTransferForm.SetFilePath(sourcePath);
            serialTransferForm.FileNameLabel.Text = Path.GetFileName(fileName);
            serialTransferForm.TitleLabel.Text = this.language.GetText(StringResources.GetResourceString(-753134787));
            serialTransferForm.PortValueLabel.Text = Path.GetFileNameWithoutExtension(machineSettings.Path);
            serialTransferForm.CaptionLabel.Text = this.language.GetText(StringResources.GetResourceString(-753135232));
            serialTransferForm.ShowTransferDialog(this, SerialTransferForm.TransferMode.Send);
        }
        else
            if(transferMode == 1) {
            // Mode 1 reads the output directory from a profile INI file. JobId2 comes from
            // fileSettings, defaulting to -1 when absent.
            cIniFile.clsIniFile profileIni = new cIniFile.clsIniFile(this.settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137625), StringResources.GetResourceString(-753116519)) + StringResources.GetResourceString(-753132034));
            ProgressForm progressForm = new ProgressForm();
            progressForm.JobId2 = this.fileSettings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753077671), -1);
            progressForm.Message = Path.GetFileNameWithoutExtension(machineSettings.Path);
            progressForm.OutputDirectory = profileIni.GetString(StringResources.GetResourceString(-753135104), StringResources.GetResourceString(-753117892), string.Empty);
            progressForm.ConfigDirectory = this.settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137625), StringResources.GetResourceString(-753116519));
            progressForm.SourceFile = sourcePath;
            progressForm.DisplayName = fileName;
            // UseGdbNames is true only when this setting is 2; a missing key reads as 1, which
            // gives false.
            int openFileType = this.settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753093144), 1);
            progressForm.UseGdbNames = openFileType == 2;
            progressForm.Mode = ProgressForm.ViewMode.Send;
            // Without an output directory the progress form is never shown. An error box appears
            // instead, and the timer is restored here because the return skips the common tail.
            if(string.IsNullOrEmpty(progressForm.OutputDirectory)) {
                string message = string.Format(this.language.GetText(StringResources.GetResourceString(-753116996)), string.Empty);
                string title = string.Format(this.language.GetText(StringResources.GetResourceString(-753082888)), string.Empty);
                MessageBox.Show(message, title, MessageBoxButtons.OK, MessageBoxIcon.Hand);
                if(this.settings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137561), true)) {
                    this.refreshTimer.Enabled = true;
                }
                return;
            }
            progressForm.ShowDialog(this);
        }
        else if(transferMode == 2) {
            this.SendFilesByMode(machineSettings, new string[] { fileName }, sourcePath);
        }
        else if(transferMode == 3) {
            this.SendFilesByMode(machineSettings, new string[] { fileName }, sourcePath);
        }
        else if(transferMode == 4) {
            this.SendFilesByMode(machineSettings, new string[] { fileName }, sourcePath);
        }
        else if(transferMode == 6) {
            this.SendFilesByMode(machineSettings, new string[] { fileName }, sourcePath);
        }

        if(this.settings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137561), true)) {
            this.refreshTimer.Enabled = true;
        }
    }

    /// <summary>
    /// Sends the active tab. Under the license fallback a warning is shown first, but the send
    /// still goes ahead.
    /// </summary>
    private void SendActiveDocument(object sender, EventArgs e) {
        if(this.activeDocument == null || this.activeTab == null) {
            return;
        }

        if(Launcher.IsLicenseFallback) {
            string text = string.Format(this.language.GetText(StringResources.GetResourceString(-753117873)), string.Empty);
            string text2 = string.Format(this.language.GetText(StringResources.GetResourceString(-753117490)), string.Empty);
            MessageBox.Show(text, text2, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
        }

        // Unsaved text is written to a temporary file and that file is sent, so the edits go out
        // without saving the document. Under the license fallback the text is cut to its first
        // 2048 characters, so a 3000-character document sends only 2048.
        if(this.activeDocument.HasUnsavedChanges()) {
            string tempFileName = Path.GetTempFileName();
            string tabText = this.activeDocument.GetText();
            if(Launcher.IsLicenseFallback && tabText.Length > 2048) {
                tabText = tabText.Substring(0, 2048);
            }

            File.WriteAllText(tempFileName, tabText);
            // The tab's Tag must be a DocumentTag, or the cast throws. A tab with an empty
            // FilePath is sent under a default name from resources. Otherwise the full stored path
            // is passed as the name, whereas the saved branch passes only the file name. SendFile
            // mode 0 strips the directory itself, but mode 1 passes the name on unchanged.
            DocumentTag documentTag = (DocumentTag)this.activeTab.Tag;
            string templateFileName = StringResources.GetResourceString(-753103069);
            if(documentTag.FilePath != string.Empty) {
                templateFileName = documentTag.FilePath;
            }

            this.SendFile(this.fileSettings, templateFileName, tempFileName);
            // The temporary file is removed once SendFile returns; a failed delete is ignored and
            // leaves the file behind.
            try {
                File.Delete(tempFileName);
            }
            catch(Exception) {
            }
        }
        else if(this.activeTab != null) {
            // Saved documents are sent straight from their file on disk.
            DocumentTag documentTag = (DocumentTag)this.activeTab.Tag;
            this.SendFile(this.fileSettings, Path.GetFileName(documentTag.FilePath), documentTag.FilePath);
        }
    }

    /// <summary>
    /// Applies changes from the options dialog, and cancelling changes nothing. On OK all tabs are
    /// closed, appearance and color slots are reapplied, and ribbon visibility is rebuilt from the
    /// new settings.
    /// </summary>
    private void OpenOptionsDialog(object sender, EventArgs e) {
        OptionsForm optionsForm = new OptionsForm();
        if(optionsForm.ShowDialog(this) == DialogResult.OK) {
            if(optionsForm.IsModified()) {
                this.LoadProfiles();
            }

            this.ApplyAppearance();
            this.LoadColorSlots();
            this.CloseAllTabs();
            // The recent-files bar is shown only when the configured directory setting is
            // non-empty.
            if(string.IsNullOrEmpty(this.settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137625), string.Empty))) {
                this.RecentRibbonBar.Visible = false;
            }
            else {
                this.RecentRibbonBar.Visible = true;
            }

            // These three controls follow the same open-file-type setting as SendFile's
            // UseGdbNames. They are visible or expandable only at value 2, and the default is 1.
            this.ProButton.Visible = (this.settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753093144), 1) == 2);
            this.FontSizeButton.ShowSubItems = (this.settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753093144), 1) == 2);
            this.SqlRibbonBar.Visible = (this.settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753093144), 1) == 2);
            this.LoadProfiles();
            this.LoadRecentFiles();
            this.RebuildGallery();
        }
    }

    /// <summary>
    /// Chooses between a flat silver background and an image with a two-colour gradient, then
    /// configures refreshTimer. The interval setting is in minutes and is converted to
    /// milliseconds: the default 10 gives 10 * 60 * 1000 = 600000.
    /// </summary>
    private void ApplyAppearance() {
        if(this.settings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753136842), false)) {
            this.BackgroundPanel.Style.BackgroundImage = null;
            this.BackgroundPanel.Style.BackColor1.Color = Color.Silver;
            this.BackgroundPanel.Style.BackColor2.Color = Color.Silver;
        }
        else {
            this.BackgroundPanel.Style.BackgroundImage = ImageResources.LoadBitmap059();
            this.BackgroundPanel.Style.BackColor1.Color = Color.FromArgb(255, 43, 141, 194);
            this.BackgroundPanel.Style.BackColor2.Color = Color.FromArgb(255, 21, 55, 71);
        }

        // The timer is only enabled here; with the setting off, a timer that is already running
        // keeps running.
        if(this.settings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137561), true)) {
            this.refreshTimer.Enabled = true;
        }

        this.refreshTimer.Interval = this.settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753130259), 10) * 60 * 1000;
    }

    /// <summary>
    /// Switches the active editor between a profile-based highlighter and a single-colour one, and
    /// EditorTab documents are skipped entirely. With highlighting on, the rules are loaded from a
    /// file under the startup path named after ProfileName. With it off, an empty-path highlighter
    /// paints all text in one colour, read from fileSettings as an OLE colour with default 8421504.
    /// Documents without an editor are only refreshed.
    /// </summary>
    private void ApplyHighlighting(object sender, EventArgs e) {
        if(this.activeDocument == null || this.activeTab == null) {
            return;
        }

        if(this.activeDocument is EditorTab) {
            return;
        }

        if(this.highlightItem.Checked) {
            if(this.activeDocument.GetEditor() != null) {
                this.activeDocument.GetEditor().Document.HighlightingStrategy = new IniHighlighter(Application.StartupPath + StringResources.GetResourceString(-753116580) + this.ProfileName + StringResources.GetResourceString(-753103392));
                // ApplyDocumentSettings runs again after each highlighter change.
                this.ApplyDocumentSettings(this.activeDocument);
            }
        }
        else if(this.activeDocument.GetEditor() != null) {
            IniHighlighter highlighter = new IniHighlighter(string.Empty);
            highlighter.SetTextColor(ColorTranslator.FromOle(this.fileSettings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753092915), 8421504)));
            this.activeDocument.GetEditor().Document.HighlightingStrategy = highlighter;
            this.ApplyDocumentSettings(this.activeDocument);
        }

        // The document's view is refreshed after the highlighter changes.
        this.activeDocument.RefreshView();
    }

    /// <summary>
    /// The show-spaces and indent options both follow the same checkbox state.
    /// </summary>
    private void ApplyLineOptions(object sender, EventArgs e) {
        if(this.activeDocument == null || this.activeTab == null) {
            return;
        }

        this.activeDocument.SetShowSpaces(this.StatusBarCheck.Checked);
        this.activeDocument.SetIndentOption(this.StatusBarCheck.Checked);
    }

    /// <summary>
    /// Syncs ribbon and menu items with the active document. With no tabs or no active document,
    /// the document-dependent buttons are disabled and the method returns early. That leaves
    /// folding, background lines, the split buttons and the splitter as they were.
    /// </summary>
    private void UpdateMenuState() {
        if(this.documentTabs.Tabs.Count == 0 || this.activeDocument == null) {
            this.StatusBarCheck.Enabled = false;
            this.eolMarkersItem.Enabled = false;
            this.lineNumbersItem.Enabled = false;
            this.ProfileExportButton.Enabled = false;
            this.ProfileResetButton.Enabled = false;
            this.BookmarkButton.Enabled = false;
            this.ProfileNewButton.Enabled = false;
            this.ProfileDeleteButton.Enabled = false;
            this.ProfileRenameButton.Enabled = false;
            this.ProfileCopyButton.Enabled = false;
            this.ProfileImportButton.Enabled = false;
            this.SnippetDeleteButton.Enabled = false;
            this.ProfileSaveButton.Enabled = false;
            this.ProfileLoadButton.Enabled = false;
            this.CheckUpdatesButton.Enabled = false;
            this.CommentButton.Enabled = false;
            return;
        }

        this.StatusBarCheck.Enabled = true;
        this.eolMarkersItem.Enabled = true;
        this.lineNumbersItem.Enabled = true;
        // Check states are read back from the document so the menu reflects the tab just
        // activated.
        this.StatusBarCheck.Checked = this.activeDocument.GetShowSpaces();
        this.eolMarkersItem.Checked = this.activeDocument.GetShowEolMarkers();
        this.lineNumbersItem.Checked = this.activeDocument.GetShowLineNumbers();
        this.ProfileExportButton.Enabled = true;
        this.ProfileResetButton.Enabled = true;
        this.BookmarkButton.Enabled = true;
        this.ProfileNewButton.Enabled = true;
        this.ProfileDeleteButton.Enabled = true;
        this.ProfileRenameButton.Enabled = true;
        this.ProfileCopyButton.Enabled = true;
        this.ProfileImportButton.Enabled = true;
        this.SnippetDeleteButton.Enabled = true;
        this.ProfileSaveButton.Enabled = true;
        this.ProfileLoadButton.Enabled = true;
        this.CheckUpdatesButton.Enabled = true;

        if(this.activeDocument.GetEditor() != null) {
            // Folding counts as on whenever the editor document has a folding strategy assigned.
            this.foldingItem.Checked = (this.activeDocument.GetEditor().Document.FoldingManager.FoldingStrategy != null);
            this.foldingItem.Enabled = true;
        }
        else {
            this.foldingItem.Checked = false;
            this.foldingItem.Enabled = false;
        }

        this.backgroundLinesCheck.Checked = this.activeDocument.GetShowBackgroundLines();
        this.CommentButton.Enabled = true;

        // A document in the tab control whose name matches this resource can only be split one
        // way, and a document elsewhere only the other way. With no owning tab control both split
        // buttons are disabled.
        DevComponents.DotNetBar.TabControl visualTabControl = this.GetTabControl(this.activeDocument);
        if(visualTabControl != null) {
            if(visualTabControl.Name == StringResources.GetResourceString(-753092891)) {
                this.SplitVerticalButton.Enabled = false;
                this.SplitHorizontalButton.Enabled = true;
            }
            else {
                this.SplitVerticalButton.Enabled = true;
                this.SplitHorizontalButton.Enabled = false;
            }
        }
        else {
            this.SplitVerticalButton.Enabled = false;
            this.SplitHorizontalButton.Enabled = false;
        }

        // The splitter shrinks to 1 pixel and is disabled while the secondary tab set is empty,
        // and widens to 10 pixels once it holds a tab.
        if(this.secondaryTabs.Tabs.Count == 0) {
            this.EditorSplitter.Width = 1;
            this.EditorSplitter.Enabled = false;
            return;
        }

        this.EditorSplitter.Width = 10;
        this.EditorSplitter.Enabled = true;
    }
}
