Imports MazView

Public Class MazakTests

    Friend Shared Function Data(ByVal sName As String) As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "maz", sName)
    End Function

    <Fact>
    Public Sub FileFormatDetected()
        Assert.Equal(clsMazak.cMazFormat.STELLA_NEW, clsMazak.CheckFileFormat(Data("m32.maz")))
        Assert.Equal(clsMazak.cMazFormat.EIA, clsMazak.CheckFileFormat(Data("eia.nc")))
        Assert.Equal(clsMazak.cMazFormat.NOT_VALID, clsMazak.CheckFileFormat(Data("missing.maz")))
    End Sub

End Class
