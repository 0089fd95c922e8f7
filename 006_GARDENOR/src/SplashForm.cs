using System;
using System.Drawing;
using System.Windows.Forms;

/// <summary>
/// Small busy window with a progress bar, shown while a text tool runs on the background worker
/// or while a text is split into programs. Progress runs from 0 to 100.
/// </summary>
public sealed class SplashForm : Form
{
    private ProgressBar progressBar;

    public SplashForm()
    {
        progressBar = new ProgressBar();
        progressBar.Minimum = 0;
        progressBar.Maximum = 100;
        progressBar.Dock = DockStyle.Fill;
        Controls.Add(progressBar);
        FormBorderStyle = FormBorderStyle.FixedToolWindow;
        ControlBox = false;
        ShowInTaskbar = false;
        StartPosition = FormStartPosition.CenterScreen;
        ClientSize = new Size(300, 24);
        Text = Application.ProductName;
    }

    public void SetProgress(int value)
    {
        progressBar.Value = Math.Max(progressBar.Minimum, Math.Min(progressBar.Maximum, value));
    }

    public int GetProgress()
    {
        return progressBar.Value;
    }
}
