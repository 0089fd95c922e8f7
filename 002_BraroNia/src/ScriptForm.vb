''' <summary>
''' The dialog a script builds with FORM.ADD... and shows with FORM.SHOW. The script's controls
''' are added above an OK button (BtnOk) that sits in the 40-pixel strip at the bottom.
''' </summary>
Public Class ScriptForm
    Inherits Form

    Friend WithEvents BtnOk As Button

    Public Sub New()
        BtnOk = New Button
        BtnOk.Name = "BtnOk"
        BtnOk.Text = "OK"
        BtnOk.DialogResult = DialogResult.OK
        BtnOk.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        ClientSize = New Size(400, 100)
        BtnOk.Location = New Point(ClientSize.Width - BtnOk.Width - 10, ClientSize.Height - BtnOk.Height - 8)
        Controls.Add(BtnOk)
        AcceptButton = BtnOk
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
    End Sub

End Class
