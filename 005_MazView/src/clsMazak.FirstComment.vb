' Returns a comment text taken from the first matching record among the lines ReadLines gives for
' this file with a count of 40, or an empty string. Only lines starting with STX and "110" are
' examined. The six-character code after STX and the given type together decide whether a line
' matches and where its text lies. Most types decode a hex field with RkHex2Text, M2 returns a
' fixed label, and the last group reads a length-prefixed plain field.
Imports System.IO

Partial Public Class clsMazak

    Public Shared Function GetFirstComment(ByVal sFileName As String, ByVal eMazakType As cMazTypes) As String

        ' A missing file gives the same empty result as a file with no matching record.
        If Not File.Exists(sFileName) Then
            Return ""
        End If

        Dim sAll() As String = ReadLines(sFileName, 40)
        Dim sLine As String
        Dim sCode As String
        Dim nLength As Integer

        For Each sLine In sAll
            If Left(sLine, 4) = STX & "110" Then
                ' Mid is 1-based, so starting at 2 skips the STX character and keeps the
                ' six-character code, such as "110001".
                sCode = Mid(sLine, 2, 6)
                Select Case eMazakType


                    Case cMazTypes.T1
                        If sCode = "110001" Or sCode = "110002" Then
                            ' Takes 22 characters from position 24 and decodes them as hex text.
                            Return RkHex2Text(Mid(sLine, 24, 22))
                        End If

                    Case cMazTypes.T2, cMazTypes.T3
                        If sCode = "110001" Or sCode = "110005" Or sCode = "110009" Then
                            Return RkHex2Text(Mid(sLine, 64, 22))
                        End If

                    Case cMazTypes.T4
                        If sCode = "110400" Then
                            Return RkHex2Text(Mid(sLine, 34, 22))
                        End If

                    Case cMazTypes.M2
                        If sCode = "110001" Then
                            ' For M2 the code alone picks a fixed label, and nothing is read from
                            ' the line.
                            Return "DIALOG"
                        ElseIf sCode = "110002" Then
                            Return "EIA"
                        End If

                    Case cMazTypes.T32
                        If sCode = "110001" Or sCode = "110002" Then
                            Return RkHex2Text(Mid(sLine, 24, 22))
                        End If

                    Case cMazTypes.M32
                        If sCode = "110001" Or sCode = "110002" Then
                            Return RkHex2Text(Mid(sLine, 24, 22))
                        End If

                    Case cMazTypes.MPLUS
                        If sCode = "110001" Or sCode = "110002" Then
                            Return RkHex2Text(Mid(sLine, 28, 32))
                        End If

                    Case cMazTypes.TPLUS
                        If sCode = "110001" Or sCode = "110002" Then
                            Return RkHex2Text(Mid(sLine, 24, 32))
                        End If

                    Case cMazTypes.M640
                        If sCode = "110001" Or sCode = "110002" Then
                            Return RkHex2Text(Mid(sLine, 28, 96))
                        End If

                    Case cMazTypes.T640, cMazTypes.MT640, cMazTypes.SMART, cMazTypes.MATRIXMILL, cMazTypes.MATRIXTURN
                        If sCode = "110001" Or sCode = "110002" Then
                            ' Two hex digits at positions 28 and 29 give the length, converted
                            ' from the "&h" string. For example, "0A" gives 10, so the next line
                            ' returns 10 raw characters from position 30 without decoding.
                            nLength = "&h" & Mid(sLine, 28, 2)
                            Return Mid(sLine, 30, nLength)
                        End If

                End Select
            End If
        Next sLine

        ' Reached when no examined line matches the type.
        Return ""

    End Function

End Class
