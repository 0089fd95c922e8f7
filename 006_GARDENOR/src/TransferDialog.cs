using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;
using System.IO;

public sealed partial class TransferDialog : Form
{
    /// <summary>NcCopy uploads to the device, NcDirCopy downloads; MainForm asks for Send, the upload.</summary>
    public enum TransferMode
    {
        None,
        NcCopy,
        NcDirCopy,
        Send = NcCopy
    }

    //'---------------------------------- variable ----------------------------------

    DeviceLink deviceLink;
    TransferMode transferMode;
    public GARDENOR.cSettings Settings;
    GARDENOR.cSettings appSettings;
    string selectedPath = string.Empty;
    string destinationName = string.Empty;
    string[] sourceFiles;
    List<KeyValuePair<string, string>> transferList = new List<KeyValuePair<string, string>>();
    Boolean cancelled;
    GARDENOR.cLanguage.CLanguage language;
    string targetFolder;

    private System.ComponentModel.IContainer components;
    private System.Windows.Forms.Panel ProgressPanel;
    internal System.Windows.Forms.ProgressBar TransferProgress;
    private System.Windows.Forms.ToolStripStatusLabel StatusSpringLabel;
    private System.Windows.Forms.ToolStripStatusLabel StatusBorderLabel;
    private System.Windows.Forms.StatusStrip StatusBar;
    internal System.Windows.Forms.Timer RefreshTimer;
    internal System.Windows.Forms.Label CurrentFileValue;
    internal System.Windows.Forms.PictureBox StatusIcon;
    private System.ComponentModel.BackgroundWorker uploadWorker;
    public gLabel.gLabel MessageLabel;
    internal System.Windows.Forms.Button ActionButton;
    internal System.Windows.Forms.Panel ButtonPanel;
    internal System.Windows.Forms.Label CurrentFileCaption;
    internal System.Windows.Forms.SaveFileDialog SaveDialog;
    internal System.Windows.Forms.Label SourceFolderValue;
    internal System.Windows.Forms.Label TargetFolderValue;
    internal System.Windows.Forms.Label StatusCaption;
    internal System.Windows.Forms.Label SourceFolderCaption;
    internal System.Windows.Forms.Label TargetFolderCaption;
    internal System.Windows.Forms.Panel HeaderPanel;
    private System.Windows.Forms.TextBox TargetPathBox;
    private System.Windows.Forms.Button BrowseButton;
    internal System.Windows.Forms.Button RetryButton;
    private System.ComponentModel.BackgroundWorker downloadWorker;

    private delegate void SetButtonTextHandler(string text);
    private delegate void SetProgressHandler(int value, int maximum);
    private delegate void SetProgressValueHandler(int value);
    private delegate void SetStatusTextHandler(string text);
    private delegate void SetCurrentFileHandler(string text);

    //'---------------------------------- construction ----------------------------------

