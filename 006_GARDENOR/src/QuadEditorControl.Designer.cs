partial class QuadEditorControl
{
    /// <summary>
    /// Erforderliche Designervariable.
    /// </summary>
    private System.ComponentModel.IContainer components = null;

    /// <summary>
    /// Verwendete Ressourcen bereinigen.
    /// </summary>
    /// <param name="disposing">True, wenn verwaltete Ressourcen gelöscht werden sollen; andernfalls False.</param>
    protected override void Dispose(bool disposing)
    {
        if (disposing && (components != null))
        {
            components.Dispose();
        }
        base.Dispose(disposing);
    }

    #region Vom Komponenten-Designer generierter Code

    /// <summary>
    /// Erforderliche Methode für die Designerunterstützung.
    /// Der Inhalt der Methode darf nicht mit dem Code-Editor geändert werden.
    /// </summary>
    private void InitializeComponent()
    {
        this.scrMemory = new System.Windows.Forms.VScrollBar();
        this.pnlNumber = new System.Windows.Forms.Panel();
        this.label1 = new System.Windows.Forms.Label();
        this.buttonENhot = new System.Windows.Forms.Button();
        this.teHot = new ICSharpCode.TextEditor.TextEditorControl();
        this.teComplete = new ICSharpCode.TextEditor.TextEditorControl();
        this.teNormal = new ICSharpCode.TextEditor.TextEditorControl();
        this.teEdit = new ICSharpCode.TextEditor.TextEditorControl();
        this.pnlNumber.SuspendLayout();
        this.SuspendLayout();
        // 
        // scrMemory
        // 
        this.scrMemory.Dock = System.Windows.Forms.DockStyle.Right;
        this.scrMemory.LargeChange = 20;
        this.scrMemory.Location = new System.Drawing.Point(692, 0);
        this.scrMemory.Name = StringResources.GetResourceString(-753134587);
        this.scrMemory.Size = new System.Drawing.Size(17, 455);
        this.scrMemory.SmallChange = 5;
        this.scrMemory.TabIndex = 8;
        this.scrMemory.Scroll += new System.Windows.Forms.ScrollEventHandler(this.scrMemory_Scroll);
        // 
        // pnlNumber
        // 
        this.pnlNumber.Controls.Add(this.label1);
        this.pnlNumber.Controls.Add(this.buttonENhot);
        this.pnlNumber.Dock = System.Windows.Forms.DockStyle.Bottom;
        this.pnlNumber.Location = new System.Drawing.Point(0, 455);
        this.pnlNumber.Name = StringResources.GetResourceString(-753106763);
        this.pnlNumber.Size = new System.Drawing.Size(709, 52);
        this.pnlNumber.TabIndex = 9;
        // 
        // label1
        // 
        this.label1.AutoSize = true;
        this.label1.Location = new System.Drawing.Point(117, 20);
        this.label1.Name = StringResources.GetResourceString(-753137116);
        this.label1.Size = new System.Drawing.Size(0, 13);
        this.label1.TabIndex = 1;
        // 
        // buttonENhot
        // 
        this.buttonENhot.Location = new System.Drawing.Point(26, 15);
        this.buttonENhot.Name = StringResources.GetResourceString(-753026935);
        this.buttonENhot.Size = new System.Drawing.Size(82, 23);
        this.buttonENhot.TabIndex = 0;
        this.buttonENhot.Text = StringResources.GetResourceString(-753026937);
        this.buttonENhot.UseVisualStyleBackColor = true;
        this.buttonENhot.Click += new System.EventHandler(this.buttonENhot_Click);
        // 
        // teHot
        // 
        this.teHot.BackColor = System.Drawing.Color.Silver;
        this.teHot.Dock = System.Windows.Forms.DockStyle.Left;
        this.teHot.IsDirty = true;
        this.teHot.IsReadOnly = false;
        this.teHot.LineViewerStyle = ICSharpCode.TextEditor.Document.LineViewerStyle.FullRow;
        this.teHot.Location = new System.Drawing.Point(456, 0);
        this.teHot.Name = StringResources.GetResourceString(-753026997);
        this.teHot.Padding = new System.Windows.Forms.Padding(3);
        this.teHot.ShowBackgroundLines = false;
        this.teHot.Size = new System.Drawing.Size(152, 455);
        this.teHot.TabIndex = 7;
        this.teHot.Visible = false;
        this.teHot.Scroll += new System.Windows.Forms.ScrollEventHandler(this.teHot_Scroll);
        this.teHot.Click += new System.EventHandler(this.QuadEditorControl_Click);
        this.teHot.KeyPress += new System.Windows.Forms.KeyPressEventHandler(delegate(object sender, System.Windows.Forms.KeyPressEventArgs e) { this.ShowCountGreen(); });
        // 
        // teComplete
        // 
        this.teComplete.Dock = System.Windows.Forms.DockStyle.Left;
        this.teComplete.IsDirty = true;
        this.teComplete.IsReadOnly = false;
        this.teComplete.LineViewerStyle = ICSharpCode.TextEditor.Document.LineViewerStyle.FullRow;
        this.teComplete.Location = new System.Drawing.Point(304, 0);
        this.teComplete.Name = StringResources.GetResourceString(-753026990);
        this.teComplete.Padding = new System.Windows.Forms.Padding(3);
        this.teComplete.ShowBackgroundLines = false;
        this.teComplete.Size = new System.Drawing.Size(152, 455);
        this.teComplete.TabIndex = 6;
        this.teComplete.Visible = false;
        this.teComplete.Scroll += new System.Windows.Forms.ScrollEventHandler(this.teComplete_Scroll);
        this.teComplete.Click += new System.EventHandler(this.QuadEditorControl_Click);
        this.teComplete.KeyPress += new System.Windows.Forms.KeyPressEventHandler(delegate(object sender, System.Windows.Forms.KeyPressEventArgs e) { this.ShowCountGreen(); });
        // 
        // teNormal
        // 
        this.teNormal.Dock = System.Windows.Forms.DockStyle.Left;
        this.teNormal.IsDirty = true;
        this.teNormal.IsReadOnly = false;
        this.teNormal.LineViewerStyle = ICSharpCode.TextEditor.Document.LineViewerStyle.FullRow;
        this.teNormal.Location = new System.Drawing.Point(152, 0);
        this.teNormal.Name = StringResources.GetResourceString(-753133600);
        this.teNormal.Padding = new System.Windows.Forms.Padding(3);
        this.teNormal.ShowBackgroundLines = false;
        this.teNormal.Size = new System.Drawing.Size(152, 455);
        this.teNormal.TabIndex = 5;
        this.teNormal.Visible = false;
        this.teNormal.Scroll += new System.Windows.Forms.ScrollEventHandler(this.teNormal_Scroll);
        this.teNormal.Click += new System.EventHandler(this.QuadEditorControl_Click);
        this.teNormal.KeyPress += new System.Windows.Forms.KeyPressEventHandler(delegate(object sender, System.Windows.Forms.KeyPressEventArgs e) { this.ShowCountGreen(); });
        // 
        // teEdit
        // 
        this.teEdit.Dock = System.Windows.Forms.DockStyle.Left;
        this.teEdit.IsDirty = true;
        this.teEdit.IsReadOnly = false;
        this.teEdit.LineViewerStyle = ICSharpCode.TextEditor.Document.LineViewerStyle.FullRow;
        this.teEdit.Location = new System.Drawing.Point(0, 0);
        this.teEdit.Name = StringResources.GetResourceString(-753106059);
        this.teEdit.Padding = new System.Windows.Forms.Padding(3);
        this.teEdit.ShowBackgroundLines = false;
        this.teEdit.ShowVRuler = false;
        this.teEdit.Size = new System.Drawing.Size(152, 455);
        this.teEdit.TabIndex = 4;
        this.teEdit.Visible = false;
        this.teEdit.CaretPositionChanged += new System.EventHandler(delegate(object sender, System.EventArgs e) { if (this._IsDirty) { this.ShowCountGreen(); this._IsDirty = false; } });
        this.teEdit.Scroll += new System.Windows.Forms.ScrollEventHandler(delegate(object sender, System.Windows.Forms.ScrollEventArgs e) { this.scrMemory.Value = this.teEdit.ActiveTextAreaControl.VScrollBar.Value; this.scrMemory_Scroll(null, null); });
        this.teEdit.Click += new System.EventHandler(this.QuadEditorControl_Click);
        this.teEdit.KeyPress += new System.Windows.Forms.KeyPressEventHandler(delegate(object sender, System.Windows.Forms.KeyPressEventArgs e) { this.ShowCountGreen(); });
        // 
        // QuadEditorControl
        // 
        this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
        this.Controls.Add(this.scrMemory);
        this.Controls.Add(this.teHot);
        this.Controls.Add(this.teComplete);
        this.Controls.Add(this.teNormal);
        this.Controls.Add(this.teEdit);
        this.Controls.Add(this.pnlNumber);
        this.Name = StringResources.GetResourceString(-753025176);
        this.Size = new System.Drawing.Size(709, 507);
        this.Load += new System.EventHandler(this.QuadEditorControl_Load);
        this.Resize += new System.EventHandler(this.QuadEditorControl_Resize);
        this.pnlNumber.ResumeLayout(false);
        this.pnlNumber.PerformLayout();
        this.ResumeLayout(false);

    }

    #endregion

    private System.Windows.Forms.VScrollBar scrMemory;
    private System.Windows.Forms.Panel pnlNumber;
    private System.Windows.Forms.Button buttonENhot;
    private System.Windows.Forms.Label label1;
    private ICSharpCode.TextEditor.TextEditorControl teHot;
    private ICSharpCode.TextEditor.TextEditorControl teComplete;
    private ICSharpCode.TextEditor.TextEditorControl teNormal;
    private ICSharpCode.TextEditor.TextEditorControl teEdit;
}
