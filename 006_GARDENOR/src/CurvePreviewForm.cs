/*
 * Shows a small preview dialog that edits two floating-point values and one step index, and draws
 * an image for the step chosen on a horizontal scroll bar. The caller sets the values and the
 * polar flag through the Set methods before the form loads. Load then copies them into the
 * controls and draws the first preview. The text-box and scroll handlers write edits back into the
 * fields, which the caller reads through the Get methods after the dialog closes. In polar mode
 * the preview is a computed polygon; otherwise it is one of four stored bitmaps.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using DevComponents.DotNetBar;

public sealed class CurvePreviewForm : Office2007Form
{
    float vX;
    float vY;
    int vZoomFactor;
    /// <summary>
    /// Chooses between the polar preview and the fixed images; Load, the scroll handler and several
    /// text handlers read it, so it has to be set before the form loads.
    /// </summary>
    bool vDisableTextupdate;
    /// <summary>
    /// The text boxes are parsed with a culture whose decimal separator is a point, and the
    /// handlers first turn every comma into a point, so "2,5" and "2.5" both give 2.5.
    /// </summary>
    System.Globalization.CultureInfo sCulture;

    private IContainer components;
    private PictureBox imgSurface;
    private Label lblPt1;
    private Label lblPt2;
    private TextBox txtPt1;
    private TextBox txtPt2;
    private Button btnOk;
    private TextBox txtPt3;
    private Label lblPt3;
    private TextBox txtPt4;
    private Label lblPt4;
    private HScrollBar hsbZoom;

    public CurvePreviewForm()
    {
        InitializeComponent();
        sCulture = new System.Globalization.CultureInfo("en-GB");
    }

    public float GetAmplitude()
    {
        return vX;
    }

    public void SetAmplitude(float q)
    {
        vX = q;
    }

    public float GetPeriod()
    {
        return vY;
    }

    public void SetPeriod(float q)
    {
        vY = q;
    }

    public int GetStep()
    {
        return vZoomFactor;
    }

    public void SetStep(int q)
    {
        vZoomFactor = q;
    }

    public bool GetPolarMode()
    {
        return vDisableTextupdate;
    }

    public void SetPolarMode(bool q)
    {
        vDisableTextupdate = q;
    }

    private void TextBoxX1_TextChanged(object sender, EventArgs e)
    {
        try
        {
            // Setting Text moves the caret to the start, so its position is saved and restored to
            // let typing continue where it was.
            int caret = txtPt1.SelectionStart;
            txtPt1.Text = txtPt1.Text.Replace(',', '.');
            txtPt1.SelectionStart = caret;
            // A failed parse, as for an empty box or a lone minus sign while typing, is swallowed
            // and leaves the previous amplitude in place; outside polar mode the Validating
            // handler rejects such text when focus leaves.
            SetAmplitude(float.Parse(txtPt1.Text, sCulture));
        }
        catch (Exception ex)
        {

        }
    }

    private void CurvePreviewForm_Load(object sender, EventArgs e)
    {
        if (GetPolarMode())
        {
            hsbZoom.Maximum = 20;
        }
        else
        {
            txtPt1.Text = GetAmplitude().ToString();
            txtPt2.Text = GetPeriod().ToString();
            hsbZoom.Maximum = 3;
        }
        // The stored step must lie between 0 and the Maximum just set (3, or 20 in polar mode), or
        // this assignment throws ArgumentOutOfRangeException.
        hsbZoom.Value = GetStep();
        // The scroll handler is called directly, with no event arguments, so the preview and
        // stored step match the restored position before the form appears.
        HScrollBarX1_Scroll(sender, null);
    }

    private void HScrollBarX1_Scroll(object sender, ScrollEventArgs e)
    {
        if (GetPolarMode())
        {
            // The 128 by 128 bitmap matches imgSurface's size, and the 64, 64 passed below is its
            // centre.
            Bitmap lImage = new Bitmap(128, 128);
            List<PointF> cPts = EditorScroller.CalcPoints(EditorScroller.CalcSDescriptorFromZoomValue(hsbZoom.Value, 64d, 64d, 2.5));

            // With no points there is nothing to fill, so the first stored image is shown and the
            // step is still saved before returning.
            if (cPts.Count == 0)
            {
                imgSurface.Image = ImageResources.LoadBitmap053();
                SetStep(hsbZoom.Value);
                return;
            }

            var g = Graphics.FromImage(lImage);
            g.FillPolygon(new SolidBrush(Color.Yellow), cPts.ToArray());
            // Marks the centre with a 3 by 3 dot whose top-left corner sits on 64, 64.
            g.FillEllipse(Brushes.Black, 64, 64, 3, 3);
            // Rotate180FlipX equals a vertical flip, so the drawing is turned upside down and its
            // y values grow upward on screen.
            lImage.RotateFlip(RotateFlipType.Rotate180FlipX);
            imgSurface.Image = lImage;
        }
        else
        {
            // Here hsbZoom runs from 0 to 3, one case per stored image; with LargeChange 1 the top
            // reachable value is Maximum - LargeChange + 1 = 3.
            switch (hsbZoom.Value)
            {
                case 0:
                    imgSurface.Image = ImageResources.LoadBitmap053();
                    break;
                case 1:
                    imgSurface.Image = ImageResources.LoadBitmap054();
                    break;
                case 2:
                    imgSurface.Image = ImageResources.LoadBitmap055();
                    break;
                case 3:
                    imgSurface.Image = ImageResources.LoadBitmap056();
                    break;
            }
        }
        // Stored last so that GetStep returns the position that was drawn.
        SetStep(hsbZoom.Value);
    }

    private void TextBoxX2_Validating(object sender, CancelEventArgs e)
    {
        if (GetPolarMode())
            return;

        try
        {
            txtPt1.Text = txtPt1.Text.Replace(',', '.');
            SetAmplitude(float.Parse(txtPt1.Text, sCulture));
        }
        catch (Exception ex)
        {
            // Cancelling keeps focus in the box until its text parses.
            e.Cancel = true;
        }
    }

    private void TextBoxX2_TextChanged(object sender, EventArgs e)
    {
        if (GetPolarMode())
            return;

        try
        {
            int caret = txtPt2.SelectionStart;
            txtPt2.Text = txtPt2.Text.Replace(',', '.');
            txtPt2.SelectionStart = caret;
            SetPeriod(float.Parse(txtPt2.Text, sCulture));
        }
        catch (Exception ex)
        {

        }
    }

    private void TextBoxX2_Validating_1(object sender, CancelEventArgs e)
    {
        try
        {
            txtPt2.Text = txtPt2.Text.Replace(',', '.');
            SetPeriod(float.Parse(txtPt2.Text, sCulture));
        }
        catch (Exception ex)
        {
            e.Cancel = true;
        }
    }

    protected override void Dispose(bool disposing)
    {
        if (disposing && components != null)
        {
            components.Dispose();
        }
        base.Dispose(disposing);
    }

    /// <summary>
    /// Lays out the controls at fixed pixel positions and wires the two editable boxes and the
    /// scroll bar to the handlers above; Load replaces the Maximum of 3 set here.
    /// </summary>
    private void InitializeComponent()
    {
        this.imgSurface = new PictureBox();
        this.lblPt1 = new Label();
        this.lblPt2 = new Label();
        this.txtPt1 = new TextBox();
        this.txtPt2 = new TextBox();
        this.btnOk = new Button();
        this.txtPt3 = new TextBox();
        this.lblPt3 = new Label();
        this.txtPt4 = new TextBox();
        this.lblPt4 = new Label();
        this.hsbZoom = new HScrollBar();
        ((ISupportInitialize)this.imgSurface).BeginInit();
        this.SuspendLayout();

        this.imgSurface.Image = ImageResources.LoadBitmap053();
        this.imgSurface.Location = new Point(12, 12);
        this.imgSurface.Name = StringResources.GetResourceString(-753090178);
        this.imgSurface.Size = new Size(128, 128);
        this.imgSurface.TabIndex = 0;
        this.imgSurface.TabStop = false;

        this.lblPt1.AutoSize = true;
        this.lblPt1.Location = new Point(157, 12);
        this.lblPt1.Name = StringResources.GetResourceString(-753105404);
        this.lblPt1.Size = new Size(91, 13);
        this.lblPt1.TabIndex = 1;
        this.lblPt1.Text = StringResources.GetResourceString(-753090163);

        this.lblPt2.AutoSize = true;
        this.lblPt2.Location = new Point(159, 51);
        this.lblPt2.Name = StringResources.GetResourceString(-753090786);
        this.lblPt2.Size = new Size(77, 13);
        this.lblPt2.TabIndex = 2;
        this.lblPt2.Text = StringResources.GetResourceString(-753090155);

        this.txtPt1.Location = new Point(162, 28);
        this.txtPt1.Name = StringResources.GetResourceString(-753090120);
        this.txtPt1.Size = new Size(86, 20);
        this.txtPt1.TabIndex = 3;
        this.txtPt1.TextChanged += new EventHandler(this.TextBoxX1_TextChanged);
        this.txtPt1.Validating += new CancelEventHandler(this.TextBoxX2_Validating);

        this.txtPt2.Location = new Point(162, 67);
        this.txtPt2.Name = StringResources.GetResourceString(-753090101);
        this.txtPt2.Size = new Size(86, 20);
        this.txtPt2.TabIndex = 4;
        this.txtPt2.TextChanged += new EventHandler(this.TextBoxX2_TextChanged);
        this.txtPt2.Validating += new CancelEventHandler(this.TextBoxX2_Validating_1);

        this.btnOk.DialogResult = DialogResult.OK;
        this.btnOk.Location = new Point(173, 171);
        this.btnOk.Name = StringResources.GetResourceString(-753106721);
        this.btnOk.Size = new Size(75, 23);
        this.btnOk.TabIndex = 5;
        this.btnOk.Text = StringResources.GetResourceString(-753103284);
        this.btnOk.UseVisualStyleBackColor = true;

        this.txtPt3.Location = new Point(162, 106);
        this.txtPt3.Name = StringResources.GetResourceString(-753090081);
        this.txtPt3.Size = new Size(86, 20);
        this.txtPt3.TabIndex = 7;

        this.lblPt3.AutoSize = true;
        this.lblPt3.Location = new Point(159, 90);
        this.lblPt3.Name = StringResources.GetResourceString(-753092023);
        this.lblPt3.Size = new Size(65, 13);
        this.lblPt3.TabIndex = 6;
        this.lblPt3.Text = StringResources.GetResourceString(-753090068);

        this.txtPt4.Location = new Point(162, 145);
        this.txtPt4.Name = StringResources.GetResourceString(-753090063);
        this.txtPt4.Size = new Size(86, 20);
        this.txtPt4.TabIndex = 9;

        this.lblPt4.AutoSize = true;
        this.lblPt4.Location = new Point(159, 129);
        this.lblPt4.Name = StringResources.GetResourceString(-753089023);
        this.lblPt4.Size = new Size(58, 13);
        this.lblPt4.TabIndex = 8;
        this.lblPt4.Text = StringResources.GetResourceString(-753089007);

        this.hsbZoom.LargeChange = 1;
        this.hsbZoom.Location = new Point(12, 143);
        this.hsbZoom.Maximum = 3;
        this.hsbZoom.Name = StringResources.GetResourceString(-753088992);
        this.hsbZoom.Size = new Size(128, 22);
        this.hsbZoom.TabIndex = 10;
        this.hsbZoom.Scroll += new ScrollEventHandler(this.HScrollBarX1_Scroll);

        this.AutoScaleDimensions = new SizeF(6f, 13f);
        this.AutoScaleMode = AutoScaleMode.Font;
        this.ClientSize = new Size(259, 202);
        this.Controls.Add(this.hsbZoom);
        this.Controls.Add(this.txtPt4);
        this.Controls.Add(this.lblPt4);
        this.Controls.Add(this.txtPt3);
        this.Controls.Add(this.lblPt3);
        this.Controls.Add(this.btnOk);
        this.Controls.Add(this.txtPt2);
        this.Controls.Add(this.txtPt1);
        this.Controls.Add(this.lblPt2);
        this.Controls.Add(this.lblPt1);
        this.Controls.Add(this.imgSurface);
        this.DoubleBuffered = true;
        this.Name = StringResources.GetResourceString(-753088961);
        this.ShowIcon = false;
        this.StartPosition = FormStartPosition.CenterParent;
        this.Text = StringResources.GetResourceString(-753088947);
        this.Load += new EventHandler(this.CurvePreviewForm_Load);
        ((ISupportInitialize)this.imgSurface).EndInit();
        this.ResumeLayout(false);
        this.PerformLayout();
    }
}
