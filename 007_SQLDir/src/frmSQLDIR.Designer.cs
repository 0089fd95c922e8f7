using System;
using System.Drawing;
using System.Windows.Forms;

namespace SQLDir
{
    public partial class frmSQLDIR
    {
        #region Windows Form Designer generated code

        /// <summary>
        /// Builds the controls declared in frmSQLDIR.cs and wires them to the handlers of the other
        /// parts. panel2 holds everything, so the licence check in Load can disable the whole form.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.styleManager1 = new DevComponents.DotNetBar.StyleManager(this.components);
            this.elementStyle1 = new DevComponents.DotNetBar.ElementStyle();
            this.nodeConnector1 = new DevComponents.AdvTree.NodeConnector();
            this.ilIcons = new System.Windows.Forms.ImageList(this.components);
            this.bwLinks = new System.ComponentModel.BackgroundWorker();
            this.bwDetails = new System.ComponentModel.BackgroundWorker();
            this.printDocument1 = new System.Drawing.Printing.PrintDocument();
            this.printDialog1 = new System.Windows.Forms.PrintDialog();
            this.panel2 = new System.Windows.Forms.Panel();
            this.panel1 = new System.Windows.Forms.Panel();
            this.panel3 = new System.Windows.Forms.Panel();
            this.panel4 = new System.Windows.Forms.Panel();
            this.panel5 = new System.Windows.Forms.Panel();
            this.panel7 = new System.Windows.Forms.Panel();
            this.pnlClose = new System.Windows.Forms.Panel();
            this.pnlDialog = new System.Windows.Forms.Panel();
            this.pnlApp = new System.Windows.Forms.Panel();
            this.pnlFilename = new System.Windows.Forms.Panel();
            this.pnlWait = new System.Windows.Forms.Panel();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.lblFiler = new System.Windows.Forms.Label();
            this.txtFilename = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.txtPreview = new System.Windows.Forms.TextBox();
            this.splitter1 = new System.Windows.Forms.Splitter();
            this.tvFolders = new ExpTreeLib.ExpTree();
            this.lvFileView = new DevComponents.AdvTree.AdvTree();
            this.HeaderFilename = new DevComponents.AdvTree.ColumnHeader();
            this.HeaderSize = new DevComponents.AdvTree.ColumnHeader();
            this.HeaderChanged = new DevComponents.AdvTree.ColumnHeader();
            this.HeaderType = new DevComponents.AdvTree.ColumnHeader();
            this.btnOK = new DevComponents.DotNetBar.ButtonX();
            this.btnSave = new DevComponents.DotNetBar.ButtonX();
            this.btnSend = new DevComponents.DotNetBar.ButtonX();
            this.btnSelect = new DevComponents.DotNetBar.ButtonX();
            this.btnCancel = new DevComponents.DotNetBar.ButtonX();
            this.btnEditFile = new DevComponents.DotNetBar.ButtonX();
            this.btnClose = new DevComponents.DotNetBar.ButtonX();
            this.toolStrip1 = new System.Windows.Forms.ToolStrip();
            this.btnUp = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.tsddbMachines = new System.Windows.Forms.ToolStripDropDownButton();
            this.maskin1ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.btnRefresh = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.toolStripLabel1 = new System.Windows.Forms.ToolStripLabel();
            this.btnSearch = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator4 = new System.Windows.Forms.ToolStripSeparator();
            this.btnNCProg = new System.Windows.Forms.ToolStripButton();
            this.btnDoc = new System.Windows.Forms.ToolStripButton();
            this.btnImg = new System.Windows.Forms.ToolStripButton();
            this.btnDrawings = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator5 = new System.Windows.Forms.ToolStripSeparator();
            this.btnEdit = new System.Windows.Forms.ToolStripButton();
            this.btnRename = new System.Windows.Forms.ToolStripButton();
            this.btnDelete = new System.Windows.Forms.ToolStripButton();
            this.btnNewDoc = new System.Windows.Forms.ToolStripButton();
            this.btnLink = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator6 = new System.Windows.Forms.ToolStripSeparator();
            this.btnFolders = new System.Windows.Forms.ToolStripButton();
            this.btnSettings = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator7 = new System.Windows.Forms.ToolStripSeparator();
            this.btnPreview = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator12 = new System.Windows.Forms.ToolStripSeparator();
            this.ribbonClientPanel1 = new DevComponents.DotNetBar.Ribbon.RibbonClientPanel();
            this.rbMachine = new DevComponents.DotNetBar.RibbonBar();
            this.itemContainer3 = new DevComponents.DotNetBar.ItemContainer();
            this.cmbMachines = new DevComponents.DotNetBar.ComboBoxItem();
            this.rbFilter = new DevComponents.DotNetBar.RibbonBar();
            this.itemContainer4 = new DevComponents.DotNetBar.ItemContainer();
            this.txtSearch = new DevComponents.DotNetBar.TextBoxItem();
            this.biSearch = new DevComponents.DotNetBar.ButtonItem();
            this.biClear = new DevComponents.DotNetBar.ButtonItem();
            this.rbSearch = new DevComponents.DotNetBar.RibbonBar();
            this.itemContainer6 = new DevComponents.DotNetBar.ItemContainer();
            this.biFindFiles = new DevComponents.DotNetBar.ButtonItem();
            this.rbShow = new DevComponents.DotNetBar.RibbonBar();
            this.itemContainer1 = new DevComponents.DotNetBar.ItemContainer();
            this.biSortNumeric = new DevComponents.DotNetBar.ButtonItem();
            this.biPreview = new DevComponents.DotNetBar.ButtonItem();
            this.rbOperations = new DevComponents.DotNetBar.RibbonBar();
            this.itemContainer5 = new DevComponents.DotNetBar.ItemContainer();
            this.biRename = new DevComponents.DotNetBar.ButtonItem();
            this.biDelete = new DevComponents.DotNetBar.ButtonItem();
            this.rbFilelist = new DevComponents.DotNetBar.RibbonBar();
            this.itemContainer2 = new DevComponents.DotNetBar.ItemContainer();
            this.biRefresh = new DevComponents.DotNetBar.ButtonItem();
            this.biPrintFileList = new DevComponents.DotNetBar.ButtonItem();
            this.ribbonBar1 = new DevComponents.DotNetBar.RibbonBar();
            this.cmsPopup = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.popOpen = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator9 = new System.Windows.Forms.ToolStripSeparator();
            this.popCut = new System.Windows.Forms.ToolStripMenuItem();
            this.popCopy = new System.Windows.Forms.ToolStripMenuItem();
            this.popPaste = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator10 = new System.Windows.Forms.ToolStripSeparator();
            this.popRename = new System.Windows.Forms.ToolStripMenuItem();
            this.popDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.popEdit = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator11 = new System.Windows.Forms.ToolStripSeparator();
            this.popNewFolder = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator8 = new System.Windows.Forms.ToolStripSeparator();
            this.popProperties = new System.Windows.Forms.ToolStripMenuItem();
            this.cmsFolders = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.popCreateFolder = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolStripMenuItem5 = new System.Windows.Forms.ToolStripSeparator();
            this.popPasteHere = new System.Windows.Forms.ToolStripMenuItem();
            this.popPasteSeparator = new System.Windows.Forms.ToolStripSeparator();
            this.bytNamnToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.taBortToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem3 = new System.Windows.Forms.ToolStripSeparator();
            this.egenskaperToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cmsFileOp = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.mnuCopyHere = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuMoveHere = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolStripMenuItem2 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuFileOpCancel = new System.Windows.Forms.ToolStripMenuItem();
            this.panel2.SuspendLayout();
            this.SuspendLayout();
            //
            // ilIcons: 0 NC program, 1 document, 2 picture, 3 drawing
            //
            this.ilIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit;
            this.ilIcons.ImageSize = new System.Drawing.Size(16, 16);
            //
            // bwLinks, bwDetails: UpdateFileList cancels both before it rebuilds the list
            //
            this.bwLinks.WorkerSupportsCancellation = true;
            this.bwLinks.DoWork += new System.ComponentModel.DoWorkEventHandler(this.bwLinks_DoWork);
            this.bwLinks.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.bwLinks_RunWorkerCompleted);
            this.bwDetails.WorkerSupportsCancellation = true;
            this.bwDetails.DoWork += new System.ComponentModel.DoWorkEventHandler(this.bwDetails_DoWork);
            this.bwDetails.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.bwDetails_RunWorkerCompleted);
            //
            // printDocument1, printDialog1
            //
            this.printDocument1.PrintPage += new System.Drawing.Printing.PrintPageEventHandler(this.printDocument1_PrintPage);
            this.printDialog1.Document = this.printDocument1;
            this.printDialog1.UseEXDialog = true;
            //
            // cmbMachines: picking a machine sets its folders and the folder tree
            //
            this.cmbMachines.Name = "cmbMachines";
            this.cmbMachines.ComboWidth = 160;
            this.cmbMachines.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbMachines.SelectedIndexChanged += new System.EventHandler(this.cmbMachines_Click);
            this.itemContainer3.Name = "itemContainer3";
            this.itemContainer3.SubItems.Add(this.cmbMachines);
            this.rbMachine.Name = "rbMachine";
            this.rbMachine.Text = "Maskin";
            this.rbMachine.Dock = System.Windows.Forms.DockStyle.Left;
            this.rbMachine.Width = 190;
            this.rbMachine.Items.Add(this.itemContainer3);
            //
            // txtSearch, biSearch, biClear
            //
            this.txtSearch.Name = "txtSearch";
            this.txtSearch.TextBoxWidth = 160;
            this.txtSearch.TextChanged += new System.EventHandler(this.txtSearch_TextChanged);
            this.txtSearch.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtSearch_KeyDown_1);
            this.txtSearch.KeyUp += new System.Windows.Forms.KeyEventHandler(this.txtSearch_KeyUp);
            this.biSearch.Name = "biSearch";
            this.biSearch.Text = "Sök";
            this.biSearch.Click += new System.EventHandler(this.biSearch_Click);
            this.biClear.Name = "biClear";
            this.biClear.Text = "Rensa";
            this.biClear.Visible = false;
            this.biClear.Click += new System.EventHandler(this.btnClear_Click);
            this.itemContainer4.Name = "itemContainer4";
            this.itemContainer4.SubItems.Add(this.txtSearch);
            this.itemContainer4.SubItems.Add(this.biSearch);
            this.itemContainer4.SubItems.Add(this.biClear);
            this.rbFilter.Name = "rbFilter";
            this.rbFilter.Text = "Filter";
            this.rbFilter.Dock = System.Windows.Forms.DockStyle.Left;
            this.rbFilter.Width = 300;
            this.rbFilter.Items.Add(this.itemContainer4);
            //
            // biFindFiles
            //
            this.biFindFiles.Name = "biFindFiles";
            this.biFindFiles.Text = "Sök filer";
            this.biFindFiles.Click += new System.EventHandler(this.biSearch_Click);
            this.itemContainer6.Name = "itemContainer6";
            this.itemContainer6.SubItems.Add(this.biFindFiles);
            this.rbSearch.Name = "rbSearch";
            this.rbSearch.Text = "Sök";
            this.rbSearch.Dock = System.Windows.Forms.DockStyle.Left;
            this.rbSearch.Width = 90;
            this.rbSearch.Items.Add(this.itemContainer6);
            //
            // biSortNumeric, biPreview
            //
            this.biSortNumeric.Name = "biSortNumeric";
            this.biSortNumeric.Text = "Sortera numeriskt";
            this.biSortNumeric.AutoCheckOnClick = true;
            this.biPreview.Name = "biPreview";
            this.biPreview.Text = "Förhandsgranska";
            this.biPreview.AutoCheckOnClick = true;
            this.biPreview.Click += new System.EventHandler(this.biPreview_Click);
            this.biPreview.CheckedChanged += new System.EventHandler(this.btnPreview_CheckedChanged);
            this.itemContainer1.Name = "itemContainer1";
            this.itemContainer1.SubItems.Add(this.biSortNumeric);
            this.itemContainer1.SubItems.Add(this.biPreview);
            this.rbShow.Name = "rbShow";
            this.rbShow.Text = "Visa";
            this.rbShow.Dock = System.Windows.Forms.DockStyle.Left;
            this.rbShow.Width = 220;
            this.rbShow.Items.Add(this.itemContainer1);
            //
            // biRename, biDelete
            //
            this.biRename.Name = "biRename";
            this.biRename.Text = "Byt namn";
            this.biRename.Click += new System.EventHandler(this.btnRename_Click);
            this.biDelete.Name = "biDelete";
            this.biDelete.Text = "Ta bort";
            this.biDelete.Click += new System.EventHandler(this.btnDelete_Click);
            this.itemContainer5.Name = "itemContainer5";
            this.itemContainer5.SubItems.Add(this.biRename);
            this.itemContainer5.SubItems.Add(this.biDelete);
            this.rbOperations.Name = "rbOperations";
            this.rbOperations.Text = "Åtgärder";
            this.rbOperations.Dock = System.Windows.Forms.DockStyle.Left;
            this.rbOperations.Width = 160;
            this.rbOperations.Items.Add(this.itemContainer5);
            //
            // biRefresh, biPrintFileList
            //
            this.biRefresh.Name = "biRefresh";
            this.biRefresh.Text = "Uppdatera";
            this.biRefresh.Click += new System.EventHandler(this.biRefresh_Click);
            this.biPrintFileList.Name = "biPrintFileList";
            this.biPrintFileList.Text = "Skriv ut fillista";
            this.biPrintFileList.Click += new System.EventHandler(this.biPrintFileList_Click);
            this.itemContainer2.Name = "itemContainer2";
            this.itemContainer2.SubItems.Add(this.biRefresh);
            this.itemContainer2.SubItems.Add(this.biPrintFileList);
            this.rbFilelist.Name = "rbFilelist";
            this.rbFilelist.Text = "Fillista";
            this.rbFilelist.Dock = System.Windows.Forms.DockStyle.Left;
            this.rbFilelist.Width = 190;
            this.rbFilelist.Items.Add(this.itemContainer2);
            this.ribbonBar1.Name = "ribbonBar1";
            this.ribbonBar1.Dock = System.Windows.Forms.DockStyle.Fill;
            //
            // ribbonClientPanel1
            //
            this.ribbonClientPanel1.Name = "ribbonClientPanel1";
            this.ribbonClientPanel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.ribbonClientPanel1.Height = 80;
            this.ribbonClientPanel1.Controls.Add(this.ribbonBar1);
            this.ribbonClientPanel1.Controls.Add(this.rbFilelist);
            this.ribbonClientPanel1.Controls.Add(this.rbOperations);
            this.ribbonClientPanel1.Controls.Add(this.rbShow);
            this.ribbonClientPanel1.Controls.Add(this.rbSearch);
            this.ribbonClientPanel1.Controls.Add(this.rbFilter);
            this.ribbonClientPanel1.Controls.Add(this.rbMachine);
            //
            // toolStrip1
            //
            this.btnUp.Name = "btnUp";
            this.btnUp.Text = "Upp";
            this.btnUp.Click += new System.EventHandler(this.btnUp_Click);
            this.maskin1ToolStripMenuItem.Name = "maskin1ToolStripMenuItem";
            this.maskin1ToolStripMenuItem.Text = "Maskin1";
            this.tsddbMachines.Name = "tsddbMachines";
            this.tsddbMachines.Text = "Maskin";
            this.tsddbMachines.Visible = false;
            this.tsddbMachines.DropDownItems.Add(this.maskin1ToolStripMenuItem);
            this.tsddbMachines.Click += new System.EventHandler(this.tsddbMachines_Click);
            this.btnRefresh.Name = "btnRefresh";
            this.btnRefresh.Text = "Uppdatera";
            this.btnRefresh.Click += new System.EventHandler(this.btnRefresh_Click);
            this.toolStripLabel1.Name = "toolStripLabel1";
            this.toolStripLabel1.Text = "Visa:";
            this.btnSearch.Name = "btnSearch";
            this.btnSearch.Text = "Sök";
            this.btnSearch.Visible = false;
            this.btnSearch.Click += new System.EventHandler(this.btnSearch_Click);
            this.btnNCProg.Name = "btnNCProg";
            this.btnNCProg.Text = "NC-program";
            this.btnNCProg.Checked = true;
            this.btnNCProg.Click += new System.EventHandler(this.btnNCProg_Click);
            this.btnDoc.Name = "btnDoc";
            this.btnDoc.Text = "Dokument";
            this.btnDoc.Click += new System.EventHandler(this.btnDoc_Click);
            this.btnImg.Name = "btnImg";
            this.btnImg.Text = "Bilder";
            this.btnImg.Click += new System.EventHandler(this.BtnImg_Click);
            this.btnDrawings.Name = "btnDrawings";
            this.btnDrawings.Text = "Ritningar";
            this.btnDrawings.Click += new System.EventHandler(this.btnDrawings_Click);
            this.btnEdit.Name = "btnEdit";
            this.btnEdit.Text = "Redigera fält";
            this.btnEdit.Click += new System.EventHandler(this.btnEdit_Click);
            this.btnRename.Name = "btnRename";
            this.btnRename.Text = "Byt namn";
            this.btnRename.Click += new System.EventHandler(this.btnRename_Click);
            this.btnDelete.Name = "btnDelete";
            this.btnDelete.Text = "Ta bort";
            this.btnDelete.Click += new System.EventHandler(this.btnDelete_Click);
            this.btnNewDoc.Name = "btnNewDoc";
            this.btnNewDoc.Text = "Nytt dokument";
            this.btnNewDoc.Click += new System.EventHandler(this.btnNewDoc_Click);
            this.btnLink.Name = "btnLink";
            this.btnLink.Text = "Länka";
            this.btnLink.Click += new System.EventHandler(this.btnLink_Click);
            this.btnFolders.Name = "btnFolders";
            this.btnFolders.Text = "Mappar";
            this.btnFolders.Click += new System.EventHandler(this.btnFolders_Click);
            this.btnSettings.Name = "btnSettings";
            this.btnSettings.Text = "Inställningar";
            this.btnSettings.Click += new System.EventHandler(this.btnSettings_Click);
            this.btnPreview.Name = "btnPreview";
            this.btnPreview.Text = "Förhandsgranska";
            this.btnPreview.Visible = false;
            this.toolStrip1.Name = "toolStrip1";
            this.toolStrip1.Dock = System.Windows.Forms.DockStyle.Top;
            this.toolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
                this.btnUp, this.toolStripSeparator3, this.tsddbMachines, this.toolStripSeparator1,
                this.btnRefresh, this.toolStripSeparator2, this.toolStripLabel1, this.btnSearch,
                this.toolStripSeparator4, this.btnNCProg, this.btnDoc, this.btnImg, this.btnDrawings,
                this.toolStripSeparator5, this.btnEdit, this.btnRename, this.btnDelete, this.btnNewDoc,
                this.btnLink, this.toolStripSeparator6, this.btnFolders, this.btnSettings,
                this.toolStripSeparator7, this.btnPreview, this.toolStripSeparator12 });
            //
            // tvFolders
            //
            this.tvFolders.Name = "tvFolders";
            this.tvFolders.Dock = System.Windows.Forms.DockStyle.Left;
            this.tvFolders.Width = 260;
            this.tvFolders.ExpTreeNodeSelected += new ExpTreeLib.ExpTreeNodeSelectedEventHandler(this.tvFolders_ExpTreeNodeSelected);
            this.tvFolders.TreeViewMouseUp += new System.Windows.Forms.MouseEventHandler(this.tvFolders_TreeViewMouseUp);
            this.splitter1.Name = "splitter1";
            this.splitter1.Dock = System.Windows.Forms.DockStyle.Left;
            //
            // cmsPopup: the file list's menu
            //
            this.popOpen.Name = "popOpen";
            this.popOpen.Text = "Öppna";
            this.popOpen.Click += new System.EventHandler(this.btnEditFile_Click);
            this.popCut.Name = "popCut";
            this.popCut.Text = "Klipp ut";
            this.popCut.Click += new System.EventHandler(this.popCut_Click);
            this.popCopy.Name = "popCopy";
            this.popCopy.Text = "Kopiera";
            this.popCopy.Click += new System.EventHandler(this.popCopy_Click);
            this.popPaste.Name = "popPaste";
            this.popPaste.Text = "Klistra in";
            this.popPaste.Click += new System.EventHandler(this.popPaste_Click);
            this.popRename.Name = "popRename";
            this.popRename.Text = "Byt namn";
            this.popRename.Click += new System.EventHandler(this.btnRename_Click);
            this.popDelete.Name = "popDelete";
            this.popDelete.Text = "Ta bort";
            this.popDelete.Click += new System.EventHandler(this.btnDelete_Click);
            this.popEdit.Name = "popEdit";
            this.popEdit.Text = "Redigera fält";
            this.popEdit.Click += new System.EventHandler(this.btnEdit_Click);
            this.popNewFolder.Name = "popNewFolder";
            this.popNewFolder.Text = "Ny mapp";
            this.popNewFolder.Click += new System.EventHandler(this.popCreateFolder_Click);
            this.popProperties.Name = "popProperties";
            this.popProperties.Text = "Egenskaper";
            this.popProperties.Click += new System.EventHandler(this.popProperties_Click);
            this.cmsPopup.Name = "cmsPopup";
            this.cmsPopup.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
                this.popOpen, this.toolStripSeparator9, this.popCut, this.popCopy, this.popPaste,
                this.toolStripSeparator10, this.popRename, this.popDelete, this.popEdit,
                this.toolStripSeparator11, this.popNewFolder, this.toolStripSeparator8, this.popProperties });
            //
            // cmsFolders: the folder tree's menu
            //
            this.popCreateFolder.Name = "popCreateFolder";
            this.popCreateFolder.Text = "Ny mapp";
            this.popCreateFolder.Click += new System.EventHandler(this.popCreateFolder_Click);
            this.popPasteHere.Name = "popPasteHere";
            this.popPasteHere.Text = "Klistra in här";
            this.popPasteHere.Click += new System.EventHandler(this.popPaste_Click);
            this.bytNamnToolStripMenuItem.Name = "bytNamnToolStripMenuItem";
            this.bytNamnToolStripMenuItem.Text = "Byt namn";
            this.bytNamnToolStripMenuItem.Click += new System.EventHandler(this.bytNamnToolStripMenuItem_Click);
            this.taBortToolStripMenuItem.Name = "taBortToolStripMenuItem";
            this.taBortToolStripMenuItem.Text = "Ta bort";
            this.taBortToolStripMenuItem.Click += new System.EventHandler(this.taBortToolStripMenuItem_Click);
            this.egenskaperToolStripMenuItem.Name = "egenskaperToolStripMenuItem";
            this.egenskaperToolStripMenuItem.Text = "Egenskaper";
            this.egenskaperToolStripMenuItem.Click += new System.EventHandler(this.egenskaperToolStripMenuItem_Click);
            this.cmsFolders.Name = "cmsFolders";
            this.cmsFolders.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
                this.popCreateFolder, this.ToolStripMenuItem5, this.popPasteHere, this.popPasteSeparator,
                this.bytNamnToolStripMenuItem, this.taBortToolStripMenuItem, this.toolStripMenuItem3,
                this.egenskaperToolStripMenuItem });
            this.cmsFolders.Opening += new System.ComponentModel.CancelEventHandler(this.cmsFolders_Opening);
            //
            // cmsFileOp
            //
            this.mnuCopyHere.Name = "mnuCopyHere";
            this.mnuCopyHere.Text = "Kopiera hit";
            this.mnuMoveHere.Name = "mnuMoveHere";
            this.mnuMoveHere.Text = "Flytta hit";
            this.mnuMoveHere.Click += new System.EventHandler(this.mnuMoveHere_Click);
            this.mnuFileOpCancel.Name = "mnuFileOpCancel";
            this.mnuFileOpCancel.Text = "Avbryt";
            this.cmsFileOp.Name = "cmsFileOp";
            this.cmsFileOp.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
                this.mnuCopyHere, this.mnuMoveHere, this.ToolStripMenuItem2, this.mnuFileOpCancel });
            //
            // lvFileView: file name, the catalogue fields (inserted at 1 by LoadSettings), size,
            // date and type
            //
            this.HeaderFilename.Name = "HeaderFilename";
            this.HeaderFilename.Text = "Filnamn";
            this.HeaderFilename.Width.Absolute = 220;
            this.HeaderSize.Name = "HeaderSize";
            this.HeaderSize.Text = "Storlek";
            this.HeaderSize.Width.Absolute = 80;
            this.HeaderChanged.Name = "HeaderChanged";
            this.HeaderChanged.Text = "Ändrad";
            this.HeaderChanged.Width.Absolute = 130;
            this.HeaderType.Name = "HeaderType";
            this.HeaderType.Text = "Typ";
            this.HeaderType.Width.Absolute = 60;
            this.lvFileView.Name = "lvFileView";
            this.lvFileView.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lvFileView.MultiSelect = true;
            this.lvFileView.ImageList = this.ilIcons;
            this.lvFileView.NodesConnector = this.nodeConnector1;
            this.lvFileView.NodeStyle = this.elementStyle1;
            this.lvFileView.Styles.Add(this.elementStyle1);
            this.lvFileView.ContextMenuStrip = this.cmsPopup;
            this.lvFileView.Columns.Add(this.HeaderFilename);
            this.lvFileView.Columns.Add(this.HeaderSize);
            this.lvFileView.Columns.Add(this.HeaderChanged);
            this.lvFileView.Columns.Add(this.HeaderType);
            this.lvFileView.CellSelected += new DevComponents.AdvTree.AdvTreeCellEventHandler(this.lvFileView_CellSelected);
            this.lvFileView.NodeClick += new DevComponents.AdvTree.TreeNodeMouseEventHandler(this.lvFileView_NodeClick);
            this.lvFileView.SelectionChanged += new System.EventHandler(this.lvFileView_SelectionChanged);
            this.lvFileView.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.lvFileView_MouseDoubleClick);
            this.tvFolders.ContextMenuStrip = this.cmsFolders;
            //
            // txtPreview: the first 1 KB of the selected file
            //
            this.txtPreview.Name = "txtPreview";
            this.txtPreview.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.txtPreview.Multiline = true;
            this.txtPreview.ReadOnly = true;
            this.txtPreview.ScrollBars = System.Windows.Forms.ScrollBars.Both;
            this.txtPreview.Font = new System.Drawing.Font("Lucida Console", 9F);
            this.txtPreview.Height = 160;
            this.txtPreview.Visible = false;
            //
            // pnlWait: shown while the details worker saves new files
            //
            this.label2.Name = "label2";
            this.label2.Text = "Uppdaterar databasen...";
            this.label2.Dock = System.Windows.Forms.DockStyle.Top;
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.lblFiler.Name = "lblFiler";
            this.lblFiler.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblFiler.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.pnlWait.Name = "pnlWait";
            this.pnlWait.Size = new System.Drawing.Size(260, 60);
            this.pnlWait.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pnlWait.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.pnlWait.Visible = false;
            this.pnlWait.Controls.Add(this.lblFiler);
            this.pnlWait.Controls.Add(this.label2);
            //
            // pnlFilename: the name to open or save
            //
            this.label1.Name = "label1";
            this.label1.Text = "Filnamn:";
            this.label1.Dock = System.Windows.Forms.DockStyle.Left;
            this.label1.Width = 70;
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtFilename.Name = "txtFilename";
            this.txtFilename.Location = new System.Drawing.Point(70, 4);
            this.txtFilename.Anchor = System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Top;
            this.txtFilename.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtFilename_KeyPress);
            this.txtFilename.TextChanged += new System.EventHandler(this.txtFilename_TextChanged);
            this.panel4.Name = "panel4";
            this.panel4.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel4.Controls.Add(this.txtFilename);
            this.pnlFilename.Name = "pnlFilename";
            this.pnlFilename.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlFilename.Height = 30;
            this.pnlFilename.Controls.Add(this.panel4);
            this.pnlFilename.Controls.Add(this.label1);
            this.pnlFilename.Resize += new System.EventHandler(this.pnlFilename_Resize);
            //
            // pnlDialog: the buttons of the open and save modes
            //
            SetButton(this.btnOK, "btnOK", "Öppna", new System.EventHandler(this.btnOK_Click));
            SetButton(this.btnSave, "btnSave", "Spara", new System.EventHandler(this.btnSave_Click));
            SetButton(this.btnSend, "btnSend", "Skicka", new System.EventHandler(this.btnSend_Click));
            SetButton(this.btnSelect, "btnSelect", "Välj", new System.EventHandler(this.btnSelect_Click));
            SetButton(this.btnCancel, "btnCancel", "Avbryt", new System.EventHandler(this.btnCancel_Click));
            this.pnlDialog.Name = "pnlDialog";
            this.pnlDialog.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlDialog.Height = 36;
            this.pnlDialog.Visible = false;
            this.pnlDialog.Controls.Add(this.btnOK);
            this.pnlDialog.Controls.Add(this.btnSave);
            this.pnlDialog.Controls.Add(this.btnSend);
            this.pnlDialog.Controls.Add(this.btnSelect);
            this.pnlDialog.Controls.Add(this.btnCancel);
            //
            // pnlApp: the buttons of the plain catalogue
            //
            SetButton(this.btnEditFile, "btnEditFile", "Öppna fil", new System.EventHandler(this.btnEditFile_Click));
            SetButton(this.btnClose, "btnClose", "Stäng", new System.EventHandler(this.btnClose_Click));
            this.pnlClose.Name = "pnlClose";
            this.pnlClose.Dock = System.Windows.Forms.DockStyle.Right;
            this.pnlClose.Width = 90;
            this.pnlClose.Controls.Add(this.btnClose);
            this.panel7.Name = "panel7";
            this.panel7.Dock = System.Windows.Forms.DockStyle.Right;
            this.panel7.Width = 90;
            this.panel7.Controls.Add(this.btnEditFile);
            this.pnlApp.Name = "pnlApp";
            this.pnlApp.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlApp.Height = 36;
            this.pnlApp.Controls.Add(this.panel7);
            this.pnlApp.Controls.Add(this.pnlClose);
            //
            // panel3: the file list and what belongs to it
            //
            this.panel5.Name = "panel5";
            this.panel5.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel5.Controls.Add(this.pnlWait);
            this.panel5.Controls.Add(this.lvFileView);
            this.panel5.Controls.Add(this.txtPreview);
            this.panel3.Name = "panel3";
            this.panel3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel3.Controls.Add(this.panel5);
            this.panel3.Controls.Add(this.pnlFilename);
            this.panel3.Controls.Add(this.pnlDialog);
            this.panel3.Controls.Add(this.pnlApp);
            this.panel1.Name = "panel1";
            this.panel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel1.Controls.Add(this.panel3);
            this.panel1.Controls.Add(this.splitter1);
            this.panel1.Controls.Add(this.tvFolders);
            this.panel2.Name = "panel2";
            this.panel2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel2.Controls.Add(this.panel1);
            this.panel2.Controls.Add(this.toolStrip1);
            this.panel2.Controls.Add(this.ribbonClientPanel1);
            //
            // frmSQLDIR
            //
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1000, 650);
            this.Controls.Add(this.panel2);
            this.Name = "frmSQLDIR";
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "NcDoc";
            this.Load += new System.EventHandler(this.frmDBDIR_Load);
            this.Shown += new System.EventHandler(this.frmDBDIR_Shown);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmDBDIR_FormClosing);
            this.Resize += new System.EventHandler(this.frmDBDIR_Resize);
            this.panel2.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        private static void SetButton(DevComponents.DotNetBar.ButtonX button, string name, string text, System.EventHandler click)
        {
            button.Name = name;
            button.Text = text;
            button.Dock = System.Windows.Forms.DockStyle.Right;
            button.Width = 90;
            button.Click += click;
        }

        #endregion
    }
}
