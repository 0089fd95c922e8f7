''' <summary>
''' ASCII control characters of the unit's protocol (the VB run-time library has vbTab, vbCr and
''' vbLf but not these).
''' </summary>
Public Module AsciiChars
    Public Const vbSoh As Char = Chr(1)
    Public Const vbStx As Char = Chr(2)
    Public Const vbAck As Char = Chr(6)
    Public Const vbSi As Char = Chr(15)
    Public Const vbNak As Char = Chr(21)
End Module
