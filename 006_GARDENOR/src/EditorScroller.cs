using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

/// <summary>
/// A scaled-down overview of an editor's text that marks the caret line, and the zoom geometry
/// that CurvePreviewForm draws for a zoom step: a circle of radius zoom x scale around a centre.
/// </summary>
public sealed class EditorScroller : UserControl
{
    /// <summary>The shape of a zoom step: its centre and radius.</summary>
    public struct SDescriptor
    {
        public double CenterX;
        public double CenterY;
        public double Radius;
    }

    /// <summary>Corners of the polygon that stands for the circle.</summary>
    private const int Corners = 36;

    private string[] lines = new string[0];
    private int markedLine = -1;
    private int zoom = 2;

    public EditorScroller()
    {
        this.DoubleBuffered = true;
        this.BackColor = Color.White;
    }

    public static SDescriptor CalcSDescriptorFromZoomValue(int zoomValue, double centerX, double centerY, double scale)
    {
        SDescriptor descriptor = new SDescriptor();
        descriptor.CenterX = centerX;
        descriptor.CenterY = centerY;
        descriptor.Radius = Math.Max(0, zoomValue) * scale;
        return descriptor;
    }

    /// <summary>The corners of the step's circle, starting on the positive X axis; none for radius 0.</summary>
    public static List<PointF> CalcPoints(SDescriptor descriptor)
    {
        List<PointF> points = new List<PointF>();
        if (descriptor.Radius <= 0)
            return points;
        for (int i = 0; i < Corners; i++)
        {
            double angle = 2 * Math.PI * i / Corners;
            points.Add(new PointF((float)(descriptor.CenterX + descriptor.Radius * Math.Cos(angle)), (float)(descriptor.CenterY + descriptor.Radius * Math.Sin(angle))));
        }
        return points;
    }

    /// <summary>Pixels per text line.</summary>
    public int GetPixelsPerLine()
    {
        return this.zoom;
    }

    /// <summary>Marks a line (zero-based) at the given pixels per line; with scroll the marked line is kept in view.</summary>
    public void MarkLine(int line, bool scroll, int pixelsPerLine)
    {
        this.markedLine = line;
        this.zoom = Math.Max(1, pixelsPerLine);
        if (scroll)
            this.AutoScrollPosition = new Point(0, Math.Max(0, line * this.zoom - this.ClientSize.Height / 2));
        this.Invalidate();
    }

    /// <summary>The text shown.</summary>
    public void ShowText(string text)
    {
        this.lines = (text ?? string.Empty).Replace("\r\n", "\n").Split('\n');
        this.AutoScrollMinSize = new Size(0, this.lines.Length * this.zoom);
        this.Invalidate();
    }

    protected override void OnPaint(PaintEventArgs e)
    {
        base.OnPaint(e);
        int top = this.AutoScrollPosition.Y;
        for (int i = 0; i < this.lines.Length; i++)
        {
            int y = top + i * this.zoom;
            if (y + this.zoom < 0 || y > this.ClientSize.Height)
                continue;
            if (i == this.markedLine)
                e.Graphics.FillRectangle(Brushes.LightBlue, 0, y, this.ClientSize.Width, this.zoom);
            // Each character is a short dash, so the overview shows the shape of the text.
            int width = Math.Min(this.lines[i].TrimEnd().Length, this.ClientSize.Width);
            if (width > 0)
                e.Graphics.FillRectangle(Brushes.Gray, 2, y, width, Math.Max(1, this.zoom - 1));
        }
    }
}
