using System;
using System.Windows.Forms;

/// <summary>
/// MainForm members for the dialogs that nothing opened before.
/// </summary>
public sealed partial class MainForm : DevComponents.DotNetBar.Office2007RibbonForm
{
    // The curve preview's values, kept from one opening to the next.
    private float curveAmplitude = 1f;
    private float curvePeriod = 1f;
    private int curveStep;
    private bool curvePolar;

    /// <summary>
    /// The curve preview for the open program: the values go in before ShowDialog and come back
    /// after OK; Cancel keeps the earlier ones.
    /// </summary>
    private void ShowCurvePreview(object sender, EventArgs e)
    {
        if (activeDocument == null || activeTab == null)
            return;
        CurvePreviewForm form = new CurvePreviewForm();
        form.SetAmplitude(curveAmplitude);
        form.SetPeriod(curvePeriod);
        form.SetStep(curveStep);
        form.SetPolarMode(curvePolar);
        if (form.ShowDialog(this) != DialogResult.OK)
            return;
        curveAmplitude = form.GetAmplitude();
        curvePeriod = form.GetPeriod();
        curveStep = form.GetStep();
        curvePolar = form.GetPolarMode();
    }
}
