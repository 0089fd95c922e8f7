using System;
using System.Collections.Generic;
using System.ComponentModel;
using GARDENOR;
using GARDENOR.cLanguage;
using System.Windows.Forms;
using System.Drawing;
using System.IO;
using System.Threading;

public sealed class TransferDialog2 : Form
{
    private EntrySource entrySource = new EntrySource();
    private DialogMode mode;

    public cSettings appSettings;
    private cSettings homeSettings;
    private string initialPath = string.Empty;
    private string targetPath = string.Empty;
    private string[] sourceFiles;
    private List<KeyValuePair<string, string>> fileQueue = new List<KeyValuePair<string, string>>();
    private bool cancelled;
    private CLanguage language;
    private string outputRoot;
    private IContainer components;
    private Panel progressPanel;
    internal ProgressBar progressBar;
    private ToolStripStatusLabel springLabel;
    private ToolStripStatusLabel connectionLabel;
    private StatusStrip statusStrip;
    internal System.Windows.Forms.Timer pollTimer;
    public gLabel.gLabel titleLabel;
    internal Label currentFileLabel;
    internal PictureBox statusPicture;
    private BackgroundWorker transferWorker;
    internal Button cancelButton;
    internal Panel buttonPanel;
    internal Label titleCaption;
    internal SaveFileDialog saveDialog;
    internal Label folderValue;
    internal Label nameValue;
    internal Label targetCaption;
    internal Label folderCaption;
    internal Label nameCaption;
    internal Panel headerPanel;
    internal Button skipButton;

    private TextBox locationTextBox;
    private Button tunnelButton;
    private BackgroundWorker netTransferWorker;

    private delegate void SetCurrentFileTextDelegate(string text);
    private delegate void SetProgressDelegate(int value, int maximum);
    private delegate void SetButtonTextDelegate(string text);
    private delegate void UpdateProgressDelegate(int value);
    private delegate void SetTitleTextDelegate(string text);

    private void cancelButton_Click(object sender, EventArgs e)
    {
        switch (mode)
        {
            case DialogMode.TargetFolder:
                if (transferWorker.IsBusy)
                {
                    cancelled = true;
                }
                else
                {
                    cancelled = true;
                    mode = DialogMode.None;
                }
                break;
            case DialogMode.TempFiles:
                cancelled = true;
                break;
            case DialogMode.None:
                Close();
                break;
        }
    }
    
    
    private void skipButton_Click(object sender, EventArgs e)
    {
    }
    private bool RunSingleTransfer(string file)
    {
        if (!transferWorker.IsBusy) {
            transferWorker.RunWorkerAsync(new[] {
                file,
                targetPath,
                GetOutputRoot()
            });
        }
        while (transferWorker.IsBusy) {
            Application.DoEvents();
            Thread.Sleep(50);
        }
        mode = DialogMode.None;
        return true;
    }

    private bool RunTransfer(List<KeyValuePair<string, string>> files, string root)
    {
        outputRoot = root;
        if (!transferWorker.IsBusy) {
            transferWorker.RunWorkerAsync(files);
        }
        while (transferWorker.IsBusy) {
            Application.DoEvents();
            Thread.Sleep(50);
        }
        mode = DialogMode.None;
        return true;
    }

    private bool RunNetTransfer(string source, string target)
    {
        if (!netTransferWorker.IsBusy) {
            netTransferWorker.RunWorkerAsync(new[] {
                source,
                target
            });
        }
        while (netTransferWorker.IsBusy) {
            Application.DoEvents();
            Thread.Sleep(50);
            if (cancelled)
				return false;
		}
        return true;
    }

    private bool RunNetTransferList(List<KeyValuePair<string, string>> files, string root)
    {
        outputRoot = root;
        if (!netTransferWorker.IsBusy) {
            netTransferWorker.RunWorkerAsync(files);
        }

        while (netTransferWorker.IsBusy) {
            Application.DoEvents();
            Thread.Sleep(50);
            if (cancelled)
				return false;
		}

        return true;
    }

