using System;

namespace GARDENOR
{
    partial class SqlDataView : global::System.Windows.Forms.UserControl
    {
		/// <summary> 
		/// Erforderliche Designervariable.
		/// </summary>
		private global::System.ComponentModel.IContainer components;

		/// <summary>
		/// Räumt alle verwendeten Ressourcen auf.
		/// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
		private global::System.Windows.Forms.Panel panelTop;
		private global::System.Windows.Forms.Button btnClose;
		private global::System.Windows.Forms.TextBox txtField9;
		private global::System.Windows.Forms.Label label9;
		private global::System.Windows.Forms.TextBox txtField8;
		private global::System.Windows.Forms.Label label8;
		private global::System.Windows.Forms.TextBox txtField7;
		private global::System.Windows.Forms.Label label7;
		private global::System.Windows.Forms.TextBox txtField6;
		private global::System.Windows.Forms.Label label6;
		private global::System.Windows.Forms.TextBox txtField5;
		private global::System.Windows.Forms.Label label5;
		private global::System.Windows.Forms.TextBox txtField4;
		private global::System.Windows.Forms.Label label4;
		private global::System.Windows.Forms.TextBox txtField3;
		private global::System.Windows.Forms.Label label3;
		private global::System.Windows.Forms.TextBox txtField2;
		private global::System.Windows.Forms.Label label2;
		private global::System.Windows.Forms.TextBox txtField1;
		private global::System.Windows.Forms.Label label1;
		private global::System.Windows.Forms.Label lblMemo;
		private global::System.Windows.Forms.ImageList imageListFiles;
		private global::System.Windows.Forms.TabControl tabControlFiles;
		private global::System.Windows.Forms.TabPage tabAll;
		private global::System.Windows.Forms.ListView lvAll;
		private global::System.Windows.Forms.TabPage tabSiteline;
		private global::System.Windows.Forms.TabPage tabDatei;
		private global::System.Windows.Forms.Panel panelFiles;
		private global::System.Windows.Forms.Panel panelFields;
		private global::System.Windows.Forms.Panel panelMemo;
		private global::System.Windows.Forms.RichTextBox rtbMemo;
		private global::System.Windows.Forms.Splitter splitter;
		private global::System.Windows.Forms.ContextMenuStrip contextMenuFiles;
		private global::System.Windows.Forms.ToolStripMenuItem mnuAdd;
		private global::System.Windows.Forms.ToolStripMenuItem mnuRemove;
        private global::System.Windows.Forms.TabPage tabSteckdose;
        private global::System.Windows.Forms.ListView lvSiteline;
        private global::System.Windows.Forms.ListView lvDatei;
		private global::System.Windows.Forms.ListView lvSteckdose;
		private global::System.Windows.Forms.ToolStripSeparator mnuSeparator;
		private global::System.Windows.Forms.ToolStripMenuItem mnuProperties;
		private global::System.Windows.Forms.ToolStripMenuItem mnuRename;

		#region Komponenten-Designer-generierter Code
		
