using ICSharpCode.TextEditor;
using ICSharpCode.TextEditor.Document;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;

/// <summary>
/// Both editor panes are private; callers reach them through the Get/Set pairs below, and the mode
/// and pattern fields further down must be filled in before RefreshDiff or UpdateStatus is called.
/// </summary>
public sealed class DiffControl : UserControl
{
	public DiffControl()
	{
		// Builds and wires the child controls; the TextChanged, ColorLine and mouse-wheel handlers
		// are attached only later, when the control fires Load.
		this.InitializeComponent();
	}

	public string GetResultText()
	{
		return this.ReadResultText();
	}

	public void SetResultText(string text)
	{
		this.WriteResultText(text);
	}

	public string GetLeftText()
	{
		return this.leftText.Text;
	}

	public void SetLeftText(string text)
	{
		this.leftText.Text = text;
	}

	public string GetRightText()
	{
		return this.rightText.Text;
	}

	public void SetRightText(string text)
	{
		this.rightText.Text = text;
	}

	public bool GetShowSpaces()
	{
		// The Show* getters read only the left editor; the setters write both editors, so the two
		// stay in step as long as these setters are the only writers.
		return this.leftText.ShowSpaces;
	}

	public void SetShowSpaces(bool val)
	{
		this.leftText.ShowSpaces = val;
		this.rightText.ShowSpaces = val;
	}

	public bool GetShowTabs()
	{
		return this.leftText.ShowTabs;
	}

	public void SetShowTabs(bool val)
	{
		this.leftText.ShowTabs = val;
		this.rightText.ShowTabs = val;
	}

	public bool GetShowEolMarkers()
	{
		return this.leftText.ShowEOLMarkers;
	}

	public void SetShowEolMarkers(bool val)
	{
		this.leftText.ShowEOLMarkers = val;
		this.rightText.ShowEOLMarkers = val;
	}

	public bool GetShowBackgroundLines()
	{
		return this.leftText.ShowBackgroundLines;
	}

	public void SetShowBackgroundLines(bool val)
	{
		this.leftText.ShowBackgroundLines = val;
		this.rightText.ShowBackgroundLines = val;
	}

	public bool GetShowLineNumbers()
	{
		return this.leftText.ShowLineNumbers;
	}

	public void SetShowLineNumbers(bool val)
	{
		this.leftText.ShowLineNumbers = val;
		this.rightText.ShowLineNumbers = val;
	}

	public TextEditorControl GetActiveEditor()
	{
		// ActiveControl is the focused child control, so the result is null whenever focus sits on
		// the scroll bar, a button or a text box instead of an editor.
		TextEditorControl result;
		if (base.ActiveControl is TextEditorControl)
		{
			result = (TextEditorControl)this.ActiveControl;
		}
		else
		{
			result = null;
		}
		return result;
	}

	public TextEditorControl GetLeftEditor()
	{
		return this.leftText;
	}

	public TextEditorControl GetRightEditor()
	{
		return this.rightText;
	}

	/// <summary>
	/// The result comes from the focused editor in Text, Html and Ini mode, or from the left one
	/// when no editor has focus, and from the rebuilt combined file in Cnt mode.
	/// </summary>
	private string ReadResultText()
	{
		string result;
		// Custom is not one of the modes handled here, so in Custom mode the result is an empty
		// string.
		if (this.Mode == DiffMode.Text || this.Mode == DiffMode.Html || this.Mode == DiffMode.Ini)
		{
			result = (this.GetActiveEditor() ?? this.leftText).Text;
		}
		else if (this.Mode == DiffMode.Cnt)
		{
			result = this.BuildCombinedText();
		}
		else
		{
			result = string.Empty;
		}
		return result;
	}

	private void WriteResultText(string text)
	{
		if (this.Mode == DiffMode.Text || this.Mode == DiffMode.Html || this.Mode == DiffMode.Ini)
		{
			// Assigning Text fires TextChanged; with the flag set, both text handlers return at
			// once, and RefreshDiff followed by the caller's own checks runs only once the text is
			// fully in place.
			this.suppressEvents = true;
			(this.GetActiveEditor() ?? this.leftText).Text = text;
			this.suppressEvents = false;
			this.RefreshDiff();
		}
		else if (this.Mode == DiffMode.Cnt)
		{
			this.suppressEvents = true;
			// The incoming text is cut at each of the two resource separators;
			// StringSplitOptions.None keeps empty entries, so empty lines survive into
			// ParseSections as empty strings.
			string[] linedata = text.Split(new string[]
			{
				StringResources.GetResourceString(-753094808),
				StringResources.GetResourceString(-753093384)
			}, StringSplitOptions.None);
			// ParseSections fills leftText, rightText, the prolog and the epilog; the right editor
			// is then made visible so that LayoutColumns splits the width into two columns.
			this.sectionResult = this.ParseSections(linedata);
			this.rightText.Visible = true;
			this.suppressEvents = false;
			this.LayoutColumns(null, null);
			this.RefreshDiff();
		}
	}

	internal void SaveFiles(string filename)
	{
		switch (this.Mode)
		{
		case DiffMode.Text:
		case DiffMode.Html:
		case DiffMode.Ini:
			// Each side goes to its own path with code page 1252, so characters outside that code
			// page are not written as they appear in the editor.
			File.WriteAllText(this.LeftFilePath, this.leftText.Text, Encoding.GetEncoding(1252));
			File.WriteAllText(this.RightFilePath, this.rightText.Text, Encoding.GetEncoding(1252));
			break;
		case DiffMode.Cnt:
			// In Cnt mode a non-empty filename replaces LeftFilePath for this and later saves, and
			// both sides go into that one file; Custom mode writes nothing.
			if (filename != string.Empty)
			{
				this.LeftFilePath = filename;
			}
			File.WriteAllText(this.LeftFilePath, this.BuildCombinedText(), Encoding.GetEncoding(1252));
			break;
		}
	}

	public bool ValidateFile(string fullname)
	{
		// The lines read are discarded, so the call only checks that the file can be opened and
		// read: failure surfaces as an exception from File.ReadAllLines, and the method itself
		// only ever returns true.
		File.ReadAllLines(fullname);
		return true;
	}

	private string NormalizeLineBreaks(string text)
	{
		string temp = text;
		// String.Replace handles every non-overlapping hit in one pass; the while loop repeats it
		// for hits that only form once earlier replacements join up adjacent text.
		while (temp.IndexOf(StringResources.GetResourceString(-753114976)) != -1)
		{
			temp = temp.Replace(StringResources.GetResourceString(-753114976), StringResources.GetResourceString(-753094808));
		}
		while (temp.IndexOf(StringResources.GetResourceString(-753114950)) != -1)
		{
			temp = temp.Replace(StringResources.GetResourceString(-753114950), StringResources.GetResourceString(-753094808));
		}
		// Unlike the other three passes, this one rewrites to resource -753093384, the second
		// separator WriteResultText splits on, rather than to -753094808.
		while (temp.IndexOf(StringResources.GetResourceString(-753114953)) != -1)
		{
			temp = temp.Replace(StringResources.GetResourceString(-753114953), StringResources.GetResourceString(-753093384));
		}
		while (temp.IndexOf(StringResources.GetResourceString(-753114930)) != -1)
		{
			temp = temp.Replace(StringResources.GetResourceString(-753114930), StringResources.GetResourceString(-753094808));
		}
		return temp;
	}

	private string GetProlog()
	{
		return this.prolog;
	}

	private void SetProlog(string prolog)
	{
		this.prolog = prolog;
		// Runs on every prolog change, so the read-only header box shows group 1 of
		// HeaderCapturePattern as matched against the prolog collected so far.
		Regex rx = new Regex(this.HeaderCapturePattern);
		Match match = rx.Match(prolog);
		if (match.Groups.Count > 1)
		{
			this.txtPrologText.Text = match.Groups[1].Value;
		}
	}

	private string GetEpilog()
	{
		return this.epilog;
	}

	private void SetEpilog(string epilog)
	{
		this.epilog = epilog;
	}

	private string BuildCombinedText()
	{
		StringBuilder result = new StringBuilder();
		// Layout of the combined text: prolog, left id, left body, right id, right body, then the
		// epilog only when it is not empty. The id lines come from the read-only header boxes, and
		// each body goes through NormalizeLineBreaks first.
		result.Append(this.GetProlog() + StringResources.GetResourceString(-753094808));
		result.Append(this.txtEntityIdLeft.Text + StringResources.GetResourceString(-753094808));
		result.Append(this.NormalizeLineBreaks(this.leftText.Text));
		result.Append(this.txtEntityIdRight.Text + StringResources.GetResourceString(-753094808));
		result.Append(this.NormalizeLineBreaks(this.rightText.Text));
		if (!string.IsNullOrEmpty(this.GetEpilog()))
		{
			result.Append(this.GetEpilog() + StringResources.GetResourceString(-753094808));
		}
		return result.ToString();
	}

	/// <summary>
	/// Sorts lines with a sticky state: 0 sends them to the prolog, 1 to the left body, 2 to the
	/// right body and 3 to the epilog, and a marker line starts its new section itself. For
	/// example, with lines h, L, a, R, b, where L matches LeftSectionPattern and R matches
	/// RightSectionPattern, the prolog is h, the left body is L and a, and the right body is R and
	/// b.
	/// </summary>
	private int ParseSections(string[] linedata)
	{
		string sdata = string.Empty;
		string ddata = string.Empty;
		int ireg1 = 0;
		int ireg2 = 0;
		// Both stores are reset first because each prolog or epilog line is appended to the value
		// already held.
		this.SetProlog(string.Empty);
		this.SetEpilog(string.Empty);
		foreach (string line in linedata)
		{
			// The three regexes are built again for every line; the patterns do not change inside
			// the loop.
			Regex rprolog = new Regex(this.LeftSectionPattern);
			Regex repilog1 = new Regex(this.RightSectionPattern);
			Regex repilog2 = new Regex(this.CommonSectionPattern);
			Match mprolog = rprolog.Match(line);
			Match mepilog1 = repilog1.Match(line);
			Match mepilog2 = repilog2.Match(line);
			// The three checks run in order, so when a line matches several patterns the later one
			// wins: a common-section match beats a right match, which beats a left match.
			if (mprolog.Success)
			{
				ireg1 = 1;
			}
			if (mepilog1.Success)
			{
				ireg1 = 2;
			}
			// An empty pattern matches every line, so without this guard an empty
			// CommonSectionPattern would send the whole text to the epilog.
			if (!string.IsNullOrEmpty(this.CommonSectionPattern) && mepilog2.Success)
			{
				ireg1 = 3;
			}
			switch (ireg1)
			{
			case 0:
				this.SetProlog(this.GetProlog() + line + StringResources.GetResourceString(-753094808));
				break;
			case 1:
				sdata = sdata + line + StringResources.GetResourceString(-753094808);
				break;
			case 2:
				ddata = ddata + line + StringResources.GetResourceString(-753094808);
				break;
			default:
				this.SetEpilog(this.GetEpilog() + line + StringResources.GetResourceString(-753094808));
				break;
			}
		}
		// The hidden epilogText editor receives the prolog text, not the epilog.
		this.epilogText.Text = this.GetProlog();
		this.leftText.Text = sdata;
		this.rightText.Text = ddata;
		return ireg2;
	}

