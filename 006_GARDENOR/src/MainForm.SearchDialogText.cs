using System;
using ICSharpCode.TextEditor;

/// <summary>
/// The measurement and condition dialog (SearchDialog) hands its texts back through these
/// methods. Each puts the built text into the active editor at the caret, replacing the
/// selection, as one undo step. A measurement is the first text; a condition is the first text
/// followed by the second, each on its own line. Empty texts add no line.
/// </summary>
public sealed partial class MainForm
{
    internal void BuildConditionFromWork(string work)
    {
        InsertDialogText(work, string.Empty);
    }

    internal void BuildMeasurementFromWork(string work)
    {
        InsertDialogText(work, string.Empty);
    }

    internal void BuildConditionFromText(string first, string second)
    {
        InsertDialogText(first, second);
    }

    internal void InsertConditionFromText(string first, string second)
    {
        InsertDialogText(first, second);
    }

    internal void InsertMeasurementFromText(string first, string second)
    {
        // The second box is hidden in measurement mode, so only the first text counts.
        InsertDialogText(first, string.Empty);
    }

    private void InsertDialogText(string first, string second)
    {
        // The dialog is modeless and may outlive the last tab.
        if (activeDocument == null || activeDocument.GetEditor() == null)
        {
            return;
        }
        string text = string.Empty;
        foreach (string part in new string[] { first, second })
        {
            if (!string.IsNullOrEmpty(part))
            {
                text += part + Environment.NewLine;
            }
        }
        activeDocument.GetEditor().ActiveTextAreaControl.TextArea.InsertString(text);
        activeDocument.RefreshView();
    }
}
