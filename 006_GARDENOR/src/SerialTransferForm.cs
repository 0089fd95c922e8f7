using GARDENOR;
using GARDENOR.cLanguage;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.IO.Ports;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading;
using System.Windows.Forms;

public class SerialTransferForm : Form
{
	public enum TransferMode
	{
		Idle,
		Send,
		Receive
	}

	protected TransferMode mode;

	public cSettings Settings;

	private cSettings appSettings;

	protected bool aborted = false;

	private System.Threading.Timer idleTimer;

	private bool handshakeReceived = false;

	private CLanguage language;

	private int handshakeMode = 0;

	private IContainer components = null;

	internal Label TimeValueLabel;

	internal Label PortValueLabel;

	internal Label TitleLabel;

	internal Label ElapsedCaptionLabel;

	internal Label BaudCaptionLabel;

	internal Label PortCaptionLabel;

	internal Label SourceLabel;

	internal SaveFileDialog SaveDialog;

	internal Label FileCaptionLabel;

	internal Panel ButtonPanel;

	internal Button ActionButton;

	internal Panel HeaderPanel;

	internal SerialPort Port;

	internal Label TailLabel;

	internal PictureBox StatusPictureBox;

	internal ProgressBar TransferProgress;

	internal Label FileNameLabel;

	internal System.Windows.Forms.Timer UiTimer;

	public gLabel.gLabel CaptionLabel;

	private StatusStrip statusStrip;

	private ToolStripStatusLabel portStatusLabel;

	private ToolStripStatusLabel ctsStatusLabel;

	private ToolStripStatusLabel dsrStatusLabel;

	private ToolStripStatusLabel errorStatusLabel;

	private Panel progressPanel;

	private LogListBox logListBox;

	private BackgroundWorker sendWorker;

	private Button sendCodeButton;

	private Button handshakeReplyButton;

	private Button rtsButton;

	private Button dtrButton;

	private Button spareButton;

	private Button disabledButton;

	private string filePath = string.Empty;

	protected byte[] receivedData = new byte[0];

	// Mono's SerialPort raises no DataReceived: there the loops that wait for the machine read
	// the port themselves.
	private static readonly bool pollPort = Type.GetType("Mono.Runtime") != null;

	[DllImport("Kernel32.dll", SetLastError = true, CharSet = CharSet.Auto)]
	private static extern bool SetCommMask(Microsoft.Win32.SafeHandles.SafeFileHandle hFile, int dwEvtMask);