	/// <summary>
	/// The tag is a regex, as the error patterns are everywhere else. Only the first hit on each
	/// line is collected.
	/// </summary>
	private List<string> FindTagMatches(string tag, int iside)
	{
		// Returns the matched text rather than whole lines, in document order; an iside other than
		// 1 or 2 gives an empty list.
		List<string> result = new List<string>();
		TextEditorControl te = this.leftText;
		string line = string.Empty;
		switch (iside)
		{
		case 1:
		{
			te = this.leftText;
			for (int k = 0; k < te.Document.TotalNumberOfLines; k++)
			{
				line = te.Document.GetText(te.Document.GetLineSegment(k));
				Regex rstart = new Regex(tag);
				Match mstart = rstart.Match(line);
				if (mstart.Success)
				{
					result.Add(mstart.Value);
				}
			}
			break;
		}
		case 2:
		{
			te = this.rightText;
			for (int j = 0; j < te.Document.TotalNumberOfLines; j++)
			{
				line = te.Document.GetText(te.Document.GetLineSegment(j));
				Regex rstart = new Regex(tag);
				Match mstart = rstart.Match(line);
				if (mstart.Success)
				{
					result.Add(mstart.Value);
				}
			}
			break;
		}
		}
		return result;
	}

	private List<string> CollectMatches(int iside)
	{
		List<string> result = new List<string>();
		TextEditorControl te;
		string line;
		// In Ini mode each side is scanned for its own token list, left tokens on the left and
		// right tokens on the right. A line holding several tokens adds each of them in token-list
		// order, not in the order they appear in the line.
		if (this.Mode == DiffMode.Ini)
		{
			te = this.leftText;
			line = string.Empty;
			switch (iside)
			{
			case 1:
			{
				te = this.leftText;
				for (int m = 0; m < te.Document.TotalNumberOfLines; m++)
				{
					line = te.Document.GetText(te.Document.GetLineSegment(m));
					foreach (string tag in this.LeftTokens)
					{
						// Escaping makes the token literal text, so regex metacharacters inside a
						// captured value carry no meaning.
						Regex rstart = new Regex(Regex.Escape(tag));
						if (rstart.Match(line).Success)
						{
							result.Add(tag);
						}
					}
				}
				break;
			}
			case 2:
			{
				te = this.rightText;
				for (int l = 0; l < te.Document.TotalNumberOfLines; l++)
				{
					line = te.Document.GetText(te.Document.GetLineSegment(l));
					foreach (string tag in this.RightTokens)
					{
						Regex rstart = new Regex(Regex.Escape(tag));
						if (rstart.Match(line).Success)
						{
							result.Add(tag);
						}
					}
				}
				break;
			}
			}
		}
		else
		{
			te = this.leftText;
			switch (iside)
			{
			case 1:
				te = this.leftText;
				break;
			case 2:
				te = this.rightText;
				break;
			}
			line = string.Empty;
			for (int i = 0; i < te.Document.TotalNumberOfLines; i++)
			{
				line = te.Document.GetText(te.Document.GetLineSegment(i));
				// Outside Ini mode both sides are searched for the same LeftMatches values, so
				// equal counts mean each value occurs on as many lines on the left as on the
				// right.
				foreach (string regex in this.LeftMatches)
				{
					Regex rstart = new Regex(Regex.Escape(regex));
					if (rstart.Match(line).Success)
					{
						result.Add(regex);
					}
				}
			}
		}
		return result;
	}

	private bool HasBalancedTags()
	{
		// Text mode counts lines rather than hits: a left line with two hits of LeftErrorPattern
		// adds only one to begintag.
		if (this.Mode == DiffMode.Text)
		{
			int begintag = 0;
			int endtag = 0;
			for (int i = 0; i < this.leftText.Document.TotalNumberOfLines; i++)
			{
				string s;
				if (i < this.leftText.Document.TotalNumberOfLines)
				{
					s = this.leftText.Document.GetText(this.leftText.Document.GetLineSegment(i));
				}
				else
				{
					s = string.Empty;
				}
				if (Regex.Match(s, this.LeftErrorPattern).Success)
				{
					begintag++;
				}
			}
			for (int j = 0; j < this.rightText.Document.TotalNumberOfLines; j++)
			{
				string s;
				if (j < this.rightText.Document.TotalNumberOfLines)
				{
					s = this.rightText.Document.GetText(this.rightText.Document.GetLineSegment(j));
				}
				else
				{
					s = string.Empty;
				}
				if (Regex.Match(s, this.RightErrorPattern).Success)
				{
					endtag++;
				}
			}
			return begintag == endtag;
		}
		// Here only the counts are compared; FindFirstMismatch and FindUnpairedTag work out which
		// entries differ.
		if (this.Mode == DiffMode.Html || this.Mode == DiffMode.Cnt || this.Mode == DiffMode.Ini)
		{
			List<string> lb = this.CollectMatches(1);
			List<string> le = this.CollectMatches(2);
			if (lb.Count != le.Count)
			{
				return false;
			}
		}
		return true;
	}

	private string FindFirstMismatch()
	{
		// Entries are compared position by position. When the counts differ, the method returns
		// empty and leaves the unmatched entries to FindUnpairedTag; Text and Custom modes always
		// return empty.
		if (this.Mode == DiffMode.Html || this.Mode == DiffMode.Cnt)
		{
			List<string> lb = this.CollectMatches(1);
			List<string> le = this.CollectMatches(2);
			if (lb.Count != le.Count)
			{
				return string.Empty;
			}
			while (lb.Count > 0)
			{
				if (lb[0] != le[0])
				{
					// The result joins the left and right entries with resource -753094989; the
					// status label's click handler looks for that same separator to split them
					// again.
					return lb[0] + StringResources.GetResourceString(-753094989) + le[0];
				}
				lb.RemoveAt(0);
				le.RemoveAt(0);
			}
		}
		else if (this.Mode == DiffMode.Ini)
		{
			List<string> lb = this.CollectMatches(1);
			List<string> le = this.CollectMatches(2);
			if (lb.Count != le.Count)
			{
				return string.Empty;
			}
			while (lb.Count > 0)
			{
				bool found = false;
				// In Ini mode two entries form a pair when one TokenPatternPairs entry has element
				// 0 matching the left token and element 1 matching the right token. Here the
				// patterns are used as regexes and applied to the tokens themselves, not to editor
				// lines.
				foreach (string[] group in this.TokenPatternPairs)
				{
					Regex rstart = new Regex(group[0]);
					Regex rend = new Regex(group[1]);
					Match mstart = rstart.Match(lb[0]);
					Match mend = rend.Match(le[0]);
					if (mstart.Success && mend.Success)
					{
						found = true;
						break;
					}
				}
				if (!found)
				{
					return lb[0] + StringResources.GetResourceString(-753094989) + le[0];
				}
				lb.RemoveAt(0);
				le.RemoveAt(0);
			}
		}
		return string.Empty;
	}

	private string FindUnpairedTag(int iside)
	{
		if (this.Mode == DiffMode.Html || this.Mode == DiffMode.Cnt)
		{
			List<string> lb = this.CollectMatches(1);
			List<string> le = this.CollectMatches(2);
			// Pairs equal entries greedily from the end of both lists and returns what is left,
			// left side first. For example, left a, b, c and right a, c pair up c and a, so the
			// result is b.
			for (int i = lb.Count - 1; i >= 0; i--)
			{
				string s1 = lb[i];
				for (int j = le.Count - 1; j >= 0; j--)
				{
					string s2 = le[j];
					if (s1 == s2)
					{
						lb.RemoveAt(i);
						le.RemoveAt(j);
						break;
					}
				}
			}
			if (lb.Count != 0)
			{
				return lb[0];
			}
			if (le.Count != 0)
			{
				return le[0];
			}
		}
		else if (this.Mode == DiffMode.Ini)
		{
			List<string> lb = this.CollectMatches(1);
			List<string> le = this.CollectMatches(2);
			// Same greedy pairing as above, but a pair needs one TokenPatternPairs entry whose two
			// regexes match the left and right entries; foundline stops the inner scan once the
			// current left entry has been paired.
			for (int k = lb.Count - 1; k >= 0; k--)
			{
				string lbLine = lb[k];
				bool foundline = false;
				for (int l = le.Count - 1; l >= 0; l--)
				{
					if (foundline)
					{
						break;
					}
					string leLine = le[l];
					foreach (string[] group in this.TokenPatternPairs)
					{
						Regex rstart = new Regex(group[0]);
						Regex rend = new Regex(group[1]);
						Match mstart = rstart.Match(lbLine);
						Match mend = rend.Match(leLine);
						if (mstart.Success && mend.Success)
						{
							lb.RemoveAt(k);
							le.RemoveAt(l);
							foundline = true;
							break;
						}
					}
				}
			}
			if (lb.Count != 0)
			{
				return lb[0];
			}
			if (le.Count != 0)
			{
				return le[0];
			}
		}
		else if (this.Mode == DiffMode.Text)
		{
			// Text mode compares hit counts only: the side with more hits returns its last hit,
			// and equal counts return empty even when the hits differ.
			List<string> lb = this.FindTagMatches(this.LeftErrorPattern, 1);
			List<string> le = this.FindTagMatches(this.RightErrorPattern, 2);
			if (lb.Count > le.Count)
			{
				return lb[lb.Count - 1];
			}
			if (le.Count > lb.Count)
			{
				return le[le.Count - 1];
			}
		}
		return string.Empty;
	}