    private void SetButtonText(string text)
    {
        if (progressBar.InvokeRequired) {
            Invoke(new SetButtonTextDelegate(SetButtonText), text);
            return;
        }
        cancelButton.Text = text;
    }

    private void SetProgress(int value, int maximum)
    {
        if (progressBar.InvokeRequired) {
            Invoke(new SetProgressDelegate(SetProgress), value, maximum);
            return;
        }
        progressBar.Value = value;
        progressBar.Maximum = maximum;
    }

    private void SetTitleText(string text)
    {
        if (titleLabel.InvokeRequired) {
            Invoke(new SetTitleTextDelegate(SetTitleText), text);
            return;
        }
        titleLabel.Text = text;
    }

    private void SetCurrentFileText(string text)
    {
        if (titleLabel.InvokeRequired) {
            Invoke(new SetCurrentFileTextDelegate(SetCurrentFileText), text);
            return;
        }
        currentFileLabel.Text = text;
    }

    private void UpdateProgress(int value)
    {
        if (progressBar.InvokeRequired) {
            Invoke(new UpdateProgressDelegate(UpdateProgress), value);
            return;
        }

        if (progressBar.MarqueeAnimationSpeed != 10) {
            progressBar.MarqueeAnimationSpeed = 10;
        }

        if (value < 0) {
            return;
        }

        if (value == 99999) {
            progressBar.MarqueeAnimationSpeed = 10000;
        }

        if (value > progressBar.Maximum) {
            progressBar.Value = progressBar.Maximum;
            return;
        }

        progressBar.Value = value;
    }

    private EntrySource CreateEntrySource()
    {
        try
        {
            var host = appSettings.ReadString("net", StringResources.GetResourceString(-753096786), StringResources.GetResourceString(-753094949));
            var port = appSettings.ReadString("net", StringResources.GetResourceString(-753096772), StringResources.GetResourceString(-753096758));
            var user = appSettings.ReadString("net", StringResources.GetResourceString(-753096763), StringResources.GetResourceString(-753096749));
            var password = appSettings.ReadString("net", StringResources.GetResourceString(-753096726), StringResources.GetResourceString(-753096749));
            connectionLabel.Text = user + StringResources.GetResourceString(-753096708) + host + StringResources.GetResourceString(-753096716) + port;
            return new EntrySource(host, user, password, 10, Convert.ToInt32(port));
        }
        catch
        {
        }
        return null;
    }

    public DialogResult ShowForOwner(IWin32Window owner, DialogMode newMode)
    {
        mode = newMode;
        return ShowDialog(owner);
    }

    public string GetInitialPath()
    {
        return initialPath;
    }

    public void SetInitialPath(string value)
    {
        initialPath = value;
    }

    public string[] GetSourceFiles()
    {
        return sourceFiles;
    }

    public void SetSourceFiles(string[] value)
    {
        sourceFiles = value;
    }

    public List<KeyValuePair<string, string>> GetFileQueue()
    {
        return fileQueue;
    }

    public string GetOutputRoot()
    {
        return outputRoot;
    }

    public void SetOutputRoot(string value)
    {
        outputRoot = value;
    }

    public string GetTargetPath()
    {
        return targetPath;
    }

    public void SetTargetPath(string value)
    {
        targetPath = value;
    }

    public TransferDialog2()
    {
        InitializeComponent();
        homeSettings = new cSettings(AppPaths.GetDataPath() + "edsethome.txt");
        language = new CLanguage();
        language.LanguageFile = Application.StartupPath + @"\" + homeSettings.ReadString("language", "langfile", "install_english") + ".txt";
        language.Translate(this);
    }

