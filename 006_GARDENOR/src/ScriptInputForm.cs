/*
 * Turns a script file into an input dialog, and the filled-in fields into up to four text outputs.
 * LoadFile reads the file and builds a label and text box for each field line before the first
 * other # line. It shows an optional picture and keeps the remaining lines as the script. It must
 * run before the form is shown or a button is clicked, because those read the arrays it allocates.
 * BuildOutputs walks the script with the current field values, evaluating constants, conditional
 * markers and ¤ expressions, and routes lines to four outputs chosen by section markers. The print
 * and copy handlers store the non-empty results and set the dialog result, while the key handlers
 * move focus and adjust typed characters according to settings.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using GARDENOR;
using BraroNia;

public sealed partial class ScriptInputForm : Form
{
	/// <summary>
	/// Indexed by the field number written in the script, so slots without a field stay null;
	/// LoadFile allocates 50 slots, and the Shown and KeyPress handlers and BuildOutputs all index
	/// it.
	/// </summary>
	private TextBox[] fieldTextBoxes;

	/// <summary>
	/// Holds the whole file while LoadFile runs, then only the lines after the first # line that is
	/// not a picture line; BuildOutputs reads this remainder as the script.
	/// </summary>
	private ArrayList scriptLines = new ArrayList();
	/// <summary>
	/// These four receive only the non-empty results of one BuildOutputs run, so an empty output
	/// leaves the value from an earlier click in place.
	/// </summary>
	public string FirstOutput = string.Empty;

	public string SecondOutput = string.Empty;

	public string ThirdOutput = string.Empty;

	public string FourthOutput = string.Empty;
	private Label[] fieldLabels;
	private Label[] shortcutLabels;
	private GARDENOR.cLanguage.CLanguage language;
	private GARDENOR.cSettings settings;
	/// <summary>
	/// Set in Field_KeyDown and cleared by the next Field_KeyPress, which ties the two events of
	/// one keystroke together.
	/// </summary>
	private bool decimalKeyPressed;

	public ScriptInputForm()
	{
		InitializeComponent();
		// The language file name is built from the System/Language setting, hu-HU when absent, and
		// translation runs after InitializeComponent so the designer controls already exist.
		settings = new GARDENOR.cSettings(AppPaths.GetDataPath() + "NcEdit.ini");
		language = new GARDENOR.cLanguage.CLanguage();
		language.LanguageFile = Application.StartupPath + "\\" + settings.ReadString("System", "Language", "hu-HU") + ".xml";
		language.Translate(this);
	}

	/// <summary>
	/// Reads the script at cad with the system default encoding and builds the field rows; it
	/// returns true whenever it does not throw.
	/// </summary>
	public bool LoadFile(string cad)
	{
		string picturePath = string.Empty;
		Text = Path.GetFileNameWithoutExtension(cad);
		titleLabel.Text = Text;
		fieldTextBoxes = new TextBox[50];
		fieldLabels = new Label[50];
		shortcutLabels = new Label[50];
		scriptLines.AddRange(File.ReadAllLines(cad, Encoding.Default));
		int linesRead = 0;
		foreach (string line in scriptLines)
		{
			linesRead++;
			// The picture line starts with # too, so it is read before the first other # line ends
			// the field list.
			Match match = Regex.Match(line.ToUpper(), "#PICTURE=(.*)");
			if (line.StartsWith("#") && !match.Success)
			{
				// Removes this # line and every line before it, so field definitions never reach
				// BuildOutputs; the immediate break keeps the enumerator from advancing over the
				// changed list.
				scriptLines.RemoveRange(0, linesRead);
				break;
			}
			if (match.Success && !string.IsNullOrEmpty(match.Groups[1].Value))
			{
				// The file name comes from the upper-cased line, relative to the script's folder;
				// picturePath is set even when the file is missing, which keeps the form at full
				// width below, and a load failure is ignored.
				picturePath = Path.GetDirectoryName(cad) + "\\" + match.Groups[1].Value;
				if (File.Exists(picturePath))
				{
					try
					{
						pictureBox.Visible = true;
						pictureBox.Load(picturePath);
					}
					catch (Exception)
					{
					}
				}
			}
			// ED(number,label,default,shortcut): the shortcut becomes the box Tag, which the
			// form's KeyPress handler compares case-insensitively with typed keys to jump to this
			// field, and it is also shown in a small label beside the box.
			match = Regex.Match(line, "ED\\((\\d{1,5}),(.*?),(.*?),(.*?)\\)");
			if (match.Success)
			{
				// Field numbers must lie from 0 to 49 to fit the arrays, and a row is built only
				// when the label part is non-empty.
				int fieldIndex = Convert.ToInt16(match.Groups[1].Value);
				if (match.Groups[2].Value != string.Empty)
				{
					fieldLabels[fieldIndex] = new Label();
					fieldLabels[fieldIndex].Parent = panelFields;
					// Rows are 25 pixels apart, e.g. field 1 sits at y 3 and field 4 at y 78;
					// labels go at x 50, shortcut labels at x 260 and boxes at x 280.
					fieldLabels[fieldIndex].Location = new Point(50, fieldIndex * 25 + 3 - 25);
					fieldLabels[fieldIndex].Visible = true;
					fieldLabels[fieldIndex].Text = match.Groups[2].Value;
					fieldLabels[fieldIndex].TabStop = false;
					fieldLabels[fieldIndex].TabIndex = fieldIndex;
					fieldLabels[fieldIndex].AutoSize = true;
					fieldTextBoxes[fieldIndex] = new TextBox();
					fieldTextBoxes[fieldIndex].Parent = panelFields;
					fieldTextBoxes[fieldIndex].Location = new Point(280, fieldIndex * 25 + 3 - 25);
					fieldTextBoxes[fieldIndex].Visible = true;
					fieldTextBoxes[fieldIndex].Text = match.Groups[3].Value;
					fieldTextBoxes[fieldIndex].Name = "TB" + fieldIndex.ToString();
					fieldTextBoxes[fieldIndex].KeyUp += Field_KeyUp;
					fieldTextBoxes[fieldIndex].KeyDown += Field_KeyDown;
					fieldTextBoxes[fieldIndex].KeyPress += Field_KeyPress;
					// Box tab order is 20 plus the field number, so boxes follow the field
					// numbering, not the order of the lines.
					fieldTextBoxes[fieldIndex].TabIndex = 20 + fieldIndex;
					fieldTextBoxes[fieldIndex].Tag = match.Groups[4].Value;
					shortcutLabels[fieldIndex] = new Label();
					shortcutLabels[fieldIndex].Parent = panelFields;
					shortcutLabels[fieldIndex].Location = new Point(260, fieldIndex * 25 + 3 - 25);
					shortcutLabels[fieldIndex].Visible = true;
					shortcutLabels[fieldIndex].Text = match.Groups[4].Value;
					shortcutLabels[fieldIndex].TabStop = false;
					shortcutLabels[fieldIndex].TabIndex = fieldIndex;
					shortcutLabels[fieldIndex].AutoSize = true;
				}
			}
			else
			{
				// E(number,label,default) builds the same row without a shortcut; the lazy label
				// group stops at the first comma, so the default keeps any further commas.
				match = Regex.Match(line, "E\\((\\d{1,5}),(.*?),(.*)\\)");
				if (match.Success)
				{
					int fieldIndex = Convert.ToInt16(match.Groups[1].Value);
					if (match.Groups[2].Value != string.Empty)
					{
						fieldLabels[fieldIndex] = new Label();
						fieldLabels[fieldIndex].Parent = panelFields;
						fieldLabels[fieldIndex].Location = new Point(50, fieldIndex * 25 + 3 - 25);
						fieldLabels[fieldIndex].Visible = true;
						fieldLabels[fieldIndex].Text = match.Groups[2].Value;
						fieldLabels[fieldIndex].TabStop = false;
						fieldLabels[fieldIndex].TabIndex = fieldIndex;
						fieldLabels[fieldIndex].AutoSize = true;
						fieldTextBoxes[fieldIndex] = new TextBox();
						fieldTextBoxes[fieldIndex].Parent = panelFields;
						fieldTextBoxes[fieldIndex].Location = new Point(280, fieldIndex * 25 + 3 - 25);
						fieldTextBoxes[fieldIndex].Visible = true;
						fieldTextBoxes[fieldIndex].Text = match.Groups[3].Value;
						fieldTextBoxes[fieldIndex].Name = "TB" + fieldIndex.ToString();
						fieldTextBoxes[fieldIndex].KeyUp += Field_KeyUp;
						fieldTextBoxes[fieldIndex].KeyDown += Field_KeyDown;
						fieldTextBoxes[fieldIndex].KeyPress += Field_KeyPress;
						fieldTextBoxes[fieldIndex].TabIndex = 20 + fieldIndex;
					}
				}
				else
				{
					// E(number,label) gives an empty box with no default.
					match = Regex.Match(line, "E\\((\\d{1,5}),(.*)\\)");
					if (match.Success)
					{
						int fieldIndex = Convert.ToInt16(match.Groups[1].Value);
						if (match.Groups[2].Value != string.Empty)
						{
							fieldLabels[fieldIndex] = new Label();
							fieldLabels[fieldIndex].Parent = panelFields;
							fieldLabels[fieldIndex].Location = new Point(50, fieldIndex * 25 + 3 - 25);
							fieldLabels[fieldIndex].Visible = true;
							fieldLabels[fieldIndex].Text = match.Groups[2].Value;
							fieldLabels[fieldIndex].TabStop = false;
							fieldLabels[fieldIndex].TabIndex = fieldIndex;
							fieldLabels[fieldIndex].AutoSize = true;
							fieldTextBoxes[fieldIndex] = new TextBox();
							fieldTextBoxes[fieldIndex].Parent = panelFields;
							fieldTextBoxes[fieldIndex].Location = new Point(280, fieldIndex * 25 + 3 - 25);
							fieldTextBoxes[fieldIndex].Visible = true;
							fieldTextBoxes[fieldIndex].Name = "TB" + fieldIndex.ToString();
							fieldTextBoxes[fieldIndex].KeyUp += Field_KeyUp;
							fieldTextBoxes[fieldIndex].KeyDown += Field_KeyDown;
							fieldTextBoxes[fieldIndex].KeyPress += Field_KeyPress;
							fieldTextBoxes[fieldIndex].TabIndex = 20 + fieldIndex;
						}
					}
				}
			}
		}
		// Narrows the form only when no picture line named a file.
		if (picturePath == string.Empty)
		{
			pictureBox.Visible = false;
			Width = 502;
		}
		return true;
	}

	/// <summary>
	/// Accepts optional leading minus signs followed only by digits, commas and dots, e.g. 12, -3
	/// or 1,5, and rejects E2.
	/// </summary>
	public static bool IsCellReference(string str)
	{
		Regex regex = new Regex("^-*[0-9,\\.]+$", RegexOptions.IgnoreCase | RegexOptions.Compiled | RegexOptions.IgnorePatternWhitespace);
		if (!regex.Match(str).Success)
		{
			return false;
		}
		return true;
	}

	/// <summary>
	/// Empty lines and lines marked ztrim yield nothing, and every other line gets a CRLF ending.
	/// </summary>
	private string FormatLine(string str, bool ztrim)
	{
		if (ztrim)
		{
			return string.Empty;
		}
		if (str != string.Empty)
		{
			return str + "\r\n";
		}
		return string.Empty;
	}

	/// <summary>
	/// Stores the outputs like the copy button, but ends with OK and closes the form, while the
	/// copy button sets Yes.
	/// </summary>
	private void PrintButton_Click(object sender, EventArgs e)
	{
		string[] outputs = BuildOutputs();
		if (!string.IsNullOrEmpty(outputs[0]))
		{
			FirstOutput = outputs[0];
			Clipboard.SetText(outputs[0]);
		}
		if (!string.IsNullOrEmpty(outputs[1]))
		{
			SecondOutput = outputs[1];
		}
		if (!string.IsNullOrEmpty(outputs[2]))
		{
			ThirdOutput = outputs[2];
		}
		if (!string.IsNullOrEmpty(outputs[3]))
		{
			FourthOutput = outputs[3];
		}
		DialogResult = DialogResult.OK;
		Close();
	}

	/// <summary>
	/// Rebuilds all four outputs from scriptLines on each call; offsets, precision and separator
	/// are locals, so they start from their defaults every time.
	/// </summary>
	private string[] BuildOutputs()
	{
		// Script lines start in calculation mode; #KI switches to raw copying and #BE switches
		// back.
		bool inCalculation = true;
		bool ztrim = false;
		int offset0 = 10;
		int offset1 = 10;
		int precaret = 0;
		int lineNumber = 0;
		int outputIndex = 0;
		string dec = ".";
		string[] outputs = new string[4]
		{
			string.Empty,
			string.Empty,
			string.Empty,
			string.Empty
		};
		clsExpressionParser parser = new clsExpressionParser();
		// Snapshot of the box texts used by C() definitions; the ¤ expressions and the final [n]
		// pass read the boxes directly.
		string[] fieldTexts = new string[99];
		for (int i = 0; i < fieldTextBoxes.Length; i++)
		{
			if (fieldTextBoxes[i] != null)
			{
				fieldTexts[i] = fieldTextBoxes[i].Text;
			}
		}
		foreach (string item in scriptLines)
		{
			string name = string.Empty;
			string value = string.Empty;
			ztrim = false;
			lineNumber++;
			string StrNorm = item;
			// Section marker lines only choose which output receives the following lines and are
			// not written themselves; output 0 receives lines until the first marker.
			if (StrNorm.IndexOf(">FEJ") != -1)
			{
				outputIndex = 0;
				ztrim = false;
			}
			else if (StrNorm.IndexOf(">LAB1") != -1)
			{
				outputIndex = 1;
				ztrim = false;
			}
			else if (StrNorm.IndexOf(">LAB2") != -1)
			{
				outputIndex = 2;
				ztrim = false;
			}
			else if (StrNorm.IndexOf(">LAB3") != -1)
			{
				outputIndex = 3;
				ztrim = false;
			}
			else
			{
				// The #BE line itself is consumed, because ztrim makes FormatLine drop it.
				if (StrNorm.IndexOf("#BE") != -1)
				{
					inCalculation = true;
					ztrim = true;
				}
				// Raw lines are copied unchanged here, but the final pass over the outputs still
				// fills dates and [n] fields.
				if (!inCalculation)
				{
					outputs[outputIndex] += FormatLine(StrNorm, ztrim);
					continue;
				}
				if (StrNorm.IndexOf("#KI") != -1)
				{
					inCalculation = false;
					ztrim = false;
					continue;
				}
				// Each setting is read, removed from the line, and stays in force for the later
				// lines of this call.
				Match match = Regex.Match(StrNorm, "OFFSET_0=(\\d{1,4})", RegexOptions.IgnoreCase);
				if (match.Success)
				{
					offset0 = Convert.ToInt32(match.Groups[1].Value);
					StrNorm = Regex.Replace(StrNorm, "OFFSET_0=(\\d{1,4})", string.Empty);
				}
				match = Regex.Match(StrNorm, "OFFSET_1=(\\d{1,4})", RegexOptions.IgnoreCase);
				if (match.Success)
				{
					offset1 = Convert.ToInt32(match.Groups[1].Value);
					StrNorm = Regex.Replace(StrNorm, "OFFSET_1=(\\d{1,4})", string.Empty);
				}
				match = Regex.Match(StrNorm, "PRECARET=(\\d{1,4})", RegexOptions.IgnoreCase);
				if (match.Success)
				{
					precaret = Convert.ToInt32(match.Groups[1].Value);
					StrNorm = Regex.Replace(StrNorm, "PRECARET=(\\d{1,4})", string.Empty);
				}
				match = Regex.Match(StrNorm, "DEC=(\\d{1,4})", RegexOptions.IgnoreCase);
				if (match.Success)
				{
					dec = match.Groups[1].Value.ToString();
					StrNorm = Regex.Replace(StrNorm, "DEC=(\\d{1,4})", string.Empty);
				}
				// A pass handles one C() definition, one IF marker and the first ¤ pair, and
				// another pass runs while any of them changed the line.
				bool changed = true;
				while (changed)
				{
					changed = false;
					// Commas become dots and $TIZED and $HARMAD become power operators before
					// matching, which also affects commas in text that stays in the output.
					StrNorm = StrNorm.Replace(",", ".");
					StrNorm = StrNorm.Replace("$TIZED", "^2");
					StrNorm = StrNorm.Replace("$HARMAD", "^3");
					// C(E[n]=expr) evaluates expr with each [k] replaced by field k's text and
					// stores it as a parser constant named by the digits n, replacing an earlier
					// one; the greedy expr runs to the last closing parenthesis.
					match = Regex.Match(StrNorm, "C\\((E|ED)\\[(\\d{1,4})\\]=(.*)\\)", RegexOptions.IgnoreCase);
					if (match.Success)
					{
						name = match.Groups[2].Value;
						value = match.Groups[3].Value;
						while (match.Success)
						{
							match = Regex.Match(value, "\\[(\\d{1,4})\\]");
							if (match.Success)
							{
								int index = Convert.ToInt32(match.Groups[1].Value);
								value = value.Replace("[" + match.Groups[1].Value + "]", fieldTexts[index]);
							}
						}
						double constantValue = parser.ParseExpression(ref value, false);
						if (parser.ConstExists(ref name))
						{
							parser.RemoveConstant(ref name);
						}
						parser.AddConstant(ref name, ref constantValue);
						StrNorm = Regex.Replace(StrNorm, "C\\((E|ED)\\[(\\d{1,4})\\]=(.*)\\)", string.Empty, RegexOptions.IgnoreCase);
						changed = true;
					}
					// Matches *IF(E[n] op value*) or *IFNOT(...), where op is =, >, < or # for not
					// equal.
					match = Regex.Match(StrNorm, "\\*(IF|IFNOT)\\((E|ED)\\[(\\d{1,5})\\](>|<|=|#)(.*?)\\*\\)(.*)$", RegexOptions.IgnoreCase);
					if (match.Success)
					{
						int comparison = 0;
						if (match.Groups[4].Value == "=")
						{
							comparison = 1;
						}
						// Case 2 keeps the line when the field is greater, case 3 when it is smaller.
						if (match.Groups[4].Value == ">")
						{
							comparison = 2;
						}
						if (match.Groups[4].Value == "<")
						{
							comparison = 3;
						}
						if (match.Groups[4].Value == "#")
						{
							comparison = 4;
						}
						name = match.Groups[3].Value;
						value = match.Groups[5].Value;
						// Group 3 holds only digits, so this check passes and the operand becomes
						// field n's text, evaluated as an expression.
						if (IsCellReference(name))
						{
							name = fieldTextBoxes[Convert.ToInt32(name)].Text;
						}
						double fieldValue = parser.ParseExpression(ref name, false);
						bool dropRest = true;
						switch (comparison)
						{
						case 1:
							if (fieldValue == Convert.ToDouble(value))
							{
								dropRest = false;
							}
							break;
						case 2:
							if (fieldValue > Convert.ToDouble(value))
							{
								dropRest = false;
							}
							break;
						case 3:
							if (fieldValue < Convert.ToDouble(value))
							{
								dropRest = false;
							}
							break;
						case 4:
							if (fieldValue != Convert.ToDouble(value))
							{
								dropRest = false;
							}
							break;
						}
						// IFNOT inverts the outcome, e.g. *IFNOT(E[2]=0*) keeps the rest only when
						// field 2 is not 0.
						if (match.Groups[1].Value.ToUpper() == "IFNOT")
						{
							dropRest = !dropRest;
						}
						// A failing condition cuts the line at the marker and leaves the rewrite
						// loop, e.g. ABC*IF(E[2]>5*)DEF with field 2 at 3 becomes ABC; a marker at
						// the start empties the line, which FormatLine then drops.
						if (dropRest)
						{
							if (match.Index > 0)
							{
								StrNorm = StrNorm.Substring(0, match.Index);
								break;
							}
							StrNorm = string.Empty;
							break;
						}
						// A condition that holds drops only its marker; the text after it stays.
						StrNorm = StrNorm.Replace(match.Groups[0].Value, match.Groups[6].Value);
						changed = true;
					}
					// When no ¤ pair is left, the loop test decides whether another pass runs.
					match = Regex.Match(StrNorm, "¤(.*?)¤", RegexOptions.IgnoreCase);
					if (!match.Success)
					{
						continue;
					}
					string expression = match.Groups[1].Value;
					bool asInteger = false;
					// A leading # asks for an integer result.
					if (expression.StartsWith("#"))
					{
						asInteger = true;
						expression = expression.Substring(1);
					}
					// Each [k] becomes a constant Ek holding field k's number, parsed first with
					// the current culture and then with a dot separator; text failing both is
					// reported with the script line number and removed from the expression.
					for (match = Regex.Match(expression, "\\[(\\d{1,4})\\]"); match.Success; match = Regex.Match(expression, "\\[(\\d{1,4})\\]"))
					{
						int fieldIndex = Convert.ToInt32(match.Groups[1].Value);
						string constantName = "E" + fieldIndex.ToString();
						if (parser.ConstExists(ref constantName))
						{
							parser.RemoveConstant(ref constantName);
						}
						double parsedValue = 0d;
						NumberFormatInfo dotFormat = new NumberFormatInfo();
						dotFormat.NumberDecimalSeparator = ".";
						NumberStyles style = NumberStyles.Any;
						if (double.TryParse(fieldTextBoxes[fieldIndex].Text, out parsedValue))
						{
							parser.AddConstant(ref constantName, ref parsedValue);
							expression = expression.Replace("[" + match.Groups[1].Value + "]", constantName);
						}
						else if (double.TryParse(fieldTextBoxes[fieldIndex].Text, style, dotFormat, out parsedValue))
						{
							parser.AddConstant(ref constantName, ref parsedValue);
							expression = expression.Replace("[" + match.Groups[1].Value + "]", constantName);
						}
						else
						{
							MessageBox.Show("[" + match.Groups[1].Value + "] formázás hiba!" + lineNumber, "Barcode Hiba", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							expression = expression.Replace("[" + match.Groups[1].Value + "]", string.Empty);
						}
					}
					double result = parser.ParseExpression(ref expression, false);
					string formattedResult;
					if (asInteger)
					{
						// The cast truncates toward zero, e.g. 7.9 gives 7 and -7.9 gives -7.
						formattedResult = ((int)result).ToString();
					}
					else
					{
						NumberFormatInfo outputFormat = new NumberFormatInfo();
						outputFormat.NumberDecimalSeparator = dec;
						// PRECARET sets the decimals, e.g. 2 builds 0.00, so 3.14159 becomes 3.14
						// with the DEC separator.
						string format = "0.";
						for (int j = 0; j < precaret; j++)
						{
							format += "0";
						}
						formattedResult = result.ToString(format, outputFormat);
					}
					Regex regex = new Regex("¤(.*?)¤");
					// Only the first pair is replaced, and setting changed lets the next pass
					// handle the next one.
					StrNorm = regex.Replace(StrNorm, formattedResult, 1);
					changed = true;
				}
				// Replace fills every #SORKOZ on the line with one value, then offset0 grows once
				// by offset1, so with the defaults the first such line gets 10 and the next gets
				// 20.
				while (StrNorm.IndexOf("#SORKOZ") != -1)
				{
					StrNorm = StrNorm.Replace("#SORKOZ", offset0.ToString());
					offset0 += offset1;
				}
				outputs[outputIndex] += FormatLine(StrNorm, ztrim);
			}
		}
		for (int k = 0; k < 4; k++)
		{
			// Dates and times use the local clock at the time of the call and the current
			// culture's short formats.
			outputs[k] = outputs[k].Replace("$DATUM", DateTime.Now.ToShortDateString());
			outputs[k] = outputs[k].Replace("$IDO", DateTime.Now.ToShortTimeString());
			outputs[k] = outputs[k].Replace("$EV", DateTime.Now.Year.ToString());
			outputs[k] = outputs[k].Replace("$HONAP", DateTime.Now.Month.ToString());
			outputs[k] = outputs[k].Replace("$NAP", DateTime.Now.Day.ToString());
			// Remaining [n] placeholders of up to three digits take field n's current text, or
			// nothing when it has no box; numbers beyond the array are reported and removed.
			for (Match match = Regex.Match(outputs[k], "\\[(\\d{1,3})\\]"); match.Success; match = Regex.Match(outputs[k], "\\[(\\d{1,3})\\]"))
			{
				if (match.Success)
				{
					if (!string.IsNullOrEmpty(match.Groups[1].Value))
					{
						int fieldIndex = Convert.ToInt32(match.Groups[1].Value);
						if (fieldIndex < fieldTextBoxes.Length)
						{
							if (fieldTextBoxes[fieldIndex] != null)
							{
								outputs[k] = outputs[k].Replace("[" + match.Groups[1].Value + "]", fieldTextBoxes[fieldIndex].Text);
							}
							else
							{
								outputs[k] = outputs[k].Replace("[" + match.Groups[1].Value + "]", string.Empty);
							}
						}
						else
						{
							MessageBox.Show("Hiba a [" + match.Groups[1].Value + "] indexnél!" + lineNumber, "Barcode Hiba", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							outputs[k] = outputs[k].Replace("[" + match.Groups[1].Value + "]", string.Empty);
						}
					}
				}
			}
			// pr and fd become brackets only after the [n] pass, so they are never read as field
			// references; $TIZED and $HARMAD left in raw lines become superscript digits.
			outputs[k] = outputs[k].Replace("pr", "[");
			outputs[k] = outputs[k].Replace("fd", "]");
			outputs[k] = outputs[k].Replace("$TIZED", "²");
			outputs[k] = outputs[k].Replace("$HARMAD", "³");
			outputs[k] = outputs[k].Replace(",", ".");
		}
		return outputs;
	}

	/// <summary>
	/// Enter moves focus to the next control in panelFields' tab order, or to the print button when
	/// none follows; Field_KeyPress separately swallows the Enter character.
	/// </summary>
	private void Field_KeyUp(object sender, KeyEventArgs e)
	{
		if (e.KeyCode == Keys.Return)
		{
			TextBox textBox = (TextBox)sender;
			Control nextControl = panelFields.GetNextControl(textBox, forward: true);
			if (nextControl == null)
			{
				printButton.Focus();
				e.Handled = true;
			}
			else
			{
				e.Handled = true;
				nextControl.Focus();
			}
		}
	}

	private void Field_KeyDown(object sender, KeyEventArgs e)
	{
		// Only the keypad decimal key sets the flag, and only while DecimalPointToComma is on.
		if (e.KeyCode == Keys.Decimal && settings.ReadBool("System", "DecimalPointToComma", false))
		{
			decimalKeyPressed = true;
		}
	}

	private void Field_KeyPress(object sender, KeyPressEventArgs e)
	{
		// Subtracting the space character (32) upper-cases ASCII letters, e.g. 'a' (97) becomes
		// 'A' (65).
		if (e.KeyChar >= 'a' && e.KeyChar <= 'z' && settings.ReadBool("System", "CapitalizeBarcodeScannerInput", false))
		{
			e.KeyChar -= ' ';
		}
		// A comma produced by the keypad decimal key becomes a dot; the flag is cleared after any
		// character, so it covers one keystroke.
		if (decimalKeyPressed)
		{
			if (e.KeyChar == ',' && settings.ReadBool("System", "DecimalPointToComma", false))
			{
				e.KeyChar = '.';
			}
			decimalKeyPressed = false;
		}
		// Handling the carriage return keeps it out of the box.
		if (e.KeyChar == '\r')
		{
			e.KeyChar = '\0';
			e.Handled = true;
		}
	}

	/// <summary>
	/// KeyPreview lets the form see F12 from any field; Ignore ends a dialog shown with ShowDialog
	/// without storing any output.
	/// </summary>
	private void Form_KeyDown(object sender, KeyEventArgs e)
	{
		if (e.KeyCode == Keys.F12)
		{
			DialogResult = DialogResult.Ignore;
		}
	}
}