    public TransferDialog()
    {
        InitializeComponent();

        //settings;
        appSettings = new GARDENOR.cSettings(AppPaths.GetDataPath() + StringResources.GetResourceString(-753104504));

        language = new GARDENOR.cLanguage.CLanguage();
        language.LanguageFile = System.Windows.Forms.Application.StartupPath + StringResources.GetResourceString(-753104483)
            + appSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753104478), StringResources.GetResourceString(-753104461))
            + StringResources.GetResourceString(-753104447);
        language.Translate(this);
    }

    //'---------------------------------- command ----------------------------------

    public DialogResult ShowTransfer(IWin32Window owner, TransferMode mode)
    {
        transferMode = mode;
        return ShowDialog(owner);
    }
    public string GetSelectedPath()
    {
        return selectedPath;
    }
    public void SetSelectedPath(string p0)
    {
        selectedPath = p0;
    }
    public string[] GetSourceFiles()
    {
        return sourceFiles;
    }
    public void SetSourceFiles(string[] p0)
    {
        sourceFiles = p0;
    }
    public List<KeyValuePair<string, string>> GetTransferList()
    {
        return transferList;
    }
    public string GetTargetFolder()
    {
        return targetFolder;
    }
    public void SetTargetFolder(string p0)
    {
        targetFolder = p0;
    }
    public string GetDestinationName()
    {
        return destinationName;
    }
    public void SetDestinationName(string p0)
    {
        destinationName = p0;
    }

    //'---------------------------------- event ----------------------------------

    void FormProperties_Load(object sender, EventArgs e)
    {

    }

    /// <summary>
    /// Send a list of files to the device
    /// </summary>
    /// <param name="p0"></param>
    /// <param name="p1"></param>
    Boolean UploadFiles(List<KeyValuePair<string, string>> p0, string p1)
    {
        targetFolder = p1;
        if (!uploadWorker.IsBusy)
        {
            uploadWorker.RunWorkerAsync(p0);
        }
        
        // waiting
        while (uploadWorker.IsBusy)
        {
            Application.DoEvents();
            System.Threading.Thread.Sleep(50);
        }

        transferMode = TransferMode.None;
        return true;
    }

    /// <summary>
    /// Fetch a list of files from the device
    /// </summary>
    /// <param name="p0"></param>
    /// <param name="p1"></param>
    Boolean DownloadFiles(List<KeyValuePair<string, string>> p0, string p1)
    {
        targetFolder = p1;
        if (!downloadWorker.IsBusy)
        {
            downloadWorker.RunWorkerAsync(p0);
        }
        
        // waiting
        while (downloadWorker.IsBusy)
        {
            Application.DoEvents();
            System.Threading.Thread.Sleep(50);
            if (cancelled)
            {
                return false;
            }
        }

        return true;
    }

    /// <summary>
    /// Set the action button text
    /// </summary>
    /// <param name="sText"></param>
    void SetButtonText(string sText)
    {
        if (TransferProgress.InvokeRequired)
        {
            SetButtonTextHandler d = new SetButtonTextHandler(SetButtonText);
            this.Invoke(d, new object[] { sText });

            return;
        }

        ActionButton.Text = sText;
    }

    /// <summary>
    /// Set a progress bar value and maximum
    /// </summary>
    /// <param name="iValue"></param>
    /// <param name="iMaximum"></param>
    void SetProgress(int iValue, int iMaximum)
    {
        if (TransferProgress.InvokeRequired)
        {
            SetProgressHandler d = new SetProgressHandler(SetProgress);
            this.Invoke(d, new object[] { iValue, iMaximum });

            return;
        }

        TransferProgress.Value = iValue;
        TransferProgress.Maximum = iMaximum;
    }

    /// <summary>
    /// Set the status message
    /// </summary>
    /// <param name="sText"></param>
    void SetStatusText(string sText)
    {
        if (MessageLabel.InvokeRequired)
        {
            SetStatusTextHandler d = new SetStatusTextHandler(SetStatusText);
            this.Invoke(d, new object[] { sText });

            return;
        }

        MessageLabel.Text = sText;
    }

    /// <summary>
    /// Set the name of the current file
    /// </summary>
    /// <param name="sText"></param>
    void SetCurrentFile(string sText)
    {
        if (MessageLabel.InvokeRequired)
        {
            SetCurrentFileHandler d = new SetCurrentFileHandler(SetCurrentFile);
            this.Invoke(d, new object[] { sText });

            return;
        }

        CurrentFileValue.Text = sText;
    }

    /// <summary>
    /// Set a progress bar value
    /// </summary>
    /// <param name="p0"></param>
    void SetProgressValue(int p0)
    {
        if (TransferProgress.InvokeRequired)
        {
            SetProgressValueHandler d = new SetProgressValueHandler(SetProgressValue);
            this.Invoke(d, new object[] { p0 });

            return;
        }

        if (TransferProgress.MarqueeAnimationSpeed != 10)
        {
            TransferProgress.MarqueeAnimationSpeed = 10;
        }

        if (p0 < 0)
        { 
            return;
        }

        if (p0 == 99999)
        { 
            TransferProgress.MarqueeAnimationSpeed = 10000;
        }

        if (p0 > TransferProgress.Maximum)
        {
            TransferProgress.Value = TransferProgress.Maximum;
            return;
        }

        TransferProgress.Value = p0;
    }

    void ActionButton_Click(object sender, EventArgs e)
    {
        if (transferMode == TransferMode.NcCopy)
        {
            if (uploadWorker.IsBusy)
            {
                cancelled = true;
                return;
            }

            cancelled = true;
            transferMode = TransferMode.None;
            return;
        }

        if (transferMode == TransferMode.NcDirCopy)
        {
            cancelled = true;
            return;
        }

        if (transferMode == TransferMode.None)
        {
            Close();
        }
        
    }

    void RetryButton_Click(object sender, EventArgs e)
    {
    }

    void TransferDialog_Shown(object sender, EventArgs e)
    {
        SetStatusText(language.GetText(StringResources.GetResourceString(-753095055)));
        Application.DoEvents();

        string host = Settings.ReadString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753094965), StringResources.GetResourceString(-753094949));
        int port = Settings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753094933), 3873);
        int connectionType = Settings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753094917), 0);
        string serialPort = Settings.ReadString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753094901), StringResources.GetResourceString(-753094884));
        int baudRate = Settings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753094871), 9600);

        bool connected;
        if (connectionType == 0)
        {
            deviceLink = new DeviceLink(DeviceLink.ConnectionKind.Tcp);
            connected = deviceLink.ConnectTcp(host, port);
        }
        else
        {
            deviceLink = new DeviceLink(DeviceLink.ConnectionKind.Serial);
            connected = deviceLink.OpenSerialPort(serialPort, baudRate);
        }

        if (!connected)
        {
            Application.UseWaitCursor = false;
            this.UseWaitCursor = false;
            MessageBox.Show(language.GetText(StringResources.GetResourceString(-753094851)) + StringResources.GetResourceString(-753094808) + deviceLink.lastError,
                language.GetText(StringResources.GetResourceString(-753094813)), MessageBoxButtons.OK, MessageBoxIcon.Hand);
            DialogResult = DialogResult.Abort;
            Close();
            return;
        }

        StatusIcon.Image = ImageResources.LoadBitmap120();
        SetStatusText(language.GetText(StringResources.GetResourceString(-753094774)));
        TargetPathBox.Text = targetFolder;

        switch (transferMode)
        {
            case TransferMode.None:
                Close();
                return;

            case TransferMode.NcCopy:
                RetryButton.Visible = false;
                foreach (string file in sourceFiles)
                {
                    KeyValuePair<string, string> item;
                    if (sourceFiles.Length == 1)
                    {
                        item = new KeyValuePair<string, string>(Path.GetFileName(file), destinationName);
                    }
                    else
                    {
                        item = new KeyValuePair<string, string>(Path.GetFileName(file), file);
                    }
                    transferList.Add(item);
                }

                if (!UploadFiles(transferList, targetFolder))
                {
                    MessageLabel.Text = language.GetText(StringResources.GetResourceString(-753094758));
                    DialogResult = DialogResult.Cancel;
                    return;
                }

                if (Settings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753094745), 2) != -1)
                {
                    DialogResult = DialogResult.OK;
                }
                return;

            case TransferMode.NcDirCopy:
                RetryButton.Visible = false;
                foreach (string file in sourceFiles)
                {
                    transferList.Add(new KeyValuePair<string, string>(Path.GetFileName(file), Path.GetTempFileName()));
                }

                if (!DownloadFiles(transferList, targetFolder))
                {
                    MessageLabel.Text = language.GetText(StringResources.GetResourceString(-753094758));
                    DialogResult = DialogResult.Cancel;
                    return;
                }

                DialogResult = DialogResult.OK;
                return;
        }
    }

    void ShowUploadError()
    {
        StatusIcon.Image = ImageResources.LoadBitmap042();
        MessageBox.Show(language.GetText(StringResources.GetResourceString(-753095626)) + StringResources.GetResourceString(-753094808) + deviceLink.lastError,
            language.GetText(StringResources.GetResourceString(-753095558)), MessageBoxButtons.OK, MessageBoxIcon.Hand);
        DialogResult = DialogResult.Cancel;
        cancelled = true;
    }

    void UploadWorker_DoWork(object sender, DoWorkEventArgs e)
    {
        List<KeyValuePair<string, string>> files = (List<KeyValuePair<string, string>>)e.Argument;

        SetProgress(0, files.Count);
        Application.DoEvents();
        StatusIcon.Image = ImageResources.LoadBitmap120();

        for (int i = 0; i < files.Count; i++)
        {
            KeyValuePair<string, string> item = files[i];
            string fileName = Path.GetFileName(item.Key);
            string destination = item.Value;

            try
            {
                StatusIcon.Image = ImageResources.LoadBitmap113();
                SetStatusText(language.GetText(StringResources.GetResourceString(-753094708)));
                SetCurrentFile(fileName);
                Application.DoEvents();

                if (!deviceLink.UploadConfigFile(fileName, destination, false))
                {
                    bool failed = true;

                    // the file already exists on the device
                    if (deviceLink.errorDetail == StringResources.GetResourceString(-753094704))
                    {
                        string question = language.GetText(string.Format(StringResources.GetResourceString(-753094675), fileName));
                        string caption = language.GetText(StringResources.GetResourceString(-753095634));
                        if (MessageBox.Show(question, caption, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation) != DialogResult.Yes
                            || deviceLink.UploadConfigFile(fileName, destination, true))
                        {
                            failed = false;
                        }
                    }

                    if (failed)
                    {
                        ShowUploadError();
                        break;
                    }
                }

                SetProgressValue(i + 1);
            }
            catch (Exception)
            {
                MessageLabel.Text = language.GetText(StringResources.GetResourceString(-753094758));
                cancelled = true;
            }
        }

        StatusIcon.Image = ImageResources.LoadBitmap066();
        Application.DoEvents();
        SetStatusText(language.GetText(StringResources.GetResourceString(-753095547)));
        Application.DoEvents();
        System.Threading.Thread.Sleep(500);
        deviceLink.Disconnect();

        int delay = Settings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753094745), 2) * 1000;
        if (delay > 0 && !cancelled)
        {
            SetStatusText(language.GetText(StringResources.GetResourceString(-753095532)));
            Application.DoEvents();
            System.Threading.Thread.Sleep(delay);
        }

        if (cancelled)
        {
            SetStatusText(language.GetText(StringResources.GetResourceString(-753095504)));
            StatusIcon.Image = ImageResources.LoadBitmap042();
            Application.DoEvents();
        }
        else
        {
            SetStatusText(language.GetText(StringResources.GetResourceString(-753095461)));
            StatusIcon.Image = ImageResources.LoadBitmap066();
            Application.DoEvents();
        }

        SetButtonText(language.GetText(StringResources.GetResourceString(-753106707)));
        Application.DoEvents();
        System.Threading.Thread.Sleep(2000);
        e.Result = true;
    }

    void DownloadWorker_DoWork(object sender, DoWorkEventArgs e)
    {
        List<KeyValuePair<string, string>> files = (List<KeyValuePair<string, string>>)e.Argument;

        SetProgress(0, files.Count);
        Application.DoEvents();
        StatusIcon.Image = ImageResources.LoadBitmap120();

        for (int i = 0; i < files.Count; i++)
        {
            KeyValuePair<string, string> item = files[i];
            string source = item.Key;
            string destination = item.Value;

            try
            {
                SetStatusText(language.GetText(StringResources.GetResourceString(-753095442)));
                Application.DoEvents();
                StatusIcon.Image = ImageResources.LoadBitmap035();
                Application.DoEvents();

                if (deviceLink.DownloadFile(source, destination, false))
                {
                    SetProgressValue(i + 1);
                }
                else
                {
                    SetStatusText(language.GetText(StringResources.GetResourceString(-753094758)));
                    MessageBox.Show(language.GetText(StringResources.GetResourceString(-753095426)) + StringResources.GetResourceString(-753094808) + deviceLink.lastError,
                        language.GetText(StringResources.GetResourceString(-753095418)), MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    StatusIcon.Image = ImageResources.LoadBitmap042();
                    DialogResult = DialogResult.Cancel;
                    cancelled = true;
                    break;
                }
            }
            catch (Exception)
            {
                SetStatusText(language.GetText(StringResources.GetResourceString(-753094758)));
                DialogResult = DialogResult.Cancel;
                cancelled = true;
                break;
            }
        }

        StatusIcon.Image = ImageResources.LoadBitmap066();
        SetStatusText(language.GetText(StringResources.GetResourceString(-753095547)));
        Application.DoEvents();
        System.Threading.Thread.Sleep(500);
        deviceLink.Disconnect();

        if (cancelled)
        {
            SetStatusText(language.GetText(StringResources.GetResourceString(-753095377)));
            StatusIcon.Image = ImageResources.LoadBitmap042();
            Application.DoEvents();
        }
        else
        {
            SetStatusText(language.GetText(StringResources.GetResourceString(-753095352)));
            StatusIcon.Image = ImageResources.LoadBitmap066();
            Application.DoEvents();
        }

        SetButtonText(language.GetText(StringResources.GetResourceString(-753106707)));
        Application.DoEvents();

        int delay = Settings.ReadInteger(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753094745), 2) * 1000;
        if (delay > 0 && !cancelled)
        {
            Application.DoEvents();
            System.Threading.Thread.Sleep(delay);
        }

        e.Result = true;
    }

    protected override void Dispose(bool disposing)
    {
        if (disposing && (components != null))
        {
            components.Dispose();
        }
        base.Dispose(disposing);
    }

    private void InitializeComponent()
    {
        this.components = new System.ComponentModel.Container();
        System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(TransferDialog));
        this.ProgressPanel = new System.Windows.Forms.Panel();
        this.TransferProgress = new System.Windows.Forms.ProgressBar();
        this.StatusSpringLabel = new System.Windows.Forms.ToolStripStatusLabel();
        this.StatusBorderLabel = new System.Windows.Forms.ToolStripStatusLabel();
        this.StatusBar = new System.Windows.Forms.StatusStrip();
        this.RefreshTimer = new System.Windows.Forms.Timer(this.components);
        this.CurrentFileValue = new System.Windows.Forms.Label();
        this.StatusIcon = new System.Windows.Forms.PictureBox();
        this.uploadWorker = new System.ComponentModel.BackgroundWorker();
        this.MessageLabel = new gLabel.gLabel();
        this.ActionButton = new System.Windows.Forms.Button();
        this.ButtonPanel = new System.Windows.Forms.Panel();
        this.RetryButton = new System.Windows.Forms.Button();
        this.CurrentFileCaption = new System.Windows.Forms.Label();
        this.SaveDialog = new System.Windows.Forms.SaveFileDialog();
        this.SourceFolderValue = new System.Windows.Forms.Label();
        this.TargetFolderValue = new System.Windows.Forms.Label();
        this.StatusCaption = new System.Windows.Forms.Label();
        this.SourceFolderCaption = new System.Windows.Forms.Label();
        this.TargetFolderCaption = new System.Windows.Forms.Label();
        this.HeaderPanel = new System.Windows.Forms.Panel();
        this.TargetPathBox = new System.Windows.Forms.TextBox();
        this.BrowseButton = new System.Windows.Forms.Button();
        this.downloadWorker = new System.ComponentModel.BackgroundWorker();
        this.ProgressPanel.SuspendLayout();
        this.StatusBar.SuspendLayout();
        ((System.ComponentModel.ISupportInitialize)(this.StatusIcon)).BeginInit();
        this.ButtonPanel.SuspendLayout();
        this.HeaderPanel.SuspendLayout();
        this.SuspendLayout();
        // 
        // ProgressPanel
        // 
        this.ProgressPanel.Controls.Add(this.TransferProgress);
        this.ProgressPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
        this.ProgressPanel.Location = new System.Drawing.Point(0, 170);
        this.ProgressPanel.Name = StringResources.GetResourceString(-753106546);
        this.ProgressPanel.Size = new System.Drawing.Size(535, 31);
        this.ProgressPanel.TabIndex = 50;
        // 
        // TransferProgress
        // 
        this.TransferProgress.Location = new System.Drawing.Point(31, 6);
        this.TransferProgress.MarqueeAnimationSpeed = 1;
        this.TransferProgress.Name = StringResources.GetResourceString(-753095343);
        this.TransferProgress.Size = new System.Drawing.Size(456, 19);
        this.TransferProgress.Style = System.Windows.Forms.ProgressBarStyle.Continuous;
        this.TransferProgress.TabIndex = 17;
        // 
        // StatusSpringLabel
        // 
        this.StatusSpringLabel.Name = StringResources.GetResourceString(-753095328);
        this.StatusSpringLabel.Size = new System.Drawing.Size(504, 19);
        this.StatusSpringLabel.Spring = true;
        // 
        // StatusBorderLabel
        // 
        this.StatusBorderLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All;
        this.StatusBorderLabel.BorderStyle = System.Windows.Forms.Border3DStyle.Etched;
        this.StatusBorderLabel.Name = StringResources.GetResourceString(-753095307);
        this.StatusBorderLabel.Size = new System.Drawing.Size(16, 19);
        this.StatusBorderLabel.Text = StringResources.GetResourceString(-753095291);
        // 
        // StatusBar
        // 
        this.StatusBar.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.StatusBorderLabel,
            this.StatusSpringLabel});
        this.StatusBar.Location = new System.Drawing.Point(0, 238);
        this.StatusBar.Name = StringResources.GetResourceString(-753095267);
        this.StatusBar.Size = new System.Drawing.Size(535, 24);
        this.StatusBar.TabIndex = 49;
        this.StatusBar.Text = StringResources.GetResourceString(-753095267);
        // 
        // RefreshTimer
        // 
        this.RefreshTimer.Interval = 500;
        // 
        // CurrentFileValue
        // 
        this.CurrentFileValue.AutoSize = true;
        this.CurrentFileValue.Font = new System.Drawing.Font(StringResources.GetResourceString(-753091790), 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
        this.CurrentFileValue.Location = new System.Drawing.Point(221, 53);
        this.CurrentFileValue.Margin = new System.Windows.Forms.Padding(3, 3, 3, 0);
        this.CurrentFileValue.Name = StringResources.GetResourceString(-753095250);
        this.CurrentFileValue.Size = new System.Drawing.Size(16, 16);
        this.CurrentFileValue.TabIndex = 36;
        this.CurrentFileValue.Text = StringResources.GetResourceString(-753095291);
        this.CurrentFileValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
        // 
        // StatusIcon
        // 
        this.StatusIcon.Image = ImageResources.LoadBitmap120();
        this.StatusIcon.Location = new System.Drawing.Point(28, 53);
        this.StatusIcon.Name = StringResources.GetResourceString(-753095248);
        this.StatusIcon.Size = new System.Drawing.Size(100, 100);
        this.StatusIcon.TabIndex = 37;
        this.StatusIcon.TabStop = false;
        // 
        // uploadWorker
        // 
        this.uploadWorker.DoWork += new System.ComponentModel.DoWorkEventHandler(this.UploadWorker_DoWork);
        // 
        // MessageLabel
        // 
        this.MessageLabel.BackColor = System.Drawing.Color.Transparent;
        this.MessageLabel.Dock = System.Windows.Forms.DockStyle.Fill;
        this.MessageLabel.Font = new System.Drawing.Font(StringResources.GetResourceString(-753091790), 14.25F, System.Drawing.FontStyle.Bold);
        this.MessageLabel.ForeColor = System.Drawing.Color.OrangeRed;
        this.MessageLabel.GlowState = false;
        this.MessageLabel.Location = new System.Drawing.Point(0, 0);
        this.MessageLabel.Name = StringResources.GetResourceString(-753095217);
        this.MessageLabel.ShadowColor = System.Drawing.Color.White;
        this.MessageLabel.ShadowOffset = new System.Drawing.Point(1, 1);
        this.MessageLabel.Size = new System.Drawing.Size(535, 39);
        this.MessageLabel.TabIndex = 0;
        this.MessageLabel.Text = StringResources.GetResourceString(-753095206);
        this.MessageLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
        // 
        // ActionButton
        // 
        this.ActionButton.Location = new System.Drawing.Point(400, 8);
        this.ActionButton.Name = StringResources.GetResourceString(-753103001);
        this.ActionButton.Size = new System.Drawing.Size(87, 23);
        this.ActionButton.TabIndex = 0;
        this.ActionButton.Text = StringResources.GetResourceString(-753102985);
        this.ActionButton.UseVisualStyleBackColor = true;
        this.ActionButton.Click += new System.EventHandler(this.ActionButton_Click);
        // 
        // ButtonPanel
        // 
        this.ButtonPanel.BackColor = System.Drawing.SystemColors.MenuBar;
        this.ButtonPanel.Controls.Add(this.RetryButton);
        this.ButtonPanel.Controls.Add(this.ActionButton);
        this.ButtonPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
        this.ButtonPanel.Location = new System.Drawing.Point(0, 201);
        this.ButtonPanel.Name = StringResources.GetResourceString(-753091850);
        this.ButtonPanel.Size = new System.Drawing.Size(535, 37);
        this.ButtonPanel.TabIndex = 39;
        // 
        // RetryButton
        // 
        this.RetryButton.Location = new System.Drawing.Point(307, 8);
        this.RetryButton.Name = StringResources.GetResourceString(-753095190);
        this.RetryButton.Size = new System.Drawing.Size(87, 23);
        this.RetryButton.TabIndex = 1;
        this.RetryButton.Text = StringResources.GetResourceString(-753095176);
        this.RetryButton.UseVisualStyleBackColor = true;
        this.RetryButton.Visible = false;
        this.RetryButton.Click += new System.EventHandler(this.RetryButton_Click);
        // 
        // CurrentFileCaption
        // 
        this.CurrentFileCaption.AutoSize = true;
        this.CurrentFileCaption.Font = new System.Drawing.Font(StringResources.GetResourceString(-753091790), 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
        this.CurrentFileCaption.Location = new System.Drawing.Point(134, 53);
        this.CurrentFileCaption.Margin = new System.Windows.Forms.Padding(3, 3, 3, 0);
        this.CurrentFileCaption.Name = StringResources.GetResourceString(-753095179);
        this.CurrentFileCaption.Size = new System.Drawing.Size(50, 16);
        this.CurrentFileCaption.TabIndex = 41;
        this.CurrentFileCaption.Text = StringResources.GetResourceString(-753098238);
        // 
        // SaveDialog
        // 
        this.SaveDialog.DefaultExt = StringResources.GetResourceString(-753098210);
        this.SaveDialog.FileName = StringResources.GetResourceString(-753098200);
        // 
        // SourceFolderValue
        // 
        this.SourceFolderValue.AutoSize = true;
        this.SourceFolderValue.Font = new System.Drawing.Font(StringResources.GetResourceString(-753091790), 9.75F);
        this.SourceFolderValue.Location = new System.Drawing.Point(221, 91);
        this.SourceFolderValue.Margin = new System.Windows.Forms.Padding(3, 3, 3, 0);
        this.SourceFolderValue.Name = StringResources.GetResourceString(-753098204);
        this.SourceFolderValue.Size = new System.Drawing.Size(15, 16);
        this.SourceFolderValue.TabIndex = 47;
        this.SourceFolderValue.Text = StringResources.GetResourceString(-753095291);
        this.SourceFolderValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
        // 
        // TargetFolderValue
        // 
        this.TargetFolderValue.AutoEllipsis = true;
        this.TargetFolderValue.AutoSize = true;
        this.TargetFolderValue.Font = new System.Drawing.Font(StringResources.GetResourceString(-753091790), 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
        this.TargetFolderValue.Location = new System.Drawing.Point(221, 72);
        this.TargetFolderValue.Margin = new System.Windows.Forms.Padding(3, 3, 3, 0);
        this.TargetFolderValue.MaximumSize = new System.Drawing.Size(230, 16);
        this.TargetFolderValue.Name = StringResources.GetResourceString(-753098192);
        this.TargetFolderValue.Size = new System.Drawing.Size(16, 16);
        this.TargetFolderValue.TabIndex = 46;
        this.TargetFolderValue.Text = StringResources.GetResourceString(-753095291);
        this.TargetFolderValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
        // 
        // StatusCaption
        // 
        this.StatusCaption.AutoSize = true;
        this.StatusCaption.Font = new System.Drawing.Font(StringResources.GetResourceString(-753091790), 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
        this.StatusCaption.Location = new System.Drawing.Point(134, 129);
        this.StatusCaption.Margin = new System.Windows.Forms.Padding(3, 3, 3, 0);
        this.StatusCaption.Name = StringResources.GetResourceString(-753098162);
        this.StatusCaption.Size = new System.Drawing.Size(49, 16);
        this.StatusCaption.TabIndex = 45;
        this.StatusCaption.Text = StringResources.GetResourceString(-753103870);
        // 
        // SourceFolderCaption
        // 
        this.SourceFolderCaption.AutoSize = true;
        this.SourceFolderCaption.Font = new System.Drawing.Font(StringResources.GetResourceString(-753091790), 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
        this.SourceFolderCaption.Location = new System.Drawing.Point(134, 91);
        this.SourceFolderCaption.Margin = new System.Windows.Forms.Padding(3, 3, 3, 0);
        this.SourceFolderCaption.Name = StringResources.GetResourceString(-753098160);
        this.SourceFolderCaption.Size = new System.Drawing.Size(32, 16);
        this.SourceFolderCaption.TabIndex = 43;
        this.SourceFolderCaption.Text = StringResources.GetResourceString(-753098129);
        // 
        // TargetFolderCaption
        // 
        this.TargetFolderCaption.AutoSize = true;
        this.TargetFolderCaption.Font = new System.Drawing.Font(StringResources.GetResourceString(-753091790), 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
        this.TargetFolderCaption.Location = new System.Drawing.Point(134, 72);
        this.TargetFolderCaption.Margin = new System.Windows.Forms.Padding(3, 3, 3, 0);
        this.TargetFolderCaption.Name = StringResources.GetResourceString(-753098117);
        this.TargetFolderCaption.Size = new System.Drawing.Size(43, 16);
        this.TargetFolderCaption.TabIndex = 42;
        this.TargetFolderCaption.Text = StringResources.GetResourceString(-753098104);
        // 
        // HeaderPanel
        // 
        this.HeaderPanel.BackColor = System.Drawing.SystemColors.ActiveCaption;
        this.HeaderPanel.BackgroundImage = ((System.Drawing.Image)(resources.GetObject(StringResources.GetResourceString(-753098108))));
        this.HeaderPanel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
        this.HeaderPanel.Controls.Add(this.MessageLabel);
        this.HeaderPanel.Dock = System.Windows.Forms.DockStyle.Top;
        this.HeaderPanel.Location = new System.Drawing.Point(0, 0);
        this.HeaderPanel.Name = StringResources.GetResourceString(-753091835);
        this.HeaderPanel.Size = new System.Drawing.Size(535, 39);
        this.HeaderPanel.TabIndex = 40;
        // 
        // TargetPathBox
        // 
        this.TargetPathBox.Font = new System.Drawing.Font(StringResources.GetResourceString(-753091790), 9.75F, System.Drawing.FontStyle.Bold);
        this.TargetPathBox.Location = new System.Drawing.Point(217, 129);
        this.TargetPathBox.Name = StringResources.GetResourceString(-753098077);
        this.TargetPathBox.ReadOnly = true;
        this.TargetPathBox.Size = new System.Drawing.Size(240, 23);
        this.TargetPathBox.TabIndex = 51;
        // 
        // BrowseButton
        // 
        this.BrowseButton.Font = new System.Drawing.Font(StringResources.GetResourceString(-753091790), 9.75F);
        this.BrowseButton.Location = new System.Drawing.Point(463, 129);
        this.BrowseButton.Name = StringResources.GetResourceString(-753098063);
        this.BrowseButton.Size = new System.Drawing.Size(60, 24);
        this.BrowseButton.TabIndex = 52;
        this.BrowseButton.Text = StringResources.GetResourceString(-753098043);
        this.BrowseButton.UseVisualStyleBackColor = true;
        this.BrowseButton.Visible = false;
        // 
        // downloadWorker
        // 
        this.downloadWorker.DoWork += new System.ComponentModel.DoWorkEventHandler(this.DownloadWorker_DoWork);
        // 
        // TransferDialog
        // 
        this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
        this.ClientSize = new System.Drawing.Size(535, 262);
        this.Controls.Add(this.BrowseButton);
        this.Controls.Add(this.TargetPathBox);
        this.Controls.Add(this.ProgressPanel);
        this.Controls.Add(this.ButtonPanel);
        this.Controls.Add(this.StatusBar);
        this.Controls.Add(this.CurrentFileValue);
        this.Controls.Add(this.StatusIcon);
        this.Controls.Add(this.CurrentFileCaption);
        this.Controls.Add(this.SourceFolderValue);
        this.Controls.Add(this.TargetFolderValue);
        this.Controls.Add(this.StatusCaption);
        this.Controls.Add(this.SourceFolderCaption);
        this.Controls.Add(this.TargetFolderCaption);
        this.Controls.Add(this.HeaderPanel);
        this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
        this.HelpButton = true;
        this.KeyPreview = true;
        this.MaximizeBox = false;
        this.MinimizeBox = false;
        this.Name = StringResources.GetResourceString(-753098018);
        this.ShowIcon = false;
        this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
        this.Text = StringResources.GetResourceString(-753098011);
        this.Load += new System.EventHandler(this.FormProperties_Load);
        this.Shown += new System.EventHandler(this.TransferDialog_Shown);
        this.ProgressPanel.ResumeLayout(false);
        this.StatusBar.ResumeLayout(false);
        this.StatusBar.PerformLayout();
        ((System.ComponentModel.ISupportInitialize)(this.StatusIcon)).EndInit();
        this.ButtonPanel.ResumeLayout(false);
        this.HeaderPanel.ResumeLayout(false);
        this.ResumeLayout(false);
        this.PerformLayout();
    }
}
