/*
 * Event handlers for the main editor window: tab comparison and moving tabs between the two tab
 * strips, folding and line colouring, page setup and printing, script and external tool launching,
 * drag and drop, and periodic save prompts. Text edits are dispatched through one
 * BackgroundWorker: a handler packs an object array whose first entry is an EditCommand,
 * ProcessWork calls the matching AppPaths routine, and OnWorkCompleted stores the string in
 * processedText. The calling handler waits on IsBusy with DoEvents before reading processedText
 * and errorCount. activeDocument and activeTab are shared state that most handlers check first,
 * and the tab-move handlers reassign them.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;

using DevComponents.DotNetBar;
using ICSharpCode.TextEditor;
using ICSharpCode.TextEditor.Document;

using BraroNia;

public sealed partial class MainForm : DevComponents.DotNetBar.Office2007RibbonForm
{
    #region Benutzerdefinierte Methoden

    /// <summary>
    /// Opens a CompareForm on two tabs. With no secondary tabs, both sides come from the main
    /// strip: for tabs A, B, C the left file is C (last) and the right file is B (second to last).
    /// </summary>
    private void CompareTabs(object sender, EventArgs e)
    {
        if (activeDocument == null || activeTab == null)
        {
            return;
        }

        string[] TabNames;
        DocumentTag Tab1;
        DocumentTag Tab2;

        if (secondaryTabs.Tabs.Count < 1)
        {
            // Builds one path list per tab, with null paths turned into empty strings so the
            // compare form never receives a null item.
            TabNames = new string[documentTabs.Tabs.Count];
            for (int i = 0; i < documentTabs.Tabs.Count; i++)
            {
                DocumentTag Tag = ((DocumentTag)documentTabs.Tabs[i].Tag);
                TabNames[i] = Tag.FilePath;
                if (TabNames[i] == null)
                {
                    TabNames[i] = string.Empty;
                }
            }
            Tab1 = ((DocumentTag)documentTabs.Tabs[documentTabs.Tabs.Count - 1].Tag);
            Tab2 = ((DocumentTag)documentTabs.Tabs[documentTabs.Tabs.Count - 2].Tag);
            CompareForm DeleteChangeLines = new CompareForm();
            DeleteChangeLines.SetRightFile(Tab2.FilePath);
            DeleteChangeLines.SetLeftFile(Tab1.FilePath);
            DeleteChangeLines.SetRightItems(TabNames);
            DeleteChangeLines.SetLeftItems(TabNames);
            DeleteChangeLines.ShowDialog(this);
        }
        else
        {
            // With a split view, the left file is the last main tab and the right file is the last
            // secondary tab. TabNames1 holds the main-strip paths and TabNames2 the
            // secondary-strip paths.
            string[] TabNames1 = new string[documentTabs.Tabs.Count];
            string[] TabNames2 = new string[secondaryTabs.Tabs.Count];

            for (int i = 0; i < documentTabs.Tabs.Count; i++)
            {
                DocumentTag Tag = ((DocumentTag)documentTabs.Tabs[i].Tag);
                TabNames1[i] = Tag.FilePath;
                if (TabNames1[i] == null)
                {
                    TabNames1[i] = string.Empty;
                }
            }
            for (int i = 0; i < secondaryTabs.Tabs.Count; i++)
            {
                DocumentTag Tag = ((DocumentTag)secondaryTabs.Tabs[i].Tag);
                TabNames2[i] = Tag.FilePath;
                if (TabNames2[i] == null)
                {
                    TabNames2[i] = string.Empty;
                }
            }
            Tab1 = ((DocumentTag)documentTabs.Tabs[documentTabs.Tabs.Count - 1].Tag);
            Tab2 = ((DocumentTag)secondaryTabs.Tabs[secondaryTabs.Tabs.Count - 1].Tag);
            CompareForm DeleteChangeLines = new CompareForm();
            DeleteChangeLines.SetRightFile(Tab2.FilePath);
            DeleteChangeLines.SetLeftFile(Tab1.FilePath);
            DeleteChangeLines.SetRightItems(TabNames1);
            DeleteChangeLines.SetLeftItems(TabNames2);
            DeleteChangeLines.ShowDialog(this);
        }
    }

    /// <summary>
    /// Follows the foldingItem check state. Checked installs a pattern-based strategy; unchecked
    /// removes the strategy and repaints the active document.
    /// </summary>
    private void ToggleFolding(object sender, EventArgs e)
    {
        if (activeDocument == null || activeTab == null)
        {
            return;
        }

        if (foldingItem.Checked)
        {
            IniFoldingStrategy MyFoldingStrategy = new IniFoldingStrategy();
            // The pattern file is chosen per profile: ProfileName plus ".ftd", in the
            // application's startup folder.
            MyFoldingStrategy.LoadPatterns(Application.StartupPath + @"\" + ProfileName + ".ftd");

            if (activeDocument.GetEditor() != null)
            {
                activeDocument.GetEditor().Document.FoldingManager.FoldingStrategy = MyFoldingStrategy;
                // Assigning the strategy alone does not recompute folds; UpdateFoldings runs it
                // over the document.
                activeDocument.GetEditor().Document.FoldingManager.UpdateFoldings(null, null);
            }
        }
        else
        {
            if (activeDocument.GetEditor() != null)
            {
                activeDocument.GetEditor().Document.FoldingManager.FoldingStrategy = null;
                activeDocument.GetEditor().Document.FoldingManager.UpdateFoldings(null);
            }
            activeDocument.RefreshView();
        }
    }

    /// <summary>
    /// Paints a whole line in the colour of the first of the ten set words it contains. The order
    /// of colorSlots decides which colour wins when a line holds several words.
    /// </summary>
    private void ColorizeLine(object sender, int Pos, ref System.Drawing.Brush ForeBrush)
    {
        // Lines are only coloured while ShowToolbarButton is checked and the active document has
        // an editor; otherwise ForeBrush is left as the caller passed it.
        if (!ShowToolbarButton.Checked || activeDocument == null || activeDocument.GetEditor() == null)
        {
            return;
        }

        if (activeDocument == null || activeTab == null)
        {
            return;
        }

        try
        {
            TextEditorControl editor = activeDocument.GetEditor();
            // Pos is a line index, so the whole line's text is searched, not just the painted
            // segment.
            string LineText = editor.Document.GetText(editor.Document.GetLineSegment(Pos));

            // Slots 0 to 9 are checked, so colorSlots must hold at least ten entries. The catch below
            // swallows anything that goes wrong, and the line then keeps its default brush.
            for (int i = 0; i <= 9; i++)
            {
                string Parameter = colorSlots[i].Text;
                if (!string.IsNullOrEmpty(Parameter))
                {
                    int found = 0;
                    // IndexOf(string, int) uses a culture-sensitive comparison. For example, if
                    // slot 0 is "G0" and slot 3 is "X", the line "G01 X5" gets slot 0's colour
                    // because the loop returns on the first match.
                    found = LineText.IndexOf(Parameter, found);
                    if (found != -1)
                    {
                        Color C = colorSlots[i].Color;
                        ForeBrush = new SolidBrush(C);
                        return;
                    }
                }
            }
        }
        catch (Exception)
        {
        }
    }

    private void OnFormatColor(object sender, string szSection, ref System.Drawing.Color defFG, ref System.Drawing.Brush defBG)
    {

    }

    private void RunStartupScript(object sender, EventArgs e)
    {
        // Each of the three script runners follows the same pattern: startup folder plus a
        // resource path, run only if the file exists.
        string FileName = string.Concat(Application.StartupPath, StringResources.GetResourceString(-753120824));
        if (File.Exists(FileName))
        {
            BraroNia.ScriptInterpreter Value = new BraroNia.ScriptInterpreter();
            Value.OnError += OnScriptError;
            Value.UserFunction += OnScriptUserFunction;
            // ScriptPath is set to the script's own folder, and the file is read with
            // Encoding.Default, the system ANSI code page on .NET Framework.
            Value.ScriptPath = Path.GetDirectoryName(FileName);
            string Code = File.ReadAllText(FileName, Encoding.Default);
            // Tolka receives the whole script text by reference; errors and user functions come
            // back through the two handlers attached above.
            Value.Tolka(ref Code);
        }
    }

    private void RunMacroScript(object sender, EventArgs e)
    {
        string FileName = string.Concat(Application.StartupPath, StringResources.GetResourceString(-753120790));
        if (File.Exists(FileName))
        {
            BraroNia.ScriptInterpreter Value = new BraroNia.ScriptInterpreter();
            Value.OnError += OnScriptError;
            Value.UserFunction += OnScriptUserFunction;
            Value.ScriptPath = Path.GetDirectoryName(FileName);
            string Code = File.ReadAllText(FileName, Encoding.Default);
            Value.Tolka(ref Code);
        }
    }

    private void RunInitScript(object sender, EventArgs e)
    {
        string FileName = string.Concat(Application.StartupPath, StringResources.GetResourceString(-753120252));
        if (File.Exists(FileName))
        {
            BraroNia.ScriptInterpreter Value = new BraroNia.ScriptInterpreter();
            Value.OnError += OnScriptError;
            Value.UserFunction += OnScriptUserFunction;
            Value.ScriptPath = Path.GetDirectoryName(FileName);
            string Code = File.ReadAllText(FileName, Encoding.Default);
            Value.Tolka(ref Code);
        }
    }

    /// <summary>
    /// Replaces the decimal separator in the active document on the worker thread, then reports how
    /// many changes were made.
    /// </summary>
    private void ApplyDecimalPoint(object sender, EventArgs e)
    {
        if (activeDocument == null || activeTab == null)
        {
            return;
        }

        string Text = activeDocument.GetText();

        // errorCount is zeroed before the worker starts because ProcessWork passes it by ref to
        // AppPaths, which adds to it; a stale count would inflate the report below.
        errorCount = 0;
        BeginProcessing(this);
        // Array layout must match the DecimalPoint case in ProcessWork: [0] command, [1] full
        // text, [2] separator from settings, defaulting to ".".
        object[] cmdLine = new object[3];
        cmdLine[0] = EditCommand.DecimalPoint;
        cmdLine[1] = Text;
        cmdLine[2] = settings.ReadString("Editor", "DecimalDot", ".");
        worker.RunWorkerAsync(cmdLine);
        // Blocks here until the worker finishes, while DoEvents keeps the window painting and lets
        // OnWorkCompleted store the result in processedText. Since this pumps messages, the user can
        // trigger other commands in the meantime.
        while (worker.IsBusy)
        {
            Application.DoEvents();
        }

        if (activeDocument.GetEditor() == null)
        {
            activeDocument.SetText(processedText);
        }
        else if (activeDocument is EditorTab5)
        {
            // For EditorTab5 the whole-text replace is wrapped in one undo group, so a single undo
            // restores the original text instead of stepping through a remove and an insert.
            activeDocument.GetEditor().ActiveTextAreaControl.Document.UndoStack.StartUndoGroup();
            activeDocument.GetEditor().ActiveTextAreaControl.Document.Remove(0, activeDocument.GetText().Length);
            activeDocument.GetEditor().ActiveTextAreaControl.Document.Insert(0, processedText);
            activeDocument.GetEditor().ActiveTextAreaControl.Document.UndoStack.EndUndoGroup();
        }
        else
        {
            activeDocument.SetText(processedText);
        }
        EndProcessing();

        string SetDecimalDot;
        // A positive errorCount shows the DeletedTxt message with the count; zero shows
        // NotDeletedTxt. Both use the same caption.
        if (errorCount > 0)
        {
            SetDecimalDot = string.Format(language.GetText("DeletedTxt"), errorCount.ToString());
            string caption = string.Format(language.GetText("DeletedCaption"), string.Empty);
            MessageBox.Show(SetDecimalDot, caption, MessageBoxButtons.OK, MessageBoxIcon.Information);
        }
        else
        {
            SetDecimalDot = string.Format(language.GetText("NotDeletedTxt"), string.Empty);
            string caption = string.Format(language.GetText("DeletedCaption"), string.Empty);
            MessageBox.Show(SetDecimalDot, caption, MessageBoxButtons.OK, MessageBoxIcon.Information);
        }
    }

    private void OnMainFormClosing(object sender, FormClosingEventArgs e)
    {
        // The exit confirmation appears only when the Confirm setting is on and FormClose is true.
        // RunUpdater clears FormClose so its restart closes without asking.
        if (settings.ReadBool("Editor", "Confirm", false) && FormClose && MessageBox.Show("ConfirmExit", "Confirm", MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
        {
            e.Cancel = true;
            return;
        }

        if ((findForm != null) && !findForm.IsDisposed)
        {
            findForm.Close();
            findForm.Dispose();
        }

        // Tabs are closed last to first, so removing one does not shift the indexes still to
        // visit. The first tab that refuses to close cancels the whole shutdown, and settings are
        // then not written.
        for (int i = documentTabs.Tabs.Count - 1; i >= 0; i--)
        {
            if (!CloseTab(documentTabs.Tabs[i], false))
            {
                e.Cancel = true;
                return;
            }
        }

        // RestoreBounds gives the normal-state position and size even when the window is
        // maximized. The state itself is stored separately as an integer.
        settings.WriteInteger("Editor", StringResources.GetResourceString(-753129506), this.RestoreBounds.Left);
        settings.WriteInteger("Editor", StringResources.GetResourceString(-753129489), this.RestoreBounds.Top);
        settings.WriteInteger("Editor", StringResources.GetResourceString(-753129475), this.RestoreBounds.Width);
        settings.WriteInteger("Editor", StringResources.GetResourceString(-753130483), this.RestoreBounds.Height);
        settings.WriteInteger("Editor", StringResources.GetResourceString(-753130468), (int)this.WindowState);
        settings.WriteString("QuickToolBar", "Layout", this.ribbon.QatLayout);
        e.Cancel = false;

        // The log stream is closed last, after every tab has closed and the form is committed to
        // closing.
        if (Launcher.logStream != null)
        {
            Launcher.logStream.Close();
        }
    }

    /// <summary>
    /// Keeps a single find dialog. It is recreated only once disposed, and is switched back to Find
    /// mode if another handler left it in a different mode.
    /// </summary>
    private void ShowFindForm(object sender, EventArgs e)
    {
        if (findForm == null)
        {
            findForm = new SearchDialog();
            findForm.SetMode(SearchDialog.DialogMode.Find);
            findForm.Show(this);
            // The search box is seeded from the active editor's selection only when the dialog is
            // shown, which assumes an active document with an editor.
            findForm.SetSearchText(activeDocument.GetEditor().ActiveTextAreaControl.SelectionManager.SelectedText);
        }
        else
        {
            if (findForm.IsDisposed)
            {
                findForm = new SearchDialog();
                findForm.SetMode(SearchDialog.DialogMode.Find);
            }

            if (findForm.GetMode() != SearchDialog.DialogMode.Find)
            {
                findForm.SetMode(SearchDialog.DialogMode.Find);
            }

            if (!findForm.Visible)
            {
                findForm.Show(this);
                findForm.SetSearchText(activeDocument.GetEditor().ActiveTextAreaControl.SelectionManager.SelectedText);
            }
        }
    }

    private void ShowPageSetup(object sender, EventArgs e)
    {
        try
        {
            if (activeDocument == null || activeTab == null)
            {
                return;
            }

            PageSetup.Document = activeDocument.GetPrintDocument();
            // Each stored margin is multiplied by 2.54 before the dialog opens, and the dialog's
            // value is written back unscaled on OK. A stored 20 opens as 50 (20 × 2.54 = 50.8,
            // truncated).
            PageSetup.PageSettings.Margins.Top = (int)(settings.ReadInteger("Printer", "Top", 20) * 2.54);
            PageSetup.PageSettings.Margins.Left = (int)(settings.ReadInteger("Printer", "Left", 20) * 2.54);
            PageSetup.PageSettings.Margins.Right = (int)(settings.ReadInteger("Printer", "Right", 20) * 2.54);
            PageSetup.PageSettings.Margins.Bottom = (int)(settings.ReadInteger("Printer", "Bottom", 20) * 2.54);
            if (PageSetup.ShowDialog() == DialogResult.OK)
            {
                settings.WriteInteger("Printer", "Top", PageSetup.PageSettings.Margins.Top);
                settings.WriteInteger("Printer", "Left", PageSetup.PageSettings.Margins.Left);
                settings.WriteInteger("Printer", "Right", PageSetup.PageSettings.Margins.Right);
                settings.WriteInteger("Printer", "Bottom", PageSetup.PageSettings.Margins.Bottom);
            }
        }
        catch (Exception ex)
        {
            System.Windows.Forms.MessageBox.Show(ex.Message, string.Empty, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
    }

    /// <summary>
    /// printPage and printLine are zeroed on every call, so each print run starts from the first
    /// page and line.
    /// </summary>
    private void PrintDocument2(object sender, EventArgs e)
    {
        try
        {
            this.printPage = 0;
            this.printLine = 0;

            if (activeDocument == null || activeTab == null)
            {
                return;
            }

            PrintDialog.Document = PrintDocument;
            // Printing uses the stored margins as they are, without the 2.54 factor that the
            // page-setup dialog applies.
            PrintDocument.DefaultPageSettings.Margins.Top = settings.ReadInteger("Printer", "Top", 20);
            PrintDocument.DefaultPageSettings.Margins.Left = settings.ReadInteger("Printer", "Left", 20);
            PrintDocument.DefaultPageSettings.Margins.Right = settings.ReadInteger("Printer", "Right", 20);
            PrintDocument.DefaultPageSettings.Margins.Bottom = settings.ReadInteger("Printer", "Bottom", 20);
            // The enum is parsed from its name; the result is ClientAndNonClientAreasEnabled. It
            // is applied before the dialog and again on both outcomes.
            Application.VisualStyleState = (VisualStyleState)Enum.Parse(typeof(VisualStyleState), "ClientAndNonClientAreasEnabled");
            if (PrintDialog.ShowDialog() == DialogResult.OK)
            {
                Application.VisualStyleState = (VisualStyleState)Enum.Parse(typeof(VisualStyleState), "ClientAndNonClientAreasEnabled");
                PrintDocument.Print();
            }
            else
            {
                Application.VisualStyleState = (VisualStyleState)Enum.Parse(typeof(VisualStyleState), "ClientAndNonClientAreasEnabled");
            }
        }
        catch (Exception ex)
        {
            string msg = "An Exception has occured. Error : " + ex.Message + " " + ex.StackTrace;
            MessageBox.Show(msg, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
    }

    private void OnFormClosed(object sender, FormClosedEventArgs e)
    {
    }

    private void SetOptionEnabled(object sender, System.EventArgs e)
    {
        if (activeDocument == null || activeTab == null)
        {
            return;
        }

        // Applies backgroundLinesCheck to the line-number display of the active document only;
        // other open tabs keep their setting.
        activeDocument.SetShowLineNumbers(backgroundLinesCheck.Checked);
        activeDocument.RefreshView();
    }

    private void OpenWebsite(object sender, EventArgs e)
    {
        Process.Start(StringResources.GetResourceString(-753119646));
    }

    private void RunUpdater(object sender, EventArgs e)
    {
        // Updater.exe is expected next to the running executable.
        string Path1 = System.IO.Path.GetDirectoryName(Application.ExecutablePath);
        Path1 += "\\Updater.exe";


        ProcessStartInfo si;
        Process p = null;
        si = new ProcessStartInfo();
        si.FileName = Path1;
        // The runas verb asks for elevation, which requires UseShellExecute. A refused prompt or a
        // missing file makes Process.Start throw, which leads to the MsgAdmin message.
        si.Verb = "runas";
        si.Arguments = "Action=CheckUpdater";
        si.WindowStyle = ProcessWindowStyle.Normal;
        si.UseShellExecute = true;

        try
        {
            p = Process.Start(si);
        }
        catch (Exception)
        {
            string msgAdmin = string.Format(language.GetText("MsgAdmin"), string.Empty);
            string caption1 = string.Format(language.GetText("Warning"), string.Empty);
            MessageBox.Show(msgAdmin, caption1, MessageBoxButtons.OK, MessageBoxIcon.Error);
            return;
        }
        finally
        {
            if (p != null)
            {
                // The finally block waits for the check run to finish, so ExitCode is valid below.
                p.WaitForExit();
            }
        }

        // Exit code 1 starts the updater again without arguments and closes this window. FormClose
        // = false skips the exit confirmation in OnMainFormClosing; any other code shows the
        // MsgUpdate info message.
        if (p.ExitCode == 1)
        {
            try
            {
                si.Arguments = string.Empty;
                p = Process.Start(si);
                FormClose = false;
                Close();
            }
            catch (Exception)
            {
                string msg = string.Format(language.GetText("MsgStartUpdater"), Path1);
                string caption1 = string.Format(language.GetText("Warning"), string.Empty);
                MessageBox.Show(msg, caption1, MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }
        }
        else
        {
            string msgUpdate = string.Format(language.GetText("MsgUpdate"), string.Empty);
            string caption2 = string.Format(language.GetText("Info"), string.Empty);
            MessageBox.Show(msgUpdate, caption2, MessageBoxButtons.OK, MessageBoxIcon.Information);
        }

        if (p != null)
        {
            p.Dispose();
        }
    }

    private void ShowHelp(object sender, EventArgs e)
    {
        // The title falls back to "HelpTitle" when no translation exists. Launcher.IsWebLicensed
        // is passed through to the help call.
        DWHelp.Help.ShowHelp(language.GetText("HelpTitle", "HelpTitle"), "Help", string.Empty, Launcher.IsWebLicensed);
    }

    void ShowAboutBox(object sender, EventArgs e)
    {
        AboutForm DevInformation = new AboutForm();
        DevInformation.ShowDialog();
    }

    /// <summary>
    /// The handler detaches itself while it runs, so a dialog raised by OpenRequestedFile or
    /// CheckExternalChanges that reactivates the form does not re-enter it. It is attached again at
    /// the end.
    /// </summary>
    private void RefreshOnActivate(object sender, EventArgs e)
    {
        this.Activated -= new EventHandler(RefreshOnActivate);
        OpenRequestedFile();
        CheckExternalChanges();
        this.Activated += new EventHandler(RefreshOnActivate);
    }

    private void CloseForm(object sender, EventArgs e)
    {
        this.Close();
    }

    /// <summary>
    /// Runs on the worker thread. cmdLine[0] selects the AppPaths routine, and the remaining slots
    /// must match what the calling handler packed; a wrong type at any slot throws an
    /// InvalidCastException here.
    /// </summary>
    private void ProcessWork(object sender, DoWorkEventArgs e)
    {
        object[] cmdLine = (object[])e.Argument;
        switch ((EditCommand)cmdLine[0])
        {
            case EditCommand.Compress:
                e.Result = AppPaths.CompressNc((string)cmdLine[1], worker);
                break;
            case EditCommand.Expand:
                e.Result = AppPaths.ExpandNc((string)cmdLine[1], worker);
                break;
            case EditCommand.RemoveBlock:
                e.Result = AppPaths.RemoveBlockNumbers((string)cmdLine[1], (bool)cmdLine[2], worker);
                break;
            case EditCommand.ClearAscii:
                // The routines that take errorCount by ref write straight into the form's field
                // from the worker thread. The UI reads it only after IsBusy turns false.
                e.Result = AppPaths.ClearText((string)cmdLine[1], worker, ref errorCount);
                break;
            case EditCommand.ClearInvalid:
                e.Result = AppPaths.ClearInvalid((string)cmdLine[1], worker, ref errorCount);
                break;
            case EditCommand.Capitalize:
                e.Result = AppPaths.Capitalize((string)cmdLine[1], worker);
                break;
            case EditCommand.RemoveEmpty:
                e.Result = AppPaths.RemoveEmptyLines((string)cmdLine[1], worker, ref errorCount);
                break;
            case EditCommand.DecimalPoint:
                e.Result = AppPaths.SetDecimalPoint((string)cmdLine[1], (string)cmdLine[2], worker, ref errorCount);
                break;
            case EditCommand.ShiftValues:
                // cmdLine[2] chooses the axis group: 0 XYZ, 1 JK, 2 RY, 3 MT. Any other value
                // leaves e.Result null. Slots [3] and [4] are passed as strings.
                int tmp = (int)cmdLine[2];
                if (tmp == 0)
                    e.Result = AppPaths.ShiftValuesXYZ((string)cmdLine[1], (string)cmdLine[3], (string)cmdLine[4], worker, ref errorCount);
                else if (tmp == 1)
                    e.Result = AppPaths.ShiftValuesJK((string)cmdLine[1], (string)cmdLine[3], (string)cmdLine[4], worker, ref errorCount);
                else if (tmp == 2)
                    e.Result = AppPaths.ShiftValuesRY((string)cmdLine[1], (string)cmdLine[3], (string)cmdLine[4], worker, ref errorCount);
                else if (tmp == 3)
                    e.Result = AppPaths.ShiftValuesMT((string)cmdLine[1], (string)cmdLine[3], (string)cmdLine[4], worker, ref errorCount);
                break;
            case EditCommand.Renumber:
                // Renumber needs a 12-slot array: text, three ints, two strings and five bools, in
                // that order.
                e.Result = AppPaths.Renumber((string)cmdLine[1], (int)cmdLine[2], (int)cmdLine[3], (int)cmdLine[4], (string)cmdLine[5], (string)cmdLine[6], (bool)cmdLine[7], (bool)cmdLine[8], (bool)cmdLine[9], (bool)cmdLine[10], (bool)cmdLine[11], worker);
                break;
        }
    }

    /// <summary>
    /// Runs back on the UI thread before IsBusy goes false, so the waiting loops can read processedText
    /// once the worker is done.
    /// </summary>
    private void OnWorkCompleted(object sender, RunWorkerCompletedEventArgs e)
    {
        processedText = (string)e.Result;
    }

    private void OnWorkProgress(object sender, ProgressChangedEventArgs e)
    {
        // BackgroundWorker raises ProgressChanged on the UI thread, so the busy form can be
        // updated directly.
        busyForm.SetProgress(e.ProgressPercentage);
    }

    private void OpenManual(object sender, EventArgs e)
    {
        // All three candidates read the same settings key and differ only in their default folder
        // and the file suffix. The first existing file is opened through the shell.
        string ObnetroPath = settings.ReadString("Editor", StringResources.GetResourceString(-753137595), StringResources.GetResourceString(-753119561)) + StringResources.GetResourceString(-753119517);
        string DexPath = settings.ReadString("Editor", StringResources.GetResourceString(-753137595), StringResources.GetResourceString(-753119500)) + StringResources.GetResourceString(-753119451);
        string ObnetroPath2 = settings.ReadString("Editor", StringResources.GetResourceString(-753137595), StringResources.GetResourceString(-753119416)) + StringResources.GetResourceString(-753119417);
        if (File.Exists(ObnetroPath))
        {
            Process.Start(ObnetroPath);
        }
        else if (File.Exists(DexPath))
        {
            Process.Start(DexPath);
        }
        else if (File.Exists(ObnetroPath2))
        {
            Process.Start(ObnetroPath2);
        }
        else
        {
            string NoObnetro = string.Format(language.GetText("NoObnetro"), string.Empty);
            string caption = string.Format(language.GetText("ObnetroCaption"), string.Empty);
            MessageBox.Show(NoObnetro, caption, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
    }

    private void OpenRelatedFile(object sender, EventArgs e)
    {
        string Ex = string.Empty;

        // The selected tab's path is passed as a quoted argument only when there is no active tab
        // and the selected tab is marked IsChanged; quoting keeps paths with spaces as one
        // argument.
        if (documentTabs.Tabs.Count > 0 && activeTab == null && documentTabs.SelectedTab.Tag != null)
        {
            DocumentTag Tag = (DocumentTag)documentTabs.SelectedTab.Tag;
            if (Tag.IsChanged)
            {
                Ex = "\"" + Tag.FilePath + "\"";
            }
        }

        string ff = settings.ReadString("Editor", StringResources.GetResourceString(-753137577), StringResources.GetResourceString(-753119384)) + StringResources.GetResourceString(-753119358);
        string ff64 = settings.ReadString("Editor", StringResources.GetResourceString(-753137577), StringResources.GetResourceString(-753119339)) + StringResources.GetResourceString(-753119295);
        string DEX = settings.ReadString("Editor", StringResources.GetResourceString(-753137577), StringResources.GetResourceString(-753119278)) + StringResources.GetResourceString(-753119358);
        if (File.Exists(ff))
        {
            // Only the first candidate receives the file argument; the other two are started
            // without arguments.
            Process.Start(ff, Ex);
        }
        else if (File.Exists(ff64))
        {
            Process.Start(ff64);
        }
        else if (File.Exists(DEX))
        {
            Process.Start(DEX);
        }
        else
        {
            string NoNcEdit = string.Format(language.GetText("NoNcEdit"), string.Empty);
            string caption = string.Format(language.GetText("NcEditCaption"), string.Empty);
            MessageBox.Show(NoNcEdit, caption, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
    }

    private void OnDragEnterFile(object sender, DragEventArgs e)
    {
        // Only file drops are accepted, as a copy; anything else gets None, so no drop event
        // follows.
        if (e.Data.GetDataPresent(DataFormats.FileDrop))
        {
            e.Effect = DragDropEffects.Copy;
        }
        else
        {
            e.Effect = DragDropEffects.None;
        }
    }

    private void OnDragDropFile(object sender, DragEventArgs e)
    {
        try
        {
            Array DropArray = (System.Array)e.Data.GetData(DataFormats.FileDrop);
            if (DropArray != null)
            {
                // Only the first dropped file is opened, even when several are dropped.
                string s = DropArray.GetValue(0).ToString();
                OpenWithTab(s, string.Empty, string.Empty, null, null);
                // Activate brings the window to the front after the drop, since the drop source is
                // usually another application.
                Activate();
            }
        }
        catch (Exception ex)
        {
            MessageBox.Show("An Error occured. Reason : " + ex.Message);
        }
    }

    private void OnDragOverFile(object sender, DragEventArgs e)
    {
        e.Effect = DragDropEffects.All;
    }

    /// <summary>
    /// Runs on the timer, which is stopped while it works so message boxes cannot stack up. Tabs
    /// that pass the HasUnsavedChanges check and are more than 10 minutes past ModifiedAt are offered for
    /// saving.
    /// </summary>
    private void CheckTabTimeouts(object sender, System.EventArgs e)
    {
        refreshTimer.Enabled = false;
        for (int i = documentTabs.Tabs.Count - 1; i >= 0; i--)
        {
            if (documentTabs.Tabs[i].Tag != null)
            {
                DocumentTag A = ((DocumentTag)documentTabs.Tabs[i].Tag);
                IDocumentTab B = GetDocumentFromTab(documentTabs.Tabs[i]);
                if (B != null)
                {
                    if (!B.HasUnsavedChanges())
                    {
                        // Tabs for which HasUnsavedChanges is false are skipped entirely, and their
                        // ModifiedAt is not refreshed.
                        continue;
                    }
                    if ((DateTime.Now - A.ModifiedAt).TotalMinutes > 10)
                    {
                        documentTabs.SelectedTab = documentTabs.Tabs[i];
                        string AutoSave = string.Format(language.GetText("AutoSaveTxt"), A.FilePath);
                        string AutoSaveCaption = string.Format(language.GetText("AutoSaveTurn"), string.Empty);
                        DialogResult result = MessageBox.Show(AutoSave, AutoSaveCaption, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning);
                        if (result == DialogResult.Yes)
                        {
                            SaveTab(documentTabs.Tabs[i]);
                        }
                        else
                        {
                            // No or Cancel stops the whole pass. This tab's time is reset, so it
                            // asks again in 10 minutes; the remaining tabs keep their old times
                            // until the next tick.
                            A.ModifiedAt = DateTime.Now;
                            refreshTimer.Enabled = true;
                            return;
                        }
                    }
                }

                // Tabs that reach this point (no document, or changes that are still recent or
                // were just saved) get ModifiedAt set to now, and the tag is written back to the
                // tab.
                A.ModifiedAt = DateTime.Now;
                documentTabs.Tabs[i].Tag = A;
            }
        }
        refreshTimer.Enabled = true;
    }

    private void ShowOptions(object sender, EventArgs e)
    {
        // Opens the calculator as a modeless window owned by this form.
        CalculatorForm Form1 = new CalculatorForm();
        Form1.Show(this);
    }

    private void UpdateTabMenuState(object sender, CancelEventArgs e)
    {
        int ItemsEx = 0;
        // The loop only counts the tabs, so ItemsEx equals Tabs.Count. Cut and Paste need at least
        // one tab, Copy at least two.
        for (int i = documentTabs.Tabs.Count - 1; i >= 0; i--)
        {
            ItemsEx++;
        }
        ContextCutItem.Enabled = ItemsEx > 0;
        ContextPasteItem.Enabled = ItemsEx > 0;
        ContextCopyItem.Enabled = ItemsEx > 1;
    }

    private void MoveTabToRight(object sender, EventArgs e)
    {
        // Moves the selected main-strip tab into the secondary strip. Only EditorTab5 documents
        // are moved; other types return without change.
        if (documentTabs.Tabs.Count < 2)
        {
            return;
        }

        string caption = documentTabs.SelectedTab.Text;
        IDocumentTab SwapTextEditor = activeDocument;
        IDocumentTab ThisTextEditor;

        if (activeDocument is EditorTab5)
        {
            if (secondaryTabs.Tabs.Count == 0)
            {
                // The secondary strip has zero width while empty, so the first tab moved into it
                // gives it half of the main strip's width.
                secondaryTabs.Width = documentTabs.Width / 2;
            }
            ThisTextEditor = CreateUntitledDocumentTab(caption, secondaryTabs);
        }
        else
        {
            return;
        }

        // The new tab receives the old editor's state before the old tab is closed, so the content
        // survives the close.
        ThisTextEditor.CopyStateFrom(SwapTextEditor);

        DocumentTag TagOld = (DocumentTag)documentTabs.SelectedTab.Tag;
        // A fresh tag copies every field except Document, which must point to the new editor for
        // later lookups such as GetDocumentFromTab.
        DocumentTag TagNew = new DocumentTag();
        TagNew.Description = TagOld.Description;
        TagNew.Document = ThisTextEditor;
        TagNew.FilePath = TagOld.FilePath;
        TagNew.ModifiedAt = TagOld.ModifiedAt;
        TagNew.IsChanged = TagOld.IsChanged;
        TagNew.CreatedAt = TagOld.CreatedAt;

        secondaryTabs.SelectedTab.Tag = TagNew;
        CloseTab(documentTabs.SelectedTab, true);

        documentTabs.Refresh();
        secondaryTabs.Refresh();

        // activeDocument and activeTab are reassigned by hand to the moved tab, and the new editor
        // is registered before focus and command states are refreshed.
        activeDocument = ThisTextEditor;
        activeTab = secondaryTabs.SelectedTab;

        ThisTextEditor.FocusEditor();
        RegisterDocument(ThisTextEditor);

        activeTab.AttachedControl.Focus();

        UpdateMenuState();
        RefreshCommandStates();
    }

    /// <summary>
    /// Reverse of MoveTabToRight. It accepts EditorTab5 and EditorTabPage documents, each recreated
    /// with its own factory in the main strip.
    /// </summary>
    private void MoveTabToLeft(object sender, EventArgs e)
    {
        if (secondaryTabs.Tabs.Count < 1)
        {
            return;
        }

        string caption = secondaryTabs.SelectedTab.Text;
        IDocumentTab SwapTextEditor = activeDocument;
        IDocumentTab ThisTextEditor;

        if (activeDocument is EditorTab5)
        {
            ThisTextEditor = CreateUntitledDocumentTab(caption, documentTabs);
        }
        else if (activeDocument is EditorTabPage)
        {
            ThisTextEditor = CreateUntitledAlignedTabPage(caption, documentTabs);
        }
        else
        {
            return;
        }

        ThisTextEditor.CopyStateFrom(SwapTextEditor);

        DocumentTag TagOld = (DocumentTag)secondaryTabs.SelectedTab.Tag;
        DocumentTag TagNew = new DocumentTag();
        TagNew.Description = TagOld.Description;
        TagNew.Document = ThisTextEditor;
        TagNew.FilePath = TagOld.FilePath;
        TagNew.ModifiedAt = TagOld.ModifiedAt;
        TagNew.IsChanged = TagOld.IsChanged;
        TagNew.CreatedAt = TagOld.CreatedAt;

        documentTabs.SelectedTab.Tag = TagNew;
        CloseTab(secondaryTabs.SelectedTab, true);

        secondaryTabs.Refresh();
        documentTabs.Refresh();

        activeDocument = ThisTextEditor;
        activeTab = documentTabs.SelectedTab;

        // Once the last secondary tab has moved back, the secondary strip is collapsed to zero
        // width.
        if (secondaryTabs.Tabs.Count == 0)
        {
            secondaryTabs.Width = 0;
        }

        ThisTextEditor.FocusEditor();
        RegisterDocument(ThisTextEditor);

        activeTab.AttachedControl.Focus();

        UpdateMenuState();
    }

    void OnTabChanged(object sender, DevComponents.DotNetBar.TabStripTabChangedEventArgs e)
    {
        RefreshCommandStates();
        UpdateMenuState();
    }

    /// <summary>
    /// Stops SplitTimer, runs SearchWorker with the current profile name, and pumps messages until
    /// the worker finishes.
    /// </summary>
    private void UpdateStatusIcon(object sender, EventArgs e)
    {
        SplitTimer.Enabled = false;
        SearchWorker.RunWorkerAsync(ProfileCombo.Text);
        while (SearchWorker.IsBusy)
        {
            Application.DoEvents();
        }

        if (RecentRibbonBar.Visible)
        {
            // The folder comes from an ini file whose path is built from a settings value; the
            // file number comes from fileSettings and defaults to -1.
            string folder = new cIniFile.clsIniFile(settings.ReadString("Editor", StringResources.GetResourceString(-753137625), string.Empty) + StringResources.GetResourceString(-753132034)).GetString(StringResources.GetResourceString(-753135104), StringResources.GetResourceString(-753135073), string.Empty);
            int number = fileSettings.ReadInteger("Editor", StringResources.GetResourceString(-753077671), -1);
            try
            {
                string fileName = folder + StringResources.GetResourceString(-753135031) + number.ToString() + StringResources.GetResourceString(-753135040);
                if (File.Exists(fileName))
                {
                    FileInfo info = new FileInfo(fileName);
                    // A file written within the last two minutes gets one icon, otherwise the
                    // other. For example, 90 seconds ago is 1.5 minutes, which is at most 2, so
                    // Bitmap020 is shown. Any exception leaves the icon unchanged.
                    if ((DateTime.Now - info.LastWriteTime).TotalMinutes <= 2)
                    {
                        RecentFilesMenu.Image = ImageResources.LoadBitmap020();
                    }
                    else
                    {
                        RecentFilesMenu.Image = ImageResources.LoadBitmap021();
                    }
                }
            }
            catch (Exception)
            {
            }
        }
    }
    #endregion
}