	private bool LinesAligned()
	{
		Console.WriteLine(StringResources.GetResourceString(-753026457));
		if (this.Mode == DiffMode.Text)
		{
			int maxlines = 0;
			// Only line indexes present in both documents are compared, so extra lines at the end
			// of the longer side never count as misaligned.
			if (this.leftText.Document.TotalNumberOfLines < this.rightText.Document.TotalNumberOfLines)
			{
				maxlines = this.leftText.Document.TotalNumberOfLines;
			}
			else
			{
				maxlines = this.rightText.Document.TotalNumberOfLines;
			}
			Regex rbegintag = new Regex(this.LeftErrorPattern);
			Regex rendtag = new Regex(this.RightErrorPattern);
			for (int i = 0; i < maxlines; i++)
			{
				string ls = this.leftText.Document.GetText(this.leftText.Document.GetLineSegment(i));
				string rs = this.rightText.Document.GetText(this.rightText.Document.GetLineSegment(i));
				Match mbegintag = rbegintag.Match(ls);
				Match mendtag = rendtag.Match(rs);
				if ((mbegintag.Success || mendtag.Success) && (!mbegintag.Success || !mendtag.Success))
				{
					return false;
				}
			}
		}
		else if (this.Mode == DiffMode.Html || this.Mode == DiffMode.Cnt)
		{
			int maxlines = 0;
			if (this.leftText.Document.TotalNumberOfLines < this.rightText.Document.TotalNumberOfLines)
			{
				maxlines = this.leftText.Document.TotalNumberOfLines;
			}
			else
			{
				maxlines = this.rightText.Document.TotalNumberOfLines;
			}
			for (int j = 0; j < maxlines; j++)
			{
				string ls = this.leftText.Document.GetText(this.leftText.Document.GetLineSegment(j));
				string rs = this.rightText.Document.GetText(this.rightText.Document.GetLineSegment(j));
				foreach (string regex in this.LeftMatches)
				{
					Regex rbegintag = new Regex(Regex.Escape(regex));
					Regex rendtag = new Regex(Regex.Escape(regex));
					Match mbegintag = rbegintag.Match(ls);
					Match mendtag = rendtag.Match(rs);
					if ((mbegintag.Success || mendtag.Success) && (!mbegintag.Success || !mendtag.Success))
					{
						return false;
					}
				}
			}
		}
		else if (this.Mode == DiffMode.Ini)
		{
			// Tokens are compared by index, left token j against right token j, so the two lists
			// must have the same length before any line is checked.
			if (this.LeftTokens.Count != this.RightTokens.Count)
			{
				return false;
			}
			int maxlines = 0;
			if (this.leftText.Document.TotalNumberOfLines < this.rightText.Document.TotalNumberOfLines)
			{
				maxlines = this.leftText.Document.TotalNumberOfLines;
			}
			else
			{
				maxlines = this.rightText.Document.TotalNumberOfLines;
			}
			for (int i = 0; i < maxlines; i++)
			{
				string leftLine = this.leftText.Document.GetText(this.leftText.Document.GetLineSegment(i));
				string rightLine = this.rightText.Document.GetText(this.rightText.Document.GetLineSegment(i));
				for (int j = 0; j < this.LeftTokens.Count; j++)
				{
					string sleft = this.LeftTokens[j];
					string sright = this.RightTokens[j];
					Regex rstart = new Regex(Regex.Escape(sleft));
					Regex rend = new Regex(Regex.Escape(sright));
					Match lmatch = rstart.Match(leftLine);
					Match rmatch = rend.Match(rightLine);
					if ((lmatch.Success || rmatch.Success) && (!lmatch.Success || !rmatch.Success))
					{
						return false;
					}
				}
			}
		}
		return true;
	}

	private void CollectMatchTags()
	{
		// Rebuilt from scratch on each call, from the current text of both editors.
		this.LeftMatches.Clear();
		string lefttext = this.leftText.Text;
		string righttext = this.rightText.Text;
		foreach (string regexp in this.MatchPatterns)
		{
			Regex rt = new Regex(regexp);
			Match ml = rt.Match(lefttext);
			Match mr = rt.Match(righttext);
			if (ml.Success)
			{
				string leftValue = ml.Value.ToString();
				// Iterating Groups ends on the last group, so the kept value is the last capture
				// group's text, or the whole match when the pattern has none. For example,
				// "id=(\d+)" on "id=7" gives group 0 "id=7" and group 1 "7", and "7" is kept.
				foreach (Group group in ml.Groups)
				{
					leftValue = group.Value.ToString();
				}
				// Left values are added even when empty or already present; right values are added
				// only when they are non-empty and not yet in the list, so the list mixes values
				// from both sides.
				this.LeftMatches.Add(leftValue);
			}
			if (mr.Success)
			{
				string rightValue = mr.Value.ToString();
				foreach (Group group in mr.Groups)
				{
					rightValue = group.Value.ToString();
				}
				if (!string.IsNullOrEmpty(rightValue) && !this.LeftMatches.Contains(rightValue))
				{
					this.LeftMatches.Add(rightValue);
				}
			}
		}
	}

	private void CollectTokenPairs()
	{
		this.LeftTokens.Clear();
		this.RightTokens.Clear();
		string lefttext = this.leftText.Text;
		string righttext = this.rightText.Text;
		// Each entry is read as [0] for the left text and [1] for the right text. A side whose
		// regex finds nothing adds nothing, so the two lists can differ in length and their
		// indexes stop lining up, which AlignByTokens and LinesAligned both check for.
		foreach (string[] grp in this.TokenPatternPairs)
		{
			Regex rfirst = new Regex(grp[0]);
			Regex rsecond = new Regex(grp[1]);
			Match mfirst = rfirst.Match(lefttext);
			Match msecond = rsecond.Match(righttext);
			if (mfirst.Success)
			{
				string leftToken = mfirst.Value.ToString();
				// Same last-group rule as in CollectMatchTags: the kept token is the final group's
				// value.
				foreach (Group group in mfirst.Groups)
				{
					leftToken = group.Value.ToString();
				}
				this.LeftTokens.Add(leftToken);
			}
			if (msecond.Success)
			{
				string rightToken = msecond.Value.ToString();
				foreach (Group group in msecond.Groups)
				{
					rightToken = group.Value.ToString();
				}
				this.RightTokens.Add(rightToken);
			}
		}
	}

	/// <summary>
	/// Works in two passes from the given line. The first pass finds the first line where any
	/// LeftMatches value appears on either side. The second pass looks from there for that same
	/// text on the other side and inserts one copy of resource -753094808 per line of gap at column
	/// 0 of the first line. Returns the partner's line plus one, or the larger line count when
	/// there are no more hits.
	/// </summary>
	private int AlignByMatches(int line)
	{
		int tagseen = 0;
		string seentag = string.Empty;
		Console.WriteLine(StringResources.GetResourceString(-753026423) + line.ToString());
		this.suppressEvents = true;
		// The wait cursor is set here and not reset in this method.
		Cursor.Current = Cursors.WaitCursor;
		// The scan runs to the end of the longer document; indexes past the end of the shorter one
		// read as empty lines.
		int lastline = this.leftText.Document.TotalNumberOfLines;
		if (this.rightText.Document.TotalNumberOfLines > lastline)
		{
			lastline = this.rightText.Document.TotalNumberOfLines;
		}
		for (int i = line; i < lastline; i++)
		{
			string ls = string.Empty;
			string rs = string.Empty;
			try
			{
				if (i < this.leftText.Document.TotalNumberOfLines)
				{
					ls = this.leftText.Document.GetText(this.leftText.Document.GetLineSegment(i));
				}
				else
				{
					ls = string.Empty;
				}
				if (i < this.rightText.Document.TotalNumberOfLines)
				{
					rs = this.rightText.Document.GetText(this.rightText.Document.GetLineSegment(i));
				}
				else
				{
					rs = string.Empty;
				}
			}
			catch (Exception)
			{
				// Any failure while reading a line ends the scan and is not reported.
				break;
			}
			foreach (string regex in this.LeftMatches)
			{
				Regex tag = new Regex(Regex.Escape(regex));
				Match m1 = tag.Match(ls);
				Match m2 = tag.Match(rs);
				if (m1.Success || m2.Success)
				{
					line = i;
					if (m1.Success)
					{
						tagseen = 1;
						seentag = m1.Value.ToString();
					}
					// When both sides hit on the same line, the right side wins. The second pass
					// then finds the same text on the left at that very line, so lengthdiff is 0,
					// nothing is inserted and the method returns line plus one.
					if (m2.Success)
					{
						tagseen = 2;
						seentag = m2.Value.ToString();
					}
					Console.WriteLine(StringResources.GetResourceString(-753026411) + i.ToString() + StringResources.GetResourceString(-753026394) + m1.Value.ToString() + StringResources.GetResourceString(-753026377) + m2.Value.ToString());
					break;
				}
			}
			if (tagseen != 0)
			{
				break;
			}
		}
		if (tagseen == 0)
		{
			this.suppressEvents = false;
			// Returning the larger line count ends the RefreshDiff loop.
			return lastline;
		}
		for (int j = line; j < lastline; j++)
		{
			string ls = string.Empty;
			string rs = string.Empty;
			try
			{
				if (j < this.leftText.Document.TotalNumberOfLines)
				{
					ls = this.leftText.Document.GetText(this.leftText.Document.GetLineSegment(j));
				}
				else
				{
					ls = string.Empty;
				}
				if (j < this.rightText.Document.TotalNumberOfLines)
				{
					rs = this.rightText.Document.GetText(this.rightText.Document.GetLineSegment(j));
				}
				else
				{
					rs = string.Empty;
				}
			}
			catch (Exception)
			{
				break;
			}
			// The value that matched is looked for as literal text on the other side.
			Regex tag = new Regex(Regex.Escape(seentag));
			if (tagseen == 1 && tag.Match(rs).Success)
			{
				int lengthdiff = j - line;
				string s = string.Empty;
				for (int x1 = 0; x1 < lengthdiff; x1++)
				{
					s += StringResources.GetResourceString(-753094808);
				}
				TextLocation ctl = new TextLocation(0, line);
				this.leftText.ActiveTextAreaControl.Document.Insert(this.leftText.ActiveTextAreaControl.Document.PositionToOffset(ctl), s);
				// The flag is cleared on every return path, since the insert above has already
				// fired TextChanged while it was set.
				this.suppressEvents = false;
				return j + 1;
			}
			if (tagseen == 2 && tag.Match(ls).Success)
			{
				int lengthdiff = j - line;
				string s = string.Empty;
				for (int x1 = 0; x1 < lengthdiff; x1++)
				{
					s += StringResources.GetResourceString(-753094808);
				}
				TextLocation ctl = new TextLocation(0, line);
				this.rightText.ActiveTextAreaControl.Document.Insert(this.rightText.ActiveTextAreaControl.Document.PositionToOffset(ctl), s);
				this.suppressEvents = false;
				return j + 1;
			}
		}
		this.suppressEvents = false;
		// Reached when the partner never turns up below the hit; nothing is inserted, and the next
		// call resumes one line further down.
		return line + 1;
	}

