/*
 * Talks to a device over either a TCP client or a serial port, sending requests wrapped in start
 * and end markers and turning the device's replies into shared fields. SendSerial and SendTcp
 * write one frame and reset response, receivedData and responseComplete. The serial DataReceived
 * handler or OnTcpReceive, raised as events, parse incoming frames and fill those fields back in.
 * QueryItems, UploadConfigFile and DownloadFile send a request, then poll the flags every
 * millisecond until the reply is flagged or TimeoutMs passes, and copy error fields from
 * comma-separated replies into lastError and errorDetail. Requests must not overlap, since every
 * one reads and clears the same fields.
 */
using cTCPSock;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.IO.Ports;
using System.Text;
using System.Threading;

internal sealed partial class DeviceLink
{
	/// <summary>Network is the TCP link; callers outside name it Tcp.</summary>
	public enum ConnectionKind
	{
		Network,
		Serial,
		Tcp = Network
	}

	/// <summary>
	/// Created only for the Network kind; Disconnect sets it to null.
	/// </summary>
	private TCPClient tcpClient;

	/// <summary>
	/// Holds the last header payload, a whole-buffer reply string, or a status stored by
	/// SendSerial's handshake; each send clears it and the request methods poll it.
	/// </summary>
	private string response;

	/// <summary>
	/// Collects data payloads across blocks. A send clears it only when the previous reply was
	/// complete, so a multi-block payload keeps growing until the last block.
	/// </summary>
	private string receivedData;

	/// <summary>
	/// Serial characters not yet matched to a frame; kept between DataReceived events.
	/// </summary>
	private string serialBuffer;

	/// <summary>
	/// Holds an incomplete length-prefixed TCP frame until the rest arrives.
	/// </summary>
	private string tcpBuffer = string.Empty;

	/// <summary>
	/// True once a reply is finished; it starts true so that the first send clears receivedData.
	/// </summary>
	private bool responseComplete;

	public string lastError;

	public string errorDetail;

	public string resultValue;

	/// <summary>
	/// Set by the frame that ends a transfer, and by QueryItems on its end marker or an error
	/// reply; it stops QueryItems' loop and makes UploadConfigFile return false.
	/// </summary>
	private bool transferEnded;

	private SerialPort serialPort;

	/// <summary>
	/// Milliseconds each wait loop allows, 10000 by default, measured as differences of
	/// Environment.TickCount.
	/// </summary>
	public int TimeoutMs;

	public ConnectionKind connectionType;

	/// <summary>
	/// False while SendSerial reads handshake replies itself with ReadChar, so the DataReceived
	/// handler returns early and leaves those characters to it.
	/// </summary>
	private bool receiveEnabled;

