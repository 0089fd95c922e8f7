/*
 * Edits a syntax colouring rule set held in three list views (commands, variables and patterns),
 * loads it from and saves it to an INI file, and previews it live in a sample text editor. Each
 * list row stores one rule: colours are kept as the cell colours of swatch cells and flags as one
 * of two resource strings, so the rows themselves are the only in-memory model. Every change (add,
 * edit, remove, move, open, new) ends in RefreshSample, which writes the rows to a temporary INI
 * file through SaveRules and builds a fresh highlighter from that file. Load and save share one
 * numbering scheme: commands and variables start at index 1 and patterns at 100, because patterns
 * use the same colour and flag sections as commands.
 */
using GARDENOR;
using GARDENOR.cLanguage;
using ICSharpCode.TextEditor.Document;
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using ICSharpCode.TextEditor;
using DevComponents.DotNetBar;
/// <summary>
/// Window for building and previewing highlighting rules; its lists are empty after construction
/// and are filled only by LoadRules or the add dialogs.
/// </summary>
public sealed class ColorRuleForm : Form {
	/// <summary>
	/// Overwritten in ApplyHighlighting from the settings file on every preview refresh.
	/// </summary>
	private Color defaultForeColor = Color.Black;
	private cSettings settings;
	private CLanguage language;
	/// <summary>
	/// Scratch INI file, created when the form is constructed, that SaveRules rewrites before each
	/// preview so the highlighter can read the current unsaved rows.
	/// </summary>
	private string tempRuleFile = Path.GetTempFileName();
	private IContainer components;
	private ItemContainer patternContainer;
	private ListView commandList;
	private ColumnHeader commandNameColumn;
	private ColumnHeader commandBackColumn;
	private ListView variableList;
	private ColumnHeader variableNameColumn;
	private ColumnHeader variableDataColumn;
	private ListView patternList;
	private ColumnHeader patternNameColumn;
	private ColumnHeader patternDataColumn;
	private TextEditorControl sampleEditor;
	private ContextMenuStrip commandMenu;
	private ToolStripMenuItem commandEditMenuItem;
	private ToolStripMenuItem commandAddMenuItem;
	private ToolStripMenuItem commandRemoveMenuItem;
	private ColumnHeader patternBackColumn;
	private ToolStrip toolStrip;
	private GroupBox sampleGroupBox;
	private Panel bottomPanel;
	private GroupBox settingsGroupBox;
	private Panel buttonPanel;
	private Button closeButton;
	private ExpandablePanel variablePanel;
	private ExpandablePanel patternPanel;
	private ExpandablePanel commandPanel;
	private ColumnHeader commandForeColumn;
	private ColumnHeader commandWholeWordColumn;
	private ColumnHeader commandCaseColumn;
	private ColumnHeader patternForeColumn;
	private ColumnHeader patternWholeWordColumn;
	private ColumnHeader patternCaseColumn;
	private ContextMenuStrip patternMenu;
	private ToolStripMenuItem patternEditMenuItem;
	private ToolStripMenuItem patternAddMenuItem;
	private ToolStripMenuItem patternRemoveMenuItem;
	private ToolStripButton newButton;
	private ToolStripButton openButton;
	private ToolStripButton saveAsButton;
	private Panel moveButtonPanel;
	private ButtonX moveDownButton;
	private ButtonX moveUpButton;
	private ColumnHeader commandDataTypeColumn;
	/// <summary>
	/// The settings file must be read before the language file path can be built, because that path
	/// includes a value taken from the settings.
	/// </summary>
	public ColorRuleForm() {
		this.InitializeComponent();
		this.settings = new cSettings(AppPaths.GetConfigDirectory() + StringResources.GetResourceString(-753104504));
		this.language = new CLanguage();
		// The path is built from the startup folder, a settings value read with a default, and a
		// fixed suffix.
		this.language.LanguageFile = Application.StartupPath + StringResources.GetResourceString(-753104483) + this.settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753104478), StringResources.GetResourceString(-753104461)) + StringResources.GetResourceString(-753104447);
		// Translation runs after InitializeComponent, since it works on the controls that call
		// creates.
		this.language.Translate(this);
		this.language.MakeTemplate(this);
		// Clearing here removes the designer's sample rows, so the lists start empty until a file
		// is opened or rules are added.
		this.commandList.Items.Clear();
		this.variableList.Items.Clear();
		this.patternList.Items.Clear();
	}

	/// <summary>
	/// Rebuilds all three lists from the INI file at path, replacing whatever rows were shown. Rows
	/// are added in index order, so the list order matches the numbering in the file.
	/// </summary>
	private void LoadRules(string path) {
		cIni ini = new cIni(path);
		this.commandList.Items.Clear();
		this.variableList.Items.Clear();
		this.patternList.Items.Clear();
		// Command indexes 1 to 98 are probed. A missing index is skipped rather than ending the
		// loop, so gaps in the numbering are allowed.
		for (int index = 1; index < 99; index++) {
			string command = ini.GetString(StringResources.GetResourceString(-753104644), index.ToString(), string.Empty);
			string backColor = ini.GetString(StringResources.GetResourceString(-753104628), index.ToString(), StringResources.GetResourceString(-753103724));
			string foreColor = ini.GetString(StringResources.GetResourceString(-753104613), index.ToString(), string.Empty);
			bool wholeWord = ini.GetBoolean(StringResources.GetResourceString(-753104598), index.ToString(), false);
			bool caseSensitive = ini.GetBoolean(StringResources.GetResourceString(-753104601), index.ToString(), false);
			string dataType = ini.GetString(StringResources.GetResourceString(-753103710), index.ToString(), string.Empty);
			// Turns a null result into the empty string so the equality tests below choose
			// Transparent for an unset colour.
			if (string.IsNullOrEmpty(backColor)) {
				backColor = string.Empty;
			}
			if (string.IsNullOrEmpty(foreColor)) {
				foreColor = string.Empty;
			}
			// A command needs a non-empty name, and colours or flags stored under an index without
			// a name are ignored.
			if (!string.IsNullOrEmpty(command)) {
				ListViewItem item = new ListViewItem(command);
				ListViewItem.ListViewSubItem subItem = new ListViewItem.ListViewSubItem(item, StringResources.GetResourceString(-753103681));
				// Fore and back colour are both set to the stored colour, so the cell shows as a
				// solid swatch. SaveRules and OnCommandEdit read the colour back from this cell. A
				// string that ColorTranslator.FromHtml cannot parse throws here and stops the load
				// part-way.
				subItem.BackColor = ((backColor == string.Empty) ? (Color.Transparent) : (ColorTranslator.FromHtml(backColor)));
				subItem.ForeColor = ((backColor == string.Empty) ? (Color.Transparent) : (ColorTranslator.FromHtml(backColor)));
				// Without this, the row's own style would override the swatch colours of its
				// cells.
				item.UseItemStyleForSubItems = false;
				item.SubItems.Add(subItem);
				subItem = new ListViewItem.ListViewSubItem(item, StringResources.GetResourceString(-753103681));
				subItem.BackColor = ((foreColor == string.Empty) ? (Color.Transparent) : (ColorTranslator.FromHtml(foreColor)));
				subItem.ForeColor = ((foreColor == string.Empty) ? (Color.Transparent) : (ColorTranslator.FromHtml(foreColor)));
				item.UseItemStyleForSubItems = false;
				item.SubItems.Add(subItem);
				// Flags are stored as one of two resource strings, and everywhere else only a
				// match with -753103678 reads back as true.
				item.SubItems.Add(((wholeWord) ? (StringResources.GetResourceString(-753103678)) : (StringResources.GetResourceString(-753103672))));
				item.SubItems.Add(((caseSensitive) ? (StringResources.GetResourceString(-753103678)) : (StringResources.GetResourceString(-753103672))));
				// Six cells in all: name, back swatch, fore swatch, whole word, case, data type.
				// SaveRules and OnCommandEdit index them as 0 to 5.
				item.SubItems.Add(dataType);
				this.commandList.Items.Add(item);
			}
		}
		// Variables use indexes 1 to 31, and each keeps its name and data under two keys made from
		// the index plus a suffix.
		for (int index = 1; index < 32; index++) {
			string name = ini.GetString(StringResources.GetResourceString(-753103651), index.ToString() + StringResources.GetResourceString(-753104555), string.Empty);
			string data = ini.GetString(StringResources.GetResourceString(-753103651), index.ToString() + StringResources.GetResourceString(-753104543), string.Empty);
			// A variable row is kept if either its name or its data is set, so a row can have an
			// empty name.
			if (!string.IsNullOrEmpty(name) || !string.IsNullOrEmpty(data)) {
				ListViewItem item = new ListViewItem(name);
				item.SubItems.Add(data);
				this.variableList.Items.Add(item);
			}
		}
		// Patterns are numbered 100 to 198, so their colour and flag keys in the sections shared
		// with commands do not collide with command indexes 1 to 98.
		for (int index = 100; index < 199; index++) {
			string name = ini.GetString(StringResources.GetResourceString(-753104572), index.ToString() + StringResources.GetResourceString(-753104555), string.Empty);
			string data = ini.GetString(StringResources.GetResourceString(-753104572), index.ToString() + StringResources.GetResourceString(-753104543), string.Empty);
			if (!string.IsNullOrEmpty(name)) {
				string backColor = ini.GetString(StringResources.GetResourceString(-753104628), index.ToString(), StringResources.GetResourceString(-753103724));
				string foreColor = ini.GetString(StringResources.GetResourceString(-753104613), index.ToString(), string.Empty);
				bool wholeWord = ini.GetBoolean(StringResources.GetResourceString(-753104598), index.ToString(), false);
				bool caseSensitive = ini.GetBoolean(StringResources.GetResourceString(-753104601), index.ToString(), false);
				if (string.IsNullOrEmpty(backColor)) {
					backColor = string.Empty;
				}
				if (string.IsNullOrEmpty(foreColor)) {
					foreColor = string.Empty;
				}
				if (!string.IsNullOrEmpty(name)) {
					// Pattern rows put the data cell at 1, which pushes the swatches and flags one
					// column right of the command layout.
					ListViewItem item = new ListViewItem(name);
					ListViewItem.ListViewSubItem subItem = new ListViewItem.ListViewSubItem(item, data);
					item.SubItems.Add(subItem);
					subItem = new ListViewItem.ListViewSubItem(item, StringResources.GetResourceString(-753103681));
					subItem.BackColor = ((backColor == string.Empty) ? (Color.Transparent) : (ColorTranslator.FromHtml(backColor)));
					subItem.ForeColor = ((backColor == string.Empty) ? (Color.Transparent) : (ColorTranslator.FromHtml(backColor)));
					item.UseItemStyleForSubItems = false;
					item.SubItems.Add(subItem);
					subItem = new ListViewItem.ListViewSubItem(item, StringResources.GetResourceString(-753103681));
					subItem.BackColor = ((foreColor == string.Empty) ? (Color.Transparent) : (ColorTranslator.FromHtml(foreColor)));
					subItem.ForeColor = ((foreColor == string.Empty) ? (Color.Transparent) : (ColorTranslator.FromHtml(foreColor)));
					item.UseItemStyleForSubItems = false;
					item.SubItems.Add(subItem);
					item.SubItems.Add(((wholeWord) ? (StringResources.GetResourceString(-753103678)) : (StringResources.GetResourceString(-753103672))));
					item.SubItems.Add(((caseSensitive) ? (StringResources.GetResourceString(-753103678)) : (StringResources.GetResourceString(-753103672))));
					this.patternList.Items.Add(item);
				}
			}
		}
	}

	/// <summary>
	/// Writes the three lists to the INI file at path, numbering rows by list order. For example,
	/// commands loaded from indexes 1, 3 and 7 are saved back as 1, 2 and 3. This method is also
	/// the first step of every preview refresh.
	/// </summary>
	private void SaveRules(string path) {
		cIni ini = new cIni(path);
		// Four sections are erased before writing, so entries for rows that were removed do not
		// stay in them.
		ini.EraseSection(StringResources.GetResourceString(-753104644));
		ini.EraseSection(StringResources.GetResourceString(-753104628));
		ini.EraseSection(StringResources.GetResourceString(-753103651));
		ini.EraseSection(StringResources.GetResourceString(-753104572));
		int index = 1;
		foreach (ListViewItem item in this.commandList.Items) {
			ini.WriteString(StringResources.GetResourceString(-753104644), index.ToString(), item.Text);
			// The colour comes from the swatch cell's BackColor and is written in HTML form, the
			// same form LoadRules parses with FromHtml.
			ini.WriteString(StringResources.GetResourceString(-753104628), index.ToString(), ColorTranslator.ToHtml(item.SubItems[1].BackColor));
			ini.WriteString(StringResources.GetResourceString(-753104613), index.ToString(), ColorTranslator.ToHtml(item.SubItems[2].BackColor));
			// True is written only when the cell text equals the resource string used for "yes"
			// when rows are built.
			ini.WriteBoolean(StringResources.GetResourceString(-753104598), index.ToString(), (item.SubItems[3].Text == StringResources.GetResourceString(-753103678)));
			ini.WriteBoolean(StringResources.GetResourceString(-753104601), index.ToString(), (item.SubItems[4].Text == StringResources.GetResourceString(-753103678)));
			ini.WriteString(StringResources.GetResourceString(-753103710), index.ToString(), item.SubItems[5].Text);
			index++;
		}
		// The counter restarts for variables because they use their own key names in their own
		// section.
		index = 1;
		foreach (ListViewItem item in this.variableList.Items) {
			ini.WriteString(StringResources.GetResourceString(-753103651), index.ToString() + StringResources.GetResourceString(-753104555), item.Text);
			ini.WriteString(StringResources.GetResourceString(-753103651), index.ToString() + StringResources.GetResourceString(-753104543), item.SubItems[1].Text);
			index++;
		}
		// Patterns start at 100 to stay clear of command numbers in the shared colour and flag
		// sections.
		index = 100;
		foreach (ListViewItem item in this.patternList.Items) {
			ini.WriteString(StringResources.GetResourceString(-753104572), index.ToString() + StringResources.GetResourceString(-753104555), item.Text);
			ini.WriteString(StringResources.GetResourceString(-753104572), index.ToString() + StringResources.GetResourceString(-753104543), item.SubItems[1].Text);
			ini.WriteString(StringResources.GetResourceString(-753104628), index.ToString(), ColorTranslator.ToHtml(item.SubItems[2].BackColor));
			ini.WriteString(StringResources.GetResourceString(-753104613), index.ToString(), ColorTranslator.ToHtml(item.SubItems[3].BackColor));
			ini.WriteBoolean(StringResources.GetResourceString(-753104598), index.ToString(), (item.SubItems[4].Text == StringResources.GetResourceString(-753103678)));
			ini.WriteBoolean(StringResources.GetResourceString(-753104601), index.ToString(), (item.SubItems[5].Text == StringResources.GetResourceString(-753103678)));
			index++;
		}
	}

	/// <summary>
	/// Rebuilds and redraws the preview from the current rows; every editing handler ends by
	/// calling this.
	/// </summary>
	private void RefreshSample() {
		this.ApplyHighlighting(this.sampleEditor);
		this.sampleEditor.Refresh();
	}

	/// <summary>
	/// The preview is first built on load, after the controls exist.
	/// </summary>
	private void OnFormLoad(object sender, EventArgs e) {
		this.sampleEditor.ActiveTextAreaControl.TextArea.TextView.DrawWord += new TextView.DrawWordHandler(this.OnDrawWord);
		this.RefreshSample();
	}

	/// <summary>
	/// Saves the rows to the temp file, points a new IniHighlighter at it, installs it on the
	/// editor, then sets the colours of named highlighting elements and the font from the settings
	/// file. When a settings key is missing, the literal default passed to ReadInteger or
	/// ReadString is used.
	/// </summary>
	private void ApplyHighlighting(TextEditorControl editor) {
		// Must run before SetConfigFile, because the highlighter reads its rules from this file
		// rather than from the lists.
		this.SaveRules(this.tempRuleFile);
		IniHighlighter highlighter = new IniHighlighter();
		highlighter.SetConfigFile(this.tempRuleFile);
		// The new highlighter goes in first, so the colours below are set on the one the preview uses.
		editor.Document.HighlightingStrategy = highlighter;
		this.defaultForeColor = ColorTranslator.FromOle(this.settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103637), 0));
		// One HighlightColor object is shared by the three element names set just below, and all
		// of them take their background from the same settings key.
		HighlightColor defaultColor = new HighlightColor(ColorTranslator.FromOle(this.settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103637), 0)), ColorTranslator.FromOle(this.settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103617), 16777215)), false, false);
		editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753103982), defaultColor);
		editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753104823), defaultColor);
		editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753103613), defaultColor);
		HighlightColor blockSkipColor = new HighlightColor(ColorTranslator.FromOle(this.settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103598), 8421504)), ColorTranslator.FromOle(this.settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103617), 16777215)), false, false);
		editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753104774), blockSkipColor);
		editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753104755), blockSkipColor);
		// Both text and background colour are read from the same settings key and default.
		HighlightColor commentColor = new HighlightColor(ColorTranslator.FromOle(this.settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103598), 8421504)), ColorTranslator.FromOle(this.settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103598), 8421504)), false, false);
		editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753104787), commentColor);
		HighlightColor lineNumberColor = new HighlightColor(ColorTranslator.FromOle(this.settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103577), 12615680)), ColorTranslator.FromOle(this.settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103617), 16777215)), false, false);
		editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753103552), lineNumberColor);
		// Only a text colour is given here, with no background.
		HighlightColor sequenceColor = new HighlightColor(ColorTranslator.FromOle(this.settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103530), 12632256)), false, false);
		editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753104857), sequenceColor);
		// The same colour is applied to three element names.
		HighlightColor variableColor = new HighlightColor(ColorTranslator.FromOle(this.settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103493), 64)), false, false);
		editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753104731), variableColor);
		editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753104750), variableColor);
		editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753104714), variableColor);
		// Font family and size come from settings, with size defaulting to 12.
		editor.Font = new Font(this.settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103478), StringResources.GetResourceString(-753103461)), this.settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103442), 12));
		editor.Refresh();
	}

	private void OnDrawWord(object sender, string word, ref Color color, ref Brush brush) {
	}

	/// <summary>
	/// Double-clicking a selected row opens the same edit dialog as the context menu.
	/// </summary>
	private void OnCommandListDoubleClick(object sender, MouseEventArgs e) {
		if ((this.commandList.SelectedItems != null) && (this.commandList.SelectedItems.Count > 0)) {
			this.OnCommandEdit(sender, e);
		}
	}

	/// <summary>
	/// Loads a rule file chosen by the user and refreshes the preview. Cancelling the dialog leaves
	/// the lists unchanged.
	/// </summary>
	private void OnOpenClick(object sender, EventArgs e) {
		OpenFileDialog dialog = new OpenFileDialog();
		dialog.InitialDirectory = Application.StartupPath + StringResources.GetResourceString(-753103437);
		// The Filter setter throws ArgumentException on a malformed filter string, and catching it
		// lets the dialog open without a filter.
		try {
			dialog.Filter = StringResources.GetResourceString(-753103421);
		} catch (ArgumentException) {
		}
		dialog.DefaultExt = StringResources.GetResourceString(-753103392);
		if (dialog.ShowDialog() == DialogResult.OK) {
			this.LoadRules(dialog.FileName);
			this.RefreshSample();
		}
	}

	/// <summary>
	/// Writes the rows to the chosen file. The refresh afterwards rewrites only the temp file, not
	/// the chosen one.
	/// </summary>
	private void OnSaveAsClick(object sender, EventArgs e) {
		SaveFileDialog dialog = new SaveFileDialog();
		dialog.InitialDirectory = Application.StartupPath + StringResources.GetResourceString(-753103437);
		try {
			dialog.Filter = StringResources.GetResourceString(-753103421);
		} catch (ArgumentException) {
		}
		dialog.DefaultExt = StringResources.GetResourceString(-753103392);
		if (dialog.ShowDialog() == DialogResult.OK) {
			this.SaveRules(dialog.FileName);
			this.RefreshSample();
		}
	}

	/// <summary>
	/// Builds a new command row in the same six-cell layout that LoadRules produces, from the
	/// values entered in a RuleDialog, and adds it at the end of the list.
	/// </summary>
	private void OnCommandAdd(object sender, EventArgs e) {
		RuleDialog dialog = new RuleDialog();
		if (dialog.ShowDialog() == DialogResult.OK) {
			ListViewItem item = new ListViewItem(dialog.GetName());
			ListViewItem.ListViewSubItem subItem = new ListViewItem.ListViewSubItem(item, StringResources.GetResourceString(-753103681));
			subItem.BackColor = dialog.GetBackColor();
			subItem.ForeColor = dialog.GetBackColor();
			// Setting this once covers both swatch cells, because it is a property of the row.
			item.UseItemStyleForSubItems = false;
			item.SubItems.Add(subItem);
			subItem = new ListViewItem.ListViewSubItem(item, StringResources.GetResourceString(-753103681));
			subItem.BackColor = dialog.GetForeColor();
			subItem.ForeColor = dialog.GetForeColor();
			item.SubItems.Add(subItem);
			item.SubItems.Add(((dialog.GetMatchWholeWord()) ? (StringResources.GetResourceString(-753103678)) : (StringResources.GetResourceString(-753103672))));
			item.SubItems.Add(((dialog.GetCaseSensitive()) ? (StringResources.GetResourceString(-753103678)) : (StringResources.GetResourceString(-753103672))));
			item.SubItems.Add(dialog.GetDataType());
			this.commandList.Items.Add(item);
			this.RefreshSample();
		}
	}

	/// <summary>
	/// Copies the first selected row into a RuleDialog and, on OK, writes the results back into the
	/// same cells. Cancelling leaves the row as it was.
	/// </summary>
	private void OnCommandEdit(object sender, EventArgs e) {
		if ((this.commandList.SelectedItems != null) && (this.commandList.SelectedItems.Count > 0)) {
			string name = this.commandList.SelectedItems[0].Text;
			// ForeColor is read from the swatch, and it holds the same value as BackColor because
			// every path that builds or edits a row sets both.
			Color backColor = this.commandList.SelectedItems[0].SubItems[1].ForeColor;
			Color foreColor = this.commandList.SelectedItems[0].SubItems[2].ForeColor;
			bool wholeWord = (this.commandList.SelectedItems[0].SubItems[3].Text == StringResources.GetResourceString(-753103678));
			bool caseSensitive = (this.commandList.SelectedItems[0].SubItems[4].Text == StringResources.GetResourceString(-753103678));
			string dataType = this.commandList.SelectedItems[0].SubItems[5].Text;
			RuleDialog dialog = new RuleDialog();
			dialog.SetName(name);
			dialog.SetBackColor(backColor);
			dialog.SetForeColor(foreColor);
			dialog.SetMatchWholeWord(wholeWord);
			dialog.SetCaseSensitive(caseSensitive);
			dialog.SetDataType(dataType);

			if (dialog.ShowDialog() == DialogResult.OK) {
				this.commandList.SelectedItems[0].Text = dialog.GetName();
				this.commandList.SelectedItems[0].SubItems[1].ForeColor = dialog.GetBackColor();
				this.commandList.SelectedItems[0].SubItems[1].BackColor = dialog.GetBackColor();
				this.commandList.SelectedItems[0].SubItems[2].ForeColor = dialog.GetForeColor();
				this.commandList.SelectedItems[0].SubItems[2].BackColor = dialog.GetForeColor();
				// The flag text is rewritten with the same two resource strings so that SaveRules
				// still recognises it.
				if (dialog.GetMatchWholeWord()) this.commandList.SelectedItems[0].SubItems[3].Text = StringResources.GetResourceString(-753103678); else this.commandList.SelectedItems[0].SubItems[3].Text = StringResources.GetResourceString(-753103672);
				if (dialog.GetCaseSensitive()) this.commandList.SelectedItems[0].SubItems[4].Text = StringResources.GetResourceString(-753103678); else this.commandList.SelectedItems[0].SubItems[4].Text = StringResources.GetResourceString(-753103672);
				this.commandList.SelectedItems[0].SubItems[5].Text = dialog.GetDataType();
				this.RefreshSample();
			}
		}
	}

	/// <summary>
	/// Passes null for the event args, which OnPatternEdit does not read.
	/// </summary>
	private void OnPatternListDoubleClick(object sender, MouseEventArgs e) {
		if ((this.patternList.SelectedItems != null) && (this.patternList.SelectedItems.Count > 0)) {
			this.OnPatternEdit(sender, null);
		}
	}

	/// <summary>
	/// Pattern rows carry the data cell at index 1, so the pattern column indexes are one higher
	/// than the command ones.
	/// </summary>
	private void OnPatternAdd(object sender, EventArgs e) {
		// The dialog is opened in pattern mode, which supplies the data value, and no data-type
		// cell is added.
		RuleDialog dialog = new RuleDialog(RuleDialogMode.Pattern);
		if (dialog.ShowDialog() == DialogResult.OK) {
			ListViewItem item = new ListViewItem(dialog.GetName());
			ListViewItem.ListViewSubItem subItem = new ListViewItem.ListViewSubItem(item, dialog.GetData());
			item.SubItems.Add(subItem);
			subItem = new ListViewItem.ListViewSubItem(item, StringResources.GetResourceString(-753103681));
			subItem.BackColor = dialog.GetBackColor();
			subItem.ForeColor = dialog.GetBackColor();
			item.UseItemStyleForSubItems = false;
			item.SubItems.Add(subItem);
			subItem = new ListViewItem.ListViewSubItem(item, StringResources.GetResourceString(-753103681));
			subItem.BackColor = dialog.GetForeColor();
			subItem.ForeColor = dialog.GetForeColor();
			item.SubItems.Add(subItem);
			item.SubItems.Add(((dialog.GetMatchWholeWord()) ? (StringResources.GetResourceString(-753103678)) : (StringResources.GetResourceString(-753103672))));
			item.SubItems.Add(((dialog.GetCaseSensitive()) ? (StringResources.GetResourceString(-753103678)) : (StringResources.GetResourceString(-753103672))));
			this.patternList.Items.Add(item);
			this.RefreshSample();
		}
	}

	/// <summary>
	/// Same steps as OnCommandEdit, shifted by one cell for the data column and without a data
	/// type.
	/// </summary>
	private void OnPatternEdit(object sender, EventArgs e) {
		if ((this.patternList.SelectedItems != null) && (this.patternList.SelectedItems.Count > 0)) {
			string name = this.patternList.SelectedItems[0].Text;
			string data = this.patternList.SelectedItems[0].SubItems[1].Text;
			Color backColor = this.patternList.SelectedItems[0].SubItems[2].ForeColor;
			Color foreColor = this.patternList.SelectedItems[0].SubItems[3].ForeColor;
			bool wholeWord = (this.patternList.SelectedItems[0].SubItems[4].Text == StringResources.GetResourceString(-753103678));
			bool caseSensitive = (this.patternList.SelectedItems[0].SubItems[5].Text == StringResources.GetResourceString(-753103678));
			RuleDialog dialog = new RuleDialog(RuleDialogMode.Pattern);
			dialog.SetName(name);
			dialog.SetData(data);
			dialog.SetBackColor(backColor);
			dialog.SetForeColor(foreColor);
			dialog.SetMatchWholeWord(wholeWord);
			dialog.SetCaseSensitive(caseSensitive);

			if (dialog.ShowDialog() == DialogResult.OK) {
				this.patternList.SelectedItems[0].Text = dialog.GetName();
				this.patternList.SelectedItems[0].SubItems[1].Text = dialog.GetData();
				this.patternList.SelectedItems[0].SubItems[2].ForeColor = dialog.GetBackColor();
				this.patternList.SelectedItems[0].SubItems[2].BackColor = dialog.GetBackColor();
				this.patternList.SelectedItems[0].SubItems[3].ForeColor = dialog.GetForeColor();
				this.patternList.SelectedItems[0].SubItems[3].BackColor = dialog.GetForeColor();
				if (dialog.GetMatchWholeWord()) this.patternList.SelectedItems[0].SubItems[4].Text = StringResources.GetResourceString(-753103678); else this.patternList.SelectedItems[0].SubItems[4].Text = StringResources.GetResourceString(-753103672);
				if (dialog.GetCaseSensitive()) this.patternList.SelectedItems[0].SubItems[5].Text = StringResources.GetResourceString(-753103678); else this.patternList.SelectedItems[0].SubItems[5].Text = StringResources.GetResourceString(-753103672);
				this.RefreshSample();
			}
		}
	}

	/// <summary>
	/// Removes only the first selected row, then rebuilds the preview.
	/// </summary>
	private void OnPatternRemove(object sender, EventArgs e) {
		if ((this.patternList.SelectedItems != null) && (this.patternList.SelectedItems.Count > 0)) {
			this.patternList.Items.RemoveAt(this.patternList.SelectedIndices[0]);
			this.RefreshSample();
		}
	}

	/// <summary>
	/// Moves the selected command down one place. Rule order matters only through the index it gets
	/// in the next save.
	/// </summary>
	private void OnMoveDownClick(object sender, EventArgs e) {
		if ((this.commandList.SelectedItems != null) && (this.commandList.SelectedItems.Count > 0)) {
			this.MoveItem(ref this.commandList, false);
			this.RefreshSample();
		}
	}

	/// <summary>
	/// Moves the selected row by swapping the text and colours of each cell with those of its
	/// neighbour, not by moving the ListViewItem objects. The selection is then placed on the
	/// neighbour, so the moved content stays selected. Example: with rows A, B, C and B selected,
	/// moving up gives B, A, C with row 0 selected.
	/// </summary>
	private void MoveItem(ref ListView list, bool up) {
		string text;
		Color foreColor;
		Color backColor;
		int index = list.SelectedItems[0].Index;
		// The selection is cleared before the edge check, so a move past the top or bottom leaves
		// nothing selected.
		list.SelectedItems.Clear();
		if (up) {
			if (index == 0) {
				return;
			}
			// The loop runs over the selected row's cell count, which matches its neighbour's
			// because rows in one list are built with the same layout.
			for (int i = 0; i < list.Items[index].SubItems.Count; i++) {
				text = list.Items[index - 1].SubItems[i].Text;
				foreColor = list.Items[index - 1].SubItems[i].ForeColor;
				backColor = list.Items[index - 1].SubItems[i].BackColor;
				list.Items[index - 1].SubItems[i].Text = list.Items[index].SubItems[i].Text;
				list.Items[index - 1].SubItems[i].ForeColor = list.Items[index].SubItems[i].ForeColor;
				list.Items[index - 1].SubItems[i].BackColor = list.Items[index].SubItems[i].BackColor;
				list.Items[index].SubItems[i].Text = text;
				list.Items[index].SubItems[i].ForeColor = foreColor;
				list.Items[index].SubItems[i].BackColor = backColor;
			}
			list.Items[index - 1].Selected = true;
			// Scrolls so that the row now holding the moved content is visible.
			list.EnsureVisible(index - 1);
			list.Refresh();
			list.Focus();
		} else {
			if (index == (list.Items.Count - 1)) {
				return;
			}
			for (int i = 0; i < list.Items[index].SubItems.Count; i++) {
				text = list.Items[index + 1].SubItems[i].Text;
				foreColor = list.Items[index + 1].SubItems[i].ForeColor;
				backColor = list.Items[index + 1].SubItems[i].BackColor;
				list.Items[index + 1].SubItems[i].Text = list.Items[index].SubItems[i].Text;
				list.Items[index + 1].SubItems[i].ForeColor = list.Items[index].SubItems[i].ForeColor;
				list.Items[index + 1].SubItems[i].BackColor = list.Items[index].SubItems[i].BackColor;
				list.Items[index].SubItems[i].Text = text;
				list.Items[index].SubItems[i].ForeColor = foreColor;
				list.Items[index].SubItems[i].BackColor = backColor;
			}
			list.Items[index + 1].Selected = true;
			list.EnsureVisible(index + 1);
			list.Refresh();
			list.Focus();
		}
	}

	/// <summary>
	/// Disposes components, the container that owns the two context menus.
	/// </summary>
	protected override void Dispose(bool disposing) {
		if (disposing && (this.components != null)) {
			this.components.Dispose();
		}
		base.Dispose(disposing);
	}

	/// <summary>
	/// Builds the layout: a toolbar, then a settings box with three expandable panels (variables
	/// and patterns start collapsed), then the preview editor and a close button. The sample rows
	/// added here are cleared by the constructor. The handlers wired inline here clear all lists
	/// for New, remove the first selected command, move a command up, and close the form, and each
	/// handler except close ends with RefreshSample.
	/// </summary>
	private void InitializeComponent() {
		this.components = new Container();
		ListViewItem commandSample = new ListViewItem(
			new ListViewItem.ListViewSubItem[] {
			new ListViewItem.ListViewSubItem(null, StringResources.GetResourceString(-753103363), SystemColors.WindowText, SystemColors.Window, new Font(StringResources.GetResourceString(-753103371), 8.25F, FontStyle.Bold, GraphicsUnit.Point, 0)),
			new ListViewItem.ListViewSubItem(null, StringResources.GetResourceString(-753106402), SystemColors.WindowText, Color.Red, new Font(StringResources.GetResourceString(-753103461), 9.75F, FontStyle.Regular, GraphicsUnit.Point, 0))}, -1);
		ListViewItem variableSample = new ListViewItem(
			new string[] {
			StringResources.GetResourceString(-753106389),
			StringResources.GetResourceString(-753106389)}, -1, SystemColors.WindowText, SystemColors.Window, new Font(StringResources.GetResourceString(-753103371), 8.25F, FontStyle.Bold, GraphicsUnit.Point, 0));
		ListViewItem patternSample = new ListViewItem(
			new ListViewItem.ListViewSubItem[] {
			new ListViewItem.ListViewSubItem(null, StringResources.GetResourceString(-753106389), SystemColors.WindowText, SystemColors.Window, new Font(StringResources.GetResourceString(-753103371), 8.25F, FontStyle.Bold, GraphicsUnit.Point, 0)),
			new ListViewItem.ListViewSubItem(null, StringResources.GetResourceString(-753106389)),
			new ListViewItem.ListViewSubItem(null, StringResources.GetResourceString(-753103681), Color.FromArgb(255, 128, 0), Color.FromArgb(255, 128, 0), new Font(StringResources.GetResourceString(-753103461), 9.75F, FontStyle.Regular, GraphicsUnit.Point, 0))}, -1);
		ComponentResourceManager resources = new ComponentResourceManager(typeof(ColorRuleForm));
		this.patternContainer = new ItemContainer();
		this.commandList = new ListView();
		this.commandNameColumn = new ColumnHeader();
		this.commandBackColumn = new ColumnHeader();
		this.commandForeColumn = new ColumnHeader();
		this.commandWholeWordColumn = new ColumnHeader();
		this.commandCaseColumn = new ColumnHeader();
		this.commandMenu = new ContextMenuStrip(this.components);
		this.commandEditMenuItem = new ToolStripMenuItem();
		this.commandAddMenuItem = new ToolStripMenuItem();
		this.commandRemoveMenuItem = new ToolStripMenuItem();
		this.variableList = new ListView();
		this.variableNameColumn = new ColumnHeader();
		this.variableDataColumn = new ColumnHeader();
		this.patternList = new ListView();
		this.patternNameColumn = new ColumnHeader();
		this.patternDataColumn = new ColumnHeader();
		this.patternBackColumn = new ColumnHeader();
		this.patternForeColumn = new ColumnHeader();
		this.patternWholeWordColumn = new ColumnHeader();
		this.patternCaseColumn = new ColumnHeader();
		this.patternMenu = new ContextMenuStrip(this.components);
		this.patternEditMenuItem = new ToolStripMenuItem();
		this.patternAddMenuItem = new ToolStripMenuItem();
		this.patternRemoveMenuItem = new ToolStripMenuItem();
		this.sampleEditor = new TextEditorControl();
		this.toolStrip = new ToolStrip();
		this.newButton = new ToolStripButton();
		this.openButton = new ToolStripButton();
		this.saveAsButton = new ToolStripButton();
		this.sampleGroupBox = new GroupBox();
		this.bottomPanel = new Panel();
		this.buttonPanel = new Panel();
		this.closeButton = new Button();
		this.settingsGroupBox = new GroupBox();
		this.variablePanel = new ExpandablePanel();
		this.patternPanel = new ExpandablePanel();
		this.commandPanel = new ExpandablePanel();
		this.moveButtonPanel = new Panel();
		this.moveUpButton = new ButtonX();
		this.moveDownButton = new ButtonX();
		this.commandDataTypeColumn = new ColumnHeader();
		this.commandMenu.SuspendLayout();
		this.patternMenu.SuspendLayout();
		this.toolStrip.SuspendLayout();
		this.sampleGroupBox.SuspendLayout();
		this.bottomPanel.SuspendLayout();
		this.buttonPanel.SuspendLayout();
		this.settingsGroupBox.SuspendLayout();
		this.variablePanel.SuspendLayout();
		this.patternPanel.SuspendLayout();
		this.commandPanel.SuspendLayout();
		this.moveButtonPanel.SuspendLayout();
		this.SuspendLayout();
		this.patternContainer.BackgroundStyle.Class = string.Empty;
		this.patternContainer.BackgroundStyle.CornerType = eCornerType.Square;
		this.patternContainer.Name = StringResources.GetResourceString(-753106397);
		this.patternContainer.Text = StringResources.GetResourceString(-753106397);
		this.commandList.Columns.AddRange(
			new ColumnHeader[] {
			this.commandNameColumn,
			this.commandBackColumn,
			this.commandForeColumn,
			this.commandWholeWordColumn,
			this.commandCaseColumn,
			this.commandDataTypeColumn});
		this.commandList.ContextMenuStrip = this.commandMenu;
		this.commandList.Dock = DockStyle.Fill;
		this.commandList.Font = new Font(StringResources.GetResourceString(-753103461), 9.75F, FontStyle.Regular, GraphicsUnit.Point, 0);
		this.commandList.FullRowSelect = true;
		this.commandList.GridLines = true;
		this.commandList.HeaderStyle = ColumnHeaderStyle.Nonclickable;
		this.commandList.HideSelection = false;
		commandSample.UseItemStyleForSubItems = false;
		this.commandList.Items.AddRange(
			new ListViewItem[] {
			commandSample});
		this.commandList.Location = new Point(0, 26);
		this.commandList.Name = StringResources.GetResourceString(-753106378);
		this.commandList.Size = new Size(931, 134);
		this.commandList.TabIndex = 0;
		this.commandList.UseCompatibleStateImageBehavior = false;
		this.commandList.View = View.Details;
		this.commandList.SelectedIndexChanged += new EventHandler(delegate(object sender, EventArgs evargs) {
		});
		this.commandList.MouseDoubleClick += new MouseEventHandler(this.OnCommandListDoubleClick);
		this.commandNameColumn.Text = StringResources.GetResourceString(-753106361);
		this.commandNameColumn.Width = 97;
		this.commandBackColumn.Text = StringResources.GetResourceString(-753106402);
		this.commandBackColumn.Width = 100;
		this.commandForeColumn.Text = StringResources.GetResourceString(-753106348);
		this.commandForeColumn.Width = 120;
		this.commandWholeWordColumn.Text = StringResources.GetResourceString(-753106312);
		this.commandCaseColumn.Text = StringResources.GetResourceString(-753106318);
		this.commandMenu.Items.AddRange(
			new ToolStripItem[] {
			this.commandEditMenuItem,
			this.commandAddMenuItem,
			this.commandRemoveMenuItem});
		this.commandMenu.Name = StringResources.GetResourceString(-753106303);
		this.commandMenu.Size = new Size(113, 70);
		this.commandEditMenuItem.Name = StringResources.GetResourceString(-753106287);
		this.commandEditMenuItem.Size = new Size(112, 22);
		this.commandEditMenuItem.Text = StringResources.GetResourceString(-753106244);
		this.commandEditMenuItem.Click += new EventHandler(this.OnCommandEdit);
		this.commandAddMenuItem.Name = StringResources.GetResourceString(-753106232);
		this.commandAddMenuItem.Size = new Size(112, 22);
		this.commandAddMenuItem.Text = StringResources.GetResourceString(-753106222);
		this.commandAddMenuItem.Click += new EventHandler(this.OnCommandAdd);
		this.commandRemoveMenuItem.Name = StringResources.GetResourceString(-753106195);
		this.commandRemoveMenuItem.Size = new Size(112, 22);
		this.commandRemoveMenuItem.Text = StringResources.GetResourceString(-753106165);
		this.commandRemoveMenuItem.Click += new EventHandler(delegate(object sender, EventArgs evargs) {
			if ((this.commandList.SelectedItems != null) && (this.commandList.SelectedItems.Count > 0)) {
				this.commandList.Items.RemoveAt(this.commandList.SelectedIndices[0]);
				this.RefreshSample();
			}
		});
		this.variableList.Columns.AddRange(new ColumnHeader[] { this.variableNameColumn, this.variableDataColumn });
		this.variableList.Dock = DockStyle.Fill;
		this.variableList.Font = new Font(StringResources.GetResourceString(-753103461), 9.75F, FontStyle.Regular, GraphicsUnit.Point, 0);
		this.variableList.GridLines = true;
		variableSample.UseItemStyleForSubItems = false;
		this.variableList.Items.AddRange(new ListViewItem[] { variableSample });
		this.variableList.Location = new Point(0, 26);
		this.variableList.Name = StringResources.GetResourceString(-753106151);
		this.variableList.Size = new Size(990, 0);
		this.variableList.TabIndex = 1;
		this.variableList.UseCompatibleStateImageBehavior = false;
		this.variableList.View = View.Details;
		this.variableNameColumn.Text = StringResources.GetResourceString(-753104555);
		this.variableNameColumn.Width = 65;
		this.variableDataColumn.Text = StringResources.GetResourceString(-753104543);
		this.variableDataColumn.Width = 77;
		this.patternList.Columns.AddRange(new ColumnHeader[] { this.patternNameColumn, this.patternDataColumn, this.patternBackColumn, this.patternForeColumn, this.patternWholeWordColumn, this.patternCaseColumn });
		this.patternList.ContextMenuStrip = this.patternMenu;
		this.patternList.Dock = DockStyle.Fill;
		this.patternList.Font = new Font(StringResources.GetResourceString(-753103461), 9.75F, FontStyle.Regular, GraphicsUnit.Point, 0);
		this.patternList.GridLines = true;
		this.patternList.HeaderStyle = ColumnHeaderStyle.Nonclickable;
		patternSample.UseItemStyleForSubItems = false;
		this.patternList.Items.AddRange(new ListViewItem[] { patternSample });
		this.patternList.Location = new Point(0, 26);
		this.patternList.Name = StringResources.GetResourceString(-753106135);
		this.patternList.Size = new Size(990, 0);
		this.patternList.TabIndex = 4;
		this.patternList.UseCompatibleStateImageBehavior = false;
		this.patternList.View = View.Details;
		this.patternList.MouseDoubleClick += new MouseEventHandler(this.OnPatternListDoubleClick);
		this.patternNameColumn.Text = StringResources.GetResourceString(-753104555);
		this.patternNameColumn.Width = 54;
		this.patternDataColumn.Text = StringResources.GetResourceString(-753104543);
		this.patternDataColumn.Width = 52;
		this.patternBackColumn.Text = StringResources.GetResourceString(-753106402);
		this.patternBackColumn.Width = 80;
		this.patternForeColumn.Text = StringResources.GetResourceString(-753106348);
		this.patternForeColumn.Width = 120;
		this.patternWholeWordColumn.Text = StringResources.GetResourceString(-753106312);
		this.patternCaseColumn.Text = StringResources.GetResourceString(-753106318);
		this.patternMenu.Items.AddRange(
			new ToolStripItem[] {
			this.patternEditMenuItem,
			this.patternAddMenuItem,
			this.patternRemoveMenuItem});
		this.patternMenu.Name = StringResources.GetResourceString(-753106303);
		this.patternMenu.Size = new Size(113, 70);
		this.patternEditMenuItem.Name = StringResources.GetResourceString(-753106120);
		this.patternEditMenuItem.Size = new Size(112, 22);
		this.patternEditMenuItem.Text = StringResources.GetResourceString(-753106244);
		this.patternEditMenuItem.Click += new EventHandler(this.OnPatternEdit);
		this.patternAddMenuItem.Name = StringResources.GetResourceString(-753106109);
		this.patternAddMenuItem.Size = new Size(112, 22);
		this.patternAddMenuItem.Text = StringResources.GetResourceString(-753106222);
		this.patternAddMenuItem.Click += new EventHandler(this.OnPatternAdd);
		this.patternRemoveMenuItem.Name = StringResources.GetResourceString(-753106070);
		this.patternRemoveMenuItem.Size = new Size(112, 22);
		this.patternRemoveMenuItem.Text = StringResources.GetResourceString(-753106165);
		this.patternRemoveMenuItem.Click += new EventHandler(this.OnPatternRemove);
		this.sampleEditor.BackColor = Color.Transparent;
		this.sampleEditor.Dock = DockStyle.Fill;
		this.sampleEditor.IsDirty = true;
		this.sampleEditor.IsIconBarVisible = true;
		this.sampleEditor.IsReadOnly = false;
		this.sampleEditor.LineViewerStyle = ICSharpCode.TextEditor.Document.LineViewerStyle.FullRow;
		this.sampleEditor.Location = new Point(3, 16);
		this.sampleEditor.Name = StringResources.GetResourceString(-753106059);
		this.sampleEditor.ShowBackgroundLines = false;
		this.sampleEditor.ShowEOLMarkers = true;
		this.sampleEditor.ShowSpaces = true;
		this.sampleEditor.ShowTabs = true;
		this.sampleEditor.Size = new Size(990, 299);
		this.sampleEditor.TabIndex = 7;
		this.sampleEditor.Text = resources.GetString(StringResources.GetResourceString(-753106020));
		this.toolStrip.Items.AddRange(
			new ToolStripItem[] {
			this.newButton,
			this.openButton,
			this.saveAsButton});
		this.toolStrip.Location = new Point(0, 0);
		this.toolStrip.Name = StringResources.GetResourceString(-753105990);
		this.toolStrip.Size = new Size(996, 25);
		this.toolStrip.TabIndex = 8;
		this.toolStrip.Text = StringResources.GetResourceString(-753105990);
		this.newButton.DisplayStyle = ToolStripItemDisplayStyle.Image;
		this.newButton.Image = (Image)resources.GetObject(StringResources.GetResourceString(-753105971));
		this.newButton.ImageTransparentColor = Color.Magenta;
		this.newButton.Name = StringResources.GetResourceString(-753105942);
		this.newButton.Size = new Size(23, 22);
		this.newButton.Text = StringResources.GetResourceString(-753105931);
		this.newButton.Click += new EventHandler(delegate(object sender, EventArgs evargs) {
			this.commandList.Items.Clear();
			this.variableList.Items.Clear();
			this.patternList.Items.Clear();
			this.RefreshSample();
		});
		this.openButton.DisplayStyle = ToolStripItemDisplayStyle.Image;
		this.openButton.Image = (Image)resources.GetObject(StringResources.GetResourceString(-753106930));
		this.openButton.ImageTransparentColor = Color.Magenta;
		this.openButton.Name = StringResources.GetResourceString(-753106898);
		this.openButton.Size = new Size(23, 22);
		this.openButton.Text = StringResources.GetResourceString(-753106872);
		this.openButton.Click += new EventHandler(this.OnOpenClick);
		this.saveAsButton.DisplayStyle = ToolStripItemDisplayStyle.Image;
		this.saveAsButton.Image = (Image)resources.GetObject(StringResources.GetResourceString(-753106876));
		this.saveAsButton.ImageTransparentColor = Color.Magenta;
		this.saveAsButton.Name = StringResources.GetResourceString(-753106844);
		this.saveAsButton.Size = new Size(23, 22);
		this.saveAsButton.Text = StringResources.GetResourceString(-753106802);
		this.saveAsButton.Click += new EventHandler(this.OnSaveAsClick);
		this.sampleGroupBox.Controls.Add(this.sampleEditor);
		this.sampleGroupBox.Dock = DockStyle.Fill;
		this.sampleGroupBox.Location = new Point(0, 256);
		this.sampleGroupBox.Name = StringResources.GetResourceString(-753106790);
		this.sampleGroupBox.Size = new Size(996, 318);
		this.sampleGroupBox.TabIndex = 9;
		this.sampleGroupBox.TabStop = false;
		this.sampleGroupBox.Text = StringResources.GetResourceString(-753106774);
		this.bottomPanel.Controls.Add(this.buttonPanel);
		this.bottomPanel.Dock = DockStyle.Bottom;
		this.bottomPanel.Location = new Point(0, 574);
		this.bottomPanel.Name = StringResources.GetResourceString(-753106763);
		this.bottomPanel.Size = new Size(996, 44);
		this.bottomPanel.TabIndex = 10;
		this.buttonPanel.Controls.Add(this.closeButton);
		this.buttonPanel.Dock = DockStyle.Right;
		this.buttonPanel.Location = new Point(844, 0);
		this.buttonPanel.Name = StringResources.GetResourceString(-753106752);
		this.buttonPanel.Size = new Size(152, 44);
		this.buttonPanel.TabIndex = 0;
		this.closeButton.Location = new Point(68, 10);
		this.closeButton.Name = StringResources.GetResourceString(-753106721);
		this.closeButton.Size = new Size(75, 23);
		this.closeButton.TabIndex = 0;
		this.closeButton.Text = StringResources.GetResourceString(-753106707);
		this.closeButton.UseVisualStyleBackColor = true;
		this.closeButton.Click += new EventHandler(delegate(object sender, EventArgs evargs) {
			this.Close();
		});
		this.settingsGroupBox.AutoSize = true;
		this.settingsGroupBox.Controls.Add(this.variablePanel);
		this.settingsGroupBox.Controls.Add(this.patternPanel);
		this.settingsGroupBox.Controls.Add(this.commandPanel);
		this.settingsGroupBox.Dock = DockStyle.Top;
		this.settingsGroupBox.Location = new Point(0, 25);
		this.settingsGroupBox.Name = StringResources.GetResourceString(-753106695);
		this.settingsGroupBox.Size = new Size(996, 231);
		this.settingsGroupBox.TabIndex = 11;
		this.settingsGroupBox.TabStop = false;
		this.settingsGroupBox.Text = StringResources.GetResourceString(-753106679);
		this.variablePanel.CanvasColor = SystemColors.Control;
		this.variablePanel.ColorSchemeStyle = eDotNetBarStyle.StyleManagerControlled;
		this.variablePanel.Controls.Add(this.variableList);
		this.variablePanel.Dock = DockStyle.Top;
		this.variablePanel.Expanded = false;
		this.variablePanel.ExpandedBounds = new Rectangle(3, 332, 990, 107);
		this.variablePanel.Location = new Point(3, 202);
		this.variablePanel.Name = StringResources.GetResourceString(-753106686);
		this.variablePanel.Size = new Size(990, 26);
		this.variablePanel.Style.Alignment = StringAlignment.Center;
		this.variablePanel.Style.BackColor1.ColorSchemePart = eColorSchemePart.PanelBackground;
		this.variablePanel.Style.BackColor2.ColorSchemePart = eColorSchemePart.PanelBackground2;
		this.variablePanel.Style.Border = eBorderType.SingleLine;
		this.variablePanel.Style.BorderColor.ColorSchemePart = eColorSchemePart.BarDockedBorder;
		this.variablePanel.Style.ForeColor.ColorSchemePart = eColorSchemePart.ItemText;
		this.variablePanel.Style.GradientAngle = 90;
		this.variablePanel.TabIndex = 8;
		this.variablePanel.TitleStyle.Alignment = StringAlignment.Center;
		this.variablePanel.TitleStyle.BackColor1.ColorSchemePart = eColorSchemePart.PanelBackground;
		this.variablePanel.TitleStyle.BackColor2.ColorSchemePart = eColorSchemePart.PanelBackground2;
		this.variablePanel.TitleStyle.Border = eBorderType.RaisedInner;
		this.variablePanel.TitleStyle.BorderColor.ColorSchemePart = eColorSchemePart.PanelBorder;
		this.variablePanel.TitleStyle.ForeColor.ColorSchemePart = eColorSchemePart.PanelText;
		this.variablePanel.TitleStyle.GradientAngle = 90;
		this.variablePanel.TitleText = StringResources.GetResourceString(-753106645);
		this.patternPanel.CanvasColor = SystemColors.Control;
		this.patternPanel.ColorSchemeStyle = eDotNetBarStyle.StyleManagerControlled;
		this.patternPanel.Controls.Add(this.patternList);
		this.patternPanel.Dock = DockStyle.Top;
		this.patternPanel.Expanded = false;
		this.patternPanel.ExpandedBounds = new Rectangle(3, 176, 990, 156);
		this.patternPanel.Location = new Point(3, 176);
		this.patternPanel.Name = StringResources.GetResourceString(-753106627);
		this.patternPanel.Size = new Size(990, 26);
		this.patternPanel.Style.Alignment = StringAlignment.Center;
		this.patternPanel.Style.BackColor1.ColorSchemePart = eColorSchemePart.PanelBackground;
		this.patternPanel.Style.BackColor2.ColorSchemePart = eColorSchemePart.PanelBackground2;
		this.patternPanel.Style.Border = eBorderType.SingleLine;
		this.patternPanel.Style.BorderColor.ColorSchemePart = eColorSchemePart.BarDockedBorder;
		this.patternPanel.Style.ForeColor.ColorSchemePart = eColorSchemePart.ItemText;
		this.patternPanel.Style.GradientAngle = 90;
		this.patternPanel.TabIndex = 7;
		this.patternPanel.TitleStyle.Alignment = StringAlignment.Center;
		this.patternPanel.TitleStyle.BackColor1.ColorSchemePart = eColorSchemePart.PanelBackground;
		this.patternPanel.TitleStyle.BackColor2.ColorSchemePart = eColorSchemePart.PanelBackground2;
		this.patternPanel.TitleStyle.Border = eBorderType.RaisedInner;
		this.patternPanel.TitleStyle.BorderColor.ColorSchemePart = eColorSchemePart.PanelBorder;
		this.patternPanel.TitleStyle.ForeColor.ColorSchemePart = eColorSchemePart.PanelText;
		this.patternPanel.TitleStyle.GradientAngle = 90;
		this.patternPanel.TitleText = StringResources.GetResourceString(-753106622);
		this.commandPanel.CanvasColor = SystemColors.Control;
		this.commandPanel.ColorSchemeStyle = eDotNetBarStyle.StyleManagerControlled;
		this.commandPanel.Controls.Add(this.commandList);
		this.commandPanel.Controls.Add(this.moveButtonPanel);
		this.commandPanel.Dock = DockStyle.Top;
		this.commandPanel.Location = new Point(3, 16);
		this.commandPanel.Name = StringResources.GetResourceString(-753106604);
		this.commandPanel.Size = new Size(990, 160);
		this.commandPanel.Style.Alignment = StringAlignment.Center;
		this.commandPanel.Style.BackColor1.ColorSchemePart = eColorSchemePart.PanelBackground;
		this.commandPanel.Style.BackColor2.ColorSchemePart = eColorSchemePart.PanelBackground2;
		this.commandPanel.Style.Border = eBorderType.SingleLine;
		this.commandPanel.Style.BorderColor.ColorSchemePart = eColorSchemePart.BarDockedBorder;
		this.commandPanel.Style.ForeColor.ColorSchemePart = eColorSchemePart.ItemText;
		this.commandPanel.Style.GradientAngle = 90;
		this.commandPanel.TabIndex = 6;
		this.commandPanel.TitleStyle.Alignment = StringAlignment.Center;
		this.commandPanel.TitleStyle.BackColor1.ColorSchemePart = eColorSchemePart.PanelBackground;
		this.commandPanel.TitleStyle.BackColor2.ColorSchemePart = eColorSchemePart.PanelBackground2;
		this.commandPanel.TitleStyle.Border = eBorderType.RaisedInner;
		this.commandPanel.TitleStyle.BorderColor.ColorSchemePart = eColorSchemePart.PanelBorder;
		this.commandPanel.TitleStyle.ForeColor.ColorSchemePart = eColorSchemePart.PanelText;
		this.commandPanel.TitleStyle.GradientAngle = 90;
		this.commandPanel.TitleText = StringResources.GetResourceString(-753106563);
		this.moveButtonPanel.Controls.Add(this.moveDownButton);
		this.moveButtonPanel.Controls.Add(this.moveUpButton);
		this.moveButtonPanel.Dock = DockStyle.Right;
		this.moveButtonPanel.Location = new Point(931, 26);
		this.moveButtonPanel.Name = StringResources.GetResourceString(-753106546);
		this.moveButtonPanel.Size = new Size(59, 134);
		this.moveButtonPanel.TabIndex = 1;
		this.moveUpButton.AccessibleRole = AccessibleRole.PushButton;
		this.moveUpButton.ColorTable = eButtonColor.OrangeWithBackground;
		this.moveUpButton.Location = new Point(6, 3);
		this.moveUpButton.Name = StringResources.GetResourceString(-753106531);
		this.moveUpButton.Size = new Size(48, 23);
		this.moveUpButton.Style = eDotNetBarStyle.StyleManagerControlled;
		this.moveUpButton.TabIndex = 0;
		this.moveUpButton.Text = StringResources.GetResourceString(-753106521);
		this.moveUpButton.Click += new EventHandler(delegate(object sender, EventArgs evargs) {
			if ((this.commandList.SelectedItems != null) && (this.commandList.SelectedItems.Count > 0)) {
				this.MoveItem(ref this.commandList, true);
				this.RefreshSample();
			}
		});
		this.moveDownButton.AccessibleRole = AccessibleRole.PushButton;
		this.moveDownButton.ColorTable = eButtonColor.OrangeWithBackground;
		this.moveDownButton.Location = new Point(6, 32);
		this.moveDownButton.Name = StringResources.GetResourceString(-753106511);
		this.moveDownButton.Size = new Size(48, 23);
		this.moveDownButton.Style = eDotNetBarStyle.StyleManagerControlled;
		this.moveDownButton.TabIndex = 1;
		this.moveDownButton.Text = StringResources.GetResourceString(-753106467);
		this.moveDownButton.Click += new EventHandler(this.OnMoveDownClick);
		this.commandDataTypeColumn.Text = StringResources.GetResourceString(-753103055);
		this.commandDataTypeColumn.Width = 300;
		base.AutoScaleDimensions = new SizeF(6F, 13F);
		base.AutoScaleMode = AutoScaleMode.Font;
		base.ClientSize = new Size(996, 618);
		base.Controls.Add(this.sampleGroupBox);
		base.Controls.Add(this.bottomPanel);
		base.Controls.Add(this.settingsGroupBox);
		base.Controls.Add(this.toolStrip);
		base.Name = StringResources.GetResourceString(-753106473);
		base.ShowIcon = false;
		this.Text = StringResources.GetResourceString(-753106435);
		base.Load += new EventHandler(this.OnFormLoad);
		this.commandMenu.ResumeLayout(false);
		this.patternMenu.ResumeLayout(false);
		this.toolStrip.ResumeLayout(false);
		this.toolStrip.PerformLayout();
		this.sampleGroupBox.ResumeLayout(false);
		this.bottomPanel.ResumeLayout(false);
		this.buttonPanel.ResumeLayout(false);
		this.settingsGroupBox.ResumeLayout(false);
		this.variablePanel.ResumeLayout(false);
		this.patternPanel.ResumeLayout(false);
		this.commandPanel.ResumeLayout(false);
		this.moveButtonPanel.ResumeLayout(false);
		this.ResumeLayout(false);
		this.PerformLayout();
	}
}
