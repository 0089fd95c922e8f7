''' <summary>
''' Shows a Mazak program file in the Stella layout (as ConvertMazakProg writes it): its first
''' comment on top, then one row per program or data block that clsMazak.GetProgramNumbers finds
''' for the machine type, with number, name, size and date.
''' </summary>
Public Class ctlMazFileView
    Inherits UserControl

    Private ReadOnly lblComment As New Label
    Private ReadOnly lvPrograms As New ListView
    Private sFile As String = ""
    Private sType As String = "?"

    Public Sub New()
        lblComment.Dock = DockStyle.Top
        lblComment.Height = 22
        lblComment.TextAlign = ContentAlignment.MiddleLeft
        lvPrograms.Dock = DockStyle.Fill
        lvPrograms.View = View.Details
        lvPrograms.FullRowSelect = True
        lvPrograms.Columns.Add("No", 80)
        lvPrograms.Columns.Add("Name", 240)
        lvPrograms.Columns.Add("Size", 80)
        lvPrograms.Columns.Add("Date", 140)
        Controls.Add(lvPrograms)
        Controls.Add(lblComment)
    End Sub

    Public Property Filename() As String
        Get
            Return sFile
        End Get
        Set(ByVal value As String)
            sFile = value
        End Set
    End Property

    ''' <summary>
    ''' The machine type as clsMazak.MazTypeToStr writes it, e.g. "M32", or "?".
    ''' </summary>
    Public Property MazakType() As String
        Get
            Return sType
        End Get
        Set(ByVal value As String)
            sType = value
        End Set
    End Property

    ''' <summary>
    ''' Fills the view from Filename and MazakType. The callers' flag is False; it changes nothing
    ''' here.
    ''' </summary>
    Public Sub ShowFile(ByVal bFlag As Boolean)
        Dim eType As clsMazak.cMazTypes = clsMazak.MazStrToType(sType)
        Dim nums() As String = Nothing, names() As String = Nothing, sizes() As String = Nothing, dates() As String = Nothing
        Dim iCount As Integer = New clsMazak().GetProgramNumbers(sFile, eType, nums, names, sizes, dates)

        lblComment.Text = sType & "  " & clsMazak.GetFirstComment(sFile, eType)
        lvPrograms.BeginUpdate()
        lvPrograms.Items.Clear()
        For i As Integer = 0 To iCount - 1
            lvPrograms.Items.Add(New ListViewItem(New String() {nums(i), names(i), sizes(i), dates(i)}))
        Next
        lvPrograms.EndUpdate()
    End Sub

End Class