	/// <summary>
	/// Builds only the transport for the chosen kind; the other transport's field stays null, so
	/// only that transport's methods can be used.
	/// </summary>
	public DeviceLink(ConnectionKind kind)
	{
		this.response = string.Empty;
		this.receivedData = string.Empty;
		this.serialBuffer = string.Empty;
		this.responseComplete = true;
		this.lastError = string.Empty;
		this.errorDetail = string.Empty;
		this.resultValue = string.Empty;
		this.TimeoutMs = 10000;
		this.connectionType = kind;
		if (kind == ConnectionKind.Network)
		{
			this.tcpClient = new TCPClient();
			// Replies arrive through these events, not as return values of Send.
			this.tcpClient.Receive += new TCPClient.ReceiveEventHandler(this.OnTcpReceive);
			this.tcpClient.ConnectedEvent += new TCPClient.ConnectedEventEventHandler(this.OnConnected);
		}
		if (kind == ConnectionKind.Serial)
		{
			this.serialPort = new SerialPort();
			this.serialPort.DataReceived += (object sender, SerialDataReceivedEventArgs e) => {
				if (!this.receiveEnabled)
				{
					return;
				}
				string received = this.serialPort.ReadExisting();
				// An incoming enquiry, the same string SendSerial opens its handshake with, is
				// answered at once with the string SendSerial stores when it reads reply 48, and
				// is not buffered.
				if (received == StringResources.GetResourceString(-753092822))
				{
					this.serialPort.Write(StringResources.GetResourceString(-753092830));
					return;
				}
				// The terminator SendSerial writes after a last frame; when it arrives on its own
				// it marks the reply complete.
				if (received == StringResources.GetResourceString(-753092806))
				{
					this.responseComplete = true;
					return;
				}
				this.serialBuffer += received;
				string[] fields = null;
				string frame = string.Empty;
				// Bytes are gathered until the buffer holds one of the frame shapes. An
				// unrecognised buffer breaks out and waits for more data; a recognised frame is
				// taken from the buffer and acknowledged, and the bytes after it stay for the next.
				while (this.serialBuffer.Length > 2)
				{
					frame = this.serialBuffer;
					// Logs the whole buffer; the number printed is always 0.
					Console.WriteLine(StringResources.GetResourceString(-753092814) + frame + StringResources.GetResourceString(-753092785) + 0.ToString(CultureInfo.InvariantCulture) + StringResources.GetResourceString(-753092793));
					// First positions of the four markers, the same strings the request methods
					// pass as start and end markers: header start, data start, last-block end and
					// more-blocks end.
					int headerStart = frame.IndexOf(StringResources.GetResourceString(-753092769));
					int textStart = frame.IndexOf(StringResources.GetResourceString(-753092777));
					int lastEnd = frame.IndexOf(StringResources.GetResourceString(-753092753));
					int blockEnd = frame.IndexOf(StringResources.GetResourceString(-753092761));
					// Only the first frame is read: markers past its end marker belong to the next.
					if (lastEnd != -1 && blockEnd > lastEnd)
					{
						blockEnd = -1;
					}
					else if (blockEnd != -1 && lastEnd > blockEnd)
					{
						lastEnd = -1;
					}
					// A start marker found after every end marker still in play belongs to a later
					// frame. Example: lastEnd 8, blockEnd -1 and headerStart 12 give headerStart
					// -1.
					if (headerStart > lastEnd && headerStart > blockEnd)
					{
						headerStart = -1;
					}
					if (textStart > lastEnd && textStart > blockEnd)
					{
						textStart = -1;
					}
					// A match requires the end marker to be followed by at least four more
					// characters, the checksum length SendSerial appends. A partial buffer matches
					// none of these branches.
					if (headerStart != -1 && lastEnd != -1 && frame.Length >= lastEnd + 5)
					{
						// The payload starts one character past the marker and stops just before
						// the end marker. Example: headerStart 0, lastEnd 6 and a buffer of 11
						// characters give characters 1 to 5, and the buffer keeps everything from
						// index 11, past the end marker and four checksum characters.
						frame = frame.Substring(headerStart + 1, lastEnd - headerStart - 1);
						// Unlike OnTcpReceive, this branch leaves responseComplete unchanged, so
						// on serial the reply is flagged complete only by the terminator.
						this.response = frame;
						this.receivedData = string.Empty;
						this.transferEnded = false;
						this.serialBuffer = this.serialBuffer.Substring(lastEnd + 5);
						// Each accepted frame is answered with the same string SendSerial stores
						// when it reads reply 49.
						this.serialPort.Write(StringResources.GetResourceString(-753092737));
					}
					else if (headerStart != -1 && blockEnd != -1 && frame.Length >= blockEnd + 5)
					{
						frame = frame.Substring(headerStart + 1, blockEnd - headerStart - 1);
						this.response = frame;
						this.receivedData = string.Empty;
						// A header with more blocks to come clears responseComplete, so waiting
						// callers keep waiting.
						this.responseComplete = false;
						this.transferEnded = false;
						this.serialBuffer = this.serialBuffer.Substring(blockEnd + 5);
						this.serialPort.Write(StringResources.GetResourceString(-753092737));
					}
					else if (textStart != -1 && blockEnd != -1 && frame.Length >= blockEnd + 5)
					{
						frame = frame.Substring(textStart + 1, blockEnd - textStart - 1);
						// Data blocks are appended, so a payload split over several blocks reaches
						// callers as one string.
						this.receivedData = this.receivedData + frame;
						this.responseComplete = false;
						this.transferEnded = false;
						this.serialBuffer = this.serialBuffer.Substring(blockEnd + 5);
						this.serialPort.Write(StringResources.GetResourceString(-753092737));
					}
					else if (textStart != -1 && lastEnd != -1 && frame.Length >= lastEnd + 5)
					{
						frame = frame.Substring(textStart + 1, lastEnd - textStart - 1);
						this.receivedData = this.receivedData + frame;
						this.transferEnded = false;
						this.serialBuffer = this.serialBuffer.Substring(lastEnd + 5);
						this.serialPort.Write(StringResources.GetResourceString(-753092737));
					}
					else if (frame == StringResources.GetResourceString(-753092745))
					{
						// The whole-buffer cases compare the entire buffer, so they match only
						// when nothing else is queued with them; each one empties the buffer.
						this.transferEnded = true;
						this.responseComplete = true;
						this.response = frame;
						this.serialBuffer = string.Empty;
					}
					else if (frame == StringResources.GetResourceString(-753092830))
					{
						this.transferEnded = false;
						this.responseComplete = true;
						this.response = frame;
						this.serialBuffer = string.Empty;
					}
					else
					{
						if (!(frame == StringResources.GetResourceString(-753092737)))
						{
							break;
						}
						this.transferEnded = false;
						this.responseComplete = true;
						this.response = frame;
						this.serialBuffer = string.Empty;
					}
					// Any handled frame is also checked as comma-separated fields. When the first
					// two match, the third becomes resultValue, if there is a third.
					fields = frame.Split(new char[] { ',' });
					if (fields.Length > 2 && fields[0] == StringResources.GetResourceString(-753092721) && fields[1] == StringResources.GetResourceString(-753092729))
					{
						this.resultValue = fields[2];
					}
				}
				// A terminator read together with the frame before it ends the reply, as it does
				// when read alone.
				if (this.serialBuffer == StringResources.GetResourceString(-753092806))
				{
					this.serialBuffer = string.Empty;
					this.responseComplete = true;
				}
			};
			this.serialPort.PinChanged += new SerialPinChangedEventHandler(this.OnPinChanged);
		}
	}