	private int AlignByTokens(int line)
	{
		// With unequal token lists, index j no longer pairs a left token with its partner, so the
		// method skips ahead one line without aligning. RefreshDiff then steps through the left
		// document one line per call.
		if (this.LeftTokens.Count != this.RightTokens.Count)
		{
			return line + 1;
		}
		int tagseen = 0;
		string seentag = string.Empty;
		Console.WriteLine(StringResources.GetResourceString(-753026423) + line.ToString());
		this.suppressEvents = true;
		Cursor.Current = Cursors.WaitCursor;
		int lastline = this.leftText.Document.TotalNumberOfLines;
		if (this.rightText.Document.TotalNumberOfLines > lastline)
		{
			lastline = this.rightText.Document.TotalNumberOfLines;
		}
		for (int i = line; i < lastline; i++)
		{
			string ls = string.Empty;
			string rs = string.Empty;
			try
			{
				if (i < this.leftText.Document.TotalNumberOfLines)
				{
					ls = this.leftText.Document.GetText(this.leftText.Document.GetLineSegment(i));
				}
				else
				{
					ls = string.Empty;
				}
				if (i < this.rightText.Document.TotalNumberOfLines)
				{
					rs = this.rightText.Document.GetText(this.rightText.Document.GetLineSegment(i));
				}
				else
				{
					rs = string.Empty;
				}
			}
			catch (Exception)
			{
				break;
			}
			for (int j = 0; j < this.LeftTokens.Count; j++)
			{
				string sleft = this.LeftTokens[j];
				string sright = this.RightTokens[j];
				Regex rstart = new Regex(Regex.Escape(sleft));
				Regex rend = new Regex(Regex.Escape(sright));
				Match lmatch = rstart.Match(ls);
				Match rmatch = rend.Match(rs);
				if (lmatch.Success || rmatch.Success)
				{
					line = i;
					if (lmatch.Success)
					{
						tagseen = 1;
						// seentag holds the partner token from the other list, so the second pass
						// looks for the right token after a left hit and for the left token after
						// a right hit.
						seentag = sright;
					}
					if (rmatch.Success)
					{
						tagseen = 2;
						seentag = sleft;
					}
					Console.WriteLine(StringResources.GetResourceString(-753026411) + i.ToString() + StringResources.GetResourceString(-753026394) + lmatch.Value.ToString() + StringResources.GetResourceString(-753026377) + rmatch.Value.ToString());
					break;
				}
			}
			if (tagseen != 0)
			{
				break;
			}
		}
		if (tagseen == 0)
		{
			this.suppressEvents = false;
			// Unlike the other two align methods, this one returns the left line count, which is
			// the bound of the Ini loop in RefreshDiff.
			return this.leftText.Document.TotalNumberOfLines;
		}
		for (int k = line; k < lastline; k++)
		{
			string ls = string.Empty;
			string rs = string.Empty;
			try
			{
				if (k < this.leftText.Document.TotalNumberOfLines)
				{
					ls = this.leftText.Document.GetText(this.leftText.Document.GetLineSegment(k));
				}
				else
				{
					ls = string.Empty;
				}
				if (k < this.rightText.Document.TotalNumberOfLines)
				{
					rs = this.rightText.Document.GetText(this.rightText.Document.GetLineSegment(k));
				}
				else
				{
					rs = string.Empty;
				}
			}
			catch (Exception)
			{
				break;
			}
			// As in AlignByMatches, the partner text is escaped, so it is matched as literal text.
			Regex tag = new Regex(Regex.Escape(seentag));
			if (tagseen == 1 && tag.Match(rs).Success)
			{
				int lengthdiff = k - line;
				string s = string.Empty;
				for (int l = 0; l < lengthdiff; l++)
				{
					s += StringResources.GetResourceString(-753094808);
				}
				TextLocation ctl = new TextLocation(0, line);
				this.leftText.ActiveTextAreaControl.Document.Insert(this.leftText.ActiveTextAreaControl.Document.PositionToOffset(ctl), s);
				this.suppressEvents = false;
				return k + 1;
			}
			if (tagseen == 2 && tag.Match(ls).Success)
			{
				int lengthdiff = k - line;
				string s = string.Empty;
				for (int l = 0; l < lengthdiff; l++)
				{
					s += StringResources.GetResourceString(-753094808);
				}
				TextLocation ctl = new TextLocation(0, line);
				this.rightText.ActiveTextAreaControl.Document.Insert(this.rightText.ActiveTextAreaControl.Document.PositionToOffset(ctl), s);
				this.suppressEvents = false;
				return k + 1;
			}
		}
		this.suppressEvents = false;
		return line + 1;
	}

	/// <summary>
	/// Same two-pass scheme as AlignByMatches, but the first hit is LeftErrorPattern on the left or
	/// RightErrorPattern on the right, and the partner is the first line where the other side's
	/// pattern matches rather than the same text. Also runs from the right caret line when the
	/// auto-fix box is ticked.
	/// </summary>
	private int AlignByErrorTags(int line)
	{
		int tagseen = 0;
		Console.WriteLine(StringResources.GetResourceString(-753026423) + line.ToString());
		this.suppressEvents = true;
		Cursor.Current = Cursors.WaitCursor;
		int lastline = 0;
		if (this.leftText.Document.TotalNumberOfLines > lastline)
		{
			lastline = this.leftText.Document.TotalNumberOfLines;
		}
		if (this.rightText.Document.TotalNumberOfLines > lastline)
		{
			lastline = this.rightText.Document.TotalNumberOfLines;
		}
		for (int i = line; i < lastline; i++)
		{
			string ls = string.Empty;
			string rs = string.Empty;
			try
			{
				if (i < this.leftText.Document.TotalNumberOfLines)
				{
					ls = this.leftText.Document.GetText(this.leftText.Document.GetLineSegment(i));
				}
				else
				{
					ls = string.Empty;
				}
				if (i < this.rightText.Document.TotalNumberOfLines)
				{
					rs = this.rightText.Document.GetText(this.rightText.Document.GetLineSegment(i));
				}
				else
				{
					rs = string.Empty;
				}
			}
			catch (Exception)
			{
				break;
			}
			Match m1 = Regex.Match(ls, this.LeftErrorPattern);
			Match m2 = Regex.Match(rs, this.RightErrorPattern);
			if (m1.Success || m2.Success)
			{
				line = i;
				if (m1.Success)
				{
					tagseen = 1;
				}
				if (m2.Success)
				{
					tagseen = 2;
				}
				Console.WriteLine(StringResources.GetResourceString(-753026411) + i.ToString() + StringResources.GetResourceString(-753026394) + m1.Value.ToString() + StringResources.GetResourceString(-753026377) + m2.Value.ToString());
				break;
			}
		}
		if (tagseen == 0)
		{
			this.suppressEvents = false;
			return lastline;
		}
		for (int j = line; j < lastline; j++)
		{
			string ls = string.Empty;
			string rs = string.Empty;
			try
			{
				if (j < this.leftText.Document.TotalNumberOfLines)
				{
					ls = this.leftText.Document.GetText(this.leftText.Document.GetLineSegment(j));
				}
				else
				{
					ls = string.Empty;
				}
				if (j < this.rightText.Document.TotalNumberOfLines)
				{
					rs = this.rightText.Document.GetText(this.rightText.Document.GetLineSegment(j));
				}
				else
				{
					rs = string.Empty;
				}
			}
			catch (Exception)
			{
				break;
			}
			Match mleft = Regex.Match(ls, this.LeftErrorPattern);
			Match mright = Regex.Match(rs, this.RightErrorPattern);
			// The partner is any hit of the opposite pattern at or below the first hit; the two
			// hits' texts are not compared.
			if (tagseen == 1 && mright.Success)
			{
				int lengthdiff = j - line;
				string s = string.Empty;
				for (int n = 0; n < lengthdiff; n++)
				{
					s += StringResources.GetResourceString(-753094808);
				}
				TextLocation ctl = new TextLocation(0, line);
				this.leftText.ActiveTextAreaControl.Document.Insert(this.leftText.ActiveTextAreaControl.Document.PositionToOffset(ctl), s);
				this.suppressEvents = false;
				return j + 1;
			}
			if (tagseen == 2 && mleft.Success)
			{
				int lengthdiff = j - line;
				string s = string.Empty;
				for (int n = 0; n < lengthdiff; n++)
				{
					s += StringResources.GetResourceString(-753094808);
				}
				TextLocation ctl = new TextLocation(0, line);
				this.rightText.ActiveTextAreaControl.Document.Insert(this.rightText.ActiveTextAreaControl.Document.PositionToOffset(ctl), s);
				this.suppressEvents = false;
				return j + 1;
			}
		}
		this.suppressEvents = false;
		return line + 1;
	}

