using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;

/// <summary>
/// FTP client of the remote file server (transfer mode 2). Its members answer true or false and
/// keep the reason for GetLastError (ListingBrowserForm uses them); ChangeDirectoryOrThrow,
/// DownloadOrThrow, UploadOrThrow and ListRecords throw an IOException with that reason instead,
/// for TransferDialog2 (inside try/catch) and IconPickerForm.
/// </summary>
public sealed class EntrySource
{
	private string host;

	private string user;

	private string password;

	private int timeoutSeconds;

	private int port;

	private string directory = "/";

	private string lastError = string.Empty;

	public EntrySource()
		: this(string.Empty, string.Empty, string.Empty, 20, 21)
	{
	}

	public EntrySource(string host, string user, string password, int timeoutSeconds, int port)
	{
		this.host = host;
		this.user = user;
		this.password = password;
		this.timeoutSeconds = timeoutSeconds;
		this.port = port;
	}

	public string GetLastError()
	{
		return lastError;
	}

	/// <summary>Logs in and lists the start folder, so a server that is down or refuses fails here.</summary>
	public bool Connect()
	{
		directory = "/";
		return ListDirectory(string.Empty) != null;
	}

	public void Disconnect()
	{
	}

	/// <summary>A path starting with '/' is absolute, any other is taken from the current folder.</summary>
	public bool ChangeDirectory(string path)
	{
		string target = Resolve(path);
		string previous = directory;
		directory = target;
		if (ListDirectory(string.Empty) == null)
		{
			directory = previous;
			return false;
		}
		return true;
	}

	/// <summary>The raw LIST lines of a folder below the current one, or null when it fails.</summary>
	public string[] ListDirectory(string path)
	{
		try
		{
			string text = Encoding.Default.GetString(Run(WebRequestMethods.Ftp.ListDirectoryDetails, Folder(Resolve(path)), null));
			return text.Replace("\r", string.Empty).Split(new char[] { '\n' }, StringSplitOptions.RemoveEmptyEntries);
		}
		catch (Exception ex)
		{
			lastError = ex.Message;
			return null;
		}
	}

	public bool MakeDirectory(string name)
	{
		return Attempt(() => Run(WebRequestMethods.Ftp.MakeDirectory, Resolve(name), null));
	}

	public bool DeleteFile(string name)
	{
		return Attempt(() => Run(WebRequestMethods.Ftp.DeleteFile, Resolve(name), null));
	}

	public bool UploadFile(string remoteName, string localPath, bool append)
	{
		return Attempt(() => Run(append ? WebRequestMethods.Ftp.AppendFile : WebRequestMethods.Ftp.UploadFile, Resolve(remoteName), File.ReadAllBytes(localPath)));
	}

	public bool DownloadFile(string remoteName, string localPath)
	{
		return Attempt(() => File.WriteAllBytes(localPath, Run(WebRequestMethods.Ftp.DownloadFile, Resolve(remoteName), null)));
	}

	/// <summary>Runs one FTP command on a path below the current folder; renameTo is for Rename.</summary>
	internal bool Execute(string method, string path, string renameTo)
	{
		return Attempt(() => Run(method, Resolve(path), null, renameTo));
	}

	public void ChangeDirectoryOrThrow(string path)
	{
		if (!ChangeDirectory(path))
		{
			throw new IOException(lastError);
		}
	}

	public void DownloadOrThrow(string remoteName, string localPath)
	{
		if (!DownloadFile(remoteName, localPath))
		{
			throw new IOException(lastError);
		}
	}

	/// <summary>The server runs no virus scan, so scan changes nothing here.</summary>
	public void UploadOrThrow(string remoteName, string localPath, bool append, bool scan)
	{
		if (!UploadFile(remoteName, localPath, append))
		{
			throw new IOException(lastError);
		}
	}

	/// <summary>The current folder as records "RT=D;size;name" (folders) and "RT=F;size;name" (files).</summary>
	public IEnumerable<string> ListRecords()
	{
		List<string> records = new List<string>();
		string[] lines = ListDirectory(string.Empty);
		if (lines == null)
		{
			throw new IOException(lastError);
		}
		foreach (string line in lines)
		{
			string[] parts = line.Split(new char[] { ' ' }, 9, StringSplitOptions.RemoveEmptyEntries);
			if (parts.Length == 9)
			{
				records.Add((line.StartsWith("d") ? "RT=D;" : "RT=F;") + parts[4] + ";" + parts[8]);
			}
		}
		return records;
	}

	/// <summary>Runs an FTP job; a failure answers false and keeps the reason for GetLastError.</summary>
	private bool Attempt(Action job)
	{
		try
		{
			job();
			return true;
		}
		catch (Exception ex)
		{
			lastError = ex.Message;
			return false;
		}
	}

	private string Resolve(string path)
	{
		if (string.IsNullOrEmpty(path))
		{
			return directory;
		}
		path = path.Replace('\\', '/');
		if (path.StartsWith("/"))
		{
			return path;
		}
		return Folder(directory) + path;
	}

	private static string Folder(string path)
	{
		return path.EndsWith("/") ? path : path + "/";
	}

	private byte[] Run(string method, string path, byte[] upload, string renameTo = null)
	{
		FtpWebRequest request = (FtpWebRequest)WebRequest.Create(new UriBuilder("ftp", host, port, path).Uri);
		request.Method = method;
		request.Credentials = new NetworkCredential(string.IsNullOrEmpty(user) ? "anonymous" : user, password);
		request.Timeout = timeoutSeconds * 1000;
		request.UseBinary = true;
		request.KeepAlive = false;
		if (renameTo != null)
		{
			request.RenameTo = renameTo;
		}
		if (upload != null)
		{
			using (Stream stream = request.GetRequestStream())
			{
				stream.Write(upload, 0, upload.Length);
			}
		}
		using (FtpWebResponse response = (FtpWebResponse)request.GetResponse())
		using (Stream stream = response.GetResponseStream())
		using (MemoryStream memory = new MemoryStream())
		{
			stream.CopyTo(memory);
			return memory.ToArray();
		}
	}
}