	/// <summary>
	/// Requires the Serial kind, because serialPort exists only then. Opens with 8 data bits and
	/// DTR and RTS raised. An exception's message goes into lastError after a fixed prefix, and the
	/// result is whether the port ends up open.
	/// </summary>
	public bool OpenSerialPort(string portName, int baudRate)
	{
		try
		{
			this.serialPort.PortName = portName;
			this.serialPort.BaudRate = baudRate;
			this.serialPort.DataBits = 8;
			this.serialPort.DtrEnable = true;
			this.serialPort.RtsEnable = true;
			if (!this.serialPort.IsOpen)
			{
				this.serialPort.Open();
			}
		}
		catch (Exception exception)
		{
			this.lastError = string.Concat(StringResources.GetResourceString(-753092873), exception.Message);
		}
		return this.serialPort.IsOpen;
	}

	/// <summary>
	/// Receives the port's pin-change events and ignores them.
	/// </summary>
	private void OnPinChanged(object sender, SerialPinChangedEventArgs e)
	{
	}

	/// <summary>
	/// Reverses UTF-16 code units; SendSerial uses it to reverse the checksum digits before
	/// sending.
	/// </summary>
	public static string ReverseString(string text)
	{
		char[] charArray = text.ToCharArray();
		Array.Reverse(charArray);
		return new string(charArray);
	}