	public SerialTransferForm()
	{
		InitializeComponent();
		appSettings = new cSettings(AppPaths.GetDataPath() + StringResources.GetResourceString(-753104504));
		language = new CLanguage();
		language.LanguageFile = Application.StartupPath + StringResources.GetResourceString(-753104483) + appSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753104478), StringResources.GetResourceString(-753104461)) + StringResources.GetResourceString(-753104447);
		language.Translate(this);
		logListBox.ForeColor = ColorTranslator.FromOle(appSettings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103637), 0));
		logListBox.BackColor = ColorTranslator.FromOle(appSettings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103617), 16777215));
	}

	public string GetFilePath()
	{
		return filePath;
	}

	public void SetFilePath(string path)
	{
		filePath = path;
		FileNameLabel.Text = Path.GetFileName(path);
	}

	public string GetDataText()
	{
		return Encoding.GetEncoding(1252).GetString(receivedData);
	}

	public byte[] GetDataBytes()
	{
		return receivedData;
	}

	private bool OpenPort()
	{
		try
		{
			Port.Encoding = Encoding.GetEncoding(1252);
			Port.PortName = Settings.ReadString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753074418), StringResources.GetResourceString(-753094884));
			Port.BaudRate = Settings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753083336), 4800);
			handshakeMode = Settings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753083319), 0);
			switch (handshakeMode)
			{
			case 0:
				Port.Handshake = Handshake.RequestToSend;
				break;
			case 1:
				Port.Handshake = Handshake.RequestToSendXOnXOff;
				break;
			case 2:
			case 3:
				Port.Handshake = Handshake.None;
				break;
			case 4:
				Port.Handshake = Handshake.None;
				break;
			case 5:
				Port.Handshake = Handshake.None;
				break;
			}
			Port.StopBits = (StopBits)Settings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753083176), 1);
			Port.Parity = (Parity)Settings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753083159), 2);
			Port.DataBits = Settings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753083164), 7);
			// Mono's SerialPort has no DiscardNull: there NUL bytes are always kept.
			try
			{
				if (Settings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753085441), 2) == 2)
				{
					Port.DiscardNull = false;
				}
				else
				{
					Port.DiscardNull = true;
				}
			}
			catch (NotImplementedException)
			{
			}
			Port.RtsEnable = true;
			Port.DtrEnable = true;
			Port.WriteBufferSize = Settings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753083147), 16);
			Port.WriteTimeout = -1;
			idleTimer = null;
			if (Settings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753083097), 0) != 0)
			{
				idleTimer = new System.Threading.Timer(delegate
				{
					aborted = true;
				}, null, -1, -1);
			}
			portStatusLabel.Text = Port.PortName + StringResources.GetResourceString(-753093612) + Port.BaudRate + StringResources.GetResourceString(-753093612) + Port.Parity + StringResources.GetResourceString(-753093612) + Port.DataBits + StringResources.GetResourceString(-753093612) + Port.StopBits;
		}
		catch (Exception ex)
		{
			string message = string.Format(language.GetText(StringResources.GetResourceString(-753083084)) + ex.Message, string.Empty);
			string caption = string.Format(language.GetText(StringResources.GetResourceString(-753083027)), string.Empty);
			MessageBox.Show(message, caption, MessageBoxButtons.OK, MessageBoxIcon.Hand);
			return false;
		}
		try
		{
			Port.Open();
			// The event mask is set through kernel32 on the port's handle; where that DLL or the
			// handle field is missing, the port works with the events it has.
			try
			{
				SetCommMask((Microsoft.Win32.SafeHandles.SafeFileHandle)Port.BaseStream.GetType().GetField(StringResources.GetResourceString(-753135284), System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).GetValue(Port.BaseStream), 505);
			}
			catch (Exception)
			{
			}
			UpdateLineStatus();
		}
		catch (Exception ex)
		{
			string message = string.Format(language.GetText(StringResources.GetResourceString(-753135270)) + ex.Message, string.Empty);
			string caption = string.Format(language.GetText(StringResources.GetResourceString(-753135258)), string.Empty);
			MessageBox.Show(message, caption, MessageBoxButtons.OK, MessageBoxIcon.Hand);
			return false;
		}
		return true;
	}

	public DialogResult ShowTransferDialog(IWin32Window owner, TransferMode transferMode)
	{
		mode = transferMode;
		return ShowDialog(owner);
	}

	public bool ReceiveFile(string path)
	{
		if (Settings.ReadBool(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753074886), false) || appSettings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753074866), false))
		{
			base.Height = 405;
			logListBox.Visible = true;
		}
		TransferProgress.Value = 0;
		TransferProgress.Maximum = 5;
		TransferProgress.Style = ProgressBarStyle.Marquee;
		TransferProgress.MarqueeAnimationSpeed = 20000;
		if (OpenPort())
		{
			handshakeReceived = false;
			while (!Port.CtsHolding && handshakeMode != 4)
			{
				CaptionLabel.Text = language.GetText(StringResources.GetResourceString(-753135232));
				StatusPictureBox.Image = ImageResources.LoadBitmap120();
				if (aborted)
				{
					break;
				}
				Application.DoEvents();
			}
			StatusPictureBox.Image = ImageResources.LoadBitmap035();
			if (!aborted)
			{
				CaptionLabel.Text = language.GetText(StringResources.GetResourceString(-753082990));
			}
			while (!aborted)
			{
				PollPort();
				Application.DoEvents();
			}
		}
		else
		{
			mode = TransferMode.Idle;
			return false;
		}
		TransferProgress.Style = ProgressBarStyle.Blocks;
		TransferProgress.MarqueeAnimationSpeed = 20000;
		TransferProgress.Value = TransferProgress.Maximum;
		CaptionLabel.Text = language.GetText(StringResources.GetResourceString(-753095352));
		try
		{
			Port.Close();
		}
		catch (Exception ex)
		{
			string message = string.Format(language.GetText(StringResources.GetResourceString(-753135190)) + ex.Message, string.Empty);
			string caption = string.Format(language.GetText(StringResources.GetResourceString(-753077886)), string.Empty);
			MessageBox.Show(message, caption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
		}
		mode = TransferMode.Idle;
		return true;
	}

	public bool SendFile(string path)
	{
		if (!File.Exists(path))
		{
			return false;
		}
		if (Settings.ReadBool(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753074886), false) || appSettings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753074866), false))
		{
			base.Height = 405;
			logListBox.Visible = true;
		}
		bool repeat = Settings.ReadBool(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753135167), false);
		while (!aborted)
		{
			SetButtonText(language.GetText(StringResources.GetResourceString(-753102985)));
			if (!sendWorker.IsBusy)
			{
				sendWorker.RunWorkerAsync(path);
			}
			while (sendWorker.IsBusy)
			{
				Application.DoEvents();
			}
			SetButtonText(language.GetText(StringResources.GetResourceString(-753106707)));
			if (!repeat)
			{
				break;
			}
			Thread.Sleep(1000);
		}
		mode = TransferMode.Idle;
		return true;
	}

	private void AppendLog(string text)
	{
		if (text.Length != 0)
		{
			if (logListBox.InvokeRequired)
			{
				AppendLogHandler handler = AppendLog;
				Invoke(handler, text);
				return;
			}
			string previous = (string)logListBox.Tag;
			if (previous == null)
			{
				previous = string.Empty;
			}
			List<string> list = new List<string>((previous + text).Split('\n'));
			int i = 0;
			while (list.Count > 8)
			{
				list.RemoveAt(0);
			}
			logListBox.BeginUpdate();
			logListBox.Items.Clear();
			logListBox.Items.AddRange(list.ToArray());
			i = 600;
			if (i + 600 < (previous + text).Length)
			{
				logListBox.Tag = (previous + text).Substring(i);
			}
			else
			{
				logListBox.Tag = previous + text;
			}
			logListBox.EndUpdate();
		}
	}

	private void OnShown(object sender, EventArgs e)
	{
		switch (mode)
		{
		default:
			return;
		case TransferMode.Idle:
			Close();
			return;
		case TransferMode.Send:
			if (!SendFile(filePath))
			{
				CaptionLabel.Text = language.GetText(StringResources.GetResourceString(-753094758));
				DialogResult = DialogResult.Cancel;
				return;
			}
			if (Settings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753094745), 2) != -1)
			{
				DialogResult = DialogResult.OK;
				return;
			}
			break;
		case TransferMode.Receive:
			if (!ReceiveFile(filePath))
			{
				CaptionLabel.Text = language.GetText(StringResources.GetResourceString(-753094758));
				DialogResult = DialogResult.Cancel;
				return;
			}
			DialogResult = DialogResult.OK;
			break;
		}
	}

	private void OnActionButtonClick(object sender, EventArgs e)
	{
		if (mode == TransferMode.Send)
		{
			aborted = true;
			try
			{
				Port.DiscardOutBuffer();
				return;
			}
			catch (Exception)
			{
				return;
			}
		}
		if (mode == TransferMode.Receive)
		{
			aborted = true;
			try
			{
				Port.DiscardInBuffer();
				return;
			}
			catch (Exception)
			{
				return;
			}
		}
		if (mode == TransferMode.Idle)
		{
			if (Port.IsOpen)
			{
				Port.Close();
			}
			Close();
		}
	}

	private void OnDataReceived(object sender, SerialDataReceivedEventArgs e)
	{
		switch (mode)
		{
		case TransferMode.Send:
			if (!handshakeReceived && (handshakeMode == 2 || handshakeMode == 3 || handshakeMode == 5))
			{
				byte[] buffer = new byte[4096];
				Port.Read(buffer, 0, 4096);
				foreach (byte b in buffer)
				{
					if (b != 17)
					{
						continue;
					}
					handshakeReceived = true;
					int configuredMode = Settings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753083319), 0);
					if (configuredMode == 2 || configuredMode == 3 || configuredMode == 5)
					{
						Port.Handshake = Handshake.RequestToSendXOnXOff;
					}
					break;
				}
			}
			else
			{
				byte[] discard = new byte[4096];
				Port.Read(discard, 0, 4096);
			}
			break;
		case TransferMode.Receive:
			if (!handshakeReceived && Settings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753083319), 0) == 5)
			{
				if (Port.ReadByte() == 18)
				{
					Port.Write(StringResources.GetResourceString(-753083649));
					handshakeReceived = true;
				}
				else
				{
					break;
				}
			}
			if (idleTimer != null)
			{
				idleTimer.Change(-1, -1);
			}
			byte[] chunk = new byte[4096];
			int offset = receivedData.Length;
			int count = Port.Read(chunk, 0, 4096);
			Array.Resize(ref receivedData, receivedData.Length + count);
			Buffer.BlockCopy(chunk, 0, receivedData, offset, count);
			SetProgressValue(count);
			SetStatusText(string.Format(language.GetText(StringResources.GetResourceString(-753135138)), receivedData.Length.ToString()));
			if (receivedData.Length < 300)
			{
				AppendLog(Encoding.GetEncoding(1252).GetString(receivedData));
				SetTailText(Encoding.GetEncoding(1252).GetString(receivedData));
			}
			else
			{
				AppendLog(Encoding.GetEncoding(1252).GetString(receivedData, receivedData.Length - 300, 300));
				SetTailText(Encoding.GetEncoding(1252).GetString(receivedData, receivedData.Length - 300, 300));
			}
			if (idleTimer != null && Settings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753083097), 0) != 0)
			{
				idleTimer.Change(Settings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753083097), 0) * 1000, Settings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753083097), 0) * 1000);
			}
			break;
		default:
			Port.DiscardInBuffer();
			break;
		}
	}

	private void PollPort()
	{
		if (pollPort && Port.IsOpen && Port.BytesToRead > 0)
		{
			OnDataReceived(Port, null);
		}
	}

	private void SetTailText(string value)
	{
		if (TransferProgress.InvokeRequired)
		{
			SetTextHandler handler = SetTailText;
			Invoke(handler, value);
			return;
		}
		string tail = TailLabel.Tag + value;
		int index = 0;
		index = tail.IndexOf('\n');
		tail = tail.Replace(StringResources.GetResourceString(-753093384), string.Empty);
		if (index > 0)
		{
			value = tail.Substring(index);
		}
		else
		{
			value = tail;
		}
		if (value.Length > 100)
		{
			value = value.Substring(value.Length - 60);
		}
		TailLabel.Tag = value;
		if (value.Length > 30)
		{
			TailLabel.Text = value.Substring(0, value.Length - 20) + StringResources.GetResourceString(-753092491);
		}
		else
		{
			TailLabel.Text = value;
		}
	}

	private void SetButtonText(string text)
	{
		if (TransferProgress.InvokeRequired)
		{
			SetButtonTextHandler handler = SetButtonText;
			Invoke(handler, text);
		}
		else
		{
			ActionButton.Text = text;
		}
	}

	private void SetStatusText(string text)
	{
		if (TransferProgress.InvokeRequired)
		{
			SetTextHandler handler = SetStatusText;
			Invoke(handler, text);
		}
		else
		{
			CaptionLabel.Text = text;
		}
	}

	private void SetTimeText(string text)
	{
		if (TransferProgress.InvokeRequired)
		{
			SetTimeTextHandler handler = SetTimeText;
			Invoke(handler, text);
		}
		else
		{
			TimeValueLabel.Text = text;
		}
	}

	private void SetProgressRange(int value, int maximum)
	{
		if (TransferProgress.InvokeRequired)
		{
			SetProgressRangeHandler handler = SetProgressRange;
			Invoke(handler, value, maximum);
			return;
		}
		TransferProgress.Value = value;
		TransferProgress.Maximum = maximum;
	}

	private void SetProgressValue(int value)
	{
		if (TransferProgress.InvokeRequired)
		{
			SetProgressValueHandler handler = SetProgressValue;
			Invoke(handler, value);
			return;
		}
		if (TransferProgress.MarqueeAnimationSpeed != 10)
		{
			TransferProgress.MarqueeAnimationSpeed = 10;
		}
		if (value < 0)
		{
			return;
		}
		if (value == 99999)
		{
			TransferProgress.MarqueeAnimationSpeed = 10000;
		}
		if (value > TransferProgress.Maximum)
		{
			TransferProgress.Value = TransferProgress.Maximum;
		}
		else
		{
			TransferProgress.Value = value;
		}
	}

	private void SetErrorText(string text)
	{
		if (statusStrip.InvokeRequired)
		{
			SetStatusTextHandler handler = SetErrorText;
			Invoke(handler, text);
		}
		else
		{
			errorStatusLabel.Text = text;
		}
	}

	private void UpdateLineStatus()
	{
		if (statusStrip.InvokeRequired)
		{
			UpdateLineStatusHandler handler = UpdateLineStatus;
			Invoke(handler, null);
			return;
		}
		if (Port.CtsHolding)
		{
			ctsStatusLabel.ForeColor = Color.DarkGreen;
		}
		else
		{
			ctsStatusLabel.ForeColor = Color.DarkRed;
		}
		if (Port.DsrHolding)
		{
			dsrStatusLabel.ForeColor = Color.DarkGreen;
		}
		else
		{
			dsrStatusLabel.ForeColor = Color.DarkRed;
		}
	}

	private void OnPinChanged(SerialPinChange change)
	{
		if (statusStrip.InvokeRequired)
		{
			PinChangedHandler handler = OnPinChanged;
			Invoke(handler, change);
			return;
		}
		if (change == SerialPinChange.CtsChanged)
		{
			if (Port.CtsHolding)
			{
				ctsStatusLabel.ForeColor = Color.Green;
			}
			else
			{
				ctsStatusLabel.ForeColor = Color.Red;
			}
		}
		if (change == SerialPinChange.DsrChanged)
		{
			if (Port.DsrHolding)
			{
				dsrStatusLabel.ForeColor = Color.Green;
			}
			else
			{
				dsrStatusLabel.ForeColor = Color.Red;
			}
		}
	}

	private void OnSendWorkerDoWork(object sender, DoWorkEventArgs e)
	{
		string path = (string)e.Argument;
		int dataMode = Settings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753085441), 0);
		e.Result = false;
		if (!File.Exists(path))
		{
			return;
		}
		DateTime startTime = default(DateTime);
		int updateCount = 0;
		byte[] padding = new byte[30];
		StatusPictureBox.Image = ImageResources.LoadBitmap113();
		string content = File.ReadAllText(path);
		int handshakeSetting = Settings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753083319), 0);
		if (dataMode != 2)
		{
			string delimiter = AppPaths.StandardizeString(Settings.ReadString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753086456), StringResources.GetResourceString(-753086458)));
			content = AppPaths.ReplaceLineEnds(content, delimiter);
			content = AppPaths.ReplaceText(content, Settings.ReadString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753086445), string.Empty), string.Empty);
			content = AppPaths.ReplaceStart(content, string.Empty, Settings.ReadString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753086429), string.Empty));
			content = AppPaths.ReplaceEnd(content, delimiter, string.Empty, Settings.ReadString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753086402), string.Empty));
			string header = Settings.ReadString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753086386), string.Empty);
			if (!string.IsNullOrEmpty(header))
			{
				content = AppPaths.StandardizeString(header) + content;
			}
			string footer = Settings.ReadString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753086370), string.Empty);
			if (!string.IsNullOrEmpty(footer))
			{
				content += AppPaths.StandardizeString(footer);
			}
			if (dataMode == 1)
			{
				content = AppPaths.ToEvenParity(content);
			}
			if (content == null)
			{
				return;
			}
		}
		if (Settings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753083319), 0) == 5)
		{
			content += StringResources.GetResourceString(-753086367);
		}
		byte[] data;
		if (dataMode != 2)
		{
			data = Encoding.GetEncoding(1252).GetBytes(content);
		}
		else
		{
			data = File.ReadAllBytes(path);
		}
		SetProgressRange(0, data.Length);
		if (OpenPort())
		{
			handshakeReceived = false;
			int position = 0;
			int blockSize = Settings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753083147), 16);
			int chunkSize = blockSize;
			bool sendPadding = Settings.ReadBool(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753074770), false);
			int delay = Settings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753083133), 0);
			StatusPictureBox.Image = ImageResources.LoadBitmap120();
			while (!Port.CtsHolding && handshakeMode != 4)
			{
				SetStatusText(language.GetText(StringResources.GetResourceString(-753135232)));
				if (aborted)
				{
					break;
				}
				Application.DoEvents();
			}
			if (handshakeSetting == 2 || handshakeSetting == 3 || handshakeSetting == 5)
			{
				StatusPictureBox.Image = ImageResources.LoadBitmap120();
				while (!handshakeReceived)
				{
					SetStatusText(language.GetText(StringResources.GetResourceString(-753135107)));
					if (aborted)
					{
						break;
					}
					PollPort();
					Application.DoEvents();
				}
			}
			Application.DoEvents();
			StatusPictureBox.Image = ImageResources.LoadBitmap113();
			if (!aborted)
			{
				SetStatusText(language.GetText(StringResources.GetResourceString(-753086344)));
				startTime = DateTime.Now;
				if (sendPadding)
				{
					while (position < padding.Length)
					{
						if (Port.CtsHolding || handshakeMode == 4)
						{
							SetStatusText(StringResources.GetResourceString(-753134078));
							if (position + chunkSize > padding.Length)
							{
								chunkSize = padding.Length - position;
							}
							Port.Write(padding, position, chunkSize);
							if (delay > 0)
							{
								Thread.Sleep(delay);
							}
							position += chunkSize;
							continue;
						}
						SetStatusText(language.GetText(StringResources.GetResourceString(-753095206)));
						Application.DoEvents();
					}
				}
				Application.DoEvents();
				position = 0;
				while (position < data.Length)
				{
					chunkSize = blockSize;
					if (position + chunkSize > data.Length)
					{
						chunkSize = data.Length - position;
					}
					if (Port.WriteBufferSize - Port.BytesToWrite < chunkSize)
					{
						chunkSize = Port.WriteBufferSize - Port.BytesToWrite;
					}
					try
					{
						Port.Write(data, position, chunkSize);
					}
					catch (Exception)
					{
						aborted = true;
					}
					if (delay > 0)
					{
						Thread.Sleep(delay);
					}
					if (chunkSize > 0)
					{
						if (position + 20 < content.Length)
						{
							SetTailText(content.Substring(position, 20));
							if (logListBox.Visible)
							{
								AppendLog(content.Substring(position, chunkSize));
							}
						}
						else
						{
							SetTailText(content.Substring(Math.Max(0, content.Length - 20)));
							if (logListBox.Visible)
							{
								AppendLog(content.Substring(Math.Max(0, content.Length - 20)));
							}
						}
						SetProgressValue(position);
						SetStatusText(string.Format(language.GetText(StringResources.GetResourceString(-753134040)), position));
					}
					TimeSpan elapsed = DateTime.Now.Subtract(startTime);
					double totalSeconds = elapsed.TotalSeconds;
					double bytesPerSecond;
					if (totalSeconds == 0.0)
					{
						bytesPerSecond = 0.0;
					}
					else
					{
						bytesPerSecond = position / totalSeconds;
					}
					int secondsLeft;
					if (bytesPerSecond == 0.0)
					{
						secondsLeft = 0;
					}
					else
					{
						secondsLeft = (int)((data.Length - position) / bytesPerSecond);
					}
					if (updateCount > 10)
					{
						SetTimeText(secondsLeft + language.GetText(StringResources.GetResourceString(-753134027)));
					}
					else
					{
						SetTimeText(language.GetText(StringResources.GetResourceString(-753134011)));
					}
					updateCount++;
					Application.DoEvents();
					position += chunkSize;
					if (aborted)
					{
						try
						{
							Port.DiscardOutBuffer();
						}
						catch (Exception ex)
						{
							string message = string.Format(language.GetText(StringResources.GetResourceString(-753133993)) + ex.Message, string.Empty);
							string caption = string.Format(language.GetText(StringResources.GetResourceString(-753082888)), string.Empty);
							MessageBox.Show(message, caption, MessageBoxButtons.OK, MessageBoxIcon.Hand);
						}
						break;
					}
				}
				SetProgressValue(position);
				if (sendPadding && !aborted)
				{
					position = 0;
					while (position < padding.Length)
					{
						if (Port.CtsHolding || handshakeMode == 4)
						{
							SetStatusText(language.GetText(StringResources.GetResourceString(-753134078)));
							if (position + chunkSize > padding.Length)
							{
								chunkSize = padding.Length - position;
							}
							Port.Write(padding, position, chunkSize);
							if (delay > 0)
							{
								Thread.Sleep(delay);
							}
							position += chunkSize;
							Application.DoEvents();
							continue;
						}
						SetStatusText(language.GetText(StringResources.GetResourceString(-753095206)));
						Application.DoEvents();
					}
				}
			}
		}
		else
		{
			aborted = true;
		}
		Application.DoEvents();
		int waitTime = Settings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753094745), 2) * 1000;
		if (waitTime > 0 && !aborted)
		{
			SetStatusText(language.GetText(StringResources.GetResourceString(-753133949)));
			Application.DoEvents();
			StatusPictureBox.Image = ImageResources.LoadBitmap120();
			Thread.Sleep(waitTime);
		}
		if (aborted)
		{
			SetStatusText(language.GetText(StringResources.GetResourceString(-753095504)));
			StatusPictureBox.Image = ImageResources.LoadBitmap042();
			Application.DoEvents();
		}
		else
		{
			if (content.Length > 20)
			{
				SetTailText(content.Substring(content.Length - 20));
			}
			else
			{
				SetTailText(content);
			}
			SetStatusText(language.GetText(StringResources.GetResourceString(-753095461)));
			SetProgressValue(data.Length);
			StatusPictureBox.Image = ImageResources.LoadBitmap066();
			Application.DoEvents();
		}
		SetButtonText(language.GetText(StringResources.GetResourceString(-753106707)));
		Application.DoEvents();
		Thread.Sleep(2000);
		if (waitTime != -1000)
		{
			Port.Close();
		}
		e.Result = true;
	}

	private void OnUiTimerTick(object sender, EventArgs e)
	{
	}

	private void OnFormClosed(object sender, FormClosedEventArgs e)
	{
	}

	private void OnPortErrorReceived(object sender, SerialErrorReceivedEventArgs e)
	{
		SetErrorText(StringResources.GetResourceString(-753133911) + e.EventType);
	}

	private void OnKeyDown(object sender, KeyEventArgs e)
	{
		if (e.KeyCode == Keys.Escape && ActionButton.Enabled)
		{
			OnActionButtonClick(null, null);
		}
		if (e.KeyCode == Keys.F1)
		{
			if (mode == TransferMode.Send)
			{
				DWHelp.Help.ShowHelp(language.GetText(StringResources.GetResourceString(-753085380), StringResources.GetResourceString(-753085364)), StringResources.GetResourceString(-753085369), StringResources.GetResourceString(-753133913), Launcher.IsWebLicensed);
			}
			else if (mode == TransferMode.Receive)
			{
				DWHelp.Help.ShowHelp(language.GetText(StringResources.GetResourceString(-753085380), StringResources.GetResourceString(-753085364)), StringResources.GetResourceString(-753085369), StringResources.GetResourceString(-753133882), Launcher.IsWebLicensed);
			}
			else
			{
				DWHelp.Help.ShowHelp(language.GetText(StringResources.GetResourceString(-753085380), StringResources.GetResourceString(-753085364)), StringResources.GetResourceString(-753085369), StringResources.GetResourceString(-753133832), Launcher.IsWebLicensed);
			}
		}
		if (e.KeyCode == Keys.F12)
		{
			handshakeReplyButton.Visible = !handshakeReplyButton.Visible;
			sendCodeButton.Visible = !sendCodeButton.Visible;
			rtsButton.Visible = !rtsButton.Visible;
			disabledButton.Visible = !disabledButton.Visible;
			dtrButton.Visible = !dtrButton.Visible;
			e.Handled = true;
		}
	}

	private void OnSendCodeClick(object sender, EventArgs e)
	{
		if (Port.IsOpen)
		{
			Port.Write(StringResources.GetResourceString(-753083629));
		}
	}

	private void OnRtsClick(object sender, EventArgs e)
	{
		Port.RtsEnable = !Port.RtsEnable;
	}

	private void OnDtrClick(object sender, EventArgs e)
	{
		Port.DtrEnable = !Port.DtrEnable;
	}

	private void OnSpareClick(object sender, EventArgs e)
	{
	}

	private void OnDisabledClick(object sender, EventArgs e)
	{
	}

	protected override void Dispose(bool disposing)
	{
		if (disposing && components != null)
		{
			components.Dispose();
		}
		base.Dispose(disposing);
	}

	private void InitializeComponent()
	{
		components = new Container();
		ComponentResourceManager resources = new ComponentResourceManager(typeof(SerialTransferForm));
		TimeValueLabel = new Label();
		PortValueLabel = new Label();
		TitleLabel = new Label();
		ElapsedCaptionLabel = new Label();
		BaudCaptionLabel = new Label();
		PortCaptionLabel = new Label();
		SourceLabel = new Label();
		SaveDialog = new SaveFileDialog();
		FileCaptionLabel = new Label();
		ButtonPanel = new Panel();
		ActionButton = new Button();
		sendCodeButton = new Button();
		handshakeReplyButton = new Button();
		HeaderPanel = new Panel();
		disabledButton = new Button();
		spareButton = new Button();
		dtrButton = new Button();
		rtsButton = new Button();
		CaptionLabel = new gLabel.gLabel();
		Port = new SerialPort(components);
		TailLabel = new Label();
		StatusPictureBox = new PictureBox();
		TransferProgress = new ProgressBar();
		FileNameLabel = new Label();
		UiTimer = new System.Windows.Forms.Timer(components);
		statusStrip = new StatusStrip();
		portStatusLabel = new ToolStripStatusLabel();
		ctsStatusLabel = new ToolStripStatusLabel();
		dsrStatusLabel = new ToolStripStatusLabel();
		errorStatusLabel = new ToolStripStatusLabel();
		progressPanel = new Panel();
		logListBox = new LogListBox();
		sendWorker = new BackgroundWorker();
		ButtonPanel.SuspendLayout();
		HeaderPanel.SuspendLayout();
		((ISupportInitialize)StatusPictureBox).BeginInit();
		statusStrip.SuspendLayout();
		progressPanel.SuspendLayout();
		SuspendLayout();
		TimeValueLabel.AutoSize = true;
		TimeValueLabel.Font = new Font(StringResources.GetResourceString(-753091790), 9.75f);
		TimeValueLabel.Location = new Point(257, 113);
		TimeValueLabel.Margin = new Padding(3, 3, 3, 0);
		TimeValueLabel.Name = StringResources.GetResourceString(-753084872);
		TimeValueLabel.Size = new Size(15, 16);
		TimeValueLabel.TabIndex = 29;
		TimeValueLabel.Text = StringResources.GetResourceString(-753095291);
		TimeValueLabel.TextAlign = ContentAlignment.MiddleLeft;
		PortValueLabel.AutoSize = true;
		PortValueLabel.Font = new Font(StringResources.GetResourceString(-753091790), 9.75f);
		PortValueLabel.Location = new Point(257, 94);
		PortValueLabel.Margin = new Padding(3, 3, 3, 0);
		PortValueLabel.Name = StringResources.GetResourceString(-753098204);
		PortValueLabel.Size = new Size(15, 16);
		PortValueLabel.TabIndex = 28;
		PortValueLabel.Text = StringResources.GetResourceString(-753095291);
		PortValueLabel.TextAlign = ContentAlignment.MiddleLeft;
		TitleLabel.AutoEllipsis = true;
		TitleLabel.AutoSize = true;
		TitleLabel.Font = new Font(StringResources.GetResourceString(-753091790), 9.75f, FontStyle.Bold, GraphicsUnit.Point, 0);
		TitleLabel.Location = new Point(257, 75);
		TitleLabel.Margin = new Padding(3, 3, 3, 0);
		TitleLabel.MaximumSize = new Size(230, 16);
		TitleLabel.Name = StringResources.GetResourceString(-753098192);
		TitleLabel.Size = new Size(16, 16);
		TitleLabel.TabIndex = 27;
		TitleLabel.Text = StringResources.GetResourceString(-753095291);
		TitleLabel.TextAlign = ContentAlignment.MiddleLeft;
		ElapsedCaptionLabel.AutoSize = true;
		ElapsedCaptionLabel.Font = new Font(StringResources.GetResourceString(-753091790), 9.75f, FontStyle.Regular, GraphicsUnit.Point, 0);
		ElapsedCaptionLabel.Location = new Point(134, 132);
		ElapsedCaptionLabel.Margin = new Padding(3, 3, 3, 0);
		ElapsedCaptionLabel.Name = StringResources.GetResourceString(-753098162);
		ElapsedCaptionLabel.Size = new Size(110, 16);
		ElapsedCaptionLabel.TabIndex = 26;
		ElapsedCaptionLabel.Text = StringResources.GetResourceString(-753133812);
		BaudCaptionLabel.AutoSize = true;
		BaudCaptionLabel.Font = new Font(StringResources.GetResourceString(-753091790), 9.75f, FontStyle.Regular, GraphicsUnit.Point, 0);
		BaudCaptionLabel.Location = new Point(134, 113);
		BaudCaptionLabel.Margin = new Padding(3, 3, 3, 0);
		BaudCaptionLabel.Name = StringResources.GetResourceString(-753084833);
		BaudCaptionLabel.Size = new Size(67, 16);
		BaudCaptionLabel.TabIndex = 25;
		BaudCaptionLabel.Text = StringResources.GetResourceString(-753084832);
		PortCaptionLabel.AutoSize = true;
		PortCaptionLabel.Font = new Font(StringResources.GetResourceString(-753091790), 9.75f, FontStyle.Regular, GraphicsUnit.Point, 0);
		PortCaptionLabel.Location = new Point(134, 94);
		PortCaptionLabel.Margin = new Padding(3, 3, 3, 0);
		PortCaptionLabel.Name = StringResources.GetResourceString(-753098160);
		PortCaptionLabel.Size = new Size(32, 16);
		PortCaptionLabel.TabIndex = 24;
		PortCaptionLabel.Text = StringResources.GetResourceString(-753098129);
		SourceLabel.AutoSize = true;
		SourceLabel.Font = new Font(StringResources.GetResourceString(-753091790), 9.75f, FontStyle.Regular, GraphicsUnit.Point, 0);
		SourceLabel.Location = new Point(134, 75);
		SourceLabel.Margin = new Padding(3, 3, 3, 0);
		SourceLabel.Name = StringResources.GetResourceString(-753098117);
		SourceLabel.Size = new Size(43, 16);
		SourceLabel.TabIndex = 23;
		SourceLabel.Text = StringResources.GetResourceString(-753098104);
		SaveDialog.DefaultExt = StringResources.GetResourceString(-753098210);
		SaveDialog.FileName = StringResources.GetResourceString(-753098200);
		FileCaptionLabel.AutoSize = true;
		FileCaptionLabel.Font = new Font(StringResources.GetResourceString(-753091790), 9.75f, FontStyle.Regular, GraphicsUnit.Point, 0);
		FileCaptionLabel.Location = new Point(134, 56);
		FileCaptionLabel.Margin = new Padding(3, 3, 3, 0);
		FileCaptionLabel.Name = StringResources.GetResourceString(-753095179);
		FileCaptionLabel.Size = new Size(50, 16);
		FileCaptionLabel.TabIndex = 22;
		FileCaptionLabel.Text = StringResources.GetResourceString(-753098238);
		ButtonPanel.BackColor = SystemColors.MenuBar;
		ButtonPanel.Controls.Add(ActionButton);
		ButtonPanel.Dock = DockStyle.Bottom;
		ButtonPanel.Location = new Point(0, 196);
		ButtonPanel.Name = StringResources.GetResourceString(-753091850);
		ButtonPanel.Size = new Size(507, 37);
		ButtonPanel.TabIndex = 20;
		ActionButton.Location = new Point(400, 8);
		ActionButton.Name = StringResources.GetResourceString(-753103001);
		ActionButton.Size = new Size(87, 23);
		ActionButton.TabIndex = 0;
		ActionButton.Text = StringResources.GetResourceString(-753102985);
		ActionButton.UseVisualStyleBackColor = true;
		ActionButton.Click += OnActionButtonClick;
		ActionButton.KeyDown += OnKeyDown;
		sendCodeButton.Location = new Point(449, 11);
		sendCodeButton.Name = StringResources.GetResourceString(-753085966);
		sendCodeButton.Size = new Size(46, 23);
		sendCodeButton.TabIndex = 2;
		sendCodeButton.Text = StringResources.GetResourceString(-753084928);
		sendCodeButton.UseVisualStyleBackColor = true;
		sendCodeButton.Visible = false;
		sendCodeButton.Click += OnSendCodeClick;
		handshakeReplyButton.Location = new Point(403, 11);
		handshakeReplyButton.Name = StringResources.GetResourceString(-753085971);
		handshakeReplyButton.Size = new Size(40, 23);
		handshakeReplyButton.TabIndex = 1;
		handshakeReplyButton.Text = StringResources.GetResourceString(-753085960);
		handshakeReplyButton.UseVisualStyleBackColor = true;
		handshakeReplyButton.Visible = false;
		handshakeReplyButton.Click += delegate
		{
			if (Port.IsOpen)
			{
				Port.Write(StringResources.GetResourceString(-753083649));
			}
		};
		HeaderPanel.BackColor = SystemColors.ActiveCaption;
		HeaderPanel.BackgroundImage = (Image)resources.GetObject(StringResources.GetResourceString(-753098108));
		HeaderPanel.BackgroundImageLayout = ImageLayout.Stretch;
		HeaderPanel.Controls.Add(disabledButton);
		HeaderPanel.Controls.Add(spareButton);
		HeaderPanel.Controls.Add(dtrButton);
		HeaderPanel.Controls.Add(rtsButton);
		HeaderPanel.Controls.Add(handshakeReplyButton);
		HeaderPanel.Controls.Add(sendCodeButton);
		HeaderPanel.Controls.Add(CaptionLabel);
		HeaderPanel.Dock = DockStyle.Top;
		HeaderPanel.Location = new Point(0, 0);
		HeaderPanel.Name = StringResources.GetResourceString(-753091835);
		HeaderPanel.Size = new Size(507, 39);
		HeaderPanel.TabIndex = 21;
		disabledButton.Enabled = false;
		disabledButton.Location = new Point(311, 11);
		disabledButton.Name = StringResources.GetResourceString(-753086021);
		disabledButton.Size = new Size(40, 23);
		disabledButton.TabIndex = 6;
		disabledButton.Text = StringResources.GetResourceString(-753086117);
		disabledButton.UseVisualStyleBackColor = true;
		disabledButton.Visible = false;
		disabledButton.Click += OnDisabledClick;
		spareButton.Location = new Point(219, 11);
		spareButton.Name = StringResources.GetResourceString(-753091943);
		spareButton.Size = new Size(40, 23);
		spareButton.TabIndex = 5;
		spareButton.Text = StringResources.GetResourceString(-753086026);
		spareButton.UseVisualStyleBackColor = true;
		spareButton.Visible = false;
		spareButton.Click += OnSpareClick;
		dtrButton.Location = new Point(265, 11);
		dtrButton.Name = StringResources.GetResourceString(-753086013);
		dtrButton.Size = new Size(40, 23);
		dtrButton.TabIndex = 4;
		dtrButton.Text = StringResources.GetResourceString(-753086071);
		dtrButton.UseVisualStyleBackColor = true;
		dtrButton.Visible = false;
		dtrButton.Click += OnDtrClick;
		rtsButton.Location = new Point(357, 11);
		rtsButton.Name = StringResources.GetResourceString(-753085986);
		rtsButton.Size = new Size(40, 23);
		rtsButton.TabIndex = 3;
		rtsButton.Text = StringResources.GetResourceString(-753086112);
		rtsButton.UseVisualStyleBackColor = true;
		rtsButton.Visible = false;
		rtsButton.Click += OnRtsClick;
		CaptionLabel.BackColor = Color.Transparent;
		CaptionLabel.Dock = DockStyle.Fill;
		CaptionLabel.Font = new Font(StringResources.GetResourceString(-753091790), 14.25f, FontStyle.Bold);
		CaptionLabel.ForeColor = Color.OrangeRed;
		CaptionLabel.GlowState = false;
		CaptionLabel.Location = new Point(0, 0);
		CaptionLabel.Name = StringResources.GetResourceString(-753095217);
		CaptionLabel.ShadowColor = Color.White;
		CaptionLabel.ShadowOffset = new Point(1, 1);
		CaptionLabel.Size = new Size(507, 39);
		CaptionLabel.TabIndex = 0;
		CaptionLabel.Text = StringResources.GetResourceString(-753084899);
		CaptionLabel.TextAlign = ContentAlignment.MiddleLeft;
		Port.ReadBufferSize = 16384;
		Port.ErrorReceived += OnPortErrorReceived;
		Port.PinChanged += delegate(object sender, SerialPinChangedEventArgs e)
		{
			OnPinChanged(e.EventType);
		};
		Port.DataReceived += OnDataReceived;
		TailLabel.AutoEllipsis = true;
		TailLabel.Font = new Font(StringResources.GetResourceString(-753091790), 9.75f);
		TailLabel.Location = new Point(257, 132);
		TailLabel.Margin = new Padding(3, 3, 3, 0);
		TailLabel.Name = StringResources.GetResourceString(-753086058);
		TailLabel.Size = new Size(212, 16);
		TailLabel.TabIndex = 19;
		TailLabel.Text = StringResources.GetResourceString(-753095291);
		TailLabel.TextAlign = ContentAlignment.MiddleLeft;
		StatusPictureBox.Location = new Point(28, 56);
		StatusPictureBox.Name = StringResources.GetResourceString(-753095248);
		StatusPictureBox.Size = new Size(100, 100);
		StatusPictureBox.TabIndex = 18;
		StatusPictureBox.TabStop = false;
		TransferProgress.Location = new Point(31, 6);
		TransferProgress.MarqueeAnimationSpeed = 1;
		TransferProgress.Name = StringResources.GetResourceString(-753095343);
		TransferProgress.Size = new Size(456, 19);
		TransferProgress.Style = ProgressBarStyle.Continuous;
		TransferProgress.TabIndex = 17;
		FileNameLabel.AutoSize = true;
		FileNameLabel.Font = new Font(StringResources.GetResourceString(-753091790), 9.75f, FontStyle.Bold, GraphicsUnit.Point, 0);
		FileNameLabel.Location = new Point(257, 56);
		FileNameLabel.Margin = new Padding(3, 3, 3, 0);
		FileNameLabel.Name = StringResources.GetResourceString(-753095250);
		FileNameLabel.Size = new Size(16, 16);
		FileNameLabel.TabIndex = 16;
		FileNameLabel.Text = StringResources.GetResourceString(-753095291);
		FileNameLabel.TextAlign = ContentAlignment.MiddleLeft;
		UiTimer.Interval = 500;
		UiTimer.Tick += OnUiTimerTick;
		statusStrip.Items.AddRange(new ToolStripItem[4] { portStatusLabel, ctsStatusLabel, dsrStatusLabel, errorStatusLabel });
		statusStrip.Location = new Point(0, 233);
		statusStrip.Name = StringResources.GetResourceString(-753095267);
		statusStrip.Size = new Size(507, 24);
		statusStrip.TabIndex = 30;
		statusStrip.Text = StringResources.GetResourceString(-753095267);
		portStatusLabel.BorderSides = ToolStripStatusLabelBorderSides.All;
		portStatusLabel.BorderStyle = Border3DStyle.Etched;
		portStatusLabel.Name = StringResources.GetResourceString(-753095307);
		portStatusLabel.Size = new Size(16, 19);
		portStatusLabel.Text = StringResources.GetResourceString(-753095291);
		ctsStatusLabel.AutoSize = false;
		ctsStatusLabel.BorderSides = ToolStripStatusLabelBorderSides.All;
		ctsStatusLabel.BorderStyle = Border3DStyle.Etched;
		ctsStatusLabel.ForeColor = Color.FromArgb(192, 0, 0);
		ctsStatusLabel.Name = StringResources.GetResourceString(-753086132);
		ctsStatusLabel.Size = new Size(75, 19);
		ctsStatusLabel.Text = StringResources.GetResourceString(-753086117);
		dsrStatusLabel.AutoSize = false;
		dsrStatusLabel.BorderSides = ToolStripStatusLabelBorderSides.All;
		dsrStatusLabel.BorderStyle = Border3DStyle.Etched;
		dsrStatusLabel.ForeColor = Color.FromArgb(192, 0, 0);
		dsrStatusLabel.Name = StringResources.GetResourceString(-753086086);
		dsrStatusLabel.Size = new Size(75, 19);
		dsrStatusLabel.Text = StringResources.GetResourceString(-753086158);
		errorStatusLabel.Name = StringResources.GetResourceString(-753095328);
		errorStatusLabel.Size = new Size(326, 19);
		errorStatusLabel.Spring = true;
		progressPanel.Controls.Add(TransferProgress);
		progressPanel.Dock = DockStyle.Bottom;
		progressPanel.Location = new Point(0, 165);
		progressPanel.Name = StringResources.GetResourceString(-753106546);
		progressPanel.Size = new Size(507, 31);
		progressPanel.TabIndex = 32;
		logListBox.BackColor = Color.White;
		logListBox.DrawMode = DrawMode.OwnerDrawFixed;
		logListBox.Font = new Font(StringResources.GetResourceString(-753103461), 8.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
		logListBox.ForeColor = Color.Black;
		logListBox.FormattingEnabled = true;
		logListBox.ItemHeight = 11;
		logListBox.Location = new Point(30, 165);
		logListBox.Name = StringResources.GetResourceString(-753084816);
		logListBox.SelectionMode = SelectionMode.None;
		logListBox.Size = new Size(454, 103);
		logListBox.TabIndex = 35;
		logListBox.Visible = false;
		sendWorker.DoWork += OnSendWorkerDoWork;
		AutoScaleDimensions = new SizeF(6f, 13f);
		AutoScaleMode = AutoScaleMode.Font;
		ClientSize = new Size(507, 257);
		base.Controls.Add(progressPanel);
		base.Controls.Add(ButtonPanel);
		base.Controls.Add(TimeValueLabel);
		base.Controls.Add(PortValueLabel);
		base.Controls.Add(TitleLabel);
		base.Controls.Add(ElapsedCaptionLabel);
		base.Controls.Add(BaudCaptionLabel);
		base.Controls.Add(PortCaptionLabel);
		base.Controls.Add(SourceLabel);
		base.Controls.Add(FileCaptionLabel);
		base.Controls.Add(HeaderPanel);
		base.Controls.Add(TailLabel);
		base.Controls.Add(StatusPictureBox);
		base.Controls.Add(FileNameLabel);
		base.Controls.Add(statusStrip);
		base.Controls.Add(logListBox);
		base.FormBorderStyle = FormBorderStyle.FixedDialog;
		HelpButton = true;
		base.KeyPreview = true;
		base.MaximizeBox = false;
		base.MinimizeBox = false;
		base.Name = StringResources.GetResourceString(-753133803);
		base.ShowIcon = false;
		base.StartPosition = FormStartPosition.CenterParent;
		Text = StringResources.GetResourceString(-753133012);
		HelpButtonClicked += delegate
		{
		};
		FormClosed += OnFormClosed;
		Shown += OnShown;
		KeyDown += OnKeyDown;
		ButtonPanel.ResumeLayout(false);
		HeaderPanel.ResumeLayout(false);
		((ISupportInitialize)StatusPictureBox).EndInit();
		statusStrip.ResumeLayout(false);
		statusStrip.PerformLayout();
		progressPanel.ResumeLayout(false);
		ResumeLayout(false);
		PerformLayout();
	}

	private delegate void SetStatusTextHandler(string text);

	private delegate void SetTimeTextHandler(string text);

	private delegate void SetProgressValueHandler(int value);

	private delegate void PinChangedHandler(SerialPinChange change);

	private delegate void SetProgressRangeHandler(int value, int maximum);

	private delegate void UpdateLineStatusHandler();

	private delegate void StatusMessageHandler(string text);

	private delegate void SetButtonTextHandler(string text);

	private delegate void SetTextHandler(string text);

	private delegate void AppendLogHandler(string text);
}
