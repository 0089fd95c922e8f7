Namespace GARDENOR.cLanguage

    ''' <summary>
    ''' Texts of one language file, laid out like an INI file: "[Section]" lines and "Key=Text"
    ''' lines. A form's texts sit in the section named like the form, one key per control name,
    ''' and "Caption" for the form's own title. A missing file, section or key gives the default;
    ''' nothing here throws.
    ''' </summary>
    Public Class CLanguage

        Private sFile As String = ""
        Private Sections As List(Of KeyValuePair(Of String, List(Of KeyValuePair(Of String, String))))

        ''' <summary>
        ''' Setting the file drops what was read before; the file is read on the next lookup.
        ''' </summary>
        Public Property LanguageFile() As String
            Get
                Return sFile
            End Get
            Set(ByVal value As String)
                sFile = value
                Sections = Nothing
            End Set
        End Property

        Private Function Loaded() As List(Of KeyValuePair(Of String, List(Of KeyValuePair(Of String, String))))
            If Sections Is Nothing Then Sections = cIniFile.clsIniFile.ReadSections(sFile)
            Return Sections
        End Function

        Private Shared Function ToTable(ByVal entries As List(Of KeyValuePair(Of String, String))) As String(,)
            Dim texts(entries.Count - 1, 1) As String
            For i As Integer = 0 To entries.Count - 1
                texts(i, 0) = entries(i).Key
                texts(i, 1) = entries(i).Value
            Next
            Return texts
        End Function

        ''' <summary>
        ''' Reads the file and returns every text of every section as rows of (key, text).
        ''' </summary>
        Public Function GetTexts() As String(,)
            Sections = Nothing
            Dim all As New List(Of KeyValuePair(Of String, String))
            For Each sec In Loaded()
                all.AddRange(sec.Value)
            Next
            Return ToTable(all)
        End Function

        ''' <summary>
        ''' The texts of one section as rows of (key, text), for the shared GetText.
        ''' </summary>
        Public Function GetTexts(ByVal sSection As String) As String(,)
            Dim entries As New List(Of KeyValuePair(Of String, String))
            For Each sec In Loaded()
                If String.Equals(sec.Key, sSection, StringComparison.OrdinalIgnoreCase) Then entries.AddRange(sec.Value)
            Next
            Return ToTable(entries)
        End Function

        ''' <summary>
        ''' Looks sKey up in a table from GetTexts.
        ''' </summary>
        Public Shared Function GetText(ByVal sKey As String, ByVal sDefault As String, ByVal texts As String(,)) As String
            If texts Is Nothing OrElse sKey Is Nothing Then Return sDefault
            For i As Integer = 0 To texts.GetUpperBound(0)
                If String.Equals(texts(i, 0), sKey, StringComparison.OrdinalIgnoreCase) Then Return texts(i, 1)
            Next
            Return sDefault
        End Function

        Private Function Find(ByVal sSection As String, ByVal sKey As String, ByRef sText As String) As Boolean
            For Each sec In Loaded()
                If sSection Is Nothing OrElse String.Equals(sec.Key, sSection, StringComparison.OrdinalIgnoreCase) Then
                    For Each kv In sec.Value
                        If String.Equals(kv.Key, sKey, StringComparison.OrdinalIgnoreCase) Then
                            sText = kv.Value
                            Return True
                        End If
                    Next
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' The text of sKey in any section, or sKey itself.
        ''' </summary>
        Public Function GetText(ByVal sKey As String) As String
            Return GetText(sKey, sKey)
        End Function

        ''' <summary>
        ''' Callers use two strings both ways: (key, default) and (section, key). A key in the
        ''' section named by the first is taken first, then the first as a key in any section,
        ''' else the second.
        ''' </summary>
        Public Function GetText(ByVal sKey As String, ByVal sDefault As String) As String
            Dim sText As String = Nothing
            If Find(sKey, sDefault, sText) Then Return sText
            If Find(Nothing, sKey, sText) Then Return sText
            Return sDefault
        End Function

        Public Function GetText(ByVal sSection As String, ByVal sKey As String, ByVal sDefault As String) As String
            Dim sText As String = Nothing
            If Find(sSection, sKey, sText) Then Return sText
            Return sDefault
        End Function

        ''' <summary>
        ''' Sets the form's caption and the text of each named control, menu and tool strip item
        ''' from the form's section.
        ''' </summary>
        Public Sub Translate(ByVal f As Form)
            If f Is Nothing Then Return
            f.Text = GetText(f.Name, "Caption", f.Text)
            For Each c As Control In f.Controls
                TranslateControl(c, f.Name)
            Next
        End Sub

        Public Sub Translate(ByVal menu As ContextMenuStrip, ByVal f As Form)
            If menu Is Nothing OrElse f Is Nothing Then Return
            TranslateItems(menu.Items, f.Name)
        End Sub

        Private Sub TranslateControl(ByVal c As Control, ByVal sSection As String)
            If Not String.IsNullOrEmpty(c.Name) Then c.Text = GetText(sSection, c.Name, c.Text)
            If TypeOf c Is ToolStrip Then TranslateItems(CType(c, ToolStrip).Items, sSection)
            For Each child As Control In c.Controls
                TranslateControl(child, sSection)
            Next
        End Sub

        Private Sub TranslateItems(ByVal items As ToolStripItemCollection, ByVal sSection As String)
            For Each item As ToolStripItem In items
                If Not String.IsNullOrEmpty(item.Name) Then item.Text = GetText(sSection, item.Name, item.Text)
                If TypeOf item Is ToolStripDropDownItem Then TranslateItems(CType(item, ToolStripDropDownItem).DropDownItems, sSection)
            Next
        End Sub

        ''' <summary>
        ''' Writes the form's current texts, as Translate reads them, into the form's section of
        ''' "&lt;language file&gt;.template", for a translator to copy. Errors are ignored.
        ''' </summary>
        Public Sub MakeTemplate(ByVal f As Form)
            If f Is Nothing OrElse String.IsNullOrEmpty(sFile) Then Return
            Try
                Dim ini As New cIniFile.clsIniFile(sFile & ".template")
                ini.WriteString(f.Name, "Caption", f.Text)
                WriteTemplate(ini, f.Controls, f.Name)
            Catch ex As Exception
            End Try
        End Sub

        Private Sub WriteTemplate(ByVal ini As cIniFile.clsIniFile, ByVal controls As Control.ControlCollection, ByVal sSection As String)
            For Each c As Control In controls
                If Not String.IsNullOrEmpty(c.Name) AndAlso Not String.IsNullOrEmpty(c.Text) Then ini.WriteString(sSection, c.Name, c.Text)
                WriteTemplate(ini, c.Controls, sSection)
            Next
        End Sub

    End Class

End Namespace