	/// <summary>
	/// Sends one frame over serial: an optional enquiry handshake, then startMarker, text,
	/// endMarker and a checksum, then a wait for a single reply character. It returns null on
	/// timeout, an empty string when the device answers 49 to the enquiry or 24 or 21 to the frame,
	/// and otherwise a log string with the text length. Callers then wait on the shared fields for
	/// the actual reply.
	/// </summary>
	private string SendSerial(string text, string startMarker, string endMarker, bool skipEnquiry, bool moreFollows)
	{
		int tickCount;
		short length;
		string checksum;
		byte[] data;
		this.receiveEnabled = false;
		this.response = string.Empty;
		if (this.responseComplete)
		{
			this.receivedData = string.Empty;
		}
		this.responseComplete = false;
		// skipEnquiry lets UploadConfigFile send its data lines without a handshake before each
		// one.
		if (!skipEnquiry)
		{
			int retries = 0;
			bool acknowledged = false;
			// The enquiry is resent after each second without an answer, at most twice. From then
			// on the loop only waits until TimeoutMs has passed since the last send. With the
			// default 10000 ms, enquiries go out near 0 s, 1 s and 2 s, and the call gives up near
			// 12 s.
			while (!acknowledged)
			{
				this.serialPort.Write(StringResources.GetResourceString(-753092822));
				tickCount = Environment.TickCount;
				while (true)
				{
					if (this.serialPort.BytesToRead > 0)
					{
						// ReadChar returns a character code, so 48 and 49 are '0' and '1'. 48 lets
						// the frame go out, 49 ends the call with an empty string, and 24 stores
						// the transfer-end status and re-enables the handler.
						int reply = this.serialPort.ReadChar();
						if (reply == 48)
						{
							acknowledged = true;
							break;
						}
						if (reply == 49)
						{
							return string.Empty;
						}
						if (reply == 24)
						{
							this.response = StringResources.GetResourceString(-753092745);
							this.receiveEnabled = true;
							return string.Empty;
						}
					}
					Thread.Sleep(1);
					if (Environment.TickCount - tickCount > this.TimeoutMs)
					{
						this.lastError = StringResources.GetResourceString(-753092719);
						this.errorDetail = StringResources.GetResourceString(-753092687);
						return null;
					}
					if (Environment.TickCount - tickCount > 1000)
					{
						retries++;
						if (retries < 3)
						{
							break;
						}
					}
				}
			}
		}
		length = (short)text.Length;
		// The checksum covers text and endMarker but not startMarker, taken over code page 1252
		// bytes with a starting value of 0.
		checksum = CrcCalculator.ComputeCrc(0UL, Encoding.GetEncoding(1252).GetBytes(string.Concat(text, endMarker))).ToString(StringResources.GetResourceString(-753092657));
		checksum = DeviceLink.ReverseString(checksum);
		// The letters a to f become ':' to '?', the six characters after '9', so each digit is
		// sent as '0' plus its value. Example: "1a2f" is reversed to "f2a1" and sent as "?2:1".
		checksum = checksum.Replace('a', ':');
		checksum = checksum.Replace('b', ';');
		checksum = checksum.Replace('c', '<');
		checksum = checksum.Replace('d', '=');
		checksum = checksum.Replace('e', '>');
		checksum = checksum.Replace('f', '?');
		// The whole frame goes out as code page 1252 bytes in a single write.
		data = Encoding.GetEncoding(1252).GetBytes(string.Concat(new string[] { startMarker, text, endMarker, checksum }));
		this.serialPort.Write(data, 0, data.Length);
		tickCount = Environment.TickCount;
		bool answered = false;
		// Waits for one reply character. 48 and 49 store two different statuses and count as
		// answered. 24 stores the transfer-end status, and 21 stores the status that
		// UploadConfigFile treats as a failed line; both return at once.
		do
		{
			if (this.serialPort.BytesToRead > 0)
			{
				int reply = this.serialPort.ReadChar();
				if (reply == 48)
				{
					this.response = StringResources.GetResourceString(-753092830);
					answered = true;
					break;
				}
				if (reply == 49)
				{
					this.response = StringResources.GetResourceString(-753092737);
					answered = true;
					break;
				}
				if (reply == 24)
				{
					this.response = StringResources.GetResourceString(-753092745);
					this.receiveEnabled = true;
					return string.Empty;
				}
				if (reply == 21)
				{
					this.response = StringResources.GetResourceString(-753092666);
					this.receiveEnabled = true;
					return string.Empty;
				}
			}
			Thread.Sleep(1);
		}
		while (Environment.TickCount - tickCount <= this.TimeoutMs);
		if (!answered)
		{
			this.lastError = StringResources.GetResourceString(-753092719);
			this.errorDetail = StringResources.GetResourceString(-753092687);
			return null;
		}
		// From here on the DataReceived handler parses the device's reply frames.
		this.receiveEnabled = true;
		// The terminator is written only after a frame that has nothing following it.
		// UploadConfigFile passes moreFollows true for its header and every data line except the
		// last.
		if (!moreFollows)
		{
			this.serialPort.Write(StringResources.GetResourceString(-753092806));
		}
		Console.WriteLine(string.Concat(StringResources.GetResourceString(-753092642), text, StringResources.GetResourceString(-753092785), length.ToString(CultureInfo.InvariantCulture), StringResources.GetResourceString(-753092793)));
		// QueryItems, UploadConfigFile and DownloadFile discard this returned string.
		return string.Concat(StringResources.GetResourceString(-753092785), length.ToString(CultureInfo.InvariantCulture), StringResources.GetResourceString(-753092629), text);
	}

	/// <summary>
	/// Sends a frame over TCP behind a two-character length prefix, with no handshake, checksum or
	/// wait. The reply arrives later through OnTcpReceive.
	/// </summary>
	private string SendTcp(TCPClient client, string text, string startMarker, string endMarker)
	{
		this.response = string.Empty;
		if (this.responseComplete)
		{
			this.receivedData = string.Empty;
		}
		this.responseComplete = false;
		// The prefix is the text length plus two, and OnTcpReceive reads a prefix as the number of
		// characters that follow it. The cast to short wraps for text longer than 32765
		// characters.
		short length = (short)text.Length;
		length += 2;
		byte[] bytes = Encoding.GetEncoding(1252).GetBytes(string.Concat(this.EncodeLength(length), startMarker, text, endMarker));
		client.Send(bytes);
		Console.WriteLine(string.Concat(StringResources.GetResourceString(-753092642), text, StringResources.GetResourceString(-753092785), length.ToString(CultureInfo.InvariantCulture), StringResources.GetResourceString(-753092793)));
		return string.Concat(StringResources.GetResourceString(-753092785), length.ToString(CultureInfo.InvariantCulture), StringResources.GetResourceString(-753092629), text);
	}

	private void OnConnected()
	{
		Console.WriteLine(StringResources.GetResourceString(-753092635));
	}

	/// <summary>
	/// Produces a two-character length with the high byte first. BitConverter uses host order,
	/// little-endian on common hosts, and the reversal swaps it. Example: 300 (0x012C) becomes the
	/// characters 0x01 and 0x2C through code page 1252.
	/// </summary>
	private string EncodeLength(short length)
	{
		byte[] bytes = BitConverter.GetBytes(length);
		Array.Reverse(bytes);
		return Encoding.GetEncoding(1252).GetString(bytes);
	}

