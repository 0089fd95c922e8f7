using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using GARDENOR;

/// <summary>
/// Uploads programs to the folder chosen in PageSelectorForm (transfer mode 3), over the
/// RemoteFileClient at the profile's address. One source file goes up under its own name from
/// the path set by SetRemoteRoot; several go up from their own paths.
/// </summary>
public sealed class FileTransferForm : Form
{
    public enum TransferMode
    {
        None,
        Send
    }

    public cSettings Settings;

    internal Label CurrentFileLabel;
    internal Label NameValueLabel;
    internal Label SizeValueLabel;
    internal Label TitleLabel;
    private ProgressBar progressBar;
    private Button closeButton;

    private TransferMode mode;
    private string[] sourceFiles;
    private string remoteRoot = string.Empty;
    private string remoteFolder = "/";
    private bool cancelled;

    public FileTransferForm()
    {
        TitleLabel = new Label { Location = new Point(12, 12), Size = new Size(400, 20) };
        CurrentFileLabel = new Label { Location = new Point(12, 40), Size = new Size(400, 20) };
        NameValueLabel = new Label { Location = new Point(12, 64), Size = new Size(400, 20) };
        SizeValueLabel = new Label { Location = new Point(12, 88), Size = new Size(400, 20) };
        progressBar = new ProgressBar { Location = new Point(12, 116), Size = new Size(400, 20) };
        closeButton = new Button { Location = new Point(337, 146), Size = new Size(75, 23), Text = "Cancel" };
        closeButton.Click += delegate { cancelled = true; if (mode == TransferMode.None) Close(); };
        Controls.AddRange(new Control[] { TitleLabel, CurrentFileLabel, NameValueLabel, SizeValueLabel, progressBar, closeButton });
        ClientSize = new Size(424, 181);
        FormBorderStyle = FormBorderStyle.FixedDialog;
        MaximizeBox = false;
        MinimizeBox = false;
        ShowIcon = false;
        StartPosition = FormStartPosition.CenterParent;
        Shown += OnShown;
    }

    public void SetSourceFiles(string[] files)
    {
        sourceFiles = files;
    }

    public void SetRemoteRoot(string path)
    {
        remoteRoot = path;
    }

    public void SetRemoteFolder(string path)
    {
        remoteFolder = path;
    }

    public DialogResult ShowWithMode(IWin32Window owner, TransferMode transferMode)
    {
        mode = transferMode;
        return ShowDialog(owner);
    }

    private void OnShown(object sender, EventArgs e)
    {
        if (mode != TransferMode.Send)
        {
            Close();
            return;
        }
        List<KeyValuePair<string, string>> files = new List<KeyValuePair<string, string>>();
        foreach (string file in sourceFiles)
        {
            files.Add(new KeyValuePair<string, string>(Path.GetFileName(file), sourceFiles.Length == 1 ? remoteRoot : file));
        }
        progressBar.Maximum = files.Count;
        Application.DoEvents();
        RemoteFileClient client = new RemoteFileClient(Settings.ReadString("Settings", "IP_Address", "127.0.0.1"), Convert.ToInt32(Settings.ReadString("Settings", "Port_Number", "65535")));
        bool done = client.ReconnectWithTimeout() && client.Login(remoteFolder);
        for (int i = 0; done && !cancelled && i < files.Count; i++)
        {
            CurrentFileLabel.Text = files[i].Key;
            Application.DoEvents();
            done = client.UploadFile(files[i].Value, files[i].Key);
            progressBar.Value = i + 1;
        }
        client.CloseConnection();
        mode = TransferMode.None;
        if (!done)
        {
            MessageBox.Show(client.GetStatusMessage(), Text, MessageBoxButtons.OK, MessageBoxIcon.Hand);
            DialogResult = DialogResult.Cancel;
            return;
        }
        DialogResult = cancelled ? DialogResult.Cancel : DialogResult.OK;
    }
}