	private void LayoutColumns(object sender, EventArgs e)
	{
		int w = base.Width;
		int columns = 1;
		if (this.leftText.Visible)
		{
			columns = 1;
		}
		// Two columns as soon as the right editor is visible, one otherwise.
		if (this.rightText.Visible)
		{
			columns = 2;
		}
		this.txtEntityIdLeft.Font = new Font(this.leftText.Font.Name, this.leftText.Font.Size);
		this.txtEntityIdRight.Font = new Font(this.leftText.Font.Name, this.leftText.Font.Size);
		// Each column gets its share of the width minus its share of the scroll bar, with integer
		// division. For example, width 816 with a 17-pixel bar and two columns gives 408 - 8 =
		// 400.
		this.leftText.Width = w / columns - this.scrollVertical.Width / columns;
		this.rightText.Width = w / columns - this.scrollVertical.Width / columns;
		this.panelEntityLeft.Width = w / columns - this.scrollVertical.Width / columns;
		this.panelEntityRight.Width = w / columns - this.scrollVertical.Width / columns;
		this.panelEntityLeft.Height = this.txtEntityIdLeft.Height;
		this.panelEntityRight.Height = this.txtEntityIdRight.Height;
		this.panelProlog.Width = w / columns + 1;
	}

	private void SyncScroll(object sender, ScrollEventArgs e)
	{
		// The editors' own scroll bars are hidden on Load, so the shared bar drives both; a value
		// is copied only when it lies below that editor's own Maximum.
		if (this.leftText.ActiveTextAreaControl.VScrollBar.Maximum > this.scrollVertical.Value)
		{
			this.leftText.ActiveTextAreaControl.VScrollBar.Value = this.scrollVertical.Value;
		}
		if (this.rightText.ActiveTextAreaControl.VScrollBar.Maximum > this.scrollVertical.Value)
		{
			this.rightText.ActiveTextAreaControl.VScrollBar.Value = this.scrollVertical.Value;
		}
	}

	/// <summary>
	/// Re-runs alignment from the top for the current mode and then widens the shared scroll bar.
	/// Each align call inserts blank lines, which lengthens the documents, so the loop limit,
	/// maxlines, is read again after each call, while the cap of 100000 lines stops a run that
	/// keeps returning ever larger line numbers.
	/// </summary>
	public void RefreshDiff()
	{
		this.currentLine = 0;
		// BeginUpdate and EndUpdate are paired around the whole loop, so the many inserts are
		// drawn once at the end.
		this.leftText.BeginUpdate();
		this.rightText.BeginUpdate();
		int maxlines = 0;
		if (this.leftText.Document.TotalNumberOfLines > maxlines)
		{
			maxlines = this.leftText.Document.TotalNumberOfLines;
		}
		if (this.rightText.Document.TotalNumberOfLines > maxlines)
		{
			maxlines = this.rightText.Document.TotalNumberOfLines;
		}
		switch (this.Mode)
		{
		case DiffMode.Text:
			// LeftMatches is rebuilt before any alignment because the Html/Cnt align loop,
			// OnColorLine and the line checks all read it.
			this.CollectMatchTags();
			while (this.currentLine < maxlines)
			{
				this.currentLine = this.AlignByErrorTags(this.currentLine);
				maxlines = Math.Max(this.leftText.Document.TotalNumberOfLines, this.rightText.Document.TotalNumberOfLines);
				if (this.currentLine > 100000)
				{
					break;
				}
			}
			break;
		case DiffMode.Html:
		case DiffMode.Cnt:
			this.CollectMatchTags();
			while (this.currentLine < maxlines)
			{
				this.currentLine = this.AlignByMatches(this.currentLine);
				maxlines = Math.Max(this.leftText.Document.TotalNumberOfLines, this.rightText.Document.TotalNumberOfLines);
				if (this.currentLine > 100000)
				{
					break;
				}
			}
			break;
		case DiffMode.Ini:
			this.CollectTokenPairs();
			// The Ini loop reads the left line count afresh on each pass instead of keeping a
			// maxlines variable.
			while (this.currentLine < this.leftText.Document.TotalNumberOfLines)
			{
				this.currentLine = this.AlignByTokens(this.currentLine);
				if (this.currentLine > 100000)
				{
					break;
				}
			}
			break;
		}
		this.leftText.EndUpdate();
		this.rightText.EndUpdate();
		// The shared bar's Maximum only ever grows: it rises to the larger of the two editors'
		// ranges and never shrinks.
		if (this.leftText.ActiveTextAreaControl.VScrollBar.Maximum > this.scrollVertical.Maximum)
		{
			this.scrollVertical.Maximum = this.leftText.ActiveTextAreaControl.VScrollBar.Maximum;
		}
		if (this.rightText.ActiveTextAreaControl.VScrollBar.Maximum > this.scrollVertical.Maximum)
		{
			this.scrollVertical.Maximum = this.rightText.ActiveTextAreaControl.VScrollBar.Maximum;
		}
		this.leftText.Refresh();
		this.rightText.Refresh();
	}

	/// <summary>
	/// Paints each line's background: orange for a marker line, silver for an empty one, and light
	/// blue when HighlightPattern matches; the caret line is left as the editor draws it.
	/// </summary>
	private void OnColorLine(object sender, int lineNumber, ref Brush backgroundBrush)
	{
		try
		{
			if (((TextView)sender).TextArea.Caret.Line == lineNumber)
			{
				return;
			}
			string mytext = ((TextView)sender).Document.GetText(((TextView)sender).Document.GetLineSegment(lineNumber));
			if (this.Mode == DiffMode.Text)
			{
				Match mbegintag = Regex.Match(mytext, this.LeftErrorPattern);
				Match mendtag = Regex.Match(mytext, this.RightErrorPattern);
				if (mbegintag.Success || mendtag.Success)
				{
					backgroundBrush = new SolidBrush(Color.Orange);
					return;
				}
				// In Text mode an empty line turns silver even when there are no patterns. In the
				// modes below, the empty-line test sits inside the loops, so it only applies when
				// the list being looped over has entries.
				if (mytext == string.Empty)
				{
					backgroundBrush = new SolidBrush(Color.Silver);
					return;
				}
			}
			if (this.Mode == DiffMode.Html || this.Mode == DiffMode.Cnt)
			{
				foreach (string regex in this.LeftMatches)
				{
					if (new Regex(Regex.Escape(regex)).Match(mytext).Success)
					{
						backgroundBrush = new SolidBrush(Color.Orange);
						return;
					}
					if (mytext == string.Empty)
					{
						backgroundBrush = new SolidBrush(Color.Silver);
						return;
					}
				}
			}
			if (this.Mode == DiffMode.Ini)
			{
				foreach (string leftToken in this.LeftTokens)
				{
					if (new Regex(Regex.Escape(leftToken)).Match(mytext).Success)
					{
						backgroundBrush = new SolidBrush(Color.Orange);
						return;
					}
					if (mytext == string.Empty)
					{
						backgroundBrush = new SolidBrush(Color.Silver);
						return;
					}
				}
				foreach (string rightToken in this.RightTokens)
				{
					if (new Regex(Regex.Escape(rightToken)).Match(mytext).Success)
					{
						backgroundBrush = new SolidBrush(Color.Orange);
						return;
					}
					if (mytext == string.Empty)
					{
						backgroundBrush = new SolidBrush(Color.Silver);
						return;
					}
				}
			}
			// Reached only when no earlier rule returned; an empty HighlightPattern turns this
			// rule off.
			if (!string.IsNullOrEmpty(this.HighlightPattern) && new Regex(this.HighlightPattern).Match(mytext).Success)
			{
				backgroundBrush = new SolidBrush(Color.LightBlue);
			}
		}
		catch (Exception ex)
		{
			// Any failure, such as an invalid pattern, is only written to the console, and the
			// line keeps its default background.
			Console.WriteLine(ex.Message);
		}
	}

	private void OnRightMouseWheel(object sender, MouseEventArgs e)
	{
		if (this.leftText.ActiveTextAreaControl.VScrollBar.Maximum > this.scrollVertical.Maximum)
		{
			this.scrollVertical.Maximum = this.leftText.ActiveTextAreaControl.VScrollBar.Maximum;
		}
		if (this.rightText.ActiveTextAreaControl.VScrollBar.Maximum > this.scrollVertical.Maximum)
		{
			this.scrollVertical.Maximum = this.rightText.ActiveTextAreaControl.VScrollBar.Maximum;
		}
		// The right editor's position becomes the shared one, and SyncScroll then moves the left
		// editor to match.
		this.scrollVertical.Value = this.rightText.ActiveTextAreaControl.VScrollBar.Value;
		this.SyncScroll(null, null);
	}

	private void OnLeftTextChanged(object sender, EventArgs e)
	{
		if (this.suppressEvents)
		{
			return;
		}
		// UpdateStatus returns true when it found an error, so Save is enabled only for a clean
		// result.
		if (this.UpdateStatus())
		{
			this.btnSave.Enabled = false;
		}
		else
		{
			this.btnSave.Enabled = true;
		}
	}

	private void OnRightTextChanged(object sender, EventArgs e)
	{
		if (this.suppressEvents)
		{
			return;
		}
		// UpdateStatus runs before the balance check, so the label and colours show its result
		// even when the counts later turn out to differ.
		bool errors = this.UpdateStatus();
		if (this.HasBalancedTags())
		{
			if (this.Mode == DiffMode.Text)
			{
				if (this.cbAutoFixEntity.Checked)
				{
					// Auto-fix pads from the right caret line onwards, and the status is then
					// computed again on the padded text; that second result is not used.
					this.AlignByErrorTags(this.rightText.ActiveTextAreaControl.Caret.Line);
				}
				this.UpdateStatus();
			}
			this.leftText.Refresh();
			this.rightText.Refresh();
			this.rightLineCount = this.rightText.Document.TotalNumberOfLines;
		}
		else
		{
			// Unequal counts always count as an error, whatever UpdateStatus returned.
			errors = true;
		}
		if (errors)
		{
			this.btnSave.Enabled = false;
		}
		else
		{
			this.btnSave.Enabled = true;
		}
		this.hasErrors = errors;
	}