    private void netTransferWorker_DoWork(object sender, DoWorkEventArgs e)
    {
        var fileList = (List<KeyValuePair<string, string>>) e.Argument;
        var baseFolder = appSettings.ReadString("net", "remotecollectionfolder", "");
        var targetFolder = baseFolder + outputRoot;
        SetProgress(0, fileList.Count);
        Application.DoEvents();
        statusPicture.Image = ImageResources.LoadBitmap120();
        for (var index = 0; index < fileList.Count; index++) {
            var entry = fileList[index];
            var remoteFile = entry.Key;
            var localFile = entry.Value;
            try {
                targetFolder = baseFolder + outputRoot + Path.GetDirectoryName(remoteFile);
                entrySource.ChangeDirectoryOrThrow(targetFolder);
                SetTitleText(language.GetText("tcpclient_status_sendingfile"));
                Application.DoEvents();
                statusPicture.Image = ImageResources.LoadBitmap035();
                Application.DoEvents();
                entrySource.DownloadOrThrow(remoteFile, localFile);
                UpdateProgress(index + 1);
            } catch (Exception) {
                titleLabel.Text = language.GetText("tcpclient_status_disconnected");
                DialogResult = DialogResult.Cancel;
                cancelled = true;
                break;
            }
        }

        statusPicture.Image = ImageResources.LoadBitmap066();
        SetTitleText(language.GetText("tcpclient_status_receivingcomplete"));
        Application.DoEvents();
        Thread.Sleep(500);
        entrySource.Disconnect();
        
        if (cancelled) {
            SetTitleText(language.GetText("tcpclient_status_uploadfailed"));
            statusPicture.Image = ImageResources.LoadBitmap042();
            Application.DoEvents();
        } else {
            SetTitleText(language.GetText("tcpclient_status_uploadcomplete"));
            statusPicture.Image = ImageResources.LoadBitmap066();
            Application.DoEvents();
        }

        SetButtonText(language.GetText("standardbutton_close"));
        Application.DoEvents();
        var autoClose = appSettings.ReadInteger("net", "autoclose", 2)*1000;
        if (autoClose > 0 && !cancelled) {
            Application.DoEvents();
            Thread.Sleep(autoClose);
        }
        e.Result = true;
    }

    protected override void Dispose(bool disposing)
    {
        if (disposing && components != null) {
            components.Dispose();
        }
        base.Dispose(disposing);
    }

