''' <summary>
''' The updater's table of protocol letters, states and messages, indexed by number. Its texts are
''' not in the tree; like StringResources, each entry stands for itself as its index in text, so
''' the states stay distinct and the messages name their entry.
''' </summary>
Public Class frmMain

    Public Shared Function ImportantStrings(ByVal i As Integer) As String
        Return i.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

End Class