	public bool UpdateStatus()
	{
		// Returns true when an unpaired or mismatched marker is found. The left half runs first
		// and the right half second, so the right half's label text and Save state are the ones
		// left standing; callers then set Save themselves from the return value.
		bool result = false;
		bool aligned = this.LinesAligned();
		// A non-empty result both turns an editor red and goes into the label's Tag, where the
		// click handler uses it to select the text.
		string df = this.FindUnpairedTag(1);
		if (df != string.Empty)
		{
			this.leftText.BackColor = Color.Red;
			this.lblStatus.Text = StringResources.GetResourceString(-753026896) + df + StringResources.GetResourceString(-753104660);
			this.lblStatus.Tag = df;
			this.lblStatus.ForeColor = Color.Red;
			result = true;
		}
		else
		{
			string se = this.FindFirstMismatch();
			if (se != string.Empty)
			{
				this.rightText.BackColor = Color.Red;
				this.lblStatus.Text = StringResources.GetResourceString(-753026863) + se + StringResources.GetResourceString(-753104660);
				this.lblStatus.Tag = se;
				this.lblStatus.ForeColor = Color.Red;
				result = true;
			}
			else if (!aligned)
			{
				this.leftText.BackColor = Color.Orange;
				this.btnSave.Enabled = true;
				this.btnSave.BackColor = Color.Orange;
				this.lblStatus.Text = StringResources.GetResourceString(-753026209);
				this.lblStatus.ForeColor = Color.Orange;
			}
			else
			{
				this.leftText.BackColor = SystemColors.Control;
				this.btnSave.BackColor = SystemColors.ButtonFace;
				this.btnSave.Enabled = false;
				this.lblStatus.Text = StringResources.GetResourceString(-753026204);
				this.lblStatus.ForeColor = SystemColors.ControlText;
			}
		}
		// The unpaired-tag and mismatch checks are run again here for the second half.
		string rf = this.FindUnpairedTag(2);
		if (rf != string.Empty)
		{
			this.rightText.BackColor = Color.Red;
			this.lblStatus.Text = StringResources.GetResourceString(-753026896) + rf + StringResources.GetResourceString(-753104660);
			this.lblStatus.Tag = rf;
			this.lblStatus.ForeColor = Color.Red;
			result = true;
		}
		else
		{
			string sf = this.FindFirstMismatch();
			if (sf != string.Empty)
			{
				this.rightText.BackColor = Color.Red;
				this.lblStatus.Text = StringResources.GetResourceString(-753026863) + sf + StringResources.GetResourceString(-753104660);
				this.lblStatus.Tag = sf;
				this.lblStatus.ForeColor = Color.Red;
				result = true;
			}
			else if (!aligned)
			{
				this.rightText.BackColor = Color.Orange;
				this.btnSave.Enabled = true;
				this.btnSave.BackColor = Color.Orange;
				this.lblStatus.Text = StringResources.GetResourceString(-753026209);
				this.lblStatus.ForeColor = Color.Orange;
			}
			else
			{
				this.rightText.BackColor = SystemColors.Control;
				this.btnSave.BackColor = SystemColors.ButtonFace;
				this.btnSave.Enabled = false;
				this.lblStatus.Text = StringResources.GetResourceString(-753026204);
				this.lblStatus.ForeColor = SystemColors.ControlText;
			}
		}
		return result;
	}

	private void OnLeftKeyPress(object sender, KeyPressEventArgs e)
	{
	}

	private void OnRightKeyPress(object sender, KeyPressEventArgs e)
	{
	}

	public TextEditorControl GetFocusedEditor()
	{
		TextEditorControl result;
		// Same lookup as GetActiveEditor.
		if (base.ActiveControl is TextEditorControl)
		{
			result = (TextEditorControl)this.ActiveControl;
		}
		else
		{
			result = null;
		}
		return result;
	}

	public void SetFocusedEditor(TextEditorControl value)
	{
	}

	public bool HasUnsavedChanges()
	{
		bool result;
		// The editors start with IsDirty true, so this reports true until SetUnsavedChanges(false)
		// is called.
		if (!this.leftText.IsDirty)
		{
			result = this.rightText.IsDirty;
		}
		else
		{
			result = true;
		}
		return result;
	}

	public void SetUnsavedChanges(bool value)
	{
		this.leftText.IsDirty = value;
		this.rightText.IsDirty = value;
	}

	private void OnEditorMouseClick(object sender, MouseEventArgs e)
	{
		base.OnMouseClick(e);
	}

	private void OnLeftScroll(object sender, ScrollEventArgs e)
	{
		if (this.leftText.ActiveTextAreaControl.VScrollBar.Value > this.scrollVertical.Maximum)
		{
			this.scrollVertical.Maximum = this.leftText.ActiveTextAreaControl.VScrollBar.Value;
		}
		this.scrollVertical.Value = this.leftText.ActiveTextAreaControl.VScrollBar.Value;
		this.SyncScroll(null, null);
	}

	public void BeginUndoGroup()
	{
		// Starts an undo group in both documents, so one undo step can cover matching edits on
		// both sides; EndUndoGroup must follow to close both groups.
		this.leftText.ActiveTextAreaControl.Document.UndoStack.StartUndoGroup();
		this.rightText.ActiveTextAreaControl.Document.UndoStack.StartUndoGroup();
	}

	public void EndUndoGroup()
	{
		this.leftText.ActiveTextAreaControl.Document.UndoStack.EndUndoGroup();
		this.rightText.ActiveTextAreaControl.Document.UndoStack.EndUndoGroup();
	}

