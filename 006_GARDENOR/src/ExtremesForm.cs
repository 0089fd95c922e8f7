/*
 * Finds the lowest and highest values of the X, Y, Z, R, F and S letters across a block of text
 * and shows them in twelve text boxes, one minimum and one maximum per letter. A caller hands in
 * the text through SetMeasurementText, and the scan runs only when the form is shown, so the text
 * must be set before then. The constructor loads settings and a language file to translate the
 * form's captions. The same language object supplies the help topic text for both the F1 key and
 * the title-bar help button.
 */
using DevComponents.DotNetBar;
using DevComponents.DotNetBar.Controls;
using DWHelp;
using GARDENOR;
using GARDENOR.cLanguage;
using System;
using System.ComponentModel;
using System.Windows.Forms;

public sealed partial class ExtremesForm : Office2007Form
{
	/// <summary>
	/// Raw text scanned by ComputeExtremes; it is kept as given and is not parsed until the form is
	/// shown.
	/// </summary>
	private string measurementText;

	private CLanguage language;

	private cSettings settings;

	public ExtremesForm()
	{
		InitializeComponent();
		// The settings file sits under the data path; one of its values, read with a fallback
		// default, becomes part of the language file name built below.
		settings = new cSettings(AppPaths.GetDataPath() + StringResources.GetResourceString(-753104504));
		language = new CLanguage();
		language.LanguageFile = Application.StartupPath + StringResources.GetResourceString(-753104483) + settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753104478), StringResources.GetResourceString(-753104461)) + StringResources.GetResourceString(-753104447);
		// Translation runs after InitializeComponent, because the controls it relabels must
		// already exist.
		language.Translate(this);
	}

	/// <summary>
	/// This only stores the text; calling it after the form is shown does not refresh the boxes.
	/// </summary>
	public void SetMeasurementText(string text)
	{
		measurementText = text;
	}

	private void ComputeExtremes()
	{
		// Each line is read on its own, so values for different letters on one line count
		// together.
		string[] lines = measurementText.Split('\n');
		// Minimums start at MaxValue and maximums at MinValue, so the first real value replaces
		// both. For example, X values 5 then -2 give min=max=5 after the first line, then min=-2
		// and max=5.
		double minX = double.MaxValue;
		double minY = double.MaxValue;
		double minZ = double.MaxValue;
		double minR = double.MaxValue;
		double minFeed = double.MaxValue;
		double minSpeed = double.MaxValue;
		double maxX = double.MinValue;
		double maxY = double.MinValue;
		double maxZ = double.MinValue;
		double maxR = double.MinValue;
		double maxFeed = double.MinValue;
		double maxSpeed = double.MinValue;
		foreach (string line in lines)
		{
			double x = AppPaths.ReadAddressValue('X', line);
			double y = AppPaths.ReadAddressValue('Y', line);
			double z = AppPaths.ReadAddressValue('Z', line);
			double r = AppPaths.ReadAddressValue('R', line);
			double feed = AppPaths.ReadAddressValue('F', line);
			double speed = AppPaths.ReadAddressValue('S', line);
			// A NaN result is left out of the range. Each letter is checked independently, so a
			// line can update some letters and not others.
			if (!double.IsNaN(x))
			{
				if (x > maxX)
				{
					maxX = x;
				}
				if (x < minX)
				{
					minX = x;
				}
			}
			if (!double.IsNaN(y))
			{
				if (y > maxY)
				{
					maxY = y;
				}
				if (y < minY)
				{
					minY = y;
				}
			}
			if (!double.IsNaN(z))
			{
				if (z > maxZ)
				{
					maxZ = z;
				}
				if (z < minZ)
				{
					minZ = z;
				}
			}
			if (!double.IsNaN(r))
			{
				if (r > maxR)
				{
					maxR = r;
				}
				if (r < minR)
				{
					minR = r;
				}
			}
			if (!double.IsNaN(feed))
			{
				if (feed > maxFeed)
				{
					maxFeed = feed;
				}
				if (feed < minFeed)
				{
					minFeed = feed;
				}
			}
			if (!double.IsNaN(speed))
			{
				if (speed > maxSpeed)
				{
					maxSpeed = speed;
				}
				if (speed < minSpeed)
				{
					minSpeed = speed;
				}
			}
		}
		// A minimum still at its starting value means no line gave a usable number for that
		// letter. The box then shows a fixed placeholder instead; otherwise the number is
		// formatted with a shared format string.
		if (minX != double.MaxValue)
		{
			minXTextBox.Text = minX.ToString(StringResources.GetResourceString(-753038430));
		}
		else
		{
			minXTextBox.Text = StringResources.GetResourceString(-753038402);
		}
		if (minY != double.MaxValue)
		{
			minYTextBox.Text = minY.ToString(StringResources.GetResourceString(-753038430));
		}
		else
		{
			minYTextBox.Text = StringResources.GetResourceString(-753038402);
		}
		if (minZ != double.MaxValue)
		{
			minZTextBox.Text = minZ.ToString(StringResources.GetResourceString(-753038430));
		}
		else
		{
			minZTextBox.Text = StringResources.GetResourceString(-753038402);
		}
		if (minR != double.MaxValue)
		{
			minRTextBox.Text = minR.ToString(StringResources.GetResourceString(-753038430));
		}
		else
		{
			minRTextBox.Text = StringResources.GetResourceString(-753038402);
		}
		if (minFeed != double.MaxValue)
		{
			minFeedTextBox.Text = minFeed.ToString(StringResources.GetResourceString(-753038430));
		}
		else
		{
			minFeedTextBox.Text = StringResources.GetResourceString(-753038402);
		}
		if (minSpeed != double.MaxValue)
		{
			minSpeedTextBox.Text = minSpeed.ToString(StringResources.GetResourceString(-753038430));
		}
		else
		{
			minSpeedTextBox.Text = StringResources.GetResourceString(-753038402);
		}
		// Maximums use the same rule, checked against MinValue, so a letter never found shows the
		// placeholder in both of its boxes.
		if (maxX != double.MinValue)
		{
			maxXTextBox.Text = maxX.ToString(StringResources.GetResourceString(-753038430));
		}
		else
		{
			maxXTextBox.Text = StringResources.GetResourceString(-753038402);
		}
		if (maxY != double.MinValue)
		{
			maxYTextBox.Text = maxY.ToString(StringResources.GetResourceString(-753038430));
		}
		else
		{
			maxYTextBox.Text = StringResources.GetResourceString(-753038402);
		}
		if (maxZ != double.MinValue)
		{
			maxZTextBox.Text = maxZ.ToString(StringResources.GetResourceString(-753038430));
		}
		else
		{
			maxZTextBox.Text = StringResources.GetResourceString(-753038402);
		}
		if (maxR != double.MinValue)
		{
			maxRTextBox.Text = maxR.ToString(StringResources.GetResourceString(-753038430));
		}
		else
		{
			maxRTextBox.Text = StringResources.GetResourceString(-753038402);
		}
		if (maxFeed != double.MinValue)
		{
			maxFeedTextBox.Text = maxFeed.ToString(StringResources.GetResourceString(-753038430));
		}
		else
		{
			maxFeedTextBox.Text = StringResources.GetResourceString(-753038402);
		}
		if (maxSpeed != double.MinValue)
		{
			maxSpeedTextBox.Text = maxSpeed.ToString(StringResources.GetResourceString(-753038430));
		}
		else
		{
			maxSpeedTextBox.Text = StringResources.GetResourceString(-753038402);
		}
	}

	private void ExtremesForm_SizeChanged(object sender, EventArgs e)
	{
	}

	private void ExtremesForm_Shown(object sender, EventArgs e)
	{
		// Running the scan here rather than in the constructor lets a caller set the text after
		// constructing the form.
		ComputeExtremes();
	}

	private void okButton_Click(object sender, EventArgs e)
	{
		Close();
	}

	private void ExtremesForm_KeyDown(object sender, KeyEventArgs e)
	{
		if (e.KeyCode == Keys.F1)
		{
			// F1 opens the same help topic as the title-bar help button, with the topic name taken
			// from the language file.
			DWHelp.Help.ShowHelp(language.GetText(StringResources.GetResourceString(-753085380), StringResources.GetResourceString(-753085364)), StringResources.GetResourceString(-753085369), StringResources.GetResourceString(-753038392), Launcher.IsWebLicensed);
		}
	}

	private void ExtremesForm_HelpButtonClicked(object sender, CancelEventArgs e)
	{
		DWHelp.Help.ShowHelp(language.GetText(StringResources.GetResourceString(-753085380), StringResources.GetResourceString(-753085364)), StringResources.GetResourceString(-753085369), StringResources.GetResourceString(-753038392), Launcher.IsWebLicensed);
		// Cancelling stops the form's built-in help mode after the help topic has been opened.
		e.Cancel = true;
	}
}
