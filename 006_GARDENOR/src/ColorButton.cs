using System;
using System.Drawing;
using System.Windows.Forms;

/// <summary>
/// A button that shows a colour and lets the user pick another one. The colour is kept as an OLE
/// integer (0x00BBGGRR), the form in which the settings store it.
/// </summary>
public sealed class ColorButton : UserControl
{
	public enum ButtonStyle
	{
		Normal,
		Flat
	}

	private Button button;
	private Panel swatch;
	private int oleColor;
	private EventHandler colorChanged;

	public ColorButton()
	{
		this.button = new Button();
		this.swatch = new Panel();
		this.button.Dock = DockStyle.Fill;
		this.button.TextAlign = ContentAlignment.MiddleLeft;
		this.button.Click += new EventHandler(this.OnButtonClick);
		this.swatch.BorderStyle = BorderStyle.FixedSingle;
		this.swatch.Enabled = false;
		this.button.Controls.Add(this.swatch);
		this.Controls.Add(this.button);
		this.SetOleColor(0);
	}

	/// <summary>Sets the caption beside the swatch.</summary>
	public void SetCaption(string caption)
	{
		this.button.Text = caption;
		this.OnResize(EventArgs.Empty);
	}

	/// <summary>Sets the colour of the button face around the swatch.</summary>
	public void SetFaceColor(Color face)
	{
		this.button.BackColor = face;
	}

	public void SetButtonStyle(ButtonStyle value)
	{
		this.button.FlatStyle = (value == ButtonStyle.Flat) ? FlatStyle.Flat : FlatStyle.Standard;
	}

	/// <summary>Adds a handler that runs when the user picks a new colour.</summary>
	public void AddColorChangedHandler(EventHandler handler)
	{
		this.colorChanged += handler;
	}

	/// <summary>Sets the colour from an OLE integer.</summary>
	public void SetOleColor(int value)
	{
		this.oleColor = value;
		this.swatch.BackColor = ColorTranslator.FromOle(value);
	}

	/// <summary>Returns the colour as an OLE integer.</summary>
	public int GetOleColor()
	{
		return this.oleColor;
	}

	protected override void OnResize(EventArgs e)
	{
		base.OnResize(e);
		// With a caption the swatch sits at the right end; without one it fills the button.
		int height = Math.Max(4, this.ClientSize.Height - 10);
		if (string.IsNullOrEmpty(this.button.Text))
			this.swatch.Bounds = new Rectangle(5, 5, Math.Max(4, this.ClientSize.Width - 10), height);
		else
			this.swatch.Bounds = new Rectangle(Math.Max(5, this.ClientSize.Width - 5 - 2 * height), 5, 2 * height, height);
	}

	private void OnButtonClick(object sender, EventArgs e)
	{
		using (ColorDialog dialog = new ColorDialog())
		{
			dialog.Color = ColorTranslator.FromOle(this.oleColor);
			dialog.FullOpen = true;
			if (dialog.ShowDialog(this) != DialogResult.OK)
				return;
			this.SetOleColor(ColorTranslator.ToOle(dialog.Color));
		}
		if (this.colorChanged != null)
			this.colorChanged(this, EventArgs.Empty);
	}
}
