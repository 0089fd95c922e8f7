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
	private TextBox[] fieldTextBoxes;

	private ArrayList scriptLines = new ArrayList();
	public string FirstOutput = string.Empty;

	public string SecondOutput = string.Empty;

	public string ThirdOutput = string.Empty;

	public string FourthOutput = string.Empty;
	private Label[] fieldLabels;
	private Label[] shortcutLabels;
	private GARDENOR.cLanguage.CLanguage language;
	private GARDENOR.cSettings settings;
	private bool decimalKeyPressed;

	public ScriptInputForm()
	{
		InitializeComponent();
		settings = new GARDENOR.cSettings(AppPaths.GetDataPath() + "NcEdit.ini");
		language = new GARDENOR.cLanguage.CLanguage();
		language.LanguageFile = Application.StartupPath + "\\" + settings.ReadString("System", "Language", "hu-HU") + ".xml";
		language.Translate(this);
	}

	public bool LoadFile(string cad)
	{
		string text = string.Empty;
		Text = Path.GetFileNameWithoutExtension(cad);
		titleLabel.Text = Text;
		fieldTextBoxes = new TextBox[50];
		fieldLabels = new Label[50];
		shortcutLabels = new Label[50];
		scriptLines.AddRange(File.ReadAllLines(cad, Encoding.Default));
		int num = 0;
		foreach (string text2 in scriptLines)
		{
			num++;
			// The picture line starts with # too, so it is read before the first other # line ends
			// the field list.
			Match match = Regex.Match(text2.ToUpper(), "#PICTURE=(.*)");
			if (text2.StartsWith("#") && !match.Success)
			{
				scriptLines.RemoveRange(0, num);
				break;
			}
			if (match.Success && !string.IsNullOrEmpty(match.Groups[1].Value))
			{
				text = Path.GetDirectoryName(cad) + "\\" + match.Groups[1].Value;
				if (File.Exists(text))
				{
					try
					{
						pictureBox.Visible = true;
						pictureBox.Load(text);
					}
					catch (Exception)
					{
					}
				}
			}
			match = Regex.Match(text2, "ED\\((\\d{1,5}),(.*?),(.*?),(.*?)\\)");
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
				match = Regex.Match(text2, "E\\((\\d{1,5}),(.*?),(.*)\\)");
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
					match = Regex.Match(text2, "E\\((\\d{1,5}),(.*)\\)");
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
		if (text == string.Empty)
		{
			pictureBox.Visible = false;
			Width = 502;
		}
		return true;
	}

	public static bool IsCellReference(string str)
	{
		Regex regex = new Regex("^-*[0-9,\\.]+$", RegexOptions.IgnoreCase | RegexOptions.Compiled | RegexOptions.IgnorePatternWhitespace);
		if (!regex.Match(str).Success)
		{
			return false;
		}
		return true;
	}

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

	private void PrintButton_Click(object sender, EventArgs e)
	{
		string[] array = BuildOutputs();
		if (!string.IsNullOrEmpty(array[0]))
		{
			FirstOutput = array[0];
			Clipboard.SetText(array[0]);
		}
		if (!string.IsNullOrEmpty(array[1]))
		{
			SecondOutput = array[1];
		}
		if (!string.IsNullOrEmpty(array[2]))
		{
			ThirdOutput = array[2];
		}
		if (!string.IsNullOrEmpty(array[3]))
		{
			FourthOutput = array[3];
		}
		DialogResult = DialogResult.OK;
		Close();
	}

	private string[] BuildOutputs()
	{
		bool flag = true;
		bool ztrim = false;
		int oFFSET_0 = 10;
		int oFFSET_1 = 10;
		int num = 0;
		int lineNumber = 0;
		int outputIndex = 0;
		string dec = ".";
		string[] array = new string[4]
		{
			string.Empty,
			string.Empty,
			string.Empty,
			string.Empty
		};
		clsExpressionParser clsExpressionParser = new clsExpressionParser();
		string[] array2 = new string[99];
		for (int i = 0; i < fieldTextBoxes.Length; i++)
		{
			if (fieldTextBoxes[i] != null)
			{
				array2[i] = fieldTextBoxes[i].Text;
			}
		}
		foreach (string item in scriptLines)
		{
			string name = string.Empty;
			string value = string.Empty;
			ztrim = false;
			lineNumber++;
			string StrNorm = item;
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
				if (StrNorm.IndexOf("#BE") != -1)
				{
					flag = true;
					ztrim = true;
				}
				if (!flag)
				{
					array[outputIndex] += FormatLine(StrNorm, ztrim);
					continue;
				}
				if (StrNorm.IndexOf("#KI") != -1)
				{
					flag = false;
					ztrim = false;
					continue;
				}
				string input = StrNorm;
				Match match = Regex.Match(input, "OFFSET_0=(\\d{1,4})", RegexOptions.IgnoreCase);
				if (match.Success)
				{
					oFFSET_0 = Convert.ToInt32(match.Groups[1].Value);
					StrNorm = Regex.Replace(input, "OFFSET_0=(\\d{1,4})", string.Empty);
				}
				match = Regex.Match(StrNorm, "OFFSET_1=(\\d{1,4})", RegexOptions.IgnoreCase);
				if (match.Success)
				{
					oFFSET_1 = Convert.ToInt32(match.Groups[1].Value);
					StrNorm = Regex.Replace(StrNorm, "OFFSET_1=(\\d{1,4})", string.Empty);
				}
				match = Regex.Match(StrNorm, "PRECARET=(\\d{1,4})", RegexOptions.IgnoreCase);
				if (match.Success)
				{
					num = Convert.ToInt32(match.Groups[1].Value);
					StrNorm = Regex.Replace(StrNorm, "PRECARET=(\\d{1,4})", string.Empty);
				}
				match = Regex.Match(StrNorm, "DEC=(\\d{1,4})", RegexOptions.IgnoreCase);
				if (match.Success)
				{
					dec = match.Groups[1].Value.ToString();
					StrNorm = Regex.Replace(StrNorm, "DEC=(\\d{1,4})", string.Empty);
				}
				bool changed = true;
				while (changed)
				{
					changed = false;
					StrNorm = StrNorm.Replace(",", ".");
					StrNorm = StrNorm.Replace("$TIZED", "^2");
					StrNorm = StrNorm.Replace("$HARMAD", "^3");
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
								value = value.Replace("[" + match.Groups[1].Value + "]", array2[index]);
							}
						}
						double constantValue = clsExpressionParser.ParseExpression(ref value, false);
						if (clsExpressionParser.ConstExists(ref name))
						{
							clsExpressionParser.RemoveConstant(ref name);
						}
						clsExpressionParser.AddConstant(ref name, ref constantValue);
						StrNorm = Regex.Replace(StrNorm, "C\\((E|ED)\\[(\\d{1,4})\\]=(.*)\\)", string.Empty, RegexOptions.IgnoreCase);
						changed = true;
					}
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
						if (IsCellReference(name))
						{
							name = fieldTextBoxes[Convert.ToInt32(name)].Text;
						}
						double fieldValue = clsExpressionParser.ParseExpression(ref name, false);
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
						if (match.Groups[1].Value.ToUpper() == "IFNOT")
						{
							dropRest = !dropRest;
						}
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
					match = Regex.Match(StrNorm, "¤(.*?)¤", RegexOptions.IgnoreCase);
					if (!match.Success)
					{
						continue;
					}
					string input2 = match.Groups[1].Value;
					bool asInteger = false;
					if (input2.StartsWith("#"))
					{
						asInteger = true;
						input2 = input2.Substring(1);
					}
					for (match = Regex.Match(input2, "\\[(\\d{1,4})\\]"); match.Success; match = Regex.Match(input2, "\\[(\\d{1,4})\\]"))
					{
						int fieldIndex = Convert.ToInt32(match.Groups[1].Value);
						string text = "E" + fieldIndex.ToString();
						if (clsExpressionParser.ConstExists(ref text))
						{
							clsExpressionParser.RemoveConstant(ref text);
						}
						double value2 = 0d;
						NumberFormatInfo numberFormatInfo = new NumberFormatInfo();
						numberFormatInfo.NumberDecimalSeparator = ".";
						NumberStyles style = NumberStyles.Any;
						if (double.TryParse(fieldTextBoxes[fieldIndex].Text, out value2))
						{
							clsExpressionParser.AddConstant(ref text, ref value2);
							input2 = input2.Replace("[" + match.Groups[1].Value + "]", text);
						}
						else if (double.TryParse(fieldTextBoxes[fieldIndex].Text, style, numberFormatInfo, out value2))
						{
							clsExpressionParser.AddConstant(ref text, ref value2);
							input2 = input2.Replace("[" + match.Groups[1].Value + "]", text);
						}
						else
						{
							MessageBox.Show("[" + match.Groups[1].Value + "] formázás hiba!" + lineNumber, "Barcode Hiba", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							input2 = input2.Replace("[" + match.Groups[1].Value + "]", string.Empty);
						}
					}
					double result = clsExpressionParser.ParseExpression(ref input2, false);
					string text2;
					if (asInteger)
					{
						text2 = ((int)result).ToString();
					}
					else
					{
						NumberFormatInfo numberFormatInfo2 = new NumberFormatInfo();
						numberFormatInfo2.NumberDecimalSeparator = dec;
						string format = "F";
						for (int j = 0; j < num; j++)
						{
							format += "0";
						}
						text2 = result.ToString(format, numberFormatInfo2);
					}
					Regex regex = new Regex("¤(.*?)¤");
					StrNorm = regex.Replace(StrNorm, text2, 1);
					changed = true;
				}
				while (StrNorm.IndexOf("#SORKOZ") != -1)
				{
					StrNorm = StrNorm.Replace("#SORKOZ", oFFSET_0.ToString());
					oFFSET_0 += oFFSET_1;
				}
				array[outputIndex] += FormatLine(StrNorm, ztrim);
			}
		}
		for (int k = 0; k < 4; k++)
		{
			array[k] = array[k].Replace("$DATUM", DateTime.Now.ToShortDateString());
			array[k] = array[k].Replace("$IDO", DateTime.Now.ToShortTimeString());
			array[k] = array[k].Replace("$EV", DateTime.Now.Year.ToString());
			array[k] = array[k].Replace("$HONAP", DateTime.Now.Month.ToString());
			array[k] = array[k].Replace("$NAP", DateTime.Now.Day.ToString());
			for (Match match = Regex.Match(array[k], "\\[(\\d{1,3})\\]"); match.Success; match = Regex.Match(array[k], "\\[(\\d{1,3})\\]"))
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
								array[k] = array[k].Replace("[" + match.Groups[1].Value + "]", fieldTextBoxes[fieldIndex].Text);
							}
							else
							{
								array[k] = array[k].Replace("[" + match.Groups[1].Value + "]", string.Empty);
							}
						}
						else
						{
							MessageBox.Show("Hiba a [" + match.Groups[1].Value + "] indexnél!" + lineNumber, "Barcode Hiba", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							array[k] = array[k].Replace("[" + match.Groups[1].Value + "]", string.Empty);
						}
					}
				}
			}
			array[k] = array[k].Replace("pr", "[");
			array[k] = array[k].Replace("fd", "]");
			array[k] = array[k].Replace("$TIZED", "²");
			array[k] = array[k].Replace("$HARMAD", "³");
			array[k] = array[k].Replace(",", ".");
		}
		return array;
	}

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
		if (e.KeyCode == Keys.Decimal && settings.ReadBool("System", "DecimalPointToComma", false))
		{
			decimalKeyPressed = true;
		}
	}

	private void Field_KeyPress(object sender, KeyPressEventArgs e)
	{
		if (e.KeyChar >= 'a' && e.KeyChar <= 'z' && settings.ReadBool("System", "CapitalizeBarcodeScannerInput", false))
		{
			e.KeyChar -= ' ';
		}
		if (decimalKeyPressed)
		{
			if (e.KeyChar == ',' && settings.ReadBool("System", "DecimalPointToComma", false))
			{
				e.KeyChar = '.';
			}
			decimalKeyPressed = false;
		}
		if (e.KeyChar == '\r')
		{
			e.KeyChar = '\0';
			e.Handled = true;
		}
	}

	private void Form_KeyDown(object sender, KeyEventArgs e)
	{
		if (e.KeyCode == Keys.F12)
		{
			DialogResult = DialogResult.Ignore;
		}
	}
}
