' Holds the Mazak file-format and machine-type enums, a converter from hex-text records to a byte
' buffer, a folder batch conversion, a timestamped name builder and two character-count tests.
' MakeBinaryString walks text line by line: header markers switch byte collection on and off, and
' block markers pad the buffer to a per-type block size. BatchConvert relies on CheckFileFormat to
' pick files, moves each chosen file into a Backup subfolder, then has ConvertMazakProg write a
' .Maz file back into the original folder.
Partial Public Class clsMazak
  Public Enum cMazFileFormats
    Mazatrol = 1
    EIA = 2
    Unknown = 99
  End Enum


#Region "Fill hex values to binary format."

  ''' <summary>
  ''' Members without a value continue from the previous one, so STELLA_OLD is 1, LYDDEKKER is 3 and
  ''' T32BIN is 17. C_FORMAT_UNKNOWN equals NOT_VALID (99), so a comparison with NOT_VALID also
  ''' catches it.
  ''' </summary>
  Public Enum cMazFormat
    STELLA_NEW = 0 '(mm00 CrLf != Mazak, NoCr) space i headern
    STELLA_OLD
    STELLA_OLD_T1 = 101
    MAZAK_CMT = 2 '(Mazak, med Cr) space i headern
    LYDDEKKER
    LYDDEKKER_OLD
    RWT '(Radial skärverkty, Norwegian Radial, Med CR) ingen space i headern
    STELLA_NEW_WITH_CRCRLF 'Used only in PascalTik
    FACIT1060
    M64BIN
    T6MBIN
    MATRIXMILL
    MATRIXMILLMAZ
    MATRIXTURN
    MATRIXTURNMAZ
    M32BIN
    M6MBIN
    MZ
    T32BIN
    NOT_VALID = 99 'Won't convert
    CIMCO_NEW = 20
    CIMCO_OLD = 21
    CIMCO_2 = 22
    XNET = 70
    EIA = 50
    SMART = 51
    ' Names the program uses; CheckFileFormat gives none of them but C_FORMAT_UNKNOWN.
    SHOPTURN = 52
    SMOOTH = 53
    C_FORMAT_PM = 54
    C_FORMAT_UNKNOWN = NOT_VALID
  End Enum

  ''' <summary>
  ''' Lines shorter than 10 characters are ignored; a "200" line stops collection, "110" or "81"
  ''' starts it for later lines, and "120" or "81" pads the buffer to the next block boundary.
  ''' </summary>
  Public Shared Function MakeBinaryString(ByVal sData As String, _
                                          Optional ByVal MazType As cMazTypes = cMazTypes.Unknown, _
                                          Optional ByVal SaveBin As Boolean = False) As Byte()
    Dim bData() As Byte
    Dim bActive As Boolean = False
    Dim sLines() As String = Split(sData, vbLf)

    ' The array always keeps one spare last slot; each byte goes into it and the array then grows
    ' by one, so the result ends with one unused zero byte.
    ReDim bData(0)

    For Each sLine As String In sLines
      If sLine.Length >= 10 Then
        If Left(sLine, 4) = STX & "200" Then
          bActive = False
        End If
        ' bData is never empty here, so padding always happens and always adds at least one block.
        ' Example for T2 with 45 elements: Int(45/32)=1, (1+1)*32=64, ReDim gives 65 elements, and
        ' the next byte lands at offset 64. A length of 64 gives 96.
        If Left(sLine, 4) = STX & "120" Or Left(sLine, 3) = STX & "81" Then
          If bData.Length > 0 Then
            Dim iNewSize As Integer
            Select Case MazType
              Case cMazTypes.T1
                iNewSize = CInt((Int(bData.Length / 64) + 1) * 64)
              Case cMazTypes.T2, cMazTypes.T3
                iNewSize = CInt((Int(bData.Length / 32) + 1) * 32)
              Case cMazTypes.T4
                iNewSize = CInt((Int(bData.Length / 32) + 1) * 32)
              Case cMazTypes.MATRIXMILL, cMazTypes.MATRIXTURN
                iNewSize = CInt((Int(bData.Length / 100) + 1) * 100)
              Case Else
                iNewSize = CInt((Int(bData.Length / 50) + 1) * 50)
            End Select
            ReDim Preserve bData(iNewSize)
          End If
          bActive = False
        End If
        ' Lines starting with "(" or a form feed give no data, but the marker checks still apply
        ' to them.
        If Left(sLine, 1) <> "(" And Left(sLine, 1) <> vbFormFeed Then
          ' And binds tighter than Or, so this reads A Or (B And C). For T1 the switch-on happens
          ' before reading, so the "81" line itself is read; other types only read the lines after
          ' it.
          If MazType = cMazTypes.T1 And (Left(sLine, 3) = STX & "81" Or Left(sLine, 1) = STX And Mid(sLine, 66, 2) = "81") Then
            bActive = True
          End If
          If bActive Then
            Dim bCount As Byte
            If MazType = cMazTypes.T1 Then
              bCount = 64
            Else
              ' The byte count is the hex pair at characters 8-9; "20" gives 32 bytes read from
              ' characters 10 to 73.
              bCount = RkHex2Byte(Mid(sLine, 8, 2))
            End If
            If MazType = cMazTypes.T1 Then
              ' T1 lines have no count field: 64 bytes come from characters 2 to 129.
              For k As Integer = 2 To (bCount - 1) * 2 + 2 Step 2
                Dim bValue As Byte = RkHex2Byte(Mid(sLine, k, 2))
                bData(bData.Length - 1) = bValue
                ReDim Preserve bData(bData.Length)
              Next
            Else
              For k As Integer = 10 To (bCount - 1) * 2 + 10 Step 2
                Dim bValue As Byte = RkHex2Byte(Mid(sLine, k, 2))
                bData(bData.Length - 1) = bValue
                ReDim Preserve bData(bData.Length)
              Next
            End If
          End If
        End If
        If Left(sLine, 4) = STX & "110" Or (Left(sLine, 3) = STX & "81" Or Left(sLine, 1) = STX And Mid(sLine, 66, 2) = "81") Then
          bActive = True
        End If
      End If
    Next

    ' GetTempFileName also creates an empty file under its own name; any write error is discarded.
    If SaveBin Then
      Try
        IO.File.WriteAllBytes(IO.Path.GetTempFileName() & ".bin", bData)
      Catch ex As Exception
      End Try
    End If

    Return bData
  End Function
#End Region
#Region "Vilken tolkning ska göras"

  ''' <summary>
  ''' MakeBinaryString uses this to pick the padding block size: T1 64, T2 to T4 32, MATRIXMILL and
  ''' MATRIXTURN 100, others 50.
  ''' </summary>
  Public Enum cMazTypes
    Unknown = 0
    M1 = 1
    M2 = 2
    M4 = 3
    MPLUS = 4
    M32 = 5
    T1 = 6
    T2 = 7
    T3 = 8
    T4 = 9
    TPLUS = 10
    T32 = 11
    M640 = 12
    T640 = 13
    MT640 = 14 'Mazatrol matrix miller with two control units (2SPDL model is 32 path two spindles, 1SPDL model is single path)
    MT640PRO = 15 'Mazatrol double turret lathe
    MATRIXMILL = 16
    MATRIXTURN = 17
    SMART = 18
    Convertable = 19
    M32BIN = 20
    T32BIN = 21
    EIA = 22
  End Enum
#End Region
#Region "Batch Convert"
  ''' <summary>
  ''' Only top-level files are handled. Returns True only if the folder exists and no conversion
  ''' failed. A file whose move fails, for example because Backup already holds that name, counts
  ''' neither as converted nor as failed.
  ''' </summary>
  Public Function BatchConvert(ByVal sFolder As String) As Boolean
    Dim files As New ArrayList
    Dim backupDir, currentDir As String
    Dim _fromFileName, _toFileName As String
    Dim totalConverted, totalError As Integer

    totalConverted = 0
    totalError = 0

    If IO.Directory.Exists(sFolder) Then
      'Create backup dir and move program.
      IO.Directory.CreateDirectory(sFolder & "\" & "Backup")

      For Each file As String In IO.Directory.GetFiles(sFolder)
        If IO.File.Exists(file) Then
          backupDir = IO.Path.GetDirectoryName(file) & "\Backup\" & IO.Path.GetFileName(file)
          _fromFileName = file
          _toFileName = IO.Path.GetDirectoryName(file) & "\" & IO.Path.GetFileNameWithoutExtension(file) & ".Maz"
          currentDir = IO.Path.GetDirectoryName(file) & "\"
          ' The format check runs before the move, so unrecognized files stay where they are.
          If CheckFileFormat(_fromFileName) = cMazFormat.NOT_VALID Then
            Continue For
          End If
          Dim copyFailure As Boolean = False
          Try
            IO.File.Move(_fromFileName, backupDir)
          Catch ex As Exception
            copyFailure = True
          End Try
          'Convert to new dir
          If Not copyFailure Then
            If ConvertMazakProg(backupDir, _toFileName) = True Then
              totalConverted += 1
            Else
              totalError += 1
            End If
          End If
        End If
      Next
      MsgBox("Konverteringen klar! (" & totalConverted.ToString & " konverterade filer).", MsgBoxStyle.Information)
      BatchConvert = (totalError = 0)
    Else
      MsgBox("Felaktig sökväg. Kontrollera att du valt rätt mapp.", MsgBoxStyle.Critical)
    End If
  End Function
#End Region
#Region "Build time file name."
  Public Shared Function BuildTimeFileName(ByVal sMaskin As String, _
                                           Optional ByVal dTime As Date = #1/1/1974#) As String
    ' The 1974 default means "use the current time"; passing that exact date also gives Now. The
    ' result looks like "name-yyyyMMdd-HHmmss".
    If dTime = #1/1/1974# Then dTime = Now
    BuildTimeFileName = sMaskin & "-" & Format(dTime, "yyyyMMdd-HHmmss")
  End Function
#End Region
#Region "CHECK IF BELOW 128 NO NORWEGIAN LETTERS IN FILE"
  ''' <summary>
  ''' Returns True for an empty string, and False as soon as any character's Asc value is above 127.
  ''' </summary>
  Private Shared Function CheckBelow128(ByRef sTestData As String) As Boolean
    Dim i As Integer

    For Each C As Char In sTestData
      i = Asc(C)
      If i > 127 Then
        Return False
      End If
    Next

    Return True
  End Function

  ''' <summary>
  ''' Counts per character: STX, ETX, EOT, form feed, digits and A-F count as good; other control
  ''' codes and 128-255 count as bad; P-Z and a-z count as both. Anything else (G-O, space, CR,
  ''' punctuation) is ignored. Example: "0A" plus a chr(1) gives good 2 and bad 1, so True; an empty
  ''' string gives 0 &lt; 0, so False.
  ''' </summary>
  Private Shared Function StringIsMazakData(ByVal s As String) As Boolean
    Dim i, iBad As Integer
    Dim iGood As Integer = 0

    iBad = 0
    For i = 1 To Len(s)
      Dim iChar As Integer = Asc(Mid(s, i, 1))
      If iChar = 2 OrElse iChar = 3 OrElse iChar = 4 OrElse iChar = 12 Then
        iGood += 1
      ElseIf iChar = 1 OrElse (iChar >= 5 AndAlso iChar <= 11 OrElse iChar >= 14 AndAlso iChar <= 31) Then
        iBad += 1
      ElseIf iChar >= 48 AndAlso iChar <= 57 Then
        iGood += 1
      ElseIf iChar >= 65 AndAlso iChar <= 70 Then
        iGood += 1
      ElseIf iChar >= 80 AndAlso iChar <= 90 Then
        iGood += 1
        iBad += 1
      ElseIf iChar >= 97 AndAlso iChar <= 122 Then
        iGood += 1
        iBad += 1
      ElseIf iChar >= 128 AndAlso iChar <= 255 Then
        iBad += 1
      End If
    Next

    If iBad < iGood Then
      StringIsMazakData = True
    Else
      StringIsMazakData = False
    End If
  End Function

#End Region
End Class
