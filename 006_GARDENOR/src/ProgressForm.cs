/*
 * A dialog that follows job number JobId2 through two text files in a directory named in
 * system.ini under ConfigDirectory: gabdata-N.txt, whose text becomes the title and picks the
 * preview image, and file-N.txt, whose text goes into contentLabel. The caller sets the properties
 * before showing the form; Shown then starts Timer1, and each tick rereads the ini, checks both
 * files' write times and reacts only to a change. The save button copies SourceFile into
 * OutputDirectory and is enabled only while the status file is recent. IniFoldingStrategy,
 * separately, builds editor folds from marker pairs read from an ini file.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.IO;
using System.Security.AccessControl;
using System.Security.Cryptography;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;


public sealed partial class ProgressForm : Form
{
	private int mintNr;
	private string mstrSerial;
	private string mstrGnbFile;
	private string mstrDbdirNameExt;
	private string mstrLocalFolder;
	private string mstrDataFolder;
	private bool mblnProperty;
	private ViewMode mintAction;
	private GARDENOR.cLanguage.CLanguage mLang;
	/// <summary>
	/// Both write-time fields start at a fixed past date, so the first tick treats an existing file
	/// as changed unless its write time equals that value.
	/// </summary>
	private DateTime mLastStatusWrite = new DateTime(1974, 11, 1);
	private DateTime mLastFileWrite = new DateTime(1974, 11, 1);
	/// <summary>
	/// Cleared at the end of a tick that does not return early; while set, file-N.txt is shown but
	/// the program path it names is not opened.
	/// </summary>
	private bool mFirstTick = true;
	public ProgressForm()
	{
		InitializeComponent();
		
		GARDENOR.cSettings lookLocal = new GARDENOR.cSettings(AppPaths.GetAppDataPath() + StringResources.GetResourceString(-753104504));
		mLang = new GARDENOR.cLanguage.CLanguage();
		mLang.LanguageFile = System.Windows.Forms.Application.StartupPath + @"\" + lookLocal.ReadString("Language", "Dir", "Lang") + ".ini";
		// Translation runs after InitializeComponent because it works on the controls that call
		// creates.
		mLang.Translate(this);
	}

	public int JobId2 {
		get { return mintNr; }
		set { mintNr = value; }
	}
	public string Message {
		get { return mstrSerial; }
		set {
			mstrSerial = value;
			messageLabel.Text = value;
		}
	}
	public string SourceFile {
		get { return mstrGnbFile; }
		set {
			mstrGnbFile = value;
			// SourceFile and DisplayName both write fileNameLabel, so whichever is set last is
			// what the label shows.
			fileNameLabel.Text = Path.GetFileName(value);
		}
	}

	public string DisplayName {
		get { return mstrDbdirNameExt; }
		set {
			mstrDbdirNameExt = value;
			fileNameLabel.Text = value;
		}
	}

	public string OutputDirectory {
		get { return mstrLocalFolder; }
		set { mstrLocalFolder = value; }
	}

	public string ConfigDirectory {
		get { return mstrDataFolder; }
		set { mstrDataFolder = value; }
	}
	public bool UseGdbNames {
		get { return mblnProperty; }
		set { mblnProperty = value; }
	}

	/// <summary>
	/// The first tick comes 10 ms after Shown; this resets the interval to 500 ms for every later
	/// tick.
	/// </summary>
	private void Timer1_Tick(object sender, EventArgs e)
	{
		ChekDownload();
		Timer1.Enabled = false;
		Timer1.Interval = 500;
		Timer1.Enabled = true;

		// The directory is looked up again on every tick: "Startup Directory" first, then "Working
		// Directory"; if both are empty, neither file is read.
		cIniFile.clsIniFile lookIniFile = new cIniFile.clsIniFile(mstrDataFolder + "\\Configuration\\system.ini");
		string strGNB = lookIniFile.GetString("General", "Startup Directory", "");
		if (string.IsNullOrEmpty(strGNB))
			strGNB = lookIniFile.GetString("General", "Working Directory", "");

		if (!string.IsNullOrEmpty(strGNB)) {
			string strPathFile = strGNB + "\\gabdata-" + mintNr + ".txt";
			if (File.Exists(strPathFile)) {
				FileInfo Info = new FileInfo(strPathFile);
				if (Info.LastWriteTime != mLastStatusWrite) {
					try {
						string strTXT = File.ReadAllText(strPathFile, Encoding.Default);
						titleLabel.Text = strTXT;
						// The first substring found in this order picks the image; text matching
						// none leaves the current image in place.
						if (strTXT.IndexOf("RUNNING") != -1) {
							previewPicture.Image = ImageResources.LoadBitmap113();
						} else if (strTXT.IndexOf("INITIALIZE") != -1) {
							previewPicture.Image = ImageResources.LoadBitmap035();
						} else if (strTXT.IndexOf("TSDA.msp") != -1) {
							previewPicture.Image = ImageResources.LoadBitmap014();
						} else if (strTXT.IndexOf("window destroy") != -1) {
							previewPicture.Image = ImageResources.LoadBitmap066();
						} else if (strTXT.IndexOf("window update") != -1) {
							previewPicture.Image = ImageResources.LoadBitmap066();
						} else if (strTXT.IndexOf("mp_preview.exit") != -1) {
							previewPicture.Image = ImageResources.LoadBitmap066();
						} else if (strTXT.IndexOf("NcEdit destroy") != -1) {
							previewPicture.Image = ImageResources.LoadBitmap120();
						} else if (strTXT.IndexOf("boneo_source_manager") != -1) {
							previewPicture.Image = ImageResources.LoadBitmap066();
						}
					} catch (Exception) {
						// A failed read returns before mLastStatusWrite is updated, so the next
						// tick retries the file; the rest of this tick, including clearing
						// mFirstTick, is skipped.
						return;
					}
					mLastStatusWrite = Info.LastWriteTime;
				}
			}

			strPathFile = strGNB + "\\file-" + mintNr + ".txt";

			if (File.Exists(strPathFile)) {
				FileInfo Info = new FileInfo(strPathFile);
				if (Info.LastWriteTime != mLastFileWrite) {
					string strFFNAME = AppPaths.ReadAllTextWithEncoding(strPathFile, Encoding.Default, "1251");
					contentLabel.Text = strFFNAME;
					if (!mFirstTick && mintAction == ViewMode.ControlNc) {
						// Captures the text between the two markers; with Singleline and a greedy
						// group, "NC9200.gnb@@C:\p\a.nc#@#" yields C:\p\a.nc, and several "#@#"
						// extend the capture to the last one.
						Match gtmatch = Regex.Match(strFFNAME, "NC9200\\.gnb@@(.+)#@#", RegexOptions.Singleline);
						if (gtmatch.Success) {
							string pop3 = gtmatch.Groups[1].Value;
							if (File.Exists(pop3)) {
								if ((Owner != null)) {
									((MainForm)Owner).OpenWithTab(pop3, "", "", null, null);
								}
							}
						}
					}
					mLastFileWrite = Info.LastWriteTime;
				}
			}
		}
		mFirstTick = false;
	}
	/// <summary>
	/// Sets saveButton from the age of gabdata-N.txt, using the same directory lookup as the tick.
	/// </summary>
	private void ChekDownload()
	{
		cIniFile.clsIniFile lookIniFile = new cIniFile.clsIniFile(mstrDataFolder + "\\Configuration\\system.ini");
		string withNET = lookIniFile.GetString("General", "Startup Directory", "");
		if (string.IsNullOrEmpty(withNET))
			withNET = lookIniFile.GetString("General", "Working Directory", "");

		if (!string.IsNullOrEmpty(withNET)) {
			string strPathFile = withNET + "\\gabdata-" + mintNr + ".txt";
			if (File.Exists(strPathFile)) {
				FileInfo info = new FileInfo(strPathFile);
				// Enabled when the file was written at most two minutes ago: written 90 seconds
				// ago gives 1.5 and enables it, three minutes ago disables it.
				if (DateTime.Now.Subtract(info.LastWriteTime).TotalMinutes <= 2) {
					saveButton.Enabled = true;
				} else {
					saveButton.Enabled = false;
				}
			} else {
				saveButton.Enabled = false;
			}
		} else {
			saveButton.Enabled = false;
		}
	}

	private void Button2_Click(object sender, EventArgs e)
	{
		// This also changes the stored DisplayName value, not just the copy target.
		mstrDbdirNameExt = mstrDbdirNameExt.Replace("BoneoPath", "");

		string strPathFileDatend;
		if (mblnProperty) {
			// The target is named file-N.<name>; with JobId2 7 and name PART1.nc it becomes
			// file-7.PART1.nc in OutputDirectory.
			strPathFileDatend = OutputDirectory + "\\file-" + mintNr + "." + Path.GetFileName(DbDir.clsFunctions.GDBDIRNametoNameExt(mstrDbdirNameExt));
		} else {
			strPathFileDatend = OutputDirectory + "\\file-" + mintNr + "." + Path.GetFileName(mstrDbdirNameExt);
		}
		try {
			// An existing target file is overwritten.
			File.Copy(mstrGnbFile, strPathFileDatend, true);
		} catch (Exception Ex) {
			string strMessageBoxText = string.Format(mLang.GetText("Error copying DNC program file to Boneo server!!!") + Ex.Message, "");
			string strMessageBoxTitle = string.Format(mLang.GetText("NC9200"), "");
			MessageBox.Show(strMessageBoxText, strMessageBoxTitle, MessageBoxButtons.OK, MessageBoxIcon.Error);

			return;
		}
		// Only a successful copy disables the button; the next tick's ChekDownload sets it again
		// from the status file's age.
		saveButton.Enabled = false;
	}

	private void closeButton_Click(object sender, EventArgs e)
	{
		Close();
	}

	private void ProgressForm_Shown(object sender, EventArgs e)
	{
		if (mintAction == ViewMode.ControlNc) {
			saveButton.Visible = false;
		}
		ChekDownload();
		// Shown overrides the designer's 1000 ms interval so the first check runs almost at once.
		Timer1.Interval = 10;
		Timer1.Enabled = true;
	}

	public ViewMode Mode {
		get { return mintAction; }
		set { mintAction = value; }
	}

	/// <summary>Send drops a program for the DNC server; ControlNc also opens the programs it names.</summary>
	public enum ViewMode
	{
		Send,
		ControlNc
	}
	protected override void Dispose(bool disposing)
	{
		if (disposing && components != null) {
			components.Dispose();
		}
		base.Dispose(disposing);
	}
}

public sealed class IniFoldingStrategy : ICSharpCode.TextEditor.Document.IFoldingStrategy
{
	private const ICSharpCode.TextEditor.Document.FoldType PatternFoldType = (ICSharpCode.TextEditor.Document.FoldType)7;
	private FoldPattern[] mastrFolding;
	public IniFoldingStrategy()
	{
	}
	/// <summary>
	/// Must run before GenerateFoldMarkers, which iterates the array built here.
	/// </summary>
	public void LoadPatterns(string strFile)
	{
		GARDENOR.cIni lookIni = new GARDENOR.cIni(strFile);
		mastrFolding = new FoldPattern[10];
		// Keys 1_Start to 9_Start in section Region fill slots 0 to 8; the tenth slot stays empty
		// and is skipped later.
		for (int intI = 1; intI < 10; intI++) {
			if (!string.IsNullOrEmpty(lookIni.GetString("Region", intI + "_Start", ""))) {
				mastrFolding[intI - 1].StartMarker = lookIni.GetString("Region", intI + "_Start", "");
				mastrFolding[intI - 1].EndMarker = lookIni.GetString("Region", intI + "_Stop", "");
				// A missing _Stop makes the start text serve as the end marker too, which enables
				// the chaining in GenerateFoldMarkers.
				if (string.IsNullOrEmpty(mastrFolding[intI - 1].EndMarker)) {
					mastrFolding[intI - 1].EndMarker = mastrFolding[intI - 1].StartMarker;
				}
			}
		}
	}
	/// <summary>
	/// Each pattern scans the whole document on its own, so folds from different patterns may
	/// overlap.
	/// </summary>
	public List<ICSharpCode.TextEditor.Document.FoldMarker> GenerateFoldMarkers(ICSharpCode.TextEditor.Document.IDocument document, string fileName, object parseInformation)
	{
		List<ICSharpCode.TextEditor.Document.FoldMarker> folds = new List<ICSharpCode.TextEditor.Document.FoldMarker>();
		
		foreach (FoldPattern x in mastrFolding) {
			if (!string.IsNullOrEmpty(x.StartMarker)) {
				int startFold = -1;
				for (int i = 0; i < document.TotalNumberOfLines; i++) {
					string text = document.GetText(document.GetLineSegment(i));
					if (startFold == -1 && text.IndexOf(x.StartMarker) != -1) {
						startFold = i;
					} else if (startFold != -1 && text.IndexOf(x.EndMarker) != -1) {
						// An end marker on the line right after the start gives no fold and closes
						// the region, so the next start is searched for again.
						if (startFold == i - 1) {
							startFold = -1;
						} else {
							folds.Add(new ICSharpCode.TextEditor.Document.FoldMarker(document, startFold, document.GetLineSegment(startFold).Length, i - 1, PatternFoldType));
							// When start and end markers are the same text, the end line becomes
							// the next start, so regions chain: markers on lines 2, 6 and 9 give
							// folds 2–5 and 6–8. Otherwise the region is closed.
							startFold = x.StartMarker == x.EndMarker ? i : -1;
						}
					}
				}
				// A region still open at the last line is folded to the end of the document.
				if (startFold != -1) {
					folds.Add(new ICSharpCode.TextEditor.Document.FoldMarker(document, startFold, document.GetLineSegment(startFold).Length, document.TotalNumberOfLines, PatternFoldType));
				}
			}
		}
		

		return folds;
	}
	private struct FoldPattern
	{
		public string StartMarker;
		public string EndMarker;
	}
}
