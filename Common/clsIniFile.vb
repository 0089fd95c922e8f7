Namespace cIniFile

    ''' <summary>
    ''' Reads and writes one INI file: "[Section]" lines and "Key=Value" lines below them.
    ''' Sections and keys match case-insensitively. A missing file, section or key gives the
    ''' default; reading never throws. Each write rewrites the file, creating it if needed.
    ''' </summary>
    Public Class clsIniFile

        Private ReadOnly sFile As String

        Public Sub New(ByVal sFileName As String)
            sFile = sFileName
        End Sub

        ''' <summary>
        ''' The file as a list of sections, each a list of key/value pairs in file order.
        ''' </summary>
        Friend Shared Function ReadSections(ByVal sFileName As String) As List(Of KeyValuePair(Of String, List(Of KeyValuePair(Of String, String))))
            Dim result As New List(Of KeyValuePair(Of String, List(Of KeyValuePair(Of String, String))))
            Try
                If String.IsNullOrEmpty(sFileName) OrElse Not File.Exists(sFileName) Then Return result
                Dim current As List(Of KeyValuePair(Of String, String)) = Nothing
                For Each sRaw As String In File.ReadAllLines(sFileName, Encoding.Default)
                    Dim sLine As String = sRaw.Trim
                    If sLine.StartsWith("[") AndAlso sLine.EndsWith("]") Then
                        current = New List(Of KeyValuePair(Of String, String))
                        result.Add(New KeyValuePair(Of String, List(Of KeyValuePair(Of String, String)))(sLine.Substring(1, sLine.Length - 2).Trim, current))
                    ElseIf current IsNot Nothing AndAlso sLine.IndexOf("="c) > 0 AndAlso Not sLine.StartsWith(";") Then
                        Dim ix As Integer = sLine.IndexOf("="c)
                        current.Add(New KeyValuePair(Of String, String)(sLine.Substring(0, ix).Trim, sLine.Substring(ix + 1).Trim))
                    End If
                Next
            Catch ex As Exception
            End Try
            Return result
        End Function

        Public Function GetString(ByVal sSection As String, ByVal sKey As String, ByVal sDefault As String) As String
            For Each sec In ReadSections(sFile)
                If String.Equals(sec.Key, sSection, StringComparison.OrdinalIgnoreCase) Then
                    For Each kv In sec.Value
                        If String.Equals(kv.Key, sKey, StringComparison.OrdinalIgnoreCase) Then Return kv.Value
                    Next
                End If
            Next
            Return sDefault
        End Function

        Public Function GetInteger(ByVal sSection As String, ByVal sKey As String, ByVal iDefault As Integer) As Integer
            Dim i As Integer
            If Integer.TryParse(GetString(sSection, sKey, ""), Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, i) Then Return i
            Return iDefault
        End Function

        Public Function GetBoolean(ByVal sSection As String, ByVal sKey As String, ByVal bDefault As Boolean) As Boolean
            Select Case GetString(sSection, sKey, "").ToLowerInvariant
                Case "1", "true", "yes", "-1" : Return True
                Case "0", "false", "no" : Return False
                Case Else : Return bDefault
            End Select
        End Function

        Public Sub WriteString(ByVal sSection As String, ByVal sKey As String, ByVal sValue As String)
            Dim lines As New List(Of String)
            If File.Exists(sFile) Then lines.AddRange(File.ReadAllLines(sFile, Encoding.Default))
            Dim iSection As Integer = -1
            Dim iEnd As Integer = lines.Count
            For i As Integer = 0 To lines.Count - 1
                Dim sLine As String = lines(i).Trim
                If sLine.StartsWith("[") AndAlso sLine.EndsWith("]") Then
                    If iSection >= 0 Then iEnd = i : Exit For
                    If String.Equals(sLine.Substring(1, sLine.Length - 2).Trim, sSection, StringComparison.OrdinalIgnoreCase) Then iSection = i
                ElseIf iSection >= 0 AndAlso sLine.IndexOf("="c) > 0 Then
                    If String.Equals(sLine.Substring(0, sLine.IndexOf("="c)).Trim, sKey, StringComparison.OrdinalIgnoreCase) Then
                        lines(i) = sKey & "=" & sValue
                        File.WriteAllLines(sFile, lines.ToArray, Encoding.Default)
                        Exit Sub
                    End If
                End If
            Next
            If iSection < 0 Then
                lines.Add("[" & sSection & "]")
                lines.Add(sKey & "=" & sValue)
            Else
                ' After the section's last non-blank line.
                While iEnd > iSection + 1 AndAlso lines(iEnd - 1).Trim = ""
                    iEnd -= 1
                End While
                lines.Insert(iEnd, sKey & "=" & sValue)
            End If
            File.WriteAllLines(sFile, lines.ToArray, Encoding.Default)
        End Sub

        Public Sub WriteInteger(ByVal sSection As String, ByVal sKey As String, ByVal iValue As Integer)
            WriteString(sSection, sKey, iValue.ToString(Globalization.CultureInfo.InvariantCulture))
        End Sub

        Public Sub WriteBoolean(ByVal sSection As String, ByVal sKey As String, ByVal bValue As Boolean)
            WriteString(sSection, sKey, If(bValue, "1", "0"))
        End Sub

    End Class

End Namespace