	public void InsertSnippet()
	{
		if (this.Mode == DiffMode.Ini)
		{
			// GetDefaultTagName returns empty, so the dialog opens with an empty name box.
			string tagName = this.GetDefaultTagName();
			TextLocation lLocation = this.leftText.ActiveTextAreaControl.Caret.Position;
			TextLocation rLocation = this.rightText.ActiveTextAreaControl.Caret.Position;
			lLocation.Column = 0;
			rLocation.Column = 0;
			string lRow = this.leftText.Document.GetText(this.leftText.Document.GetLineSegment(lLocation.Line));
			string rRow = this.rightText.Document.GetText(this.rightText.Document.GetLineSegment(rLocation.Line));
			OptionsDialog2 tf = new OptionsDialog2();
			tf.SetInputText(tagName);
			// Options 1 and 2 start in the state of each editor's visibility and options 3 and 4
			// start off. The insert goes ahead only when the user leaves 1 and 2 checked and 3 and
			// 4 unchecked.
			tf.SetOptionState(1, this.leftText.Visible);
			tf.SetOptionState(2, this.rightText.Visible);
			tf.SetOptionState(3, false);
			tf.SetOptionState(4, false);
			tf.SetValueText(1, lRow);
			tf.SetValueText(2, rRow);
			if (tf.ShowDialog() == DialogResult.OK && tf.IsOptionChecked(1) && tf.IsOptionChecked(2) && !tf.IsOptionChecked(3) && !tf.IsOptionChecked(4))
			{
				string leftInsert = string.Empty;
				string rightInsert = string.Empty;
				// In Ini mode, resource -753122943 inside each template is replaced by the name
				// typed in the dialog, and resource -753094808 is appended.
				leftInsert = this.LeftInsertTemplate.Replace(StringResources.GetResourceString(-753122943), tf.GetInputText()) + StringResources.GetResourceString(-753094808);
				rightInsert = this.RightInsertTemplate.Replace(StringResources.GetResourceString(-753122943), tf.GetInputText()) + StringResources.GetResourceString(-753094808);
				// Both inserts go in at column 0 of each editor's caret line. RefreshDiff then
				// re-aligns the documents and UpdateStatus recolours them.
				this.leftText.ActiveTextAreaControl.Document.Insert(this.leftText.ActiveTextAreaControl.Document.PositionToOffset(lLocation), leftInsert);
				this.rightText.ActiveTextAreaControl.Document.Insert(this.rightText.ActiveTextAreaControl.Document.PositionToOffset(rLocation), rightInsert);
				this.RefreshDiff();
				this.UpdateStatus();
				return;
			}
		}
		else if (this.Mode == DiffMode.Text)
		{
			string tagName = string.Empty;
			TextLocation lLocation = this.leftText.ActiveTextAreaControl.Caret.Position;
			TextLocation rLocation = this.rightText.ActiveTextAreaControl.Caret.Position;
			lLocation.Column = 0;
			rLocation.Column = 0;
			string lRow = this.leftText.Document.GetText(this.leftText.Document.GetLineSegment(lLocation.Line));
			string rRow = this.rightText.Document.GetText(this.rightText.Document.GetLineSegment(rLocation.Line));
			OptionsDialog2 tf = new OptionsDialog2();
			tf.SetInputText(tagName);
			tf.SetOptionState(1, this.leftText.Visible);
			tf.SetOptionState(2, this.rightText.Visible);
			tf.SetOptionState(3, false);
			tf.SetOptionState(4, false);
			tf.SetValueText(1, lRow);
			tf.SetValueText(2, rRow);
			if (tf.ShowDialog() == DialogResult.OK)
			{
				if (tf.IsOptionChecked(1) && tf.IsOptionChecked(2) && !tf.IsOptionChecked(3) && !tf.IsOptionChecked(4))
				{
					string leftInsert = string.Empty;
					string rightInsert = string.Empty;
					// In Text mode the typed name is not substituted; it is appended after the
					// template, between resources -753093407 and -753026832.
					leftInsert = this.LeftInsertTemplate + StringResources.GetResourceString(-753093407) + tf.GetInputText() + StringResources.GetResourceString(-753026832);
					rightInsert = this.RightInsertTemplate + StringResources.GetResourceString(-753093407) + tf.GetInputText() + StringResources.GetResourceString(-753026832);
					this.leftText.ActiveTextAreaControl.Document.Insert(this.leftText.ActiveTextAreaControl.Document.PositionToOffset(lLocation), leftInsert);
					this.rightText.ActiveTextAreaControl.Document.Insert(this.rightText.ActiveTextAreaControl.Document.PositionToOffset(rLocation), rightInsert);
					this.RefreshDiff();
					this.UpdateStatus();
					return;
				}
				// Only Text mode warns when the dialog is confirmed with the options in any other
				// state; Ini mode just does nothing.
				MessageBox.Show(StringResources.GetResourceString(-753026153), StringResources.GetResourceString(-753112897), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
			}
		}
	}

	private string GetDefaultTagName()
	{
		return string.Empty;
	}

	public void OnIdle()
	{
	}

	/// <summary>
	/// components owns the timer, so disposing it also disposes the timer.
	/// </summary>
	protected override void Dispose(bool disposing)
	{
		if (disposing && this.components != null)
		{
			this.components.Dispose();
		}
		base.Dispose(disposing);
	}

	/// <summary>
	/// Lays out the controls. Both editors dock left, side by side, with the shared scroll bar on
	/// the right and the Save panel at the bottom. The header boxes and the hidden epilogText
	/// editor sit above. Save re-runs RefreshDiff and UpdateStatus, and a status-label click
	/// selects its Tag text in both editors. On Load the editors' own scroll bars are hidden and
	/// the text, colour and wheel handlers are attached. Each timer tick turns the timer off again.
	/// </summary>
	private void InitializeComponent()
	{
		this.components = new Container();
		this.leftText = new TextEditorControl();
		this.txtPrologText = new TextBox();
		this.panelProlog = new Panel();
		this.panelTop = new Panel();
		this.btnSave = new Button();
		this.scrollVertical = new VScrollBar();
		this.rightText = new TextEditorControl();
		this.panelSave = new Panel();
		this.lblStatus = new Label();
		this.epilogText = new TextEditorControl();
		this.panelEntityIds = new Panel();
		this.panelEntityRight = new Panel();
		this.txtEntityIdRight = new TextBox();
		this.panelEntityLeft = new Panel();
		this.txtEntityIdLeft = new TextBox();
		this.splitterTop = new Splitter();
		this.cbAutoFixEntity = new CheckBox();
		this.timerDelay = new Timer(this.components);
		this.panelProlog.SuspendLayout();
		this.panelTop.SuspendLayout();
		this.panelSave.SuspendLayout();
		this.panelEntityIds.SuspendLayout();
		this.panelEntityRight.SuspendLayout();
		this.panelEntityLeft.SuspendLayout();
		base.SuspendLayout();
		this.leftText.Dock = DockStyle.Left;
		this.leftText.IsDirty = true;
		this.leftText.IsReadOnly = false;
		this.leftText.LineViewerStyle = LineViewerStyle.FullRow;
		this.leftText.Location = new Point(0, 166);
		this.leftText.Name = StringResources.GetResourceString(-753106059);
		this.leftText.Padding = new Padding(3);
		this.leftText.ShowBackgroundLines = false;
		this.leftText.ShowVRuler = false;
		this.leftText.Size = new Size(152, 267);
		this.leftText.TabIndex = 11;
		this.leftText.Scroll += this.OnLeftScroll;
		this.leftText.KeyPress += this.OnLeftKeyPress;
		this.leftText.MouseClick += this.OnEditorMouseClick;
		this.txtPrologText.Dock = DockStyle.Fill;
		this.txtPrologText.Location = new Point(0, 0);
		this.txtPrologText.Name = StringResources.GetResourceString(-753026806);
		this.txtPrologText.ReadOnly = true;
		this.txtPrologText.Size = new Size(147, 20);
		this.txtPrologText.TabIndex = 0;
		this.panelProlog.Controls.Add(this.txtPrologText);
		this.panelProlog.Dock = DockStyle.Left;
		this.panelProlog.Location = new Point(0, 0);
		this.panelProlog.Name = StringResources.GetResourceString(-753026790);
		this.panelProlog.Padding = new Padding(0, 0, 5, 0);
		this.panelProlog.Size = new Size(152, 31);
		this.panelProlog.TabIndex = 0;
		this.panelTop.Controls.Add(this.panelProlog);
		this.panelTop.Dock = DockStyle.Top;
		this.panelTop.Location = new Point(0, 0);
		this.panelTop.Name = StringResources.GetResourceString(-753106752);
		this.panelTop.Size = new Size(816, 31);
		this.panelTop.TabIndex = 17;
		this.btnSave.Location = new Point(10, 15);
		this.btnSave.Name = StringResources.GetResourceString(-753026935);
		this.btnSave.Size = new Size(85, 23);
		this.btnSave.TabIndex = 0;
		this.btnSave.Text = StringResources.GetResourceString(-753026937);
		this.btnSave.UseVisualStyleBackColor = true;
		this.btnSave.Click += delegate(object sender, EventArgs e)
		{
			this.RefreshDiff();
			if (!this.UpdateStatus())
			{
				this.btnSave.Enabled = false;
				return;
			}
			this.btnSave.Enabled = true;
		};
		this.scrollVertical.Dock = DockStyle.Right;
		this.scrollVertical.LargeChange = 20;
		this.scrollVertical.Location = new Point(799, 166);
		this.scrollVertical.Name = StringResources.GetResourceString(-753134587);
		this.scrollVertical.Size = new Size(17, 267);
		this.scrollVertical.SmallChange = 5;
		this.scrollVertical.TabIndex = 15;
		this.scrollVertical.Scroll += this.SyncScroll;
		this.rightText.Dock = DockStyle.Left;
		this.rightText.IsDirty = true;
		this.rightText.IsReadOnly = false;
		this.rightText.LineViewerStyle = LineViewerStyle.FullRow;
		this.rightText.Location = new Point(152, 166);
		this.rightText.Name = StringResources.GetResourceString(-753133600);
		this.rightText.Padding = new Padding(3);
		this.rightText.ShowBackgroundLines = false;
		this.rightText.Size = new Size(152, 267);
		this.rightText.TabIndex = 12;
		this.rightText.Scroll += delegate(object sender, ScrollEventArgs e)
		{
			if (this.rightText.ActiveTextAreaControl.VScrollBar.Value > this.scrollVertical.Maximum)
			{
				this.scrollVertical.Maximum = this.rightText.ActiveTextAreaControl.VScrollBar.Value;
			}
			this.scrollVertical.Value = this.rightText.ActiveTextAreaControl.VScrollBar.Value;
			this.SyncScroll(null, null);
		};
		this.rightText.KeyPress += this.OnRightKeyPress;
		this.rightText.MouseClick += this.OnEditorMouseClick;
		this.panelSave.Controls.Add(this.cbAutoFixEntity);
		this.panelSave.Controls.Add(this.lblStatus);
		this.panelSave.Controls.Add(this.btnSave);
		this.panelSave.Dock = DockStyle.Bottom;
		this.panelSave.Location = new Point(0, 433);
		this.panelSave.Name = StringResources.GetResourceString(-753106763);
		this.panelSave.Size = new Size(816, 52);
		this.panelSave.TabIndex = 16;
		this.lblStatus.Dock = DockStyle.Right;
		this.lblStatus.Location = new Point(372, 0);
		this.lblStatus.Name = StringResources.GetResourceString(-753137116);
		this.lblStatus.Size = new Size(444, 52);
		this.lblStatus.TabIndex = 1;
		this.lblStatus.Text = StringResources.GetResourceString(-753095291);
		this.lblStatus.TextAlign = ContentAlignment.MiddleRight;
		this.lblStatus.Click += delegate(object sender, EventArgs e)
		{
			if (this.lblStatus.Tag == null)
			{
				return;
			}
			string leftTag = this.lblStatus.Tag.ToString();
			string rightTag = leftTag;
			if (leftTag.IndexOf(StringResources.GetResourceString(-753094989)) > 0)
			{
				string[] parts = leftTag.Split(new char[]
				{
					'/'
				});
				if (parts.Length == 2)
				{
					leftTag = parts[0];
					rightTag = parts[1];
				}
			}
			int leftIndex = this.leftText.Text.IndexOf(leftTag, 0, StringComparison.OrdinalIgnoreCase);
			if (leftIndex != -1)
			{
				this.leftText.ActiveTextAreaControl.SelectionManager.SetSelection(this.leftText.Document.OffsetToPosition(leftIndex), this.leftText.Document.OffsetToPosition(leftIndex + leftTag.Length));
				this.leftText.ActiveTextAreaControl.Caret.Position = this.leftText.Document.OffsetToPosition(leftIndex + leftTag.Length);
				this.leftText.ActiveTextAreaControl.ScrollToCaret();
			}
			int rightIndex = this.rightText.Text.IndexOf(rightTag, 0, StringComparison.OrdinalIgnoreCase);
			if (rightIndex != -1)
			{
				this.rightText.ActiveTextAreaControl.SelectionManager.SetSelection(this.rightText.Document.OffsetToPosition(rightIndex), this.rightText.Document.OffsetToPosition(rightIndex + rightTag.Length));
				this.rightText.ActiveTextAreaControl.Caret.Position = this.rightText.Document.OffsetToPosition(rightIndex + rightTag.Length);
				this.rightText.ActiveTextAreaControl.ScrollToCaret();
			}
		};
		this.epilogText.Dock = DockStyle.Top;
		this.epilogText.IsDirty = true;
		this.epilogText.IsReadOnly = false;
		this.epilogText.Location = new Point(0, 65);
		this.epilogText.Name = StringResources.GetResourceString(-753026793);
		this.epilogText.Padding = new Padding(3);
		this.epilogText.ShowBackgroundLines = false;
		this.epilogText.ShowVRuler = false;
		this.epilogText.Size = new Size(816, 101);
		this.epilogText.TabIndex = 18;
		this.epilogText.Visible = false;
		this.panelEntityIds.BackColor = SystemColors.Window;
		this.panelEntityIds.Controls.Add(this.panelEntityRight);
		this.panelEntityIds.Controls.Add(this.panelEntityLeft);
		this.panelEntityIds.Dock = DockStyle.Top;
		this.panelEntityIds.Location = new Point(0, 34);
		this.panelEntityIds.Name = StringResources.GetResourceString(-753106546);
		this.panelEntityIds.Padding = new Padding(10, 0, 10, 0);
		this.panelEntityIds.Size = new Size(816, 31);
		this.panelEntityIds.TabIndex = 19;
		this.panelEntityRight.Controls.Add(this.txtEntityIdRight);
		this.panelEntityRight.Dock = DockStyle.Left;
		this.panelEntityRight.Location = new Point(162, 0);
		this.panelEntityRight.Name = StringResources.GetResourceString(-753026756);
		this.panelEntityRight.Padding = new Padding(0, 0, 5, 0);
		this.panelEntityRight.Size = new Size(152, 31);
		this.panelEntityRight.TabIndex = 1;
		this.txtEntityIdRight.BackColor = SystemColors.Window;
		this.txtEntityIdRight.BorderStyle = BorderStyle.None;
		this.txtEntityIdRight.Dock = DockStyle.Fill;
		this.txtEntityIdRight.Location = new Point(0, 0);
		this.txtEntityIdRight.Name = StringResources.GetResourceString(-753026056);
		this.txtEntityIdRight.ReadOnly = true;
		this.txtEntityIdRight.Size = new Size(147, 13);
		this.txtEntityIdRight.TabIndex = 0;
		this.panelEntityLeft.Controls.Add(this.txtEntityIdLeft);
		this.panelEntityLeft.Dock = DockStyle.Left;
		this.panelEntityLeft.Location = new Point(10, 0);
		this.panelEntityLeft.Name = StringResources.GetResourceString(-753026739);
		this.panelEntityLeft.Padding = new Padding(0, 0, 5, 0);
		this.panelEntityLeft.Size = new Size(152, 31);
		this.panelEntityLeft.TabIndex = 0;
		this.txtEntityIdLeft.BackColor = SystemColors.Window;
		this.txtEntityIdLeft.BorderStyle = BorderStyle.None;
		this.txtEntityIdLeft.Dock = DockStyle.Fill;
		this.txtEntityIdLeft.Location = new Point(0, 0);
		this.txtEntityIdLeft.Name = StringResources.GetResourceString(-753026069);
		this.txtEntityIdLeft.ReadOnly = true;
		this.txtEntityIdLeft.Size = new Size(147, 13);
		this.txtEntityIdLeft.TabIndex = 0;
		this.splitterTop.Dock = DockStyle.Top;
		this.splitterTop.Location = new Point(0, 31);
		this.splitterTop.Name = StringResources.GetResourceString(-753125899);
		this.splitterTop.Size = new Size(816, 3);
		this.splitterTop.TabIndex = 20;
		this.splitterTop.TabStop = false;
		this.cbAutoFixEntity.AutoSize = true;
		this.cbAutoFixEntity.Location = new Point(101, 19);
		this.cbAutoFixEntity.Name = StringResources.GetResourceString(-753026726);
		this.cbAutoFixEntity.Size = new Size(81, 17);
		this.cbAutoFixEntity.TabIndex = 2;
		this.cbAutoFixEntity.Text = StringResources.GetResourceString(-753026708);
		this.cbAutoFixEntity.UseVisualStyleBackColor = true;
		this.timerDelay.Interval = 700;
		this.timerDelay.Tick += delegate(object sender, EventArgs e)
		{
			this.timerDelay.Enabled = false;
		};
		base.AutoScaleDimensions = new SizeF(6f, 13f);
		base.AutoScaleMode = AutoScaleMode.Font;
		base.Controls.Add(this.rightText);
		base.Controls.Add(this.scrollVertical);
		base.Controls.Add(this.leftText);
		base.Controls.Add(this.panelSave);
		base.Controls.Add(this.epilogText);
		base.Controls.Add(this.panelEntityIds);
		base.Controls.Add(this.splitterTop);
		base.Controls.Add(this.panelTop);
		base.Name = StringResources.GetResourceString(-753026690);
		base.Size = new Size(816, 485);
		base.Load += delegate(object sender, EventArgs e)
		{
			this.leftText.ActiveTextAreaControl.TextArea.TextView.ColorLine += this.OnColorLine;
			this.rightText.ActiveTextAreaControl.TextArea.TextView.ColorLine += this.OnColorLine;
			this.leftText.ActiveTextAreaControl.VScrollBar.Visible = false;
			this.rightText.ActiveTextAreaControl.VScrollBar.Visible = false;
			this.leftText.TextChanged += this.OnLeftTextChanged;
			this.rightText.TextChanged += this.OnRightTextChanged;
			this.leftText.MouseWheel += delegate(object wheelSender, MouseEventArgs wheelArgs)
			{
				if (this.leftText.ActiveTextAreaControl.VScrollBar.Maximum > this.scrollVertical.Maximum)
				{
					this.scrollVertical.Maximum = this.leftText.ActiveTextAreaControl.VScrollBar.Maximum;
				}
				if (this.rightText.ActiveTextAreaControl.VScrollBar.Maximum > this.scrollVertical.Maximum)
				{
					this.scrollVertical.Maximum = this.rightText.ActiveTextAreaControl.VScrollBar.Maximum;
				}
				this.scrollVertical.Value = this.leftText.ActiveTextAreaControl.VScrollBar.Value;
				this.SyncScroll(null, null);
			};
			this.rightText.MouseWheel += this.OnRightMouseWheel;
		};
		this.Resize += this.LayoutColumns;
		this.panelProlog.ResumeLayout(false);
		this.panelProlog.PerformLayout();
		this.panelTop.ResumeLayout(false);
		this.panelSave.ResumeLayout(false);
		this.panelSave.PerformLayout();
		this.panelEntityIds.ResumeLayout(false);
		this.panelEntityRight.ResumeLayout(false);
		this.panelEntityRight.PerformLayout();
		this.panelEntityLeft.ResumeLayout(false);
		this.panelEntityLeft.PerformLayout();
		base.ResumeLayout(false);
	}

	/// <summary>
	/// Holds the last error result from OnRightTextChanged.
	/// </summary>
	private bool hasErrors;

	/// <summary>
	/// Where RefreshDiff's align loop resumes; each align call returns the next value.
	/// </summary>
	private int currentLine = 0;

	/// <summary>
	/// Right line count as of the last balanced right-side edit; -1 until one happens.
	/// </summary>
	private int rightLineCount = -1;

	/// <summary>
	/// While set, both TextChanged handlers return at once; code that edits the editors sets it for
	/// the length of the edit.
	/// </summary>
	private bool suppressEvents;

	private string prolog = string.Empty;

	private string epilog = string.Empty;

	/// <summary>
	/// Holds the return value of the last ParseSections call.
	/// </summary>
	private int sectionResult = 2;

	/// <summary>
	/// Literal values taken from both sides by CollectMatchTags; they are escaped before use, so
	/// they act as plain text.
	/// </summary>
	public List<string> LeftMatches = new List<string>();

	/// <summary>
	/// Token values from the left text, index-paired with RightTokens; both are filled by
	/// CollectTokenPairs.
	/// </summary>
	public List<string> LeftTokens = new List<string>();

	public List<string> RightTokens = new List<string>();

	/// <summary>
	/// Regexes whose first hit in each editor's text, reduced to the last group, feeds LeftMatches.
	/// </summary>
	public List<string> MatchPatterns = new List<string>();

	/// <summary>
	/// Each entry holds at least two regexes: [0] for the left side and [1] for its partner on the
	/// right.
	/// </summary>
	public List<string[]> TokenPatternPairs = new List<string[]>();

	public string HighlightPattern = string.Empty;

	/// <summary>
	/// LeftErrorPattern and RightErrorPattern are the regexes that mark lines on the left and right
	/// in Text mode.
	/// </summary>
	public string LeftErrorPattern = string.Empty;

	public string RightErrorPattern = string.Empty;

	/// <summary>
	/// In Ini mode each template's resource -753122943 placeholder is replaced by the typed name;
	/// in Text mode the name is appended after the template.
	/// </summary>
	public string LeftInsertTemplate = string.Empty;

	public string RightInsertTemplate = string.Empty;

	/// <summary>
	/// Section patterns used by ParseSections: a match switches to the left, right or, when
	/// non-empty, common section.
	/// </summary>
	public string LeftSectionPattern = string.Empty;

	public string ExtraPattern = string.Empty;

	public string RightSectionPattern = string.Empty;

	public string CommentPattern = string.Empty;

	public string CommonSectionPattern = string.Empty;

	/// <summary>
	/// Group 1 of this regex, matched against the prolog, is shown in the read-only header box.
	/// </summary>
	public string HeaderCapturePattern = string.Empty;

	/// <summary>
	/// In Text, Html and Ini modes each side is saved to its own path; in Cnt mode both sides go to
	/// LeftFilePath.
	/// </summary>
	internal string LeftFilePath;

	internal string RightFilePath;

	/// <summary>
	/// Chooses the branch in nearly every method; Text is the default.
	/// </summary>
	public DiffControl.DiffMode Mode = DiffControl.DiffMode.Text;

	private IContainer components;

	private TextEditorControl leftText;

	private TextBox txtPrologText;

	private Panel panelProlog;

	private Panel panelTop;

	private Button btnSave;

	private VScrollBar scrollVertical;

	private TextEditorControl rightText;

	private Panel panelSave;

	private TextEditorControl epilogText;

	private Panel panelEntityIds;

	private Panel panelEntityRight;

	private TextBox txtEntityIdRight;

	private Panel panelEntityLeft;

	private TextBox txtEntityIdLeft;

	private Label lblStatus;

	private Splitter splitterTop;

	private CheckBox cbAutoFixEntity;

	private Timer timerDelay;

	/// <summary>
	/// Numbered from 1, so Custom is 5; most methods have no Custom branch, so in that mode nothing
	/// is aligned or checked.
	/// </summary>
	public enum DiffMode
	{
		Text = 1,
		Html,
		Cnt,
		Ini,
		Custom,
		// The names MainForm uses. G1-G4 are the open modes 1-4. Cnt keeps the two sides in one
		// file, so the single-file names (Binary, Hex, LIBRARY) are Cnt; the two-file names are
		// the modes that keep each side in its own file.
		G1 = Text,
		G2 = Html,
		G3 = Cnt,
		G4 = Ini,
		Binary = Cnt,
		Hex = Cnt,
		LIBRARY = Cnt,
		TwoWay = Html,
		ThreeWay = Ini,
		Merge = Text,
		MULTIMODE = Html,
		TWOMODE = Ini
	}
}
