using System;
using System.IO;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using NC9200;

/// <summary>
/// Transfer mode 6: the NC9200 network unit at the machine's serial port. The dialog is
/// SerialTransferForm's, but the program goes to or comes from the unit through CncControl, built
/// from the profile's adapter fields as the profile settings build it; its events give the status,
/// progress and errors shown here.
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

	protected override void OnShown(EventArgs e)
	{
		string section = StringResources.GetResourceString(-753095009), status = null, progress = null, error = null, received = null;
		CncControl cnc = new CncControl();
		cnc.MAC = Settings.ReadString(section, StringResources.GetResourceString(-753083303), string.Empty);
		cnc.MachineIP = Settings.ReadString(section, StringResources.GetResourceString(-753083349), string.Empty);
		cnc.NM = Settings.ReadString(section, StringResources.GetResourceString(-753083250), string.Empty);
		cnc.GW = Settings.ReadString(section, StringResources.GetResourceString(-753083226), string.Empty);
		cnc.sLocalIp = SettingsForm.ResolveLocalAddress(cnc.MachineIP);
		cnc.OnStatus += text => status = text;
		cnc.OnProgressChanged += text => progress = text;
		cnc.OnError += (code, message) => error = code + " " + message;
		cnc.OnReceiveDone += data => received = data;
		cnc.RestartServices();
		bool started = mode == TransferMode.Receive || cnc.SendFile(File.ReadAllText(GetFilePath(), Encoding.GetEncoding(1252)), FileNameLabel.Text);
		// A send lasts until the unit has fetched every row, a receive until the program has come;
		// the events come on the unit's threads and are shown here.
		while (started && !aborted && error == null && (mode == TransferMode.Receive ? received == null : cnc.IsBusy()))
		{
			CaptionLabel.Text = status ?? CaptionLabel.Text;
			TransferProgress.Value = Math.Min(TransferProgress.Maximum, (int)Conversion.Val(progress));
			Application.DoEvents();
			Thread.Sleep(10);
		}
		cnc.Close();
		if (received != null)
			receivedData = Encoding.GetEncoding(1252).GetBytes(received);
		if (error != null)
			MessageBox.Show(error, Text, MessageBoxButtons.OK, MessageBoxIcon.Hand);
		DialogResult = started && !aborted && error == null ? DialogResult.OK : DialogResult.Cancel;
	}
}
