Public Class clsMisc

    ''' <summary>
    ''' The path with a trailing "\" added when it has none.
    ''' </summary>
    Public Shared Function BSlash(ByVal sPath As String) As String
        If sPath Is Nothing OrElse sPath.EndsWith("\") Then Return sPath
        Return sPath & "\"
    End Function

End Class
