''' <summary>
''' Converter for the binary formats that ConvFromBinToStellaNew hands over (type 6, M32 binary).
''' An M32 binary is the layout ConvertMazakProg converts as type 4, so it goes the same way.
''' </summary>
Public Class MazakConvert

    Public Enum MazakFileTypes
        M32Bin = 6
    End Enum

    Public Function Convert(ByVal sInfile As String, ByVal sOutFile As String, ByVal FileType As MazakFileTypes) As Boolean
        Try
            clsMazak.ConvFromBinToStellaNew(sInfile, sOutFile, 4)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