		/// <summary> 
		/// Erforderliche Methode für die Designerunterstützung. 
		/// Der Inhalt der Methode darf nicht mit dem Code-Editor geändert werden.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new global::System.ComponentModel.Container();
			global::System.ComponentModel.ComponentResourceManager resources = new global::System.ComponentModel.ComponentResourceManager(typeof(SqlDataView));
			global::System.Windows.Forms.ListViewItem listViewItem1 = new global::System.Windows.Forms.ListViewItem("Tag123", 1);
			global::System.Windows.Forms.ListViewItem listViewItem2 = new global::System.Windows.Forms.ListViewItem("Tag123", 1);
			global::System.Windows.Forms.ListViewItem listViewItem3 = new global::System.Windows.Forms.ListViewItem("Tag123", 1);
			global::System.Windows.Forms.ListViewItem listViewItem4 = new global::System.Windows.Forms.ListViewItem("Tag123", 1);
			this.panelTop = new global::System.Windows.Forms.Panel();
			this.btnClose = new global::System.Windows.Forms.Button();
			this.txtField9 = new global::System.Windows.Forms.TextBox();
			this.label9 = new global::System.Windows.Forms.Label();
			this.txtField8 = new global::System.Windows.Forms.TextBox();
			this.label8 = new global::System.Windows.Forms.Label();
			this.txtField7 = new global::System.Windows.Forms.TextBox();
			this.label7 = new global::System.Windows.Forms.Label();
			this.txtField6 = new global::System.Windows.Forms.TextBox();
			this.label6 = new global::System.Windows.Forms.Label();
			this.txtField5 = new global::System.Windows.Forms.TextBox();
			this.label5 = new global::System.Windows.Forms.Label();
			this.txtField4 = new global::System.Windows.Forms.TextBox();
			this.label4 = new global::System.Windows.Forms.Label();
			this.txtField3 = new global::System.Windows.Forms.TextBox();
			this.label3 = new global::System.Windows.Forms.Label();
			this.txtField2 = new global::System.Windows.Forms.TextBox();
			this.label2 = new global::System.Windows.Forms.Label();
			this.txtField1 = new global::System.Windows.Forms.TextBox();
			this.label1 = new global::System.Windows.Forms.Label();
			this.lblMemo = new global::System.Windows.Forms.Label();
			this.imageListFiles = new global::System.Windows.Forms.ImageList(this.components);
			this.tabControlFiles = new global::System.Windows.Forms.TabControl();
			this.tabAll = new global::System.Windows.Forms.TabPage();
			this.lvAll = new global::System.Windows.Forms.ListView();
			this.contextMenuFiles = new global::System.Windows.Forms.ContextMenuStrip(this.components);
			this.mnuAdd = new global::System.Windows.Forms.ToolStripMenuItem();
			this.mnuRename = new global::System.Windows.Forms.ToolStripMenuItem();
			this.mnuRemove = new global::System.Windows.Forms.ToolStripMenuItem();
			this.mnuSeparator = new global::System.Windows.Forms.ToolStripSeparator();
			this.mnuProperties = new global::System.Windows.Forms.ToolStripMenuItem();
			this.tabSiteline = new global::System.Windows.Forms.TabPage();
			this.lvSiteline = new global::System.Windows.Forms.ListView();
			this.tabDatei = new global::System.Windows.Forms.TabPage();
			this.lvDatei = new global::System.Windows.Forms.ListView();
            this.tabSteckdose = new global::System.Windows.Forms.TabPage();
			this.lvSteckdose = new global::System.Windows.Forms.ListView();
			this.panelFiles = new global::System.Windows.Forms.Panel();
			this.panelFields = new global::System.Windows.Forms.Panel();
			this.panelMemo = new global::System.Windows.Forms.Panel();
			this.rtbMemo = new global::System.Windows.Forms.RichTextBox();
			this.splitter = new global::System.Windows.Forms.Splitter();
			this.panelTop.SuspendLayout();
			this.tabControlFiles.SuspendLayout();
			this.tabAll.SuspendLayout();
			this.contextMenuFiles.SuspendLayout();
			this.tabSiteline.SuspendLayout();
			this.tabDatei.SuspendLayout();
            this.tabSteckdose.SuspendLayout();
			this.panelFiles.SuspendLayout();
			this.panelFields.SuspendLayout();
			this.panelMemo.SuspendLayout();
			this.SuspendLayout();
			// 
			// panelTop
			// 
			this.panelTop.Controls.Add(this.btnClose);
			this.panelTop.Dock = global::System.Windows.Forms.DockStyle.Top;
			this.panelTop.Location = new global::System.Drawing.Point(0, 0);
			this.panelTop.Name = "panelTop";
			this.panelTop.Size = new global::System.Drawing.Size(744, 33);
			this.panelTop.TabIndex = 2;
			// 
			// btnClose
			// 
			this.btnClose.Dock = global::System.Windows.Forms.DockStyle.Right;
			this.btnClose.FlatStyle = global::System.Windows.Forms.FlatStyle.Flat;
			this.btnClose.Location = new global::System.Drawing.Point(712, 0);
			this.btnClose.Name = "btnClose";
			this.btnClose.Size = new global::System.Drawing.Size(32, 33);
			this.btnClose.TabIndex = 0;
			this.btnClose.Text = "X";
			this.btnClose.UseVisualStyleBackColor = true;
			this.btnClose.Click += new global::System.EventHandler(this.OnCloseClick);
			// 
			// txtField9
			// 
			this.txtField9.Location = new global::System.Drawing.Point(149, 220);
			this.txtField9.Name = "txtField9";
			this.txtField9.Size = new global::System.Drawing.Size(341, 21);
			this.txtField9.TabIndex = 37;
			this.txtField9.Leave += new global::System.EventHandler(this.OnFieldLeave);
			// 
			// label9
			// 
			this.label9.AutoSize = true;
			this.label9.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.label9.Location = new global::System.Drawing.Point(14, 223);
			this.label9.Name = "label9";
			this.label9.Size = new global::System.Drawing.Size(41, 13);
			this.label9.TabIndex = 46;
			this.label9.Text = "label9";
			// 
			// txtField8
			// 
			this.txtField8.Location = new global::System.Drawing.Point(149, 194);
			this.txtField8.Name = "txtField8";
			this.txtField8.Size = new global::System.Drawing.Size(341, 21);
			this.txtField8.TabIndex = 36;
			this.txtField8.Leave += new global::System.EventHandler(this.OnFieldLeave);
			// 
			// label8
			// 
			this.label8.AutoSize = true;
			this.label8.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.label8.Location = new global::System.Drawing.Point(14, 197);
			this.label8.Name = "label8";
			this.label8.Size = new global::System.Drawing.Size(41, 13);
			this.label8.TabIndex = 45;
			this.label8.Text = "label8";
			// 
			// txtField7
			// 
			this.txtField7.Location = new global::System.Drawing.Point(149, 168);
			this.txtField7.Name = "txtField7";
			this.txtField7.Size = new global::System.Drawing.Size(341, 21);
			this.txtField7.TabIndex = 35;
			this.txtField7.Leave += new global::System.EventHandler(this.OnFieldLeave);
			// 
			// label7
			// 
			this.label7.AutoSize = true;
			this.label7.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.label7.Location = new global::System.Drawing.Point(14, 171);
			this.label7.Name = "label7";
			this.label7.Size = new global::System.Drawing.Size(41, 13);
			this.label7.TabIndex = 44;
			this.label7.Text = "label7";
			// 
			// txtField6
			// 
			this.txtField6.Location = new global::System.Drawing.Point(149, 142);
			this.txtField6.Name = "txtField6";
			this.txtField6.Size = new global::System.Drawing.Size(341, 21);
			this.txtField6.TabIndex = 34;
			this.txtField6.Leave += new global::System.EventHandler(this.OnFieldLeave);
			// 
			// label6
			// 
			this.label6.AutoSize = true;
			this.label6.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.label6.Location = new global::System.Drawing.Point(14, 145);
			this.label6.Name = "label6";
			this.label6.Size = new global::System.Drawing.Size(41, 13);
			this.label6.TabIndex = 43;
			this.label6.Text = "label6";
			// 
			// txtField5
			// 
			this.txtField5.Location = new global::System.Drawing.Point(149, 116);
			this.txtField5.Name = "txtField5";
			this.txtField5.Size = new global::System.Drawing.Size(341, 21);
			this.txtField5.TabIndex = 33;
			this.txtField5.Leave += new global::System.EventHandler(this.OnFieldLeave);
			// 
			// label5
			// 
			this.label5.AutoSize = true;
			this.label5.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.label5.Location = new global::System.Drawing.Point(14, 119);
			this.label5.Name = "label5";
			this.label5.Size = new global::System.Drawing.Size(35, 13);
			this.label5.TabIndex = 42;
			this.label5.Text = "label5";
			// 
			// txtField4
			// 
			this.txtField4.Location = new global::System.Drawing.Point(149, 90);
			this.txtField4.Name = "txtField4";
			this.txtField4.Size = new global::System.Drawing.Size(341, 21);
			this.txtField4.TabIndex = 32;
			this.txtField4.Leave += new global::System.EventHandler(this.OnFieldLeave);
			// 
			// label4
			// 
			this.label4.AutoSize = true;
			this.label4.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.label4.Location = new global::System.Drawing.Point(14, 93);
			this.label4.Name = "label4";
			this.label4.Size = new global::System.Drawing.Size(35, 13);
			this.label4.TabIndex = 41;
			this.label4.Text = "label4";
			// 
			// txtField3
			// 
			this.txtField3.Location = new global::System.Drawing.Point(149, 64);
			this.txtField3.Name = "txtField3";
			this.txtField3.Size = new global::System.Drawing.Size(341, 21);
			this.txtField3.TabIndex = 31;
			this.txtField3.Leave += new global::System.EventHandler(this.OnFieldLeave);
			// 
			// label3
			// 
			this.label3.AutoSize = true;
			this.label3.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.label3.Location = new global::System.Drawing.Point(14, 67);
			this.label3.Name = "label3";
			this.label3.Size = new global::System.Drawing.Size(35, 13);
			this.label3.TabIndex = 40;
			this.label3.Text = "label3";
			// 
			// txtField2
			// 
			this.txtField2.Location = new global::System.Drawing.Point(149, 38);
			this.txtField2.Name = "txtField2";
			this.txtField2.Size = new global::System.Drawing.Size(341, 21);
			this.txtField2.TabIndex = 30;
			this.txtField2.Leave += new global::System.EventHandler(this.OnFieldLeave);
			// 
			// label2
			// 
			this.label2.AutoSize = true;
			this.label2.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.label2.Location = new global::System.Drawing.Point(14, 41);
			this.label2.Name = "label2";
			this.label2.Size = new global::System.Drawing.Size(35, 13);
			this.label2.TabIndex = 39;
			this.label2.Text = "label2";
			// 
			// txtField1
			// 
			this.txtField1.Location = new global::System.Drawing.Point(149, 12);
			this.txtField1.Name = "txtField1";
			this.txtField1.Size = new global::System.Drawing.Size(341, 21);
			this.txtField1.TabIndex = 29;
			this.txtField1.Leave += new global::System.EventHandler(this.OnFieldLeave);
			// 
			// label1
			// 
			this.label1.AutoSize = true;
			this.label1.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.label1.Location = new global::System.Drawing.Point(14, 15);
			this.label1.Name = "label1";
			this.label1.Size = new global::System.Drawing.Size(35, 13);
			this.label1.TabIndex = 38;
			this.label1.Text = "label1";
			// 
			// lblMemo
			// 
			this.lblMemo.AutoSize = true;
			this.lblMemo.Dock = global::System.Windows.Forms.DockStyle.Top;
			this.lblMemo.Location = new global::System.Drawing.Point(5, 5);
			this.lblMemo.Name = "lblMemo";
			this.lblMemo.Size = new global::System.Drawing.Size(70, 13);
			this.lblMemo.TabIndex = 48;
			this.lblMemo.Text = "RTF-Memofeld";
			// 
			// imageListFiles
			// 
			this.imageListFiles.ImageStream = ((global::System.Windows.Forms.ImageListStreamer)(resources.GetObject("gxl.ImageStream")));
			this.imageListFiles.TransparentColor = global::System.Drawing.Color.Transparent;
			// The image stream is a serialized resource that is not shipped: two blank images stand
			// in for its two icons, so that their keys can be set.
			if (this.imageListFiles.Images.Count == 0)
			{
				this.imageListFiles.Images.Add(new global::System.Drawing.Bitmap(16, 16));
				this.imageListFiles.Images.Add(new global::System.Drawing.Bitmap(16, 16));
			}
			this.imageListFiles.Images.SetKeyName(0, "EDITOR\\BilddateienImportieren.ico");
			this.imageListFiles.Images.SetKeyName(1, "EDITOR\\ShellExec.ico");
			// 
			// tabControlFiles
			// 
			this.tabControlFiles.Controls.Add(this.tabAll);
			this.tabControlFiles.Controls.Add(this.tabSiteline);
			this.tabControlFiles.Controls.Add(this.tabDatei);
            this.tabControlFiles.Controls.Add(this.tabSteckdose);
			this.tabControlFiles.Dock = global::System.Windows.Forms.DockStyle.Fill;
			this.tabControlFiles.Location = new global::System.Drawing.Point(5, 5);
			this.tabControlFiles.Name = "tabControlFiles";
			this.tabControlFiles.SelectedIndex = 0;
			this.tabControlFiles.Size = new global::System.Drawing.Size(734, 158);
			this.tabControlFiles.TabIndex = 52;
			this.tabControlFiles.Selecting += new global::System.Windows.Forms.TabControlCancelEventHandler(this.OnTabSelecting);
			// 
			// tabAll
			// 
			this.tabAll.Controls.Add(this.lvAll);
			this.tabAll.Location = new global::System.Drawing.Point(4, 22);
			this.tabAll.Name = "tabAll";
			this.tabAll.Padding = new global::System.Windows.Forms.Padding(3);
			this.tabAll.Size = new global::System.Drawing.Size(726, 132);
			this.tabAll.TabIndex = 0;
			this.tabAll.Text = "Alle Dateien";
			this.tabAll.UseVisualStyleBackColor = true;
			// 
			// lvAll
			// 
			this.lvAll.AllowDrop = true;
			this.lvAll.ContextMenuStrip = this.contextMenuFiles;
			this.lvAll.Dock = global::System.Windows.Forms.DockStyle.Fill;
			this.lvAll.Items.AddRange(new global::System.Windows.Forms.ListViewItem[] {
            listViewItem1});
			this.lvAll.LargeImageList = this.imageListFiles;
			this.lvAll.Location = new global::System.Drawing.Point(3, 3);
			this.lvAll.Name = "lvAll";
			this.lvAll.Size = new global::System.Drawing.Size(720, 126);
			this.lvAll.TabIndex = 52;
			this.lvAll.UseCompatibleStateImageBehavior = false;
			this.lvAll.DragDrop += new global::System.Windows.Forms.DragEventHandler(this.OnListDragDrop);
			this.lvAll.DragOver += new global::System.Windows.Forms.DragEventHandler(this.OnListDragOver);
			this.lvAll.DoubleClick += new global::System.EventHandler(this.OnListDoubleClick);
			// 
			// contextMenuFiles
			// 
			this.contextMenuFiles.Items.AddRange(new global::System.Windows.Forms.ToolStripItem[] {
            this.mnuAdd,
            this.mnuRename,
            this.mnuRemove,
            this.mnuSeparator,
            this.mnuProperties});
			this.contextMenuFiles.Name = "contextMenuFiles";
			this.contextMenuFiles.Size = new global::System.Drawing.Size(135, 98);
			// 
			// mnuAdd
			// 
			this.mnuAdd.Name = "mnuAdd";
			this.mnuAdd.Size = new global::System.Drawing.Size(134, 22);
			this.mnuAdd.Text = "Hinzufügen";
			this.mnuAdd.Click += new global::System.EventHandler(this.OnAddClick);
			// 
			// mnuRename
			// 
			this.mnuRename.Name = "mnuRename";
			this.mnuRename.Size = new global::System.Drawing.Size(134, 22);
			this.mnuRename.Text = "Umbenennen";
			this.mnuRename.Click += new global::System.EventHandler(this.OnRenameClick);
			// 
			// mnuRemove
			// 
			this.mnuRemove.Name = "mnuRemove";
			this.mnuRemove.Size = new global::System.Drawing.Size(134, 22);
			this.mnuRemove.Text = "Entfernen";
			this.mnuRemove.Click += new global::System.EventHandler(this.OnRemoveClick);
			// 
			// mnuSeparator
			// 
			this.mnuSeparator.Name = "mnuSeparator";
			this.mnuSeparator.Size = new global::System.Drawing.Size(131, 6);
			// 
			// mnuProperties
			// 
			this.mnuProperties.Name = "mnuProperties";
			this.mnuProperties.Size = new global::System.Drawing.Size(134, 22);
			this.mnuProperties.Text = "Eigenschaften";
			this.mnuProperties.Click += new global::System.EventHandler(this.OnPropertiesClick);
			// 
			// tabSiteline
			// 
			this.tabSiteline.Controls.Add(this.lvSiteline);
			this.tabSiteline.Location = new global::System.Drawing.Point(4, 22);
			this.tabSiteline.Name = "tabSiteline";
			this.tabSiteline.Padding = new global::System.Windows.Forms.Padding(3);
			this.tabSiteline.Size = new global::System.Drawing.Size(726, 132);
			this.tabSiteline.TabIndex = 1;
			this.tabSiteline.Text = "Siteline";
			this.tabSiteline.UseVisualStyleBackColor = true;
			// 
			// lvSiteline
			// 
			this.lvSiteline.ContextMenuStrip = this.contextMenuFiles;
			this.lvSiteline.Dock = global::System.Windows.Forms.DockStyle.Fill;
			this.lvSiteline.Items.AddRange(new global::System.Windows.Forms.ListViewItem[] {
            listViewItem2});
			this.lvSiteline.LargeImageList = this.imageListFiles;
			this.lvSiteline.Location = new global::System.Drawing.Point(3, 3);
			this.lvSiteline.Name = "lvSiteline";
			this.lvSiteline.Size = new global::System.Drawing.Size(720, 126);
			this.lvSiteline.TabIndex = 53;
			this.lvSiteline.UseCompatibleStateImageBehavior = false;
			this.lvSiteline.DragDrop += new global::System.Windows.Forms.DragEventHandler(this.OnListDragDrop);
			this.lvSiteline.DragOver += new global::System.Windows.Forms.DragEventHandler(this.OnListDragOver);
			this.lvSiteline.DoubleClick += new global::System.EventHandler(this.OnListDoubleClick);
			// 
			// tabDatei
			// 
			this.tabDatei.Controls.Add(this.lvDatei);
			this.tabDatei.Location = new global::System.Drawing.Point(4, 22);
			this.tabDatei.Name = "tabDatei";
			this.tabDatei.Padding = new global::System.Windows.Forms.Padding(3);
			this.tabDatei.Size = new global::System.Drawing.Size(726, 132);
			this.tabDatei.TabIndex = 2;
			this.tabDatei.Text = "Datei";
			this.tabDatei.UseVisualStyleBackColor = true;
			// 
			// lvDatei
			// 
			this.lvDatei.ContextMenuStrip = this.contextMenuFiles;
			this.lvDatei.Dock = global::System.Windows.Forms.DockStyle.Fill;
			this.lvDatei.Items.AddRange(new global::System.Windows.Forms.ListViewItem[] {
            listViewItem3});
			this.lvDatei.LargeImageList = this.imageListFiles;
			this.lvDatei.Location = new global::System.Drawing.Point(3, 3);
			this.lvDatei.Name = "lvDatei";
			this.lvDatei.Size = new global::System.Drawing.Size(720, 126);
			this.lvDatei.TabIndex = 53;
			this.lvDatei.UseCompatibleStateImageBehavior = false;
			this.lvDatei.DragDrop += new global::System.Windows.Forms.DragEventHandler(this.OnListDragDrop);
			this.lvDatei.DragOver += new global::System.Windows.Forms.DragEventHandler(this.OnListDragOver);
			this.lvDatei.DoubleClick += new global::System.EventHandler(this.OnListDoubleClick);
			// 
			// tabSteckdose
			// 
			this.tabSteckdose.Controls.Add(this.lvSteckdose);
			this.tabSteckdose.Location = new global::System.Drawing.Point(4, 22);
			this.tabSteckdose.Name = "tabSteckdose";
			this.tabSteckdose.Padding = new global::System.Windows.Forms.Padding(3);
			this.tabSteckdose.Size = new global::System.Drawing.Size(726, 132);
			this.tabSteckdose.TabIndex = 3;
			this.tabSteckdose.Text = "Steckdose";
			this.tabSteckdose.UseVisualStyleBackColor = true;
			// 
			// lvSteckdose
			// 
			this.lvSteckdose.ContextMenuStrip = this.contextMenuFiles;
			this.lvSteckdose.Dock = global::System.Windows.Forms.DockStyle.Fill;
			this.lvSteckdose.Items.AddRange(new global::System.Windows.Forms.ListViewItem[] {
            listViewItem4});
			this.lvSteckdose.LargeImageList = this.imageListFiles;
			this.lvSteckdose.Location = new global::System.Drawing.Point(3, 3);
			this.lvSteckdose.Name = "lvSteckdose";
			this.lvSteckdose.Size = new global::System.Drawing.Size(720, 126);
			this.lvSteckdose.TabIndex = 53;
			this.lvSteckdose.UseCompatibleStateImageBehavior = false;
			this.lvSteckdose.DragDrop += new global::System.Windows.Forms.DragEventHandler(this.OnListDragDrop);
			this.lvSteckdose.DragOver += new global::System.Windows.Forms.DragEventHandler(this.OnListDragOver);
			this.lvSteckdose.DoubleClick += new global::System.EventHandler(this.OnListDoubleClick);
			// 
			// panelFiles
			// 
			this.panelFiles.Controls.Add(this.tabControlFiles);
			this.panelFiles.Dock = global::System.Windows.Forms.DockStyle.Bottom;
			this.panelFiles.Location = new global::System.Drawing.Point(0, 440);
			this.panelFiles.Name = "panelFiles";
			this.panelFiles.Padding = new global::System.Windows.Forms.Padding(5);
			this.panelFiles.Size = new global::System.Drawing.Size(744, 168);
			this.panelFiles.TabIndex = 53;
			// 
			// panelFields
			// 
			this.panelFields.Controls.Add(this.label1);
			this.panelFields.Controls.Add(this.txtField1);
			this.panelFields.Controls.Add(this.label2);
			this.panelFields.Controls.Add(this.txtField2);
			this.panelFields.Controls.Add(this.txtField9);
			this.panelFields.Controls.Add(this.label3);
			this.panelFields.Controls.Add(this.label9);
			this.panelFields.Controls.Add(this.txtField3);
			this.panelFields.Controls.Add(this.txtField8);
			this.panelFields.Controls.Add(this.label4);
			this.panelFields.Controls.Add(this.label8);
			this.panelFields.Controls.Add(this.txtField4);
			this.panelFields.Controls.Add(this.txtField7);
			this.panelFields.Controls.Add(this.label5);
			this.panelFields.Controls.Add(this.label7);
			this.panelFields.Controls.Add(this.txtField5);
			this.panelFields.Controls.Add(this.txtField6);
			this.panelFields.Controls.Add(this.label6);
			this.panelFields.Dock = global::System.Windows.Forms.DockStyle.Top;
			this.panelFields.Location = new global::System.Drawing.Point(0, 33);
			this.panelFields.Name = "panelFields";
			this.panelFields.Size = new global::System.Drawing.Size(744, 252);
			this.panelFields.TabIndex = 54;
			// 
			// panelMemo
			// 
			this.panelMemo.Controls.Add(this.rtbMemo);
			this.panelMemo.Controls.Add(this.lblMemo);
			this.panelMemo.Dock = global::System.Windows.Forms.DockStyle.Fill;
			this.panelMemo.Location = new global::System.Drawing.Point(0, 285);
			this.panelMemo.Name = "panelMemo";
			this.panelMemo.Padding = new global::System.Windows.Forms.Padding(5);
			this.panelMemo.Size = new global::System.Drawing.Size(744, 323);
			this.panelMemo.TabIndex = 55;
			// 
			// rtbMemo
			// 
			this.rtbMemo.BorderStyle = global::System.Windows.Forms.BorderStyle.FixedSingle;
			this.rtbMemo.Dock = global::System.Windows.Forms.DockStyle.Fill;
			this.rtbMemo.Location = new global::System.Drawing.Point(5, 18);
			this.rtbMemo.Name = "rtbMemo";
			this.rtbMemo.Size = new global::System.Drawing.Size(734, 300);
			this.rtbMemo.TabIndex = 49;
			this.rtbMemo.Text = "";
			this.rtbMemo.Leave += new global::System.EventHandler(this.OnFieldLeave);
			// 
			// splitter
			// 
			this.splitter.Dock = global::System.Windows.Forms.DockStyle.Bottom;
			this.splitter.Location = new global::System.Drawing.Point(0, 430);
			this.splitter.Name = "splitter";
			this.splitter.Size = new global::System.Drawing.Size(744, 10);
			this.splitter.TabIndex = 56;
			this.splitter.TabStop = false;
			// 
			// SqlDataView
			// 
			this.AutoScaleDimensions = new global::System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = global::System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.panelMemo);
			this.Controls.Add(this.splitter);
			this.Controls.Add(this.panelFiles);
			this.Controls.Add(this.panelFields);
			this.Controls.Add(this.panelTop);
			this.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.Name = "SqlDataView";
			this.Size = new global::System.Drawing.Size(744, 608);
			this.panelTop.ResumeLayout(false);
			this.tabControlFiles.ResumeLayout(false);
			this.tabAll.ResumeLayout(false);
			this.contextMenuFiles.ResumeLayout(false);
			this.tabSiteline.ResumeLayout(false);
			this.tabDatei.ResumeLayout(false);
            this.tabSteckdose.ResumeLayout(false);
			this.panelFiles.ResumeLayout(false);
			this.panelFields.ResumeLayout(false);
			this.panelFields.PerformLayout();
			this.panelMemo.ResumeLayout(false);
			this.panelMemo.PerformLayout();
			this.ResumeLayout(false);
		}
		#endregion
	}
}
