using System.Drawing;
using System.Windows.Forms;

/// <summary>
/// A list box for a transfer log: owner-drawn, it draws its own lines in its fore and back colours.
/// </summary>
public class LogListBox : ListBox
{
    protected override void OnDrawItem(DrawItemEventArgs e)
    {
        using (SolidBrush back = new SolidBrush(BackColor))
            e.Graphics.FillRectangle(back, e.Bounds);
        if (e.Index >= 0 && e.Index < Items.Count)
            TextRenderer.DrawText(e.Graphics, GetItemText(Items[e.Index]), Font, e.Bounds, ForeColor, BackColor, TextFormatFlags.Left | TextFormatFlags.NoPrefix);
        base.OnDrawItem(e);
    }
}