	/// <summary>
	/// Each chunk is split into length-prefixed frames. A frame longer than the bytes left stops
	/// the loop; those bytes are kept and completed by the next chunk.
	/// </summary>
	private void OnTcpReceive(string data)
	{
		int length = 0;
		string frame = string.Empty;
		data = this.tcpBuffer + data;
		while (data.Length > 2)
		{
			// The first two characters are turned back into bytes and read high byte first,
			// mirroring EncodeLength. Example: 0x00, 0x05 means the next five characters form the
			// frame.
			byte[] lengthBytes = Encoding.GetEncoding(1252).GetBytes(data.ToCharArray(), 0, 2);
			Array.Reverse(lengthBytes);
			length = BitConverter.ToUInt16(lengthBytes, 0);
			if (length > data.Length - 2)
			{
				break;
			}
			// A zero-length prefix is skipped.
			if (length > 0)
			{
				frame = data.Substring(2, length);
				data = data.Substring(length + 2);
			}
			else
			{
				data = data.Substring(2);
			}
			Console.WriteLine(string.Concat(StringResources.GetResourceString(-753092814), frame, StringResources.GetResourceString(-753092785), length.ToString(CultureInfo.InvariantCulture), StringResources.GetResourceString(-753092793)));
			int headerStart = frame.IndexOf(StringResources.GetResourceString(-753092769));
			int textStart = frame.IndexOf(StringResources.GetResourceString(-753092777));
			int lastEnd = frame.IndexOf(StringResources.GetResourceString(-753092753));
			int blockEnd = frame.IndexOf(StringResources.GetResourceString(-753092761));
			// Uses the same frame shapes as the serial parser, but with no checksum to strip and
			// no acknowledgement. A last-block frame sets responseComplete itself, because this
			// path has no terminator check.
			if (headerStart != -1 && lastEnd != -1)
			{
				frame = frame.Substring(headerStart + 1, lastEnd - headerStart - 1);
				this.response = frame;
				this.receivedData = string.Empty;
				this.responseComplete = true;
				this.transferEnded = false;
			}
			else if (headerStart != -1 && blockEnd != -1)
			{
				frame = frame.Substring(headerStart + 1, blockEnd - headerStart - 1);
				this.response = frame;
				this.receivedData = string.Empty;
				this.responseComplete = false;
				this.transferEnded = false;
			}
			else if (textStart != -1 && blockEnd != -1)
			{
				frame = frame.Substring(textStart + 1, blockEnd - textStart - 1);
				this.receivedData = this.receivedData + frame;
				this.responseComplete = false;
				this.transferEnded = false;
			}
			else if (textStart != -1 && lastEnd != -1)
			{
				frame = frame.Substring(textStart + 1, lastEnd - textStart - 1);
				this.receivedData = this.receivedData + frame;
				this.responseComplete = true;
				this.transferEnded = false;
			}
			else if (frame == StringResources.GetResourceString(-753092745))
			{
				this.transferEnded = true;
				this.responseComplete = true;
				this.response = frame;
			}
			else if (frame == StringResources.GetResourceString(-753092830))
			{
				this.transferEnded = false;
				this.responseComplete = true;
				this.response = frame;
			}
			else if (frame == StringResources.GetResourceString(-753092737))
			{
				this.transferEnded = false;
				this.responseComplete = true;
				this.response = frame;
			}
		}
		// Whatever is left, an incomplete frame or two or fewer characters, waits for the next
		// chunk.
		this.tcpBuffer = data;
	}

	/// <summary>
	/// Requires the Network kind. A refused connect stores a fixed message in lastError and an
	/// exception stores its own message; both return false.
	/// </summary>
	public bool ConnectTcp(string host, int port)
	{
		bool connected;
		try
		{
			if (!this.tcpClient.Connect(host, port))
			{
				this.lastError = StringResources.GetResourceString(-753092719);
				return false;
			}
		}
		catch (Exception exception)
		{
			this.lastError = exception.Message;
			connected = false;
			return connected;
		}
		connected = true;
		return connected;
	}

	/// <summary>
	/// Drops tcpClient whether or not it was connected, and serialPort only if it was open. A
	/// dropped transport is not recreated here, and ConnectTcp then fails on the null client and
	/// returns false.
	/// </summary>
	public void Disconnect()
	{
		if (this.tcpClient != null)
		{
			if (this.tcpClient.Connected)
			{
				this.tcpClient.Disconnect();
				this.tcpClient.Close();
			}
			this.tcpClient = null;
		}
		if (this.serialPort != null && this.serialPort.IsOpen)
		{
			this.serialPort.Close();
			this.serialPort = null;
		}
	}

