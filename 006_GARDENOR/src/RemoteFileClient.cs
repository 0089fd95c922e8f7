using System;
using System.Collections.Generic;
using System.Globalization;
using System.Net;

/// <summary>
/// The file server of an Alderia controller (transfer mode 3), reached over FTP without a login
/// name: PageSelectorForm browses and edits its folders, FileTransferForm uploads to them. The
/// listing is the server's Unix-style one, so folders carry "drw" in their attributes.
/// </summary>
public sealed class RemoteFileClient
{
	public sealed class RemoteEntry
	{
		public string Attributes;

		public long Size;

		public DateTime Modified;

		public string Name;
	}

	private EntrySource source;

	private string statusMessage = string.Empty;

	public RemoteFileClient(string host, int port)
	{
		source = new EntrySource(host, string.Empty, string.Empty, 10, port);
	}

	public string GetStatusMessage()
	{
		return statusMessage;
	}

	/// <summary>Connects again, giving up after the client's timeout.</summary>
	public bool ReconnectWithTimeout()
	{
		return Done(source.Connect());
	}

	/// <summary>Moves the session to a folder, absolute from the server's root.</summary>
	public bool Login(string path)
	{
		return Done(source.ChangeDirectory(path));
	}

	/// <summary>The current folder's entries; empty when it can't be listed.</summary>
	public List<RemoteEntry> ListFiles()
	{
		List<RemoteEntry> entries = new List<RemoteEntry>();
		string[] lines = source.ListDirectory(string.Empty);
		if (!Done(lines != null))
		{
			return entries;
		}
		foreach (string line in lines)
		{
			// attributes links owner group size month day time-or-year name
			string[] parts = line.Split(new char[] { ' ' }, 9, StringSplitOptions.RemoveEmptyEntries);
			if (parts.Length < 9)
			{
				continue;
			}
			RemoteEntry entry = new RemoteEntry();
			entry.Attributes = parts[0];
			long.TryParse(parts[4], out entry.Size);
			string date = parts[5] + " " + parts[6] + " " + parts[7];
			DateTime.TryParseExact(date, new string[] { "MMM d HH:mm", "MMM d yyyy" }, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, out entry.Modified);
			entry.Name = parts[8];
			entries.Add(entry);
		}
		return entries;
	}

	/// <summary>Deletes a file; one that is already gone counts as deleted.</summary>
	public bool DeleteIfExists(string path)
	{
		return Done(source.Execute(WebRequestMethods.Ftp.DeleteFile, path, null) || Missing());
	}

	public bool MoveFile(string path, string newName)
	{
		return Done(source.Execute(WebRequestMethods.Ftp.Rename, path, newName));
	}

	/// <summary>Removes the folder (PageSelectorForm's delete-folder command). The server answers 550
	/// for a folder it won't remove, such as one that still holds files, so that is a failure.</summary>
	public bool EnsureRemoteFolder(string path)
	{
		return Done(source.Execute(WebRequestMethods.Ftp.RemoveDirectory, path, null));
	}

	public bool CreateDirectory(string name)
	{
		return Done(source.MakeDirectory(name));
	}

	public bool UploadFile(string localPath, string remoteName)
	{
		return Done(source.UploadFile(remoteName, localPath, false));
	}

	public void CloseConnection()
	{
		source.Disconnect();
	}

	private bool Missing()
	{
		return source.GetLastError().Contains("550");
	}

	private bool Done(bool ok)
	{
		statusMessage = ok ? string.Empty : source.GetLastError();
		return ok;
	}
}
