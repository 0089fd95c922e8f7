using System.Windows.Forms;

/// <summary>
/// Transfer mode 6 sends through the serial port as mode 0 does: this is SerialTransferForm under
/// the name and mode type MainForm uses for it.
/// </summary>
public sealed class NewFileDialog : SerialTransferForm
{
	public enum NewFileDialogMode
	{
		Idle,
		Send,
		Receive
	}

	public DialogResult ShowTransferDialog(IWin32Window owner, NewFileDialogMode mode)
	{
		return ShowTransferDialog(owner, (TransferMode)mode);
	}
}
