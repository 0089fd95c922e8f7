using System.Windows.Forms;

/// <summary>
/// The list box of a transfer log; it draws its lines in its own fore and back colours, as any list box does.
/// </summary>
public class LogListBox : ListBox
{
}
