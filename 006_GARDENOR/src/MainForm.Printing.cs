/*
 * Handles tab activation, printing of the active document, and a set of menu commands for the main
 * ribbon form. The two tab-selection handlers swap highlight colours between the main and
 * secondary tab strips and record activeTab and activeDocument, which the print, edit, split and
 * entry commands read later. Printing is driven by PrintDocumentPage, which shares the printPage,
 * printLine and printPageCount fields with PrintSqlData and PrintEditorText: a counting pass runs
 * first, then real pages are produced one per PrintPage event. The remaining handlers open
 * dialogs, send a folder as one joined file, run a background check that sets button state and a
 * timer interval, apply a background edit to the whole document, split text into blocks saved as
 * files or tabs, copy a database file, and rename or link an entry's associated files.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Windows.Forms;

using DevComponents.DotNetBar;
using GARDENOR;
using SQLDir;
using DbDir;

public sealed partial class MainForm : DevComponents.DotNetBar.Office2007RibbonForm
{
  /// <summary>
  /// The previous main-strip tab is reset to the default colour and the secondary-strip tab is
  /// painted blue, so the colours show which strip has focus. The sender must be a TabItem whose
  /// attached control has at least one child control, otherwise the cast or the Controls[0] lookup
  /// throws.
  /// </summary>
  private void OnMainTabSelected(object sender, EventArgs e)
  {
    if (documentTabs.SelectedTab != null)
      documentTabs.SelectedTab.PredefinedColor = DevComponents.DotNetBar.eTabItemColor.Default;
    if (secondaryTabs.SelectedTab != null)
      secondaryTabs.SelectedTab.PredefinedColor = DevComponents.DotNetBar.eTabItemColor.Blue;
    // The sender becomes the selected tab, so activeTab below is always the tab that raised the
    // event.
    documentTabs.SelectedTab = (DevComponents.DotNetBar.TabItem)sender;
    documentTabs.SelectedTab.AttachedControl.Controls[0].Focus();
    activeTab = documentTabs.SelectedTab;
    // A tab with no tag leaves activeDocument null, and commands such as ApplyEditorChanges then
    // return without doing anything.
    if (activeTab != null && activeTab.Tag != null)
    {
      DocumentTag t = (DocumentTag)activeTab.Tag;
      activeDocument = t.Document;
    }
    else
      activeDocument = null;

    // The menu and command refreshes run only after activeTab and activeDocument are assigned, so
    // they reflect the newly chosen tab.
    UpdateMenuState();
    RefreshCommandStates();
  }
  /// <summary>
  /// Mirrors OnMainTabSelected with the colours reversed: the main strip's tab turns blue and the
  /// secondary strip's tab returns to default, and the sender is selected in the secondary strip.
  /// </summary>
  private void OnSecondaryTabSelected(object sender, EventArgs e)
  {
    if (documentTabs.SelectedTab != null)
      documentTabs.SelectedTab.PredefinedColor = DevComponents.DotNetBar.eTabItemColor.Blue;
    if (secondaryTabs.SelectedTab != null)
      secondaryTabs.SelectedTab.PredefinedColor = DevComponents.DotNetBar.eTabItemColor.Default;
    secondaryTabs.SelectedTab = (DevComponents.DotNetBar.TabItem)sender;
    secondaryTabs.SelectedTab.AttachedControl.Controls[0].Focus();
    activeTab = secondaryTabs.SelectedTab;
    if (activeTab != null && activeTab.Tag != null)
    {
      DocumentTag t = (DocumentTag)activeTab.Tag;
      activeDocument = t.Document;
    }
    else
      activeDocument = null;
    UpdateMenuState();
    RefreshCommandStates();
  }



  // printing
  private void PrintDocumentPage(object sender, PrintPageEventArgs e)
  {
    // printPage is the printed-page counter, so zero means this is the first
    // PrintPage call of the job. The first call runs the whole layout as a mock pass to count
    // pages, then resets the counters and prints for real.
    if (printPage == 0)
    {
      // we have not printed anything yet
      // first we need to figure out how 
      // how many pages we are going to print
      e.HasMorePages = true;
      // Each mock call lays out one sheet and sets HasMorePages. The loop ends when the mock pass
      // reaches the last line, which leaves printPage equal to the page total.
      while (e.HasMorePages)
      {
        // Each mock call increments printPage and moves printLine on to the first line of the next
        // page, but draws no document text.
        PrintEditorText(e, true);
      }
      // Now print the actual text
      printPageCount = printPage;
      // For the text path this value is overwritten, because PrintEditorText starts by setting
      // HasMorePages to false and sets it back to true only when a page overflows.
      e.HasMorePages = true;
      // The page counter and the line cursor are both reset so the real pass starts again at page
      // one, line zero. printLine is the index of the next line to print.
      printPage = 0;
      printLine = 0;
      // When the active tab has a data view, this first sheet holds the data summary instead of
      // text. PrintSqlData increments printPage, so the next PrintPage event skips the counting
      // block and continues with the editor text from line zero.
      SqlDataView sdv = FindDataView(activeTab);
      if (sdv != null)
      {
        PrintSqlData(sdv, e);
        printPageCount++; // Label adds an extra page
        return;
      }
    }
    // Reached on every later event, and on the first event when there is no data view; it prints
    // the next real page starting at printLine.
    PrintEditorText(e, false);
  }

  // this is used for printing the produce column data
  private void PrintSqlData(SqlDataView sdv, PrintPageEventArgs e)
  {
    // Draws three stacked sections onto the single page of this event: field names with their
    // values, the memo lines, and the link keys. Each section has its own heading in the
    // underlined font. Rows advance by the tallest measured text of the section.
    DocumentTag ti = (DocumentTag)activeTab.Tag;
    // All five fonts share the family and size read from the same settings keys (size defaults to
    // 12); they differ only in style.
    Font f = new System.Drawing.Font(settings.ReadString(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753136726), StringResources.GetResourceString(-753103461)),
      settings.ReadInteger(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753136708), 12));
    Font f2 = new System.Drawing.Font(settings.ReadString(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753136726), StringResources.GetResourceString(-753103461)),
      settings.ReadInteger(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753136708), 12), FontStyle.Bold);
    Font f3 = new System.Drawing.Font(settings.ReadString(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753136726), StringResources.GetResourceString(-753103461)),
      settings.ReadInteger(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753136708), 12), FontStyle.Italic);
    Font f4 = new System.Drawing.Font(settings.ReadString(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753136726), StringResources.GetResourceString(-753103461)),
      settings.ReadInteger(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753136708), 12), FontStyle.Underline);
    Font f5 = new System.Drawing.Font(settings.ReadString(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753136726), StringResources.GetResourceString(-753103461)),
      settings.ReadInteger(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753136708), 12), FontStyle.Bold | FontStyle.Italic);
    StringFormat Centeredtxt = new StringFormat();
    int iLinesOnThisPage = 0;
    // The header call returns a vertical offset that is added to MarginBounds.Top for every row
    // below, so iLinesOnThisPage holds a distance from the top margin, not a line count.
    int iPageTopStartPos = AppPaths.printDefaultheader(e, ti.FilePath, 0, false);
    iLinesOnThisPage += iPageTopStartPos;

    // The widest field name sets where the value column starts, and the tallest one sets the row
    // height for this section.
    float fMaxWidthName = 0;
    float fMaxHeightName = 0;
    foreach (string s in sdv.FieldValues)
    {
      System.Drawing.SizeF sz = e.Graphics.MeasureString(s, f);
      if (sz.Width > fMaxWidthName)
        fMaxWidthName = sz.Width;
      if (sz.Height > fMaxHeightName)
        fMaxHeightName = sz.Height;
    }

    // This is a measured width, used as a gap unit: values are drawn at Left + widest name + twice
    // this width. For example, a widest name of 120 and a measured width of 30 puts values at Left
    // + 180.
    float fMaxHeightVal = e.Graphics.MeasureString(StringResources.GetResourceString(-753093541), f).Width;
    float fMaxWidthVal = e.Graphics.MeasureString(sdv.GetBasePath(), f).Width;

    e.Graphics.DrawString(StringResources.GetResourceString(-753106679), f4, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top + iLinesOnThisPage);
    iLinesOnThisPage += Convert.ToInt32(fMaxHeightName);

    int j = 0;
    // The value for each name is taken by position j from GetFieldValues(), so that list needs at
    // least as many entries as FieldValues.
    foreach (string s in sdv.FieldValues)
    {
      Convert.ToInt32(e.Graphics.MeasureString(s, f).Height);
      // The offset is advanced before drawing, so the first field sits one row below the heading.
      iLinesOnThisPage += Convert.ToInt32(fMaxHeightName);
      Centeredtxt.Alignment = StringAlignment.Near;
      e.Graphics.DrawString(s, f2, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top + iLinesOnThisPage);
      e.Graphics.DrawString(sdv.GetFieldValues()[j], f, System.Drawing.Brushes.Black, e.MarginBounds.Left + fMaxWidthName + fMaxHeightVal * 2, e.MarginBounds.Top + iLinesOnThisPage);
      j++;
    }
    // Leaves a two-row gap before the memo heading.
    iLinesOnThisPage += Convert.ToInt32(fMaxHeightName * 2);

    e.Graphics.DrawString(StringResources.GetResourceString(-753120222), f4, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top + iLinesOnThisPage);
    // The height is reset so memo rows use the tallest memo line, not the field rows' height.
    fMaxHeightName = 0;
    foreach (string s in sdv.GetMemoLines())
    {
      System.Drawing.SizeF sz = e.Graphics.MeasureString(s, f);
      if (sz.Width > fMaxWidthName)
        fMaxWidthName = sz.Width;
      if (sz.Height > fMaxHeightName)
        fMaxHeightName = sz.Height;
    }
    // Memo lines are drawn bold, one per row, in the order GetMemoLines returns them.
    foreach (string s in sdv.GetMemoLines())
    {
      iLinesOnThisPage += Convert.ToInt32(fMaxHeightName);
      e.Graphics.DrawString(s, f2, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top + iLinesOnThisPage);
    }

    iLinesOnThisPage += Convert.ToInt32(fMaxHeightName * 2);
    e.Graphics.DrawString(StringResources.GetResourceString(-753126012), f4, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top + iLinesOnThisPage);
    fMaxHeightName = 0;
    // Same measure-then-draw pattern for the link keys, with the row height taken from the keys
    // themselves.
    foreach (string s in sdv.GetLinkKeys())
    {
      System.Drawing.SizeF sz = e.Graphics.MeasureString(s, f);
      if (sz.Width > fMaxWidthName)
        fMaxWidthName = sz.Width;
      if (sz.Height > fMaxHeightName)
        fMaxHeightName = sz.Height;
    }

    foreach (string s in sdv.GetLinkKeys())
    {
      // Three substitutions are applied in sequence before each key is drawn. Each one sees the
      // output of the one before it, so changing their order can change the printed text.
      string sLine = s.Replace(StringResources.GetResourceString(-753120201), StringResources.GetResourceString(-753126007));
      sLine = sLine.Replace(StringResources.GetResourceString(-753120189), StringResources.GetResourceString(-753126012));
      sLine = sLine.Replace(StringResources.GetResourceString(-753120161), StringResources.GetResourceString(-753120145));

      iLinesOnThisPage += Convert.ToInt32(fMaxHeightName);
      e.Graphics.DrawString(sLine, f, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top + iLinesOnThisPage);
    }
    // The footer gets the current page number and the total from the counting pass, which
    // PrintDocumentPage has already raised by one for this extra sheet.
    AppPaths.printDefaultFooter(e, printPage, printPageCount, true);
    printPage++;

    // Asks the print system for another page, which PrintDocumentPage routes to the editor text
    // because printPage is now non-zero.
    e.HasMorePages = true;

  }

  // this is the standard print method for printing text
  private void PrintEditorText(PrintPageEventArgs e, bool MockPrint)
  {
    // Lays out one sheet of editor text starting at printLine. The sheet can hold several
    // side-by-side columns, with the count read from settings. When the vertical space of the last
    // column runs out, printLine is set to the overflowing line and HasMorePages is set. With
    // MockPrint set, the same measuring and counter updates run but the text is not drawn, so the
    // counting pass and the real pass break pages at the same lines.
    DocumentTag ti = (DocumentTag)activeTab.Tag;
    Font f = new System.Drawing.Font(settings.ReadString(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753136726), StringResources.GetResourceString(-753103461)),
      settings.ReadInteger(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753136708), 12));
    Font f2 = new System.Drawing.Font(settings.ReadString(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753136726), StringResources.GetResourceString(-753103461)),
      settings.ReadInteger(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753136708), 12), FontStyle.Bold);
    Font f3 = new System.Drawing.Font(settings.ReadString(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753136726), StringResources.GetResourceString(-753103461)),
      settings.ReadInteger(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753136708), 12), FontStyle.Italic);
    Font f4 = new System.Drawing.Font(settings.ReadString(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753136726), StringResources.GetResourceString(-753103461)),
      settings.ReadInteger(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753136708), 12), FontStyle.Bold | FontStyle.Italic);
    // These two flags choose the font for the part of a line from the first ExtraFormatStr onward;
    // the part before it always uses the regular font.
    Boolean bBold = settings.ReadBool(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753136702), false);
    Boolean bItalic = settings.ReadBool(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753136681), false);
    // The marker text comes from fileSettings, unlike the fonts and flags, which come from
    // settings.
    string ExtraFormatStr = fileSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753074235), StringResources.GetResourceString(-753104684));
    StringFormat Centeredtxt = new StringFormat();

    // Incremented before anything is drawn, so the first page is numbered 1 in the header and
    // footer.
    printPage++;
    int iLinesOnThisPage = 0;

    int iPageTopStartPos = AppPaths.printDefaultheader(e, ti.FilePath, 0, MockPrint);
    iLinesOnThisPage += iPageTopStartPos;

    // The footer call's return value is used as the space kept free at the bottom of the page.
    int iPageBottomStartPos = AppPaths.printDefaultFooter(e, printPage, printPageCount, true);

    System.Drawing.RectangleF rcPageAvail = new RectangleF(e.MarginBounds.Left, e.MarginBounds.Top + iLinesOnThisPage,
      e.MarginBounds.Width, e.MarginBounds.Height - iLinesOnThisPage - iPageBottomStartPos);

    SizeF sMaxSize = new SizeF(e.MarginBounds.Width, e.MarginBounds.Height - f.GetHeight(e.Graphics) - iLinesOnThisPage - iPageBottomStartPos);

    // Stays false when the loop reaches the end without overflowing. That ends the mock loop in
    // PrintDocumentPage and, on the real pass, ends the print job.
    e.HasMorePages = false;
    // Text is split on '\n' only, so any '\r' stays at the end of its line and is measured and
    // drawn with it.
    string[] lines = activeDocument.GetText().Split('\n');

    // Counts the columns used on this sheet, starting at 1; the setting read next is the column
    // limit (default 1).
    int iCurrentLine = 1;
    int iLinesPerPage = settings.ReadInteger(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753137511), 1);
    int iHorizOffset = 0;

    // The part after the last '\n' is skipped only when it is empty, which is the case for text
    // that ends with a newline.
    for (int count = printLine; count < lines.Length - (lines[lines.Length - 1].Length == 0 ? 1 : 0); count++)
    {
      // The line's height is added before the overflow test, so the line that crosses the limit is
      // the one that triggers the column or page break.
      int i = Convert.ToInt32(e.Graphics.MeasureString(lines[count], f).Height);
      iLinesOnThisPage += i;
      // The limit is the bottom margin minus twice the footer reserve. For example, with Bottom
      // 1000 and a reserve of 40, a line overflows once Top plus the offset passes 920.
      if (e.MarginBounds.Top + iLinesOnThisPage > e.MarginBounds.Bottom - iPageBottomStartPos * 2)
      {
        // On the last column the overflowing line is not drawn here; printLine points at it, so it
        // becomes the first line of the next sheet.
        if (iCurrentLine == iLinesPerPage)
        {
          printLine = count;
          e.HasMorePages = true;
          break; // page is printed here
        }
        else
        {
          // Starts the next column: the offset restarts at the header height plus this line, and x
          // moves right by the margin width divided by the column count. For example, margins at
          // 100 and 750 with 2 columns give a shift of 325. The overflowing line is then drawn at
          // the top of the new column.
          iCurrentLine++;
          iLinesOnThisPage = iPageTopStartPos;
          iLinesOnThisPage += i;
          iHorizOffset += (e.PageBounds.Width - e.MarginBounds.Left - (e.PageBounds.Width - e.MarginBounds.Right)) / iLinesPerPage;

          // In the mock pass only the counters and offsets change; nothing of the line is drawn.
          if (!MockPrint)
            if (lines[count].IndexOf(ExtraFormatStr) != -1)
            {
              // The line is split at the first occurrence of the marker: the prefix is drawn in
              // the regular font, and the remainder, marker included, is drawn directly after the
              // prefix's measured width.
              String s = lines[count].Substring(0, lines[count].IndexOf(ExtraFormatStr));
              String sr = lines[count].Substring(lines[count].IndexOf(ExtraFormatStr));

              float fsize = e.Graphics.MeasureString(s, f).Width;

              Font f_a = f;
              // Both flags give the bold-italic font, bold alone gives f2, italic alone gives f3,
              // and neither keeps the regular font.
              if (bBold && bItalic)
                f_a = f4;
              else
              {
                if (bBold)
                  f_a = f2;
                else
                  if (bItalic)
                    f_a = f3;
              }
              e.Graphics.DrawString(s, f, Brushes.Black, e.MarginBounds.Left + iHorizOffset, e.MarginBounds.Top + iLinesOnThisPage);
              e.Graphics.DrawString(sr, f_a, Brushes.Black, e.MarginBounds.Left + iHorizOffset + fsize, e.MarginBounds.Top + iLinesOnThisPage);
            }
            else
              e.Graphics.DrawString(lines[count], f, Brushes.Black, e.MarginBounds.Left + iHorizOffset, e.MarginBounds.Top + iLinesOnThisPage);
        }
      }
      else
      {
        // A line that fits is drawn at the current offset, using the same marker split as the
        // column-change branch.
        if (!MockPrint)
          if (lines[count].IndexOf(ExtraFormatStr) != -1)
          {
            String s = lines[count].Substring(0, lines[count].IndexOf(ExtraFormatStr));
            String sr = lines[count].Substring(lines[count].IndexOf(ExtraFormatStr));
            float fsize = e.Graphics.MeasureString(s, f).Width;

            Font f_a = f;
            if (bBold && bItalic)
              f_a = f4;
            else
            {
              if (bBold)
                f_a = f2;
              else
                if (bItalic)
                  f_a = f3;
            }
            e.Graphics.DrawString(s, f, Brushes.Black, e.MarginBounds.Left + iHorizOffset, e.MarginBounds.Top + iLinesOnThisPage);
            e.Graphics.DrawString(sr, f_a, Brushes.Black, e.MarginBounds.Left + iHorizOffset + fsize, e.MarginBounds.Top + iLinesOnThisPage);
          }
          else
            e.Graphics.DrawString(lines[count], f, Brushes.Black, e.MarginBounds.Left + iHorizOffset, e.MarginBounds.Top + iLinesOnThisPage);
      }
    }
    // This draws the footer for the real pass, with page N of printPageCount.
    AppPaths.printDefaultFooter(e, printPage, printPageCount, MockPrint);
    return;
  }

  /// <summary>
  /// Opens the directory dialog in Normal mode, modal to this form.
  /// </summary>
  private void OpenDbDirDialog(object sender, EventArgs e)
  {
    if (activeTab != null)
    {
      DocumentTag t = (DocumentTag)activeTab.Tag;
      if (t.IsChanged)
      {
        String Name = t.FilePath;
      }
    }
    frmDBDIR f = new frmDBDIR
    { Mode = frmDBDIR.Modes.Normal };
    f.ShowDialog(this);
  }
  private void SendFolderAsOneFile(object sender, EventArgs e)
  {
    // The stored folder is both the starting selection and the root of the picker, so the user can
    // only choose it or a folder below it.
    String sFilenm = fileSettings.ReadString(StringResources.GetResourceString(-753104426), StringResources.GetResourceString(-753088280), StringResources.GetResourceString(-753105287));
    FolderPickerDialog cl = new FolderPickerDialog();

    cl.SetSelectedPath(sFilenm);
    cl.SetRootPath(sFilenm);
    cl.SetTitle(StringResources.GetResourceString(-753120129));
    cl.SetPrompt(StringResources.GetResourceString(-753120099));

    if (cl.ShowDialog(this) == DialogResult.OK)
    {
      // A selection with the same length as the root is treated as the root itself and rejected.
      // For example, root C:\Data and selection C:\Data both have length 7.
      if (cl.GetSelectedPath().Length == sFilenm.Length)
      {
        MessageBox.Show(StringResources.GetResourceString(-753120042), StringResources.GetResourceString(-753119941), MessageBoxButtons.OK, MessageBoxIcon.Error);
        return;
      }

      // Path.GetTempFileName creates an empty file on disk, which JoinFolderFiles then uses as the
      // target for the joined folder contents.
      String sTmpFile = Path.GetTempFileName();
      AppPaths.JoinFolderFiles(sTmpFile, String.Empty, cl.GetSelectedPath());
      if (File.Exists(sTmpFile))
      {
        // The sent file is named after the selected folder's own name plus a fixed suffix, while
        // its content comes from the temporary file.
        SendFile(fileSettings, Path.GetFileName(cl.GetSelectedPath()) + StringResources.GetResourceString(-753119935), sTmpFile);
      }
    }
  }
  /// <summary>
  /// BackgroundWorker DoWork handler. The argument must be a string, and the bool result is passed
  /// on to OnImportCompleted on the UI thread.
  /// </summary>
  private void RunImportWork(object sender, DoWorkEventArgs e)
  {
    string url = (string)e.Argument;
    e.Result = FileBrowserForm3.HasEntries(url);
  }
  private void OnImportCompleted(object sender, RunWorkerCompletedEventArgs e)
  {
    // Reading e.Result throws if DoWork raised an exception, because RunWorkerCompletedEventArgs
    // rethrows the stored error.
    if ((bool)e.Result)
    {
      BuyButton.Checked = true;
      HelpTab.FontBold = true;
      // Only when the check succeeds and this setting is on does the settings dialog open and the
      // interval become 30 seconds; otherwise a successful check leaves the interval unchanged.
      if (settings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137483), false))
      {
        ShowSettingsDialog(sender, null);
        SplitTimer.Interval = 30000;
      }
    }
    else
    {
      BuyButton.Checked = false;
      HelpTab.FontBold = false;
      SplitTimer.Interval = 10000;
    }
    // The timer is enabled on both outcomes, with whichever interval was set last.
    SplitTimer.Enabled = true;
  }
  private void ShowImportDialog(object sender, EventArgs e)
  {
    // Shows the file browser modally; ShowSettingsDialog opens the same form.
    FileBrowserForm3 f = new FileBrowserForm3();
    f.ShowDialog(this);
  }
  private void ApplyEditorChanges(object sender, EventArgs e)
  {
    // Needs both an active document and an active tab; otherwise the command does nothing.
    if (activeDocument == null || activeTab == null)
      return;

    OptionsDialog3 dlg = new OptionsDialog3();
    if (dlg.ShowDialog(this) == DialogResult.OK)
    {
      string sText = activeDocument.GetText();
      // errorCount is reset before the worker starts, so the messages below report only this run's
      // errors.
      errorCount = 0;
      BeginProcessing(this);
      // The worker receives a five-element array: the command, the full text, the selected option
      // index, and the two values from the dialog.
      object[] args = new object[5];
      args[0] = EditCommand.ShiftValues;
      args[1] = sText;
      args[2] = dlg.GetSelectedOptionIndex();
      args[3] = dlg.GetPrimaryValue();
      args[4] = dlg.GetSecondaryValue();
      worker.RunWorkerAsync(args);
      // Pumps window messages until the worker is done. The method blocks here while the UI still
      // repaints, and processedText is read only after the worker is no longer busy.
      while (worker.IsBusy)
      {
        Application.DoEvents();
      }

      // With no editor the text is set directly. An EditorTab5 has its whole document replaced
      // inside one undo group, so a single undo restores the original text. Any other tab also
      // uses SetText.
      if (activeDocument.GetEditor() == null)
      {
        activeDocument.SetText(processedText);
      }
      else if (activeDocument is EditorTab5)
      {
        activeDocument.GetEditor().ActiveTextAreaControl.Document.UndoStack.StartUndoGroup();
        // The length comes from the current text, so the removal clears the whole document before
        // the insert.
        activeDocument.GetEditor().ActiveTextAreaControl.Document.Remove(0, activeDocument.GetText().Length);
        activeDocument.GetEditor().ActiveTextAreaControl.Document.Insert(0, processedText);
        activeDocument.GetEditor().ActiveTextAreaControl.Document.UndoStack.EndUndoGroup();
      }
      else
      {
        activeDocument.SetText(processedText);
      }
      // EndProcessing runs after the new text is in place and before either message box.
      EndProcessing();

      // A non-zero error count shows the error message with the count and returns, so the
      // completion message appears only when there were no errors.
      if (errorCount > 0)
      {
        string sErrorText = string.Format(language.GetText(StringResources.GetResourceString(-753117122)), errorCount.ToString());
        string sErrorCaption = string.Format(language.GetText(StringResources.GetResourceString(-753117038)), string.Empty);
        MessageBox.Show(sErrorText, sErrorCaption, MessageBoxButtons.OK, MessageBoxIcon.Information);
        return;
      }
      string sDoneText = string.Format(language.GetText(StringResources.GetResourceString(-753117085)), errorCount.ToString());
      string sDoneCaption = string.Format(language.GetText(StringResources.GetResourceString(-753117038)), string.Empty);
      MessageBox.Show(sDoneText, sDoneCaption, MessageBoxButtons.OK, MessageBoxIcon.Information);
    }
  }
  private void SplitTextIntoFiles(object sender, EventArgs e)
  {
    ProfileEditorForm dlg = new ProfileEditorForm();
    // The profile editor's settings path is the profile directory plus the profile chosen in the
    // combo box plus a fixed suffix.
    dlg.SettingsPath = AppPaths.GetProfileDirectory() + ProfileCombo.Text + StringResources.GetResourceString(-753103138);
    if (dlg.ShowDialog() == DialogResult.OK)
    {
      SplashForm progress = new SplashForm();
      progress.Show();
      try
      {
        string sText = activeDocument.GetText();
        // Before scanning, the dialog's first text and a fixed string are removed from the
        // document; a second fixed string is removed only when the auto-check option is set.
        sText = AppPaths.ReplaceText(sText, dlg.GetFirstText(), string.Empty);
        if (dlg.IsAutoCheckChecked())
        {
          sText = AppPaths.ReplaceText(sText, StringResources.GetResourceString(-753119910), string.Empty);
        }
        sText = AppPaths.ReplaceText(sText, StringResources.GetResourceString(-753119800), string.Empty);

        // Line-by-line state machine. bInBlock marks an open block, bCollecting decides whether
        // the current line is appended to sBlockText, and sBlockName holds the name taken from the
        // block's start line.
        bool bInBlock = false;
        bool bCollecting = false;
        bool bIsStart;
        bool bIsEnd = false;
        string sBlockName = string.Empty;
        string sBlockText = string.Empty;
        int iFileCount = 0;
        int iStartPos = 0;
        string[] lines = sText.Split('\n');
        string[] startTokens = dlg.GetFifthText().Split(',');
        string[] endTokens = dlg.GetSixthText().Split(',');
        string sStopChars = AppPaths.StandardizeString(dlg.GetSeventhText());
        string sRemoveText = dlg.GetEighthText();

        foreach (string sRawLine in lines)
        {
          string sLine = sRawLine;
          bIsStart = false;
          foreach (string sToken in startTokens)
          {
            // A token counts as a block start only if it appears before the first '(' on the line,
            // or if the line has no '(' at all.
            int iTokenPos = sLine.IndexOf(sToken);
            int iBracketPos = sLine.IndexOf('(');
            if (iTokenPos != -1)
            {
              if (iBracketPos >= 0)
                bIsStart = iTokenPos < iBracketPos;
              else
                bIsStart = true;
            }
            if (bIsStart)
            {
              // The progress bar moves by one for each start line found and wraps back to zero
              // after 99.
              if (progress.GetProgress() > 99)
                progress.SetProgress(0);
              progress.SetProgress(progress.GetProgress() + 1);
              // The line is cut so it begins at the token, which makes the IndexOf below find it
              // at position zero.
              sLine = sLine.Substring(iTokenPos);
              iStartPos = sLine.IndexOf(sToken);
              break;
            }
          }
          if (!bIsStart)
            iStartPos = 0;

          foreach (string sToken in endTokens)
          {
            // A line shorter than the token cannot match. A line exactly as long as the token
            // matches when it equals the token.
            if (sLine.Length >= sToken.Length)
            {
              bIsEnd = sLine.Substring(0, sToken.Length) == sToken;
              if (bIsEnd)
                break;
            }
            else
              bIsEnd = false;
          }

          // Outside a block, only a start line matters; lines before the first start are not
          // collected.
          if (!bInBlock)
          {
            if (bIsStart)
            {
              sBlockText = string.Empty;
              // The name is read from the character after iStartPos up to the first stop
              // character, then the remove text is stripped from it. For example, token "#", stop
              // character ";" and line "  #Alpha;x" give "#Alpha;x", rest "Alpha;x" and name
              // "Alpha".
              string sRest = sLine.Substring(iStartPos + 1);
              bCollecting = true;
              bInBlock = true;
              string sName = string.Empty;
              foreach (char c in sRest)
              {
                if (sStopChars.IndexOf(c) >= 0)
                  break;
                sName += c.ToString();
              }
              sBlockName = AppPaths.ReplaceText(sName, sRemoveText, string.Empty);
            }
          }
          else
          {
            // An end line closes the block only when it is not also a start line; the end line
            // itself is appended before the block is written. A line that is both end and start
            // takes the start path below.
            if (bIsEnd && !bIsStart)
            {
              sBlockText = sBlockText + sLine + StringResources.GetResourceString(-753094808);
              if (dlg.IsPathOptionChecked())
              {
                // The block is written with the dialog's third text before it and the fourth text
                // after it. File.WriteAllText overwrites an existing file, so two blocks with the
                // same name leave only the later one.
                File.WriteAllText(AppPaths.AddTrailingSeparator(dlg.GetPathText()) + sBlockName + fileSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103125), StringResources.GetResourceString(-753103091)),
                  AppPaths.StandardizeString(dlg.GetThirdText()) + sBlockText + AppPaths.StandardizeString(dlg.GetFourthText()));
              }
              else
              {
                // Otherwise the block opens as a new tab marked as changed, with the block name as
                // its path, the current profile as its description and a zero creation time.
                EditorTab5 tab = CreateDocumentTab(sBlockName, AppPaths.StandardizeString(dlg.GetThirdText()) + sBlockText + AppPaths.StandardizeString(dlg.GetFourthText()), documentTabs);
                tab.SetUnsavedChanges(true);
                DocumentTag tag = (DocumentTag)GetTabItem(tab).Tag;
                tag.IsChanged = true;
                tag.FilePath = sBlockName;
                tag.Description = ProfileCombo.Text;
                tag.CreatedAt = new DateTime(0);
                GetTabItem(tab).Tag = tag;
              }
              iFileCount++;
              sBlockText = string.Empty;
              sBlockName = string.Empty;
              // Clearing bCollecting stops the end line from being appended a second time at the
              // bottom of the loop.
              bCollecting = false;
              bInBlock = false;
            }
            if (bIsStart)
            {
              // A start inside an open block saves the current block first and then opens the next
              // one, which takes its name from the new start line.
              if (dlg.IsPathOptionChecked())
              {
                File.WriteAllText(AppPaths.AddTrailingSeparator(dlg.GetPathText()) + sBlockName + fileSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103125), StringResources.GetResourceString(-753103091)),
                  AppPaths.StandardizeString(dlg.GetThirdText()) + sBlockText + AppPaths.StandardizeString(dlg.GetFourthText()));
              }
              else
              {
                EditorTab5 tab = CreateDocumentTab(sBlockName, AppPaths.StandardizeString(dlg.GetThirdText()) + sBlockText + AppPaths.StandardizeString(dlg.GetFourthText()), documentTabs);
                tab.SetUnsavedChanges(true);
                DocumentTag tag = (DocumentTag)GetTabItem(tab).Tag;
                tag.IsChanged = true;
                tag.FilePath = sBlockName;
                tag.Description = ProfileCombo.Text;
                tag.CreatedAt = new DateTime(0);
                GetTabItem(tab).Tag = tag;
              }
              iFileCount++;
              sBlockText = string.Empty;
              string sRest = sLine.Substring(iStartPos + 1);
              string sName = string.Empty;
              foreach (char c in sRest)
              {
                if (sStopChars.IndexOf(c) >= 0)
                  break;
                sName += c.ToString();
              }
              sBlockName = AppPaths.ReplaceText(sName, sRemoveText, string.Empty);
              bCollecting = true;
            }
          }
          if (bCollecting)
          {
            // Runs after the start handling, so a start line is always the first line of its own
            // block.
            sBlockText = sBlockText + sLine + StringResources.GetResourceString(-753094808);
          }
        }

        // A block still open when the text ends is saved the same way, without needing an end
        // line.
        if (bInBlock)
        {
          if (dlg.IsPathOptionChecked())
          {
            File.WriteAllText(AppPaths.AddTrailingSeparator(dlg.GetPathText()) + sBlockName + fileSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103125), StringResources.GetResourceString(-753103091)),
              AppPaths.StandardizeString(dlg.GetThirdText()) + sBlockText + AppPaths.StandardizeString(dlg.GetFourthText()));
          }
          else
          {
            EditorTab5 tab = CreateDocumentTab(sBlockName, AppPaths.StandardizeString(dlg.GetThirdText()) + sBlockText + AppPaths.StandardizeString(dlg.GetFourthText()), documentTabs);
            tab.SetUnsavedChanges(true);
            DocumentTag tag = (DocumentTag)GetTabItem(tab).Tag;
            tag.IsChanged = true;
            tag.FilePath = sBlockName;
            tag.Description = ProfileCombo.Text;
            tag.CreatedAt = new DateTime(0);
            GetTabItem(tab).Tag = tag;
          }
        }
        progress.Close();
        MessageBox.Show(iFileCount.ToString() + StringResources.GetResourceString(-753119803), StringResources.GetResourceString(-753087013), MessageBoxButtons.OK, MessageBoxIcon.Information);
      }
      catch (Exception ex)
      {
        // On any exception the progress form closes and the message is shown; files and tabs
        // already created stay in place.
        progress.Close();
        MessageBox.Show(StringResources.GetResourceString(-753119761) + ex.Message, StringResources.GetResourceString(-753087013), MessageBoxButtons.OK, MessageBoxIcon.Error);
      }
    }
  }
  private void CopyDatabaseFile(object sender, EventArgs e)
  {
    OpenFileDialog dlg = new OpenFileDialog();
    dlg.FileName = StringResources.GetResourceString(-753119749);
    // FileDialog.Filter throws ArgumentException on a malformed filter string; the dialog then
    // opens without a filter.
    try
    {
      dlg.Filter = StringResources.GetResourceString(-753122807);
    }
    catch (ArgumentException)
    {
    }
    if (dlg.ShowDialog() == DialogResult.OK)
    {
      string sTarget = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + StringResources.GetResourceString(-753122799);
      string sCaption;
      bool bFailed = false;
      try
      {
        // File.Copy without the overwrite flag throws when the target already exists, so an
        // existing copy leads to the warning, not a replacement.
        File.Copy(dlg.FileName, sTarget);
      }
      catch (Exception)
      {
        string sErrorText = string.Format(language.GetText(StringResources.GetResourceString(-753122767)), string.Empty);
        sCaption = string.Format(language.GetText(StringResources.GetResourceString(-753082888)), string.Empty);
        MessageBox.Show(sErrorText, sCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning);
        bFailed = true;
      }
      // The success message appears only when the copy did not throw.
      if (!bFailed)
      {
        string sDoneText = string.Format(language.GetText(StringResources.GetResourceString(-753136278)), string.Empty);
        sCaption = string.Format(language.GetText(StringResources.GetResourceString(-753122706)), string.Empty);
        MessageBox.Show(sDoneText, sCaption, MessageBoxButtons.OK, MessageBoxIcon.Information);
      }
    }
  }
  private void ShowSettingsDialog(object sender, EventArgs e)
  {
    // Opens the same browser form as ShowImportDialog; OnImportCompleted calls it with null event
    // arguments.
    FileBrowserForm3 f = new FileBrowserForm3();
    f.ShowDialog(this);
  }
  private void OpenNewEditor(object sender, EventArgs e)
  {
    // The new editor tab is opened into the main tab strip with the shared context menu, the
    // current profile name and the settings.
    IDocumentTab editor = new EditorTab5();
    editor.Open(StringResources.GetResourceString(-753122697), StringResources.GetResourceString(-753122688), documentTabs, tabContextMenu, ProfileCombo.Text, settings);
  }
  private void OpenTextTab(object sender, EventArgs e)
  {
    // The untitled tab is created with a localized title and marked as having no unsaved changes.
    CreateUntitledDocumentTab(language.GetText(StringResources.GetResourceString(-753103069)), documentTabs).SetUnsavedChanges(false);
  }
  private void EditEntry(object sender, EventArgs e)
  {
    if (activeTab != null)
    {
      DocumentTag t = (DocumentTag)activeTab.Tag;
      // An entry with no description first asks for a profile name; cancelling ends the command
      // before the mode is read.
      if (t.Description == string.Empty)
      {
        NamedItemDialog dlg = new NamedItemDialog(NamedItemDialog.DocumentKind.Profile, string.Empty, false);
        if (dlg.ShowDialog() == DialogResult.OK)
        {
          t.Description = dlg.GetEnteredText();
          activeTab.Tag = t;
        }
        else
          return;
      }

      // The stored mode (default 1) picks the action: 3 opens the SQL directory editor, 2 edits
      // through the database directory dialog, and any other value does nothing more.
      int iMode = settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753093144), 1);
      if (iMode == 3)
      {
        new frmSQLDIR().EditFields(t.FilePath, t.Description, string.Empty, false);
        return;
      }
      if (iMode == 2)
      {
        // A null result means the edit was not applied, and the tag and associated files are left
        // as they were.
        string sNewPath = new frmDBDIR().EditFields(t.FilePath, false);
        if (sNewPath != null)
        {
          string sProfileFile = t.Description + StringResources.GetResourceString(-753103138);
          // The associated files are looked up with the old path before t.FilePath is replaced;
          // looking them up after the update would search under the new path.
          string[] assocFiles = frmDBDIR.FindAssocFiles(t.FilePath, sProfileFile);
          string sNewName = DbDir.clsFunctions.GDBDIRNametoName(Path.GetFileName(sNewPath));
          t.FilePath = sNewPath;
          activeTab.Tag = t;
          if (assocFiles.Length != 0)
          {
            // Only Yes renames the files; No and Cancel both leave them under their old names.
            if (MessageBox.Show(StringResources.GetResourceString(-753122671) + assocFiles.Length.ToString() + StringResources.GetResourceString(-753122656), StringResources.GetResourceString(-753122601), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question) == DialogResult.Yes)
            {
              foreach (string sFile in assocFiles)
              {
                // Each target name is built from the file's own directory, the new name, a data
                // string from the new path and the file's own extension.
                string sTarget = Path.GetDirectoryName(sFile) + StringResources.GetResourceString(-753104483) + sNewName + StringResources.GetResourceString(-753122561) +
                  DbDir.clsFunctions.GDBDIRExtractDataString(sNewPath) + StringResources.GetResourceString(-753129706) + DbDir.clsFunctions.GDBDIRGetExtension(sFile);
                DateTime CreationTime = DbDir.clsFunctions.ExtractDBDIRDate(sFile);
                // A zero DateTime means no date was found in the old name, so the target keeps the
                // name built above.
                if (CreationTime != new DateTime(0))
                {
                  sTarget = DbDir.clsFunctions.UpdateDBDIRDate(sTarget, CreationTime);
                }
                bool bMove = true;
                // Retry checks again, Abort skips this file, and Ignore attempts the move while
                // the file is still reported in use.
                while (DbDir.clsFunctions.FileInUse(sFile))
                {
                  DialogResult answer = MessageBox.Show(string.Format(StringResources.GetResourceString(-753122570), sFile), StringResources.GetResourceString(-753122490), MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Warning);
                  if (answer == DialogResult.Abort)
                  {
                    bMove = false;
                    break;
                  }
                  if (answer == DialogResult.Ignore)
                    break;
                }
                try
                {
                  if (bMove)
                    File.Move(sFile, sTarget);
                }
                catch (Exception)
                {
                  // A failed move shows an error for that file and the loop moves on to the next
                  // one.
                  MessageBox.Show(string.Format(StringResources.GetResourceString(-753122456), sFile), StringResources.GetResourceString(-753136582), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
              }
            }
          }
        }
      }
    }
  }
  private void LinkEntryFile(object sender, EventArgs e)
  {
    if (activeTab != null)
    {
      DocumentTag t = (DocumentTag)activeTab.Tag;
      // Uses the same description prompt as EditEntry, and cancelling ends the command.
      if (t.Description == string.Empty)
      {
        NamedItemDialog dlg = new NamedItemDialog(NamedItemDialog.DocumentKind.Profile, string.Empty, false);
        if (dlg.ShowDialog() == DialogResult.OK)
        {
          t.Description = dlg.GetEnteredText();
          activeTab.Tag = t;
        }
        else
          return;
      }

      int iMode = settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753093144), 1);
      // Linking happens only in mode 2; other modes do nothing after the prompt.
      if (iMode == 2)
      {
        // LinkFile's result chooses between the success message and the error message, both naming
        // the entry's path.
        if (new frmDBDIR().LinkFile(t.FilePath, t.Description))
        {
          MessageBox.Show(StringResources.GetResourceString(-753122418) + t.FilePath, StringResources.GetResourceString(-753122396), MessageBoxButtons.OK, MessageBoxIcon.Information);
          return;
        }
        MessageBox.Show(StringResources.GetResourceString(-753122384) + t.FilePath + StringResources.GetResourceString(-753122349), StringResources.GetResourceString(-753122396), MessageBoxButtons.OK, MessageBoxIcon.Error);
      }
    }
  }
}