	/// <summary>
	/// Lists items by paging: a fixed opening request, then repeated requests carrying the number
	/// of items gathered so far, until the device signals the end. Returns null on any timeout.
	/// </summary>
	internal string[] QueryItems(string path)
	{
		int tickCount;
		List<string> items = new List<string>();
		if (this.connectionType == ConnectionKind.Network)
		{
			this.SendTcp(this.tcpClient, StringResources.GetResourceString(-753092619), StringResources.GetResourceString(-753092769), StringResources.GetResourceString(-753092753));
		}
		else
		{
			this.SendSerial(StringResources.GetResourceString(-753092619), StringResources.GetResourceString(-753092769), StringResources.GetResourceString(-753092753), false, false);
		}
		tickCount = Environment.TickCount;
		// The send has just cleared responseComplete, so this waits for the new reply.
		while (!this.responseComplete)
		{
			Thread.Sleep(1);
			if (Environment.TickCount - tickCount <= this.TimeoutMs)
			{
				continue;
			}
			this.lastError = StringResources.GetResourceString(-753092719);
			this.errorDetail = StringResources.GetResourceString(-753092687);
			return null;
		}
		// index is the count of items already collected. Example: after a first page of 3 lines,
		// the next request carries 3.
		int index = 0;
		while (!this.transferEnded)
		{
			tickCount = Environment.TickCount;
			if (this.connectionType == ConnectionKind.Network)
			{
				this.SendTcp(this.tcpClient, string.Concat(StringResources.GetResourceString(-753093629), index.ToString(CultureInfo.InvariantCulture), StringResources.GetResourceString(-753093612)), StringResources.GetResourceString(-753092769), StringResources.GetResourceString(-753092753));
			}
			else
			{
				this.SendSerial(string.Concat(StringResources.GetResourceString(-753093629), index.ToString(CultureInfo.InvariantCulture), StringResources.GetResourceString(-753093612)), StringResources.GetResourceString(-753092769), StringResources.GetResourceString(-753092753), false, false);
			}
			while (!this.responseComplete)
			{
				Thread.Sleep(1);
				if (Environment.TickCount - tickCount <= this.TimeoutMs)
				{
					continue;
				}
				this.lastError = StringResources.GetResourceString(-753092719);
				this.errorDetail = StringResources.GetResourceString(-753092687);
				return null;
			}
			if (this.receivedData.Length > 0)
			{
				// The first character of the data is a marker: one value ends the listing, and
				// either of the two known values is stripped before splitting.
				if (this.receivedData.StartsWith(StringResources.GetResourceString(-753093588)))
				{
					this.transferEnded = true;
				}
				if (this.receivedData.StartsWith(StringResources.GetResourceString(-753093588)) || this.receivedData.StartsWith(StringResources.GetResourceString(-753093596)))
				{
					this.receivedData = this.receivedData.Substring(1);
				}
			}
			// An error reply with at least four fields ends the loop and puts field 3 into both
			// error fields; the items gathered so far are still returned.
			if (this.response.StartsWith(StringResources.GetResourceString(-753093572)))
			{
				string[] fields = this.response.Split(new char[] { ',' });
				if (fields.Length > 3)
				{
					this.transferEnded = true;
					this.lastError = fields[3];
					this.errorDetail = fields[3];
				}
			}
			// Splitting only on '\n' means a trailing newline adds an empty item, and an empty
			// reply adds one empty string, so index still advances by one.
			items.AddRange(this.receivedData.Split(new char[] { '\n' }));
			index = items.Count;
		}
		return items.ToArray();
	}

	/// <summary>
	/// Reports every path as available without contacting the device.
	/// </summary>
	internal bool IsAvailable(string path)
	{
		return true;
	}