    private void InitializeComponent()
    {
        components = new Container();
        var componentResourceManager = new System.ComponentModel.ComponentResourceManager(typeof(TransferDialog2));
        this.progressPanel = new Panel();
        this.progressBar = new ProgressBar();
        this.springLabel = new ToolStripStatusLabel();
        this.connectionLabel = new ToolStripStatusLabel();
        this.statusStrip = new StatusStrip();
        this.pollTimer = new System.Windows.Forms.Timer(this.components);
        this.currentFileLabel = new Label();
        this.statusPicture = new PictureBox();
        this.transferWorker = new BackgroundWorker();
        this.titleLabel = new gLabel.gLabel();
        this.cancelButton = new Button();
        this.buttonPanel = new Panel();
        this.skipButton = new Button();
        this.titleCaption = new Label();
        this.saveDialog = new SaveFileDialog();
        this.folderValue = new Label();
        this.nameValue = new Label();
        this.targetCaption = new Label();
        this.folderCaption = new Label();
        this.nameCaption = new Label();
        this.headerPanel = new Panel();
        this.locationTextBox = new TextBox();
        this.tunnelButton = new Button();
        this.netTransferWorker = new BackgroundWorker();
        progressPanel.SuspendLayout();
        statusStrip.SuspendLayout();
        ((System.ComponentModel.ISupportInitialize)statusPicture).BeginInit();
        buttonPanel.SuspendLayout();
        headerPanel.SuspendLayout();
        SuspendLayout();
        // 
        // panel1
        // 
        progressPanel.Controls.Add(progressBar);
        progressPanel.Dock = DockStyle.Bottom;
        progressPanel.Location = new System.Drawing.Point(0, 170);
        progressPanel.Name = "panel1";
        progressPanel.Size = new Size(535, 31);
        progressPanel.TabIndex = 50;
        // 
        // centerProgressBar_download
        // 
        progressBar.Location = new System.Drawing.Point(31, 6);
        progressBar.MarqueeAnimationSpeed = 1;
        progressBar.Name = "centerProgressBar_download";
        progressBar.Size = new Size(456, 19);
        progressBar.Style = ProgressBarStyle.Continuous;
        progressBar.TabIndex = 17;
        // 
        // toolStripStatusLabel6
        // 
        springLabel.Name = "toolStripStatusLabel6";
        springLabel.Size = new Size(504, 19);
        springLabel.Spring = true;
        // 
        // toolStripStatusLabel7
        // 
        connectionLabel.BorderSides = (ToolStripStatusLabelBorderSides.Left | ToolStripStatusLabelBorderSides.Top | ToolStripStatusLabelBorderSides.Right | ToolStripStatusLabelBorderSides.Bottom);
        connectionLabel.BorderStyle = Border3DStyle.Etched;
        connectionLabel.Name = "toolStripStatusLabel7";
        connectionLabel.Size = new Size(16, 19);
        connectionLabel.Text = "-";
        // 
        // statusStrip2
        // 
        statusStrip.Items.AddRange(new ToolStripItem[] {
            connectionLabel,
            springLabel});
        statusStrip.Location = new System.Drawing.Point(0, 238);
        statusStrip.Name = "statusStrip2";
        statusStrip.Size = new Size(535, 24);
        statusStrip.TabIndex = 49;
        statusStrip.Text = "statusStrip2";
        pollTimer.Interval = 500;
        // 
        // lblFilename
        // 
        currentFileLabel.AutoSize = true;
        currentFileLabel.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, 0);
        currentFileLabel.Location = new System.Drawing.Point(221, 53);
        currentFileLabel.Margin = new Padding(3, 3, 3, 0);
        currentFileLabel.Name = "lblFilename";
        currentFileLabel.Size = new Size(16, 16);
        currentFileLabel.TabIndex = 36;
        currentFileLabel.Text = "-";
        currentFileLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
        // 
        // picState
        // 
        statusPicture.Image = ImageResources.LoadBitmap120();
        statusPicture.Location = new System.Drawing.Point(28, 53);
        statusPicture.Name = "picState";
        statusPicture.Size = new Size(100, 100);
        statusPicture.TabIndex = 37;
        statusPicture.TabStop = false;
        transferWorker.DoWork += new DoWorkEventHandler(delegate(object sender, DoWorkEventArgs e) {
			List<KeyValuePair<string, string>> fileList = (List<KeyValuePair<string, string>>) e.Argument;
			string targetBaseFolder = appSettings.ReadString("net", "remotecollectionfolder", "");
			bool aviraScan = appSettings.ReadBool("net", "avirascan", false);

			string fullTargetFolder = targetBaseFolder + outputRoot;
			SetProgress(0, fileList.Count);
			Application.DoEvents();
			statusPicture.Image = ImageResources.LoadBitmap120();

			for (int index = 0; index < fileList.Count; index++) {
				KeyValuePair<string, string> file = fileList[index];
				string sourceName = System.IO.Path.GetFileName(file.Key);
				string targetFile = file.Value;

				try {
					entrySource.ChangeDirectoryOrThrow(fullTargetFolder);

					statusPicture.Image = ImageResources.LoadBitmap113();
					SetTitleText(language.GetText(StringResources.GetResourceString(-753094708)));
					SetCurrentFileText(sourceName);
					Application.DoEvents();

					// Removes an older copy before the upload; a file that is not there is no failure.
					entrySource.DeleteFile(sourceName);

					entrySource.UploadOrThrow(sourceName, targetFile, false, aviraScan);
					UpdateProgress(index + 1);
				} catch (Exception) {
					titleLabel.Text = language.GetText("tcpclient_status_disconnected");
					cancelled = true;
				}
			}

			statusPicture.Image = ImageResources.LoadBitmap066();
			Application.DoEvents();
			SetTitleText(language.GetText("tcpclient_status_receivingcomplete"));
			Application.DoEvents();
			Thread.Sleep(500);
			entrySource.Disconnect();

			int autoClose = appSettings.ReadInteger("net", "autoclose", 2) * 1000;
			if (autoClose > 0 & cancelled == false) {
				SetTitleText(language.GetText("tcpclient_status_autoclosecountdownpost"));
				Application.DoEvents();
				Thread.Sleep(autoClose);
			}

			if (cancelled == true) {
				SetTitleText(language.GetText("tcpclient_status_downloadfailed"));
				statusPicture.Image = ImageResources.LoadBitmap042();
				Application.DoEvents();
			} else {
				SetTitleText(language.GetText("tcpclient_status_downloadcomplete"));
				statusPicture.Image = ImageResources.LoadBitmap066();
				Application.DoEvents();
			}

			SetButtonText(language.GetText("standardbutton_close"));
			Application.DoEvents();
			Thread.Sleep(2000);
			e.Result = true;
		});
        // 
        // lblSpMessage
        // 
        titleLabel.BackColor = System.Drawing.Color.Transparent;
        titleLabel.Dock = DockStyle.Fill;
        titleLabel.Font = new Font("Microsoft Sans Serif", 14.25F, FontStyle.Bold);
        titleLabel.ForeColor = System.Drawing.Color.OrangeRed;
        titleLabel.GlowState = false;
        titleLabel.Location = new System.Drawing.Point(0, 0);
        titleLabel.Name = "lblSpMessage";
        titleLabel.ShadowColor = System.Drawing.Color.White;
        titleLabel.ShadowOffset = new Point(1, 1);
        titleLabel.Size = new Size(535, 39);
        titleLabel.TabIndex = 0;
        titleLabel.Text = "Reading Files";
        titleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
        // 
        // btnClose
        // 
        cancelButton.Location = new System.Drawing.Point(400, 8);
        cancelButton.Name = "btnClose";
        cancelButton.Size = new Size(87, 23);
        cancelButton.TabIndex = 0;
        cancelButton.Text = "Cancel";
        cancelButton.UseVisualStyleBackColor = true;
        cancelButton.Click += new EventHandler(this.cancelButton_Click);
        // 
        // panel2
        // 
        buttonPanel.BackColor = System.Drawing.SystemColors.MenuBar;
        buttonPanel.Controls.Add(skipButton);
        buttonPanel.Controls.Add(cancelButton);
        buttonPanel.Dock = DockStyle.Bottom;
        buttonPanel.Location = new System.Drawing.Point(0, 201);
        buttonPanel.Name = "panel2";
        buttonPanel.Size = new Size(535, 37);
        buttonPanel.TabIndex = 39;
        // 
        // button1
        // 
        skipButton.Location = new System.Drawing.Point(307, 8);
        skipButton.Name = "button1";
        skipButton.Size = new Size(87, 23);
        skipButton.TabIndex = 1;
        skipButton.Text = "Ignore All";
        skipButton.UseVisualStyleBackColor = true;
        skipButton.Visible = false;
        skipButton.Click += new EventHandler(this.skipButton_Click);
        // 
        // labelX5
        // 
        titleCaption.AutoSize = true;
        titleCaption.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, FontStyle.Regular, GraphicsUnit.Point, 0);
        titleCaption.Location = new System.Drawing.Point(134, 53);
        titleCaption.Margin = new Padding(3, 3, 3, 0);
        titleCaption.Name = "labelX5";
        titleCaption.Size = new Size(50, 16);
        titleCaption.TabIndex = 41;
        titleCaption.Text = "File(s):";
        saveDialog.DefaultExt = "war";
        saveDialog.FileName = "collection";
        // 
        // lblSize
        // 
        folderValue.AutoSize = true;
        folderValue.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F);
        folderValue.Location = new System.Drawing.Point(221, 91);
        folderValue.Margin = new Padding(3, 3, 3, 0);
        folderValue.Name = "lblSize";
        folderValue.Size = new Size(15, 16);
        folderValue.TabIndex = 47;
        folderValue.Text = "-";
        folderValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
        // 
        // lblSourcepath
        // 
        nameValue.AutoEllipsis = true;
        nameValue.AutoSize = true;
        nameValue.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, 0);
        nameValue.Location = new System.Drawing.Point(221, 72);
        nameValue.Margin = new Padding(3, 3, 3, 0);
        nameValue.MaximumSize = new Size(230, 16);
        nameValue.Name = "lblSourcepath";
        nameValue.Size = new Size(16, 16);
        nameValue.TabIndex = 46;
        nameValue.Text = "-";
        nameValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
        // 
        // labelX4
        // 
        targetCaption.AutoSize = true;
        targetCaption.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, FontStyle.Regular, GraphicsUnit.Point, 0);
        targetCaption.Location = new System.Drawing.Point(134, 129);
        targetCaption.Margin = new Padding(3, 3, 3, 0);
        targetCaption.Name = "labelX4";
        targetCaption.Size = new Size(49, 16);
        targetCaption.TabIndex = 45;
        targetCaption.Text = "Location:";
        // 
        // labelX3
        // 
        folderCaption.AutoSize = true;
        folderCaption.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, FontStyle.Regular, GraphicsUnit.Point, 0);
        folderCaption.Location = new System.Drawing.Point(134, 91);
        folderCaption.Margin = new Padding(3, 3, 3, 0);
        folderCaption.Name = "labelX3";
        folderCaption.Size = new Size(32, 16);
        folderCaption.TabIndex = 43;
        folderCaption.Text = "Size:";
        // 
        // labelX2
        // 
        nameCaption.AutoSize = true;
        nameCaption.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, FontStyle.Regular, GraphicsUnit.Point, 0);
        nameCaption.Location = new System.Drawing.Point(134, 72);
        nameCaption.Margin = new Padding(3, 3, 3, 0);
        nameCaption.Name = "labelX2";
        nameCaption.Size = new Size(43, 16);
        nameCaption.TabIndex = 42;
        nameCaption.Text = "Source:";
        // 
        // panel3
        // 
        headerPanel.BackColor = System.Drawing.SystemColors.ActiveCaption;
        headerPanel.BackgroundImage = (System.Drawing.Image)componentResourceManager.GetObject("panel3.BackgroundImage");
        headerPanel.BackgroundImageLayout = ImageLayout.Stretch;
        headerPanel.Controls.Add(titleLabel);
        headerPanel.Dock = DockStyle.Top;
        headerPanel.Location = new System.Drawing.Point(0, 0);
        headerPanel.Name = "panel3";
        headerPanel.Size = new Size(535, 39);
        headerPanel.TabIndex = 40;
        // 
        // tbLocation
        // 
        locationTextBox.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold);
        locationTextBox.Location = new System.Drawing.Point(217, 129);
        locationTextBox.Name = "tbLocation";
        locationTextBox.ReadOnly = true;
        locationTextBox.Size = new Size(240, 23);
        locationTextBox.TabIndex = 51;
        // 
        // btnTunnel
        // 
        tunnelButton.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F);
        tunnelButton.Location = new System.Drawing.Point(463, 129);
        tunnelButton.Name = "btnTunnel";
        tunnelButton.Size = new Size(60, 24);
        tunnelButton.TabIndex = 52;
        tunnelButton.Text = "Tunnel";
        tunnelButton.UseVisualStyleBackColor = true;
        tunnelButton.Visible = false;
        tunnelButton.Click += new EventHandler((object sender, EventArgs e) => {
		});
        netTransferWorker.DoWork += new DoWorkEventHandler(this.netTransferWorker_DoWork);
        // 
        // diaNetTransfer
        // 
        this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
        this.ClientSize = new Size(535, 262);
        this.Controls.Add(tunnelButton);
        this.Controls.Add(locationTextBox);
        this.Controls.Add(progressPanel);
        this.Controls.Add(buttonPanel);
        this.Controls.Add(statusStrip);
        this.Controls.Add(currentFileLabel);
        this.Controls.Add(statusPicture);
        this.Controls.Add(titleCaption);
        this.Controls.Add(folderValue);
        this.Controls.Add(nameValue);
        this.Controls.Add(targetCaption);
        this.Controls.Add(folderCaption);
        this.Controls.Add(nameCaption);
        this.Controls.Add(headerPanel);
        this.FormBorderStyle = FormBorderStyle.FixedDialog;
        this.HelpButton = true;
        this.KeyPreview = true;
        this.MaximizeBox = false;
        this.MinimizeBox = false;
        this.Name = "diaNetTransfer";
        this.ShowIcon = false;
        this.StartPosition = FormStartPosition.CenterParent;
        this.Text = "Transfer";
        this.Load += new EventHandler(delegate(object sender, EventArgs e) {
		});
        this.Shown += new EventHandler(delegate(object sender, EventArgs e) {
			SetTitleText(language.GetText("tcpclient_status_connecting"));
			Application.DoEvents();
			entrySource = CreateEntrySource();
			entrySource.Connect();
			statusPicture.Image = ImageResources.LoadBitmap120();
			SetTitleText(language.GetText("tcpclient_status_preparetransfer"));
			locationTextBox.Text = outputRoot;

			switch (mode) {
				case DialogMode.None:
					Close();
					break;
				case DialogMode.TargetFolder:
					skipButton.Visible = false;

					bool autoDetectFolder = appSettings.ReadBool("net", "autodetectfolder", true);
					bool defineDestination = appSettings.ReadBool("net", "definedestination", false);

					foreach (string source in sourceFiles) {
						string target = source;

						if (autoDetectFolder == true)
							target = Path.GetDirectoryName(source) + @"\" + AppPaths.GetMachineFileName(Path.GetFileName(source));

						if (sourceFiles.Length == 1) {
							if (defineDestination == true) {
								target = AppPaths.ReadProgramName(targetPath);
								if (target == null) {
									MessageBox.Show("No valid folder-file defined!", "Transmisson parameter", MessageBoxButtons.OK, MessageBoxIcon.Hand);
									DialogResult = DialogResult.Cancel;
									Close();
									return;
								}
								currentFileLabel.Text = target;
							}

							fileQueue.Add(new KeyValuePair<string, string>(Path.GetFileName(target), targetPath));
						} else {
							if (defineDestination == true)
								target = AppPaths.ReadProgramName(source);

							fileQueue.Add(new KeyValuePair<string, string>(Path.GetFileName(target), source));
						}
					}

					if (RunTransfer(fileQueue, outputRoot) == false) {
						titleLabel.Text = language.GetText("tcpclient_status_disconnected");
						DialogResult = DialogResult.Cancel;
						break;
					}

					int autoClose = appSettings.ReadInteger("net", "autoclose", 2);
					if (autoClose != -1)
						DialogResult = DialogResult.OK;

					break;
				case DialogMode.TempFiles:
					skipButton.Visible = false;

					foreach (string source in sourceFiles) {
						KeyValuePair<string, string> file = new KeyValuePair<string, string>(Path.GetFileName(source), Path.GetTempFileName());
						fileQueue.Add(file);
					}

					if (RunNetTransferList(fileQueue, outputRoot) == false) {
						titleLabel.Text = language.GetText("tcpclient_status_disconnected");
						DialogResult = DialogResult.Cancel;
						break;
					}

					DialogResult = DialogResult.OK;
					break;
			}
		});
        this.progressPanel.ResumeLayout(false);
        this.statusStrip.ResumeLayout(false);
        this.statusStrip.PerformLayout();
        ((System.ComponentModel.ISupportInitialize)statusPicture).EndInit();
        this.buttonPanel.ResumeLayout(false);
        this.headerPanel.ResumeLayout(false);
        this.ResumeLayout(false);
        this.PerformLayout();
    }

    public enum DialogMode
    {
        None = 0,
        TargetFolder = 1,
        TempFiles = 2,
        Send = TargetFolder
    }
}
