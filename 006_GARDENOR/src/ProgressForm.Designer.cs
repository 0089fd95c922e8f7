partial class ProgressForm
{
	private System.ComponentModel.IContainer components;
	private System.Windows.Forms.Panel progressPanel;
	internal System.Windows.Forms.ProgressBar progressBar;
	internal System.Windows.Forms.Timer refreshTimer;
	internal System.Windows.Forms.Label fileNameLabel;
	internal System.Windows.Forms.PictureBox previewPicture;
	internal System.IO.Ports.SerialPort serialPort;
	internal System.Windows.Forms.Panel headerPanel;
	public gLabel.gLabel titleLabel;
	internal System.Windows.Forms.Button closeButton;
	internal System.Windows.Forms.Panel buttonPanel;
	internal System.Windows.Forms.Label fileCaptionLabel;
	internal System.Windows.Forms.SaveFileDialog saveDialog;
	internal System.Windows.Forms.Label messageLabel;
	internal System.Windows.Forms.Label nameCaptionLabel;
	internal System.Windows.Forms.Label sizeCaptionLabel;
	internal System.Windows.Forms.Label dateCaptionLabel;
	private System.Windows.Forms.Timer Timer1;
	internal System.Windows.Forms.Label contentLabel;
	internal System.Windows.Forms.Label statusCaptionLabel;
	internal System.Windows.Forms.Button saveButton;

	private void InitializeComponent()
	{
		this.components = new System.ComponentModel.Container();
		System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ProgressForm));
		this.progressPanel = new System.Windows.Forms.Panel();
		this.progressBar = new System.Windows.Forms.ProgressBar();
		this.refreshTimer = new System.Windows.Forms.Timer(this.components);
		this.fileNameLabel = new System.Windows.Forms.Label();
		this.previewPicture = new System.Windows.Forms.PictureBox();
		this.serialPort = new System.IO.Ports.SerialPort(this.components);
		this.headerPanel = new System.Windows.Forms.Panel();
		this.titleLabel = new gLabel.gLabel();
		this.closeButton = new System.Windows.Forms.Button();
		this.buttonPanel = new System.Windows.Forms.Panel();
		this.saveButton = new System.Windows.Forms.Button();
		this.fileCaptionLabel = new System.Windows.Forms.Label();
		this.saveDialog = new System.Windows.Forms.SaveFileDialog();
		this.messageLabel = new System.Windows.Forms.Label();
		this.nameCaptionLabel = new System.Windows.Forms.Label();
		this.sizeCaptionLabel = new System.Windows.Forms.Label();
		this.dateCaptionLabel = new System.Windows.Forms.Label();
		this.Timer1 = new System.Windows.Forms.Timer(this.components);
		this.contentLabel = new System.Windows.Forms.Label();
		this.statusCaptionLabel = new System.Windows.Forms.Label();
		this.progressPanel.SuspendLayout();
		((System.ComponentModel.ISupportInitialize)(this.previewPicture)).BeginInit();
		this.headerPanel.SuspendLayout();
		this.buttonPanel.SuspendLayout();
		this.SuspendLayout();
		//
		// progressPanel
		//
		this.progressPanel.Controls.Add(this.progressBar);
		this.progressPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
		this.progressPanel.Location = new System.Drawing.Point(0, 181);
		this.progressPanel.Name = StringResources.GetResourceString(-753106546);
		this.progressPanel.Size = new System.Drawing.Size(509, 31);
		this.progressPanel.TabIndex = 50;
		//
		// progressBar
		//
		this.progressBar.Location = new System.Drawing.Point(31, 6);
		this.progressBar.MarqueeAnimationSpeed = 1;
		this.progressBar.Name = StringResources.GetResourceString(-753095343);
		this.progressBar.Size = new System.Drawing.Size(456, 19);
		this.progressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous;
		this.progressBar.TabIndex = 17;
		//
		// refreshTimer
		//
		this.refreshTimer.Interval = 500;
		//
		// fileNameLabel
		//
		this.fileNameLabel.AutoSize = true;
		this.fileNameLabel.Font = new System.Drawing.Font(StringResources.GetResourceString(-753091790), 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
		this.fileNameLabel.Location = new System.Drawing.Point(213, 56);
		this.fileNameLabel.Margin = new System.Windows.Forms.Padding(3, 3, 3, 0);
		this.fileNameLabel.Name = StringResources.GetResourceString(-753095250);
		this.fileNameLabel.Size = new System.Drawing.Size(16, 16);
		this.fileNameLabel.TabIndex = 36;
		this.fileNameLabel.Text = StringResources.GetResourceString(-753095291);
		this.fileNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
		//
		// previewPicture
		//
		this.previewPicture.Image = ImageResources.LoadBitmap120();
		this.previewPicture.Location = new System.Drawing.Point(28, 56);
		this.previewPicture.Name = StringResources.GetResourceString(-753095248);
		this.previewPicture.Size = new System.Drawing.Size(100, 100);
		this.previewPicture.TabIndex = 37;
		this.previewPicture.TabStop = false;
		//
		// headerPanel
		//
		this.headerPanel.BackColor = System.Drawing.SystemColors.ActiveCaption;
		this.headerPanel.BackgroundImage = ((System.Drawing.Image)(resources.GetObject(StringResources.GetResourceString(-753098108))));
		this.headerPanel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
		this.headerPanel.Controls.Add(this.titleLabel);
		this.headerPanel.Dock = System.Windows.Forms.DockStyle.Top;
		this.headerPanel.Location = new System.Drawing.Point(0, 0);
		this.headerPanel.Name = StringResources.GetResourceString(-753091835);
		this.headerPanel.Size = new System.Drawing.Size(509, 39);
		this.headerPanel.TabIndex = 40;
		//
		// titleLabel
		//
		this.titleLabel.BackColor = System.Drawing.Color.Transparent;
		this.titleLabel.Dock = System.Windows.Forms.DockStyle.Fill;
		this.titleLabel.Font = new System.Drawing.Font(StringResources.GetResourceString(-753091790), 14.25F, System.Drawing.FontStyle.Bold);
		this.titleLabel.ForeColor = System.Drawing.Color.OrangeRed;
		this.titleLabel.GlowState = false;
		this.titleLabel.Location = new System.Drawing.Point(0, 0);
		this.titleLabel.Name = StringResources.GetResourceString(-753095217);
		this.titleLabel.ShadowColor = System.Drawing.Color.White;
		this.titleLabel.ShadowOffset = new System.Drawing.Point(1, 1);
		this.titleLabel.Size = new System.Drawing.Size(509, 39);
		this.titleLabel.TabIndex = 0;
		this.titleLabel.Text = StringResources.GetResourceString(-753134808);
		this.titleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
		//
		// closeButton
		//
		this.closeButton.Location = new System.Drawing.Point(400, 8);
		this.closeButton.Name = StringResources.GetResourceString(-753103001);
		this.closeButton.Size = new System.Drawing.Size(87, 23);
		this.closeButton.TabIndex = 0;
		this.closeButton.Text = StringResources.GetResourceString(-753106707);
		this.closeButton.UseVisualStyleBackColor = true;
		this.closeButton.Click += new System.EventHandler(this.closeButton_Click);
		//
		// buttonPanel
		//
		this.buttonPanel.BackColor = System.Drawing.SystemColors.MenuBar;
		this.buttonPanel.Controls.Add(this.saveButton);
		this.buttonPanel.Controls.Add(this.closeButton);
		this.buttonPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
		this.buttonPanel.Location = new System.Drawing.Point(0, 212);
		this.buttonPanel.Name = StringResources.GetResourceString(-753091850);
		this.buttonPanel.Size = new System.Drawing.Size(509, 37);
		this.buttonPanel.TabIndex = 39;
		//
		// saveButton
		//
		this.saveButton.Location = new System.Drawing.Point(307, 8);
		this.saveButton.Name = StringResources.GetResourceString(-753095190);
		this.saveButton.Size = new System.Drawing.Size(87, 23);
		this.saveButton.TabIndex = 1;
		this.saveButton.Text = StringResources.GetResourceString(-753095176);
		this.saveButton.UseVisualStyleBackColor = true;
		this.saveButton.Click += new System.EventHandler(this.Button2_Click);
		//
		// fileCaptionLabel
		//
		this.fileCaptionLabel.AutoSize = true;
		this.fileCaptionLabel.Font = new System.Drawing.Font(StringResources.GetResourceString(-753091790), 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
		this.fileCaptionLabel.Location = new System.Drawing.Point(134, 56);
		this.fileCaptionLabel.Margin = new System.Windows.Forms.Padding(3, 3, 3, 0);
		this.fileCaptionLabel.Name = StringResources.GetResourceString(-753095179);
		this.fileCaptionLabel.Size = new System.Drawing.Size(50, 16);
		this.fileCaptionLabel.TabIndex = 41;
		this.fileCaptionLabel.Text = StringResources.GetResourceString(-753098238);
		//
		// saveDialog
		//
		this.saveDialog.DefaultExt = StringResources.GetResourceString(-753098210);
		this.saveDialog.FileName = StringResources.GetResourceString(-753098200);
		//
		// messageLabel
		//
		this.messageLabel.AutoSize = true;
		this.messageLabel.Font = new System.Drawing.Font(StringResources.GetResourceString(-753091790), 9.75F);
		this.messageLabel.Location = new System.Drawing.Point(213, 94);
		this.messageLabel.Margin = new System.Windows.Forms.Padding(3, 3, 3, 0);
		this.messageLabel.Name = StringResources.GetResourceString(-753098204);
		this.messageLabel.Size = new System.Drawing.Size(15, 16);
		this.messageLabel.TabIndex = 47;
		this.messageLabel.Text = StringResources.GetResourceString(-753095291);
		this.messageLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
		//
		// nameCaptionLabel
		//
		this.nameCaptionLabel.AutoEllipsis = true;
		this.nameCaptionLabel.AutoSize = true;
		this.nameCaptionLabel.Font = new System.Drawing.Font(StringResources.GetResourceString(-753091790), 9.75F);
		this.nameCaptionLabel.Location = new System.Drawing.Point(213, 75);
		this.nameCaptionLabel.Margin = new System.Windows.Forms.Padding(3, 3, 3, 0);
		this.nameCaptionLabel.MaximumSize = new System.Drawing.Size(230, 16);
		this.nameCaptionLabel.Name = StringResources.GetResourceString(-753098192);
		this.nameCaptionLabel.Size = new System.Drawing.Size(25, 16);
		this.nameCaptionLabel.TabIndex = 46;
		this.nameCaptionLabel.Text = StringResources.GetResourceString(-753134787);
		this.nameCaptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
		//
		// sizeCaptionLabel
		//
		this.sizeCaptionLabel.AutoSize = true;
		this.sizeCaptionLabel.Font = new System.Drawing.Font(StringResources.GetResourceString(-753091790), 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
		this.sizeCaptionLabel.Location = new System.Drawing.Point(134, 94);
		this.sizeCaptionLabel.Margin = new System.Windows.Forms.Padding(3, 3, 3, 0);
		this.sizeCaptionLabel.Name = StringResources.GetResourceString(-753098160);
		this.sizeCaptionLabel.Size = new System.Drawing.Size(32, 16);
		this.sizeCaptionLabel.TabIndex = 43;
		this.sizeCaptionLabel.Text = StringResources.GetResourceString(-753098129);
		//
		// dateCaptionLabel
		//
		this.dateCaptionLabel.AutoSize = true;
		this.dateCaptionLabel.Font = new System.Drawing.Font(StringResources.GetResourceString(-753091790), 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
		this.dateCaptionLabel.Location = new System.Drawing.Point(134, 75);
		this.dateCaptionLabel.Margin = new System.Windows.Forms.Padding(3, 3, 3, 0);
		this.dateCaptionLabel.Name = StringResources.GetResourceString(-753098117);
		this.dateCaptionLabel.Size = new System.Drawing.Size(43, 16);
		this.dateCaptionLabel.TabIndex = 42;
		this.dateCaptionLabel.Text = StringResources.GetResourceString(-753098104);
		//
		// Timer1
		//
		this.Timer1.Interval = 1000;
		this.Timer1.Tick += new System.EventHandler(this.Timer1_Tick);
		//
		// contentLabel
		//
		this.contentLabel.AutoEllipsis = true;
		this.contentLabel.Font = new System.Drawing.Font(StringResources.GetResourceString(-753091790), 9.75F);
		this.contentLabel.Location = new System.Drawing.Point(213, 113);
		this.contentLabel.Margin = new System.Windows.Forms.Padding(3, 3, 3, 0);
		this.contentLabel.Name = StringResources.GetResourceString(-753134796);
		this.contentLabel.Size = new System.Drawing.Size(284, 55);
		this.contentLabel.TabIndex = 52;
		this.contentLabel.Text = StringResources.GetResourceString(-753095291);
		this.contentLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
		//
		// statusCaptionLabel
		//
		this.statusCaptionLabel.AutoSize = true;
		this.statusCaptionLabel.Font = new System.Drawing.Font(StringResources.GetResourceString(-753091790), 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
		this.statusCaptionLabel.Location = new System.Drawing.Point(134, 113);
		this.statusCaptionLabel.Margin = new System.Windows.Forms.Padding(3, 3, 3, 0);
		this.statusCaptionLabel.Name = StringResources.GetResourceString(-753134781);
		this.statusCaptionLabel.Size = new System.Drawing.Size(37, 16);
		this.statusCaptionLabel.TabIndex = 51;
		this.statusCaptionLabel.Text = StringResources.GetResourceString(-753134767);
		//
		// ProgressForm
		//
		this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
		this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
		this.ClientSize = new System.Drawing.Size(509, 249);
		this.Controls.Add(this.contentLabel);
		this.Controls.Add(this.statusCaptionLabel);
		this.Controls.Add(this.progressPanel);
		this.Controls.Add(this.fileNameLabel);
		this.Controls.Add(this.previewPicture);
		this.Controls.Add(this.headerPanel);
		this.Controls.Add(this.buttonPanel);
		this.Controls.Add(this.fileCaptionLabel);
		this.Controls.Add(this.messageLabel);
		this.Controls.Add(this.nameCaptionLabel);
		this.Controls.Add(this.sizeCaptionLabel);
		this.Controls.Add(this.dateCaptionLabel);
		this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
		this.Icon = ((System.Drawing.Icon)(resources.GetObject(StringResources.GetResourceString(-753134742))));
		this.MaximizeBox = false;
		this.MinimizeBox = false;
		this.Name = StringResources.GetResourceString(-753134723);
		this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
		this.Text = StringResources.GetResourceString(-753134720);
		this.Shown += new System.EventHandler(this.ProgressForm_Shown);
		this.progressPanel.ResumeLayout(false);
		((System.ComponentModel.ISupportInitialize)(this.previewPicture)).EndInit();
		this.headerPanel.ResumeLayout(false);
		this.buttonPanel.ResumeLayout(false);
		this.ResumeLayout(false);
		this.PerformLayout();
	}
}