	/// <summary>
	/// Sends a local file: its first line as a header request, then every later line as a data
	/// frame. It returns false with lastError set on a bad header, a name containing a forbidden
	/// string, a timeout, an error reply, an ended transfer or a rejected line.
	/// </summary>
	internal bool UploadConfigFile(string fileName, string localPath, bool overwrite)
	{
		int tickCount;
		// An empty file throws IndexOutOfRangeException at lines[0], and the header line needs at
		// least two comma-separated fields.
		string[] lines = File.ReadAllLines(localPath);
		string[] header = lines[0].Split(new char[] { ',' });
		if (header.Length < 2)
		{
			this.lastError = StringResources.GetResourceString(-753093549);
			return false;
		}
		// Removes the prefix DownloadFile writes at the start of its header line, so a downloaded
		// file can be sent back.
		header[0] = header[0].Replace(StringResources.GetResourceString(-753106389), string.Empty);
		// Only the bare name is sent: "conf/a.txt" becomes "a".
		fileName = Path.GetFileNameWithoutExtension(fileName);
		if (fileName.Contains(StringResources.GetResourceString(-753093529)))
		{
			this.lastError = StringResources.GetResourceString(-753093505);
			return false;
		}
		// overwrite only chooses which of two command forms is sent. The header frame ends with
		// blockEnd and, on serial, no terminator, because data lines follow.
		if (overwrite)
		{
			if (this.connectionType == ConnectionKind.Network)
			{
				this.SendTcp(this.tcpClient, string.Concat(new string[] { StringResources.GetResourceString(-753093427), fileName, StringResources.GetResourceString(-753093412), header[0], StringResources.GetResourceString(-753093612), header[1], StringResources.GetResourceString(-753093612) }), StringResources.GetResourceString(-753092769), StringResources.GetResourceString(-753092761));
			}
			else
			{
				this.SendSerial(string.Concat(new string[] { StringResources.GetResourceString(-753093427), fileName, StringResources.GetResourceString(-753093412), header[0], StringResources.GetResourceString(-753093612), header[1], StringResources.GetResourceString(-753093612) }), StringResources.GetResourceString(-753092769), StringResources.GetResourceString(-753092761), false, true);
			}
		}
		else if (this.connectionType == ConnectionKind.Network)
		{
			this.SendTcp(this.tcpClient, string.Concat(new string[] { StringResources.GetResourceString(-753093427), fileName, StringResources.GetResourceString(-753093418), header[0], StringResources.GetResourceString(-753093612), header[1], StringResources.GetResourceString(-753093612) }), StringResources.GetResourceString(-753092769), StringResources.GetResourceString(-753092761));
		}
		else
		{
			this.SendSerial(string.Concat(new string[] { StringResources.GetResourceString(-753093427), fileName, StringResources.GetResourceString(-753093418), header[0], StringResources.GetResourceString(-753093612), header[1], StringResources.GetResourceString(-753093612) }), StringResources.GetResourceString(-753092769), StringResources.GetResourceString(-753092761), false, true);
		}
		tickCount = Environment.TickCount;
		// Waits until the reply is complete or any response is set, whichever happens first.
		while (!this.responseComplete && this.response == string.Empty)
		{
			Thread.Sleep(1);
			if (Environment.TickCount - tickCount <= this.TimeoutMs)
			{
				continue;
			}
			this.lastError = StringResources.GetResourceString(-753092719);
			this.errorDetail = StringResources.GetResourceString(-753092687);
			return false;
		}
		// After a transfer-end status, the method waits for a further response before running the
		// checks below.
		if (this.response == StringResources.GetResourceString(-753092745))
		{
			tickCount = Environment.TickCount;
			this.response = string.Empty;
			while (this.response == string.Empty)
			{
				Thread.Sleep(1);
				if (Environment.TickCount - tickCount <= this.TimeoutMs)
				{
					continue;
				}
				this.lastError = StringResources.GetResourceString(-753092719);
				this.errorDetail = StringResources.GetResourceString(-753092687);
				return false;
			}
		}
		// For an error reply, field 3 becomes the message; a field 4 is appended to lastError
		// between two fixed strings, while errorDetail keeps field 3.
		if (this.response.StartsWith(StringResources.GetResourceString(-753093572)))
		{
			string[] fields = this.response.Split(new char[] { ',' });
			if (fields.Length > 3)
			{
				this.lastError = fields[3];
				this.errorDetail = fields[3];
			}
			if (fields.Length > 4)
			{
				this.lastError = string.Concat(new string[] { this.lastError, StringResources.GetResourceString(-753093407), fields[4], StringResources.GetResourceString(-753104660) });
				this.errorDetail = fields[3];
			}
			return false;
		}
		if (this.transferEnded)
		{
			return false;
		}
		// Every line after the header goes out as a data frame, and serial skips the handshake for
		// each. Only the last line uses the last-block end marker and lets the terminator be
		// written.
		for (int i = 1; i < lines.Length; i++)
		{
			if (i == lines.Length - 1)
			{
				if (this.connectionType == ConnectionKind.Network)
				{
					this.SendTcp(this.tcpClient, string.Concat(lines[i], StringResources.GetResourceString(-753093384)), StringResources.GetResourceString(-753092777), StringResources.GetResourceString(-753092753));
				}
				else
				{
					this.SendSerial(string.Concat(lines[i], StringResources.GetResourceString(-753093384)), StringResources.GetResourceString(-753092777), StringResources.GetResourceString(-753092753), true, false);
				}
				// On serial the status is set before SendSerial returns. On TCP, SendTcp has just
				// cleared response, so this sees a rejection only if OnTcpReceive has already
				// stored one.
				if (this.response == StringResources.GetResourceString(-753092666))
				{
					this.lastError = StringResources.GetResourceString(-753093392);
					this.errorDetail = StringResources.GetResourceString(-753093348);
					return false;
				}
			}
			else
			{
				if (this.connectionType == ConnectionKind.Network)
				{
					this.SendTcp(this.tcpClient, string.Concat(lines[i], StringResources.GetResourceString(-753093384)), StringResources.GetResourceString(-753092777), StringResources.GetResourceString(-753092761));
				}
				else
				{
					this.SendSerial(string.Concat(lines[i], StringResources.GetResourceString(-753093384)), StringResources.GetResourceString(-753092777), StringResources.GetResourceString(-753092761), true, true);
				}
				if (this.response == StringResources.GetResourceString(-753092666))
				{
					this.lastError = StringResources.GetResourceString(-753093392);
					this.errorDetail = StringResources.GetResourceString(-753093348);
					return false;
				}
			}
		}
		// Waits for the device's final answer. A one-line file sends no data frames, and any
		// response left over from the header ends this wait at once.
		tickCount = Environment.TickCount;
		while (this.response == string.Empty)
		{
			Thread.Sleep(1);
			if (Environment.TickCount - tickCount <= this.TimeoutMs)
			{
				continue;
			}
			this.lastError = StringResources.GetResourceString(-753092719);
			this.errorDetail = StringResources.GetResourceString(-753092687);
			return false;
		}
		if (this.response.StartsWith(StringResources.GetResourceString(-753093572)))
		{
			string[] fields = this.response.Split(new char[] { ',' });
			if (fields.Length > 3)
			{
				this.lastError = fields[3];
				this.errorDetail = fields[3];
			}
			if (fields.Length > 4)
			{
				this.lastError = string.Concat(new string[] { this.lastError, StringResources.GetResourceString(-753093407), fields[4], StringResources.GetResourceString(-753104660) });
				this.errorDetail = fields[3];
			}
			return false;
		}
		return true;
	}

