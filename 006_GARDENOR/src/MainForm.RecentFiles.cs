/*
 * Keeps a list of recent documents in the ribbon and fills a folder-based gallery. Each recent
 * entry is shown twice, once under PasteButton and once under StyleGallery, and both items share
 * one DocumentTag. AddRecentEntry and AddOrReplaceFileItem remove any matching pair and insert a
 * new pair at the top. SaveRecentEntries writes the StyleGallery list to numbered settings keys,
 * and LoadRecentEntries reads keys 9 down to 0 back in, so entry 0 ends up first again. A click on
 * either item goes to OpenRecentEntry, which uses the DEEPCOUNT setting to pick an open path.
 * RebuildGallery fills BookmarkContainer from subfolders of a gallery root and uses
 * FindPreviewImage to pick each file's icon.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using DevComponents.DotNetBar;

public sealed partial class MainForm : DevComponents.DotNetBar.Office2007RibbonForm
{

    /// <summary>
    /// Finds an ini section from the clicked button's Tag. For one special tag value, it instead
    /// reads the section name from the VIEWS entry keyed by fileSettings' CURRENT index. It then
    /// reads a number and a string from that section, plus a string from a fixed section, and shows
    /// LogViewerForm modally only if that last string is non-empty. Otherwise it shows a warning.
    /// </summary>
    private void OpenSelectedItem(object sender, EventArgs E)
    {
        cIniFile.clsIniFile inf = new cIniFile.clsIniFile(settings.ReadString("APPLICATION", "ROOT", StringResources.GetResourceString(-753116519)) + StringResources.GetResourceString(-753132034));
        ButtonItem bi = (ButtonItem)sender;
        // CURRENT defaults to -1, so without it the VIEWS lookup below uses the key "-1".
        int c = fileSettings.ReadInteger("APPLICATION", "CURRENT", -1);
        string rootSection = bi.Tag.ToString();
        if (rootSection == StringResources.GetResourceString(-753116532))
        {
            rootSection = inf.GetString("VIEWS", c.ToString(), string.Empty);
        }

        // Defaults to 0 when the key is absent from the resolved section.
        int iDb = inf.GetInteger(rootSection, StringResources.GetResourceString(-753074553), 0);
        string s1 = inf.GetString(rootSection, StringResources.GetResourceString(-753090029), string.Empty);
        string s = inf.GetString(StringResources.GetResourceString(-753135104), StringResources.GetResourceString(-753135073), string.Empty);
        // Falls back to a second key in the same section. If both keys are empty, the warning
        // branch below runs.
        if (string.IsNullOrEmpty(s))
        {
            s = inf.GetString(StringResources.GetResourceString(-753135104), StringResources.GetResourceString(-753135068), string.Empty);
        }
        if (!string.IsNullOrEmpty(s))
        {
            LogViewerForm f = new LogViewerForm(iDb, s1, s);
            f.ShowDialog();
        }
        else
        {
            string t1 = string.Format(language.GetText(StringResources.GetResourceString(-753116489)), string.Empty);
            string t2 = string.Format(language.GetText(StringResources.GetResourceString(-753116396)), string.Empty);
            MessageBox.Show(t1, t2, MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

    }

    /// <summary>
    /// Tests P against each monitor's Bounds, and both ends are inclusive. Rectangle.Right and
    /// Bottom lie one past the last pixel, so that edge still counts. Example: on one 1920x1080
    /// screen at the origin, (1920, 500) returns true and (1921, 500) returns false. If no screen
    /// matches, the result is false.
    /// </summary>
    public static bool IsPointOnScreen(Point P)
    {
        foreach (Screen s in Screen.AllScreens)
        {
            if ((P.X >= s.Bounds.Left))
            {
                if ((P.X <= s.Bounds.Right))
                {
                    if ((P.Y >= s.Bounds.Top))
                    {
                        if ((P.Y <= s.Bounds.Bottom))
                        {
                            return true;
                        }
                    }
                }
            }
        }
        return false;

    }

    private void PreloadLocalizedText()
    {
        // Every id here is looked up through language.GetText in order, and some ids appear more
        // than once.
        int[] textIds =
        {
            -753103344, -753103284, -753103289, -753103284,
            -753074495, -753074464, -753074495, -753074464, -753074495, -753074464,
            -753134893, -753134857, -753083084, -753083027, -753135270, -753135258,
            -753135232, -753082990, -753095352, -753135190, -753077886,
            -753094758, -753094758, -753135138, -753135232, -753135107, -753086344,
            -753095206, -753134040, -753134027, -753134011, -753095206, -753133993,
            -753082888, -753134078, -753095206, -753133949, -753095504, -753095461,
            -753106707, -753133790, -753133730,
            -753133712, -753133712, -753133712, -753133712,
            -753133666, -753133639, -753126948, -753126928, -753125771, -753125743,
            -753125713, -753084167, -753125682, -753125664, -753125632, -753125616,
            -753125556, -753085380, -753116353, -753103069, -753130180, -753130169,
            -753116344, -753097200, -753116330, -753097200, -753116269, -753116236,
            -753093310, -753093277, -753103069, -753116193, -753117161, -753117122,
            -753117090, -753117085, -753117090, -753117122, -753117042, -753117085,
            -753117042, -753117122, -753117038, -753117085, -753117038, -753097843,
            -753134787, -753135232, -753116996, -753082888, -753090274, -753116908,
            -753116889, -753116849, -753116827, -753116695, -753103219, -753116680,
            -753115605, -753103069, -753115588, -753115594, -753134787, -753135232,
            -753115553, -753115412, -753115405, -753115373, -753115341, -753129427,
            -753115341, -753127561, -753117122, -753125302, -753117085, -753125302,
            -753115307, -753082888, -753115221, -753082888, -753115198, -753115150,
            -753116153, -753116039, -753116026, -753115930, -753115899, -753115800,
            -753115784, -753115768, -753135734, -753115758, -753115723
        };
        // Ids whose texts are also run through string.Format with a single empty argument.
        int[] formattedIds =
        {
            -753074495, -753074464, -753134893, -753134857, -753083084, -753083027,
            -753135270, -753135258, -753135190, -753077886, -753135138, -753133790,
            -753133730
        };

        foreach (int id in textIds)
        {
            string text = language.GetText(StringResources.GetResourceString(id));
            // Array.IndexOf is a linear search over the 13 formatted ids, done once for each text
            // id.
            if (Array.IndexOf(formattedIds, id) >= 0)
            {
                // With one argument, string.Format throws FormatException if the text contains {1}
                // or a higher index, so such a text would raise here.
                string.Format(text, string.Empty);
            }
        }

        language.GetText(StringResources.GetResourceString(-753115686), StringResources.GetResourceString(-753115679));
        language.GetText(StringResources.GetResourceString(-753115686), StringResources.GetResourceString(-753115679));
    }

    /// <summary>
    /// Does nothing, not even clearing the container, when the gallery root is missing. The root
    /// comes from settings, with a default under the startup folder. With the default group, each
    /// subfolder becomes a parent item whose children are its matching files. With any other group,
    /// only the files of that one subfolder are added, directly under BookmarkContainer.
    /// </summary>
    private void RebuildGallery()
    {
        string galleryRoot = settings.ReadString("APPLICATION", StringResources.GetResourceString(-753077664), System.Windows.Forms.Application.StartupPath + StringResources.GetResourceString(-753077648));
        if (Directory.Exists(galleryRoot))
        {
            BookmarkContainer.SubItems.Clear();
            string defaultGroup = StringResources.GetResourceString(-753100275);
            // The group is read from fileSettings, while the root comes from settings.
            string group = fileSettings.ReadString("APPLICATION", StringResources.GetResourceString(-753077618), defaultGroup);
            string pattern = StringResources.GetResourceString(-753118700);
            if (group == defaultGroup)
            {
                foreach (string folder in Directory.GetDirectories(galleryRoot))
                {
                    ButtonItem folderItem = new ButtonItem();
                    folderItem.Text = Path.GetFileNameWithoutExtension(folder);
                    // A fixed image file inside each folder serves as the folder's icon. If it is
                    // absent, the shared bitmap is used.
                    string folderImage = AppPaths.AppendSeparator(folder) + StringResources.GetResourceString(-753118713);
                    if (File.Exists(folderImage))
                    {
                        folderItem.Image = new Bitmap(folderImage);
                    }
                    else
                    {
                        folderItem.Image = ImageResources.LoadBitmap049();
                    }
                    folderItem.ImagePosition = eImagePosition.Left;
                    folderItem.ButtonStyle = eButtonStyle.ImageAndText;
                    BookmarkContainer.SubItems.AddRange(new BaseItem[] { folderItem });

                    // GetFiles with a pattern searches only the top directory, so files in deeper
                    // subfolders are not listed.
                    foreach (string file in Directory.GetFiles(folder, pattern))
                    {
                        string preview = FindPreviewImage(file);
                        ButtonItem fileItem = new ButtonItem();
                        fileItem.Name = StringResources.GetResourceString(-753130209);
                        fileItem.SubItemsExpandWidth = 14;
                        fileItem.Text = Path.GetFileNameWithoutExtension(file);
                        // The full file path goes into Tag for the click handler to use.
                        fileItem.Tag = file;
                        // FindPreviewImage returns string.Empty for every failure, so comparing
                        // against Empty covers them all.
                        if (preview != string.Empty)
                        {
                            fileItem.Image = new Bitmap(preview);
                        }
                        else
                        {
                            fileItem.Image = ImageResources.LoadBitmap049();
                        }
                        fileItem.Click += new EventHandler(OnInsertClicked);
                        folderItem.SubItems.AddRange(new BaseItem[] { fileItem });
                    }
                }
            }
            else
            {
                // If the group folder does not exist, files stays empty and the container is left
                // cleared.
                string[] files = new string[0];
                string groupFolder = galleryRoot + StringResources.GetResourceString(-753104483) + group;
                if (Directory.Exists(groupFolder))
                {
                    files = Directory.GetFiles(groupFolder, pattern);
                }
                foreach (string file in files)
                {
                    string preview = FindPreviewImage(file);
                    ButtonItem fileItem = new ButtonItem();
                    fileItem.Name = StringResources.GetResourceString(-753130209);
                    fileItem.SubItemsExpandWidth = 14;
                    fileItem.ImagePosition = eImagePosition.Left;
                    fileItem.ButtonStyle = eButtonStyle.ImageAndText;
                    fileItem.Text = Path.GetFileNameWithoutExtension(file);
                    fileItem.Tag = file;
                    if (preview != string.Empty)
                    {
                        fileItem.Image = new Bitmap(preview);
                    }
                    else
                    {
                        fileItem.Image = ImageResources.LoadBitmap049();
                    }
                    fileItem.Click += new EventHandler(OnInsertClicked);
                    BookmarkContainer.SubItems.AddRange(new BaseItem[] { fileItem });
                }
            }
        }
    }

    /// <summary>
    /// Reads the whole file and upper-cases each line before matching it against a resource
    /// pattern. It returns the first match whose second group is non-empty and names an existing
    /// file in the same directory as path. The captured name comes out upper-case, and File.Exists
    /// still finds it on a case-insensitive file system. A read failure such as a missing or locked
    /// file returns string.Empty, the same result as no match.
    /// </summary>
    private string FindPreviewImage(string path)
    {
        try
        {
            foreach (string line in File.ReadAllLines(path))
            {
                Match match = Regex.Match(line.ToUpper(), StringResources.GetResourceString(-753118688));
                if (match.Success && !string.IsNullOrEmpty(match.Groups[2].Value))
                {
                    // The candidate path is the file's directory, then a resource string, then the
                    // captured name.
                    string image = Path.GetDirectoryName(path) + StringResources.GetResourceString(-753104483) + match.Groups[2].Value;
                    if (File.Exists(image))
                    {
                        return image;
                    }
                }
            }
        }
        catch (Exception)
        {
            return string.Empty;
        }
        return string.Empty;
    }

    private void AddFilesPlaceholder(string[] paths, string name, string tag, bool save)
    {
    }

    /// <summary>
    /// Puts a recent-file pair at the top of both lists. Matching is case-insensitive on item Name
    /// against name, or against path when name is empty. New items are named by path, so an
    /// existing pair is replaced only when name equals a listed path. The tooltip joins name and
    /// tag with a resource string between them.
    /// </summary>
    private void AddOrReplaceFileItem(string path, string name, string tag, bool save)
    {
        if (string.IsNullOrEmpty(name))
        {
            name = path;
        }
        ButtonItem pasteItem = null;
        ButtonItem galleryItem = null;
        foreach (ButtonItem item in PasteButton.SubItems)
        {
            // The first case-insensitive match wins, and later duplicates are left in place.
            if (item.Name.ToLower() == name.ToLower())
            {
                pasteItem = item;
                break;
            }
        }
        foreach (BaseItem item in StyleGallery.SubItems)
        {
            if (item.Name.ToLower() == name.ToLower())
            {
                galleryItem = (ButtonItem)item;
                break;
            }
        }
        // Removal is keyed on the PasteButton match, and the StyleGallery match from the loop
        // above is removed with it.
        if (pasteItem != null)
        {
            PasteButton.SubItems.Remove(pasteItem);
            StyleGallery.SubItems.Remove(galleryItem);
        }

        // NormalizeName turns every '?' into '|'.
        string tooltip = NormalizeName(name + StringResources.GetResourceString(-753118670) + tag);

        pasteItem = new ButtonItem(path, Path.GetFileName(path));
        pasteItem.Text = Path.GetFileName(path);
        pasteItem.Tooltip = tooltip;
        pasteItem.Click += new EventHandler(this.OpenRecentEntry);
        // Both items share this one DocumentTag, so a change made through either click, such as
        // OpenRecentEntry filling in FileName, is seen by both and by the next save.
        DocumentTag entry = new DocumentTag();
        entry.FilePath = path;
        entry.Description = tag;
        pasteItem.Tag = entry;

        galleryItem = new ButtonItem(path, Path.GetFileName(path));
        galleryItem.Tooltip = tooltip;
        galleryItem.Click += new EventHandler(this.OpenRecentEntry);
        galleryItem.Tag = entry;

        if (PasteButton.SubItems.Count == 0)
        {
            PasteButton.SubItems.Add(pasteItem);
            StyleGallery.SubItems.Add(galleryItem);
        }
        else
        {
            // Inserting at 1 keeps StyleGallery's first sub-item ahead of the entries, while
            // PasteButton entries start at 0.
            PasteButton.SubItems.Insert(0, pasteItem);
            StyleGallery.SubItems.Insert(1, galleryItem);
        }
        // Passing false lets a caller add many entries and write the settings once.
        if (save)
        {
            SaveRecentEntries();
        }
    }

    /// <summary>
    /// Uses the same move-to-top logic as AddOrReplaceFileItem, but keyed on entry.FilePath. In
    /// DEEPCOUNT mode 2, that path goes through GDBDIRNametoName first. The items get a caption
    /// built from the entry's metadata and an empty tooltip.
    /// </summary>
    private void AddRecentEntry(DocumentTag entry, bool save)
    {
        // DEEPCOUNT defaults to 1, and only the value 2 changes behaviour.
        int mode = settings.ReadInteger("APPLICATION", "DEEPCOUNT", 1);
        ButtonItem pasteItem = null;
        ButtonItem galleryItem = null;
        string path = entry.FilePath;
        if (mode == 2)
        {
            path = DbDir.clsFunctions.GDBDIRNametoName(path);
        }
        foreach (ButtonItem item in PasteButton.SubItems)
        {
            if (item.Name.ToLower() == path.ToLower())
            {
                pasteItem = item;
                break;
            }
        }
        foreach (BaseItem item in StyleGallery.SubItems)
        {
            if (item.Name.ToLower() == path.ToLower())
            {
                galleryItem = (ButtonItem)item;
                break;
            }
        }
        if (pasteItem != null)
        {
            PasteButton.SubItems.Remove(pasteItem);
            StyleGallery.SubItems.Remove(galleryItem);
        }

        string caption = string.Empty;
        // With no FileName, the caption is the file name of path. Otherwise the file name of
        // FileName gets a resource separator and the value of each non-empty Title, Comment or
        // Author. If any of the three was added, a resource prefix goes in front. Example:
        // FileName "C:\d\part.nc", Title "T1", empty Comment and Author give prefix + "part.nc" +
        // separator + "T1". Path.GetFileName also trims each of the three, so a Title "A/B" shows
        // as "B".
        if (string.IsNullOrEmpty(entry.FileName))
        {
            caption = Path.GetFileName(path);
        }
        else
        {
            caption = Path.GetFileName(entry.FileName);
            if (!string.IsNullOrEmpty(entry.Title))
            {
                caption = caption + StringResources.GetResourceString(-753118634) + Path.GetFileName(entry.Title);
            }
            if (!string.IsNullOrEmpty(entry.Comment))
            {
                caption = caption + StringResources.GetResourceString(-753118622) + Path.GetFileName(entry.Comment);
            }
            if (!string.IsNullOrEmpty(entry.Author))
            {
                caption = caption + StringResources.GetResourceString(-753118594) + Path.GetFileName(entry.Author);
            }
            if (!string.IsNullOrEmpty(entry.Title) || !string.IsNullOrEmpty(entry.Comment) || !string.IsNullOrEmpty(entry.Author))
            {
                caption = StringResources.GetResourceString(-753118582) + caption;
            }
        }

        pasteItem = new ButtonItem(path, Path.GetFileName(path));
        pasteItem.Text = caption;
        pasteItem.Tooltip = string.Empty;
        pasteItem.Click += new EventHandler(this.OpenRecentEntry);
        pasteItem.Tag = entry;

        galleryItem = new ButtonItem(path, Path.GetFileName(path));
        galleryItem.Text = caption;
        galleryItem.Tooltip = string.Empty;
        galleryItem.Click += new EventHandler(this.OpenRecentEntry);
        galleryItem.Tag = entry;

        // When PasteButton is empty, Add puts the gallery item after any existing StyleGallery
        // sub-items.
        if (PasteButton.SubItems.Count == 0)
        {
            PasteButton.SubItems.Add(pasteItem);
            StyleGallery.SubItems.Add(galleryItem);
        }
        else
        {
            PasteButton.SubItems.Insert(0, pasteItem);
            StyleGallery.SubItems.Insert(1, galleryItem);
        }
        if (save)
        {
            SaveRecentEntries();
        }
    }

    /// <summary>
    /// Writes each ButtonItem in StyleGallery, in list order, as six keys suffixed 0, 1, 2 and so
    /// on. Other sub-item types are skipped and take no index, so the first button is always
    /// written with suffix 0. There is no cap here, while LoadRecentEntries reads only indexes 0 to
    /// 9.
    /// </summary>
    private void SaveRecentEntries()
    {
        int index = 0;
        // This must be the same section that LoadRecentEntries reads.
        string section = StringResources.GetResourceString(-753118585);
        foreach (object item in StyleGallery.SubItems)
        {
            if (item is ButtonItem)
            {
                // Items from AddOrReplaceFileItem also carry a DocumentTag, so the cast holds
                // for them as well.
                DocumentTag entry = (DocumentTag)((ButtonItem)item).Tag;
                settings.WriteString(section, StringResources.GetResourceString(-753118552) + index.ToString(), entry.FilePath);
                settings.WriteString(section, StringResources.GetResourceString(-753118558) + index.ToString(), entry.Description);
                settings.WriteString(section, StringResources.GetResourceString(-753118543) + index.ToString(), entry.FileName);
                settings.WriteString(section, StringResources.GetResourceString(-753118515) + index.ToString(), entry.Title);
                settings.WriteString(section, StringResources.GetResourceString(-753118503) + index.ToString(), entry.Comment);
                settings.WriteString(section, StringResources.GetResourceString(-753118507) + index.ToString(), entry.Author);
                index++;
            }
        }
    }

    /// <summary>
    /// Rewrites the settings file line by line. Lines are kept until one containing the marker
    /// string appears. After that, lines starting with the second resource string are dropped. The
    /// marker line itself is kept, because the check for it runs after the add. Example: [X, M, P1,
    /// Y, P2], with M holding the marker and P1 and P2 starting with the prefix, becomes [X, M, Y].
    /// inSection is never reset, and the file is written even when nothing was dropped.
    /// </summary>
    private void RemoveTrailingSection()
    {
        // On a first start there is no settings file yet; it is written below with no lines.
        string[] lines = File.Exists(settings.Path) ? File.ReadAllLines(settings.Path) : new string[0];
        List<string> kept = new List<string>();
        bool inSection = false;
        for (int i = 0; i < lines.Length; i++)
        {
            string line = lines[i];
            if (!inSection || !line.StartsWith(StringResources.GetResourceString(-753118495)))
            {
                kept.Add(line);
            }
            if (line.IndexOf(StringResources.GetResourceString(-753118466)) >= 0)
            {
                inSection = true;
            }
        }
        File.WriteAllLines(settings.Path, kept.ToArray());
    }

    /// <summary>
    /// Runs RemoveTrailingSection first, so the file is rewritten before anything is read. It reads
    /// indexes 9 down to 0 and adds each entry with save=false. Because every add goes to the top,
    /// index 0 ends up first and the saved order comes back. An index with no FilePath is skipped
    /// and does not stop the loop, so gaps are tolerated.
    /// </summary>
    private void LoadRecentEntries()
    {
        RemoveTrailingSection();
        int mode = settings.ReadInteger("APPLICATION", "DEEPCOUNT", 1);
        string section = StringResources.GetResourceString(-753118585);
        for (int i = 9; i >= 0; i--)
        {
            string filePath = settings.ReadString(section, StringResources.GetResourceString(-753118552) + i.ToString(), string.Empty);
            string description = settings.ReadString(section, StringResources.GetResourceString(-753118558) + i.ToString(), string.Empty);
            // These four default to null, not empty. The callers test them with IsNullOrEmpty, so
            // a missing key and an empty value behave the same.
            string fileName = settings.ReadString(section, StringResources.GetResourceString(-753118543) + i.ToString(), null);
            string title = settings.ReadString(section, StringResources.GetResourceString(-753118515) + i.ToString(), null);
            string comment = settings.ReadString(section, StringResources.GetResourceString(-753118503) + i.ToString(), null);
            string author = settings.ReadString(section, StringResources.GetResourceString(-753118507) + i.ToString(), null);
            if (filePath != null && filePath != string.Empty)
            {
                DocumentTag entry = new DocumentTag();
                entry.Description = description;
                entry.FilePath = filePath;
                entry.FileName = fileName;
                entry.Title = title;
                entry.Comment = comment;
                entry.Author = author;
                // In mode 2 the stored path goes through GDBDIRNametoNameExt here. AddRecentEntry
                // then applies GDBDIRNametoName to the result to build the item Name.
                if (mode == 2)
                {
                    entry.FilePath = DbDir.clsFunctions.GDBDIRNametoNameExt(filePath);
                }
                else
                {
                    entry.FilePath = filePath;
                }
                AddRecentEntry(entry, false);
            }
        }
    }

    /// <summary>
    /// Shared click handler for both lists. It uses the item's Name as the key path and its Tag as
    /// the DocumentTag, whose Description is passed on as the profile. Both failure branches show
    /// an error that includes the item Name and open nothing.
    /// </summary>
    private void OpenRecentEntry(object sender, EventArgs e)
    {
        this.Cursor = Cursors.WaitCursor;

        int usagemethod = settings.ReadInteger("APPLICATION", "DEEPCOUNT", 1);

        ButtonItem recentItem = (ButtonItem)sender;
        DocumentTag entry = (DocumentTag)recentItem.Tag;
        string profile = entry.Description;
        if (usagemethod == 2)
        {
            // In mode 2 the Name is resolved through FindGDBDirPath. The tab title comes from
            // GDBDIRNametoName on the resolved path, and no title, comment or author is passed.
            string GDBDIRName = DbDir.clsFunctions.FindGDBDirPath(recentItem.Name);
            if (File.Exists(GDBDIRName))
            {
                OpenWithTab(GDBDIRName, Path.GetFileName(DbDir.clsFunctions.GDBDIRNametoName(GDBDIRName)), profile, null, null);
            }
            else
            {
                string message = string.Format(language.GetText(StringResources.GetResourceString(-753116344)), recentItem.Name);
                string title = string.Format(language.GetText(StringResources.GetResourceString(-753097200)), string.Empty);
                DialogResult result = System.Windows.Forms.MessageBox.Show(message, title, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
        else if (File.Exists(recentItem.Name))
        {
            if (string.IsNullOrEmpty(entry.FileName))
            {
                // This writes into the shared DocumentTag, so a later SaveRecentEntries stores
                // FilePath under the FileName key.
                entry.FileName = entry.FilePath;
            }
            OpenDocument(entry.FileName, entry.Title, entry.Comment, entry.Author, string.Empty, profile, null, null);
        }
        else
        {
            string message = string.Format(language.GetText(StringResources.GetResourceString(-753116344)), recentItem.Name);
            string title = string.Format(language.GetText(StringResources.GetResourceString(-753097200)), string.Empty);
            DialogResult result = System.Windows.Forms.MessageBox.Show(message, title, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        this.Cursor = Cursors.Default;
    }

    /// <summary>
    /// Replaces every '?' with '|', so "a?b" becomes "a|b". Only the tooltip built in
    /// AddOrReplaceFileItem goes through here.
    /// </summary>
    private string NormalizeName(string itemcaption)
    {
        return itemcaption.Replace("?", "|");
    }

    /// <summary>
    /// Opens the document with no title, comment or author. tabTitle is passed as the display
    /// name, and profile as the description.
    /// </summary>
    public IDocumentTab OpenWithTab(string filePath, string tabTitle, string profile, DevComponents.DotNetBar.TabControl tabControl, IDocumentTab templateTab)
    {
        // Mazak programs (any recognised format but plain ISO code) take the viewer's open path.
        MazView.clsMazak.cMazFormat format = MazView.clsMazak.CheckFileFormat(filePath);
        // Both the unknown format and EIA fall through to OpenDocument, with tabTitle as the
        // display name. Every other format goes to OpenFileAsDocument, which gets null in place of
        // templateTab.
        if (format != MazView.clsMazak.cMazFormat.C_FORMAT_UNKNOWN && format != MazView.clsMazak.cMazFormat.EIA)
        {
            return OpenFileAsDocument(filePath, tabTitle, profile, tabControl, null);
        }
        return OpenDocument(filePath, null, null, null, tabTitle, profile, tabControl, templateTab);
    }


}