	/// <summary>
	/// Requests a file and waits for it to arrive complete. It then writes a header line rebuilt
	/// from reply fields 5 and 6, a separator and the gathered data to localPath. Returns false on
	/// timeout, an error reply or a reply without the expected prefix.
	/// </summary>
	internal bool DownloadFile(string fileName, string localPath, bool overwrite)
	{
		int tickCount;
		if (this.connectionType == ConnectionKind.Network)
		{
			this.SendTcp(this.tcpClient, string.Concat(StringResources.GetResourceString(-753093354), fileName, StringResources.GetResourceString(-753093612)), StringResources.GetResourceString(-753092769), StringResources.GetResourceString(-753092753));
		}
		else
		{
			this.SendSerial(string.Concat(StringResources.GetResourceString(-753093354), fileName, StringResources.GetResourceString(-753093612)), StringResources.GetResourceString(-753092769), StringResources.GetResourceString(-753092753), false, false);
		}
		// One TimeoutMs budget covers both waits, because tickCount is not reset between them.
		tickCount = Environment.TickCount;
		while (!this.responseComplete)
		{
			Thread.Sleep(1);
			if (Environment.TickCount - tickCount <= this.TimeoutMs)
			{
				continue;
			}
			this.lastError = StringResources.GetResourceString(-753092719);
			this.errorDetail = StringResources.GetResourceString(-753092687);
			return false;
		}
		while (this.response == string.Empty)
		{
			Thread.Sleep(1);
			if (Environment.TickCount - tickCount <= this.TimeoutMs)
			{
				continue;
			}
			this.lastError = StringResources.GetResourceString(-753092719);
			this.errorDetail = StringResources.GetResourceString(-753092687);
			return false;
		}
		if (this.response.StartsWith(StringResources.GetResourceString(-753093572)))
		{
			string[] fields = this.response.Split(new char[] { ',' });
			if (fields.Length > 3)
			{
				this.lastError = fields[3];
				this.errorDetail = fields[3];
			}
			if (fields.Length > 4)
			{
				this.lastError = string.Concat(new string[] { this.lastError, StringResources.GetResourceString(-753093407), fields[4], StringResources.GetResourceString(-753104660) });
				this.errorDetail = fields[3];
			}
			return false;
		}
		// Only a reply with the expected prefix carries the file details. It needs at least seven
		// fields, or the indexing below throws.
		if (!this.response.StartsWith(StringResources.GetResourceString(-753093319)))
		{
			return false;
		}
		else
		{
			string[] fields = this.response.Split(new char[] { ',' });
			// The header matches what UploadConfigFile strips and splits: the prefix it removes,
			// then fields 5 and 6.
			string header = string.Concat(new string[] { StringResources.GetResourceString(-753106389), fields[5], StringResources.GetResourceString(-753093612), fields[6] });
			this.receivedData = string.Concat(header, StringResources.GetResourceString(-753093384), this.receivedData);
			// File.WriteAllText replaces any existing file and writes UTF-8, not the code page
			// 1252 used on the wire.
			File.WriteAllText(localPath, this.receivedData);
			this.response = string.Empty;
			this.receivedData = string.Empty;
			return true;
		}
	}
}
