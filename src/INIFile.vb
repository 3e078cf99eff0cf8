' Keeps an INI-style text file in memory as an ordered list of sections, each holding an ordered
' list of keys, with comment lines stored as keys too. Loading reads the whole file and hands the
' text to the Contents setter, which clears and rebuilds Sections. Saving writes back whatever the
' Contents getter serializes. Lookups, edits, deletes and renames work only on the in-memory
' lists, and each shared overload wraps one edit in a load, change and save of a named file. A
' headerless section is kept at index 0 so it is written before any header.
Imports System.Text

Partial Public Class INIFile

    ''' <summary>
    ''' A header name and its lines in file order; Name is Nothing for lines that come before the
    ''' first header.
    ''' </summary>
    Public Class Section
        Public Keys As List(Of Key)
        Public Name As String
        Public Sub New()
            Keys = New List(Of Key)
        End Sub
        Public Sub New(ByVal SectionName As String)
            Keys = New List(Of Key)
            Name = SectionName
        End Sub
        ''' <summary>
        ''' Matches names case-insensitively by lowering both sides, so "Path" finds "PATH". Comment
        ''' keys have no Name and are skipped. Returns the first match, and throws
        ''' KeyNotFoundException instead of returning Nothing when nothing matches.
        ''' </summary>
        Public Function FindKey(ByVal KeyName As String) As Key
            For Each K As Key In Keys
                If K.Name IsNot Nothing Then
                    If K.Name.ToLower = KeyName.ToLower Then
                        Return K
                    End If
                End If
            Next
            Throw New KeyNotFoundException(KeyName)
        End Function
    End Class

    ''' <summary>
    ''' One line of a section: a name/value pair, or, when IsComment is set, a comment whose text
    ''' (without the comment character) sits in Value while Name stays Nothing.
    ''' </summary>
    Public Class Key
        Public Name As String
        Public Value As String
        Public IsComment As Boolean
        Public Sub New(ByVal KeyName As String, ByVal Value As String)
            Name = KeyName
            Me.Value = Value
            IsComment = False
        End Sub
        Public Sub New(ByVal Comment As String)
            Value = Comment
            IsComment = True
        End Sub
        ''' <summary>
        ''' Leaves every field at its default; SetValue fills in Name and Value after creating a key
        ''' this way.
        ''' </summary>
        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' These four characters drive both parsing in the Contents setter and writing in the getter,
    ''' so changing them between a load and a save rewrites the file in the new syntax.
    ''' </summary>
    Public SectionOpenChar As Char = "["
    Public SectionCloseChar As Char = "]"
    Public NameValueDelimChar As Char = "="
    Public CommentChar As Char = ";"

    ''' <summary>
    ''' Set by each LoadFile or SaveFile call that is given a file, and used by the parameterless
    ''' overloads, including the SaveFile call in the shared helpers.
    ''' </summary>
    Public File As System.IO.FileInfo

    Public Sections As List(Of Section)

    Public Sub New()
        Sections = New List(Of Section)
    End Sub
    ''' <summary>
    ''' Loads at once, so any error from opening or reading the file comes out of the constructor.
    ''' </summary>
    Public Sub New(ByVal File As System.IO.FileInfo)
        Sections = New List(Of Section)
        LoadFile(File)
    End Sub
    Public Sub New(ByVal FileName As String)
        Sections = New List(Of Section)
        LoadFile(FileName)
    End Sub


    ''' <summary>
    ''' Reloads the remembered file, or throws FileNotSpecifiedException if none has been set yet.
    ''' </summary>
    Public Sub LoadFile()
        If File Is Nothing Then
            Throw New FileNotSpecifiedException()
        End If
        LoadFile(File)
    End Sub
    ''' <summary>
    ''' A null or empty name falls back to the remembered file.
    ''' </summary>
    Public Sub LoadFile(ByVal FileName As String)
        If String.IsNullOrEmpty(FileName) Then
            LoadFile()
        Else
            LoadFile(New System.IO.FileInfo(FileName))
        End If
    End Sub
    Public Sub LoadFile(ByVal File As System.IO.FileInfo)
        If File Is Nothing Then
            LoadFile()
        Else
            Me.File = File
            Dim FileContents As String
            ' The whole file is read into a string first, so the reader is already closed when
            ' Contents rebuilds the sections.
            Dim FileStream As System.IO.StreamReader = File.OpenText
            Try
                FileContents = FileStream.ReadToEnd
                FileStream.Close()
            Finally
                If FileStream IsNot Nothing Then
                    FileStream.Dispose()
                End If
            End Try
            ' Assigning Contents discards all current sections before parsing the text.
            Contents = FileContents
        End If
    End Sub


    Public Sub SaveFile()
        If File Is Nothing Then
            Throw New FileNotSpecifiedException()
        End If
        SaveFile(File)
    End Sub
    Public Sub SaveFile(ByVal FileName As String)
        If String.IsNullOrEmpty(FileName) Then
            SaveFile()
        Else
            SaveFile(New System.IO.FileInfo(FileName))
        End If
    End Sub
    ''' <summary>
    ''' CreateText replaces any existing file, so the output is exactly the serialized Contents.
    ''' Comments survive, but original indentation and blank lines do not.
    ''' </summary>
    Public Sub SaveFile(ByVal File As System.IO.FileInfo)
        If File Is Nothing Then
            SaveFile()
        Else
            Me.File = File
            Dim FileStream As System.IO.StreamWriter = File.CreateText
            Try
                FileStream.Write(Contents)
                FileStream.Flush()
                FileStream.Close()
            Finally
                If FileStream IsNot Nothing Then
                    FileStream.Dispose()
                End If
            End Try
        End If
    End Sub


    ''' <summary>
    ''' A null SectionName matches only a headerless section, and other names match
    ''' case-insensitively. Throws SectionNotFoundException when nothing matches, so callers get an
    ''' exception rather than Nothing.
    ''' </summary>
    Public Function FindSection(ByVal SectionName As String) As Section
        For Each S As Section In Sections
            If S.Name Is Nothing Then
                If SectionName Is Nothing Then
                    Return S
                End If
            Else
                If SectionName IsNot Nothing AndAlso S.Name.ToLower() = SectionName.ToLower Then
                    Return S
                End If
            End If
        Next
        Throw New SectionNotFoundException(SectionName)
    End Function
    ''' <summary>
    ''' Throws through FindSection or Section.FindKey when the section or the key is missing.
    ''' </summary>
    Public Function FindKey(ByVal SectionName As String, ByVal KeyName As String) As Key
        Dim S As Section = FindSection(SectionName)
        If S IsNot Nothing Then
            Return S.FindKey(KeyName)
        End If
        Return Nothing
    End Function
    Public Function GetValue(ByVal SectionName As String, ByVal KeyName As String) As String
        Dim K As Key = FindKey(SectionName, KeyName)
        If K IsNot Nothing Then
            Return K.Value
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Loads and parses the whole file just for this one lookup.
    ''' </summary>
    Public Shared Function GetValue(ByVal SectionName As String, ByVal KeyName As String, ByVal FileName As String) As String
        Dim F As New INIFile(FileName)
        Return F.GetValue(SectionName, KeyName)
    End Function


    Public Sub SetValue(ByVal SectionName As String, ByVal KeyName As String, ByVal Value As String)
        ' An empty or null name is rejected with KeyNotFoundException, because a nameless key
        ' would be written as a line starting with the delimiter.
        If String.IsNullOrEmpty(KeyName) Then
            Throw New KeyNotFoundException(Nothing)
        End If
        Dim K As Key
        Dim S As Section
        Try
            S = FindSection(SectionName)
        Catch ex As INIFile.SectionNotFoundException
            ' Missing sections and keys are created and appended at the end, so new lines are
            ' written after existing ones. A new unnamed section goes first instead, because it has
            ' no header and its lines would otherwise reload into the section above.
            S = New Section(SectionName)
            If SectionName Is Nothing Then
                Sections.Insert(0, S)
            Else
                Sections.Add(S)
            End If
        End Try
        Try
            K = S.FindKey(KeyName)
        Catch ex As INIFile.KeyNotFoundException
            ' A missing key is appended at the end of its section, after any comment lines there.
            K = New Key()
            K.Name = KeyName
            S.Keys.Add(K)
        End Try
        ' An existing key keeps its position and its original name casing; only the value is
        ' replaced.
        K.Value = Value
    End Sub
    ''' <summary>
    ''' Reads the file, changes one value and writes the whole file back through the File remembered
    ''' by the load.
    ''' </summary>
    Public Shared Sub SetValue(ByVal SectionName As String, ByVal KeyName As String, ByVal Value As String, ByVal FileName As String)
        Dim f As New INIFile(FileName)
        f.SetValue(SectionName, KeyName, Value)
        f.SaveFile()
    End Sub


    ''' <summary>
    ''' Removing a section also drops its comment lines. A missing section throws from FindSection.
    ''' </summary>
    Public Sub DeleteSection(ByVal SectionName As String)
        Dim S As Section = FindSection(SectionName)
        If S IsNot Nothing Then
            Sections.Remove(S)
        End If

    End Sub
    Public Shared Sub DeleteSection(ByVal SectionName As String, ByVal FileName As String)
        Dim F As New INIFile(FileName)
        F.DeleteSection(SectionName)
        F.SaveFile()
    End Sub

    ''' <summary>
    ''' A missing section or key throws from FindSection or Section.FindKey.
    ''' </summary>
    Public Sub DeleteKey(ByVal SectionName As String, ByVal KeyName As String)
        Dim S As Section = FindSection(SectionName)
        Dim K As Key
        If S IsNot Nothing Then
            K = S.FindKey(KeyName)
            If K IsNot Nothing Then
                S.Keys.Remove(K)
            End If
        End If
    End Sub
    Public Shared Sub DeleteKey(ByVal SectionName As String, ByVal KeyName As String, ByVal FileName As String)
        Dim F As New INIFile(FileName)
        F.DeleteKey(SectionName, KeyName)
        F.SaveFile()
    End Sub


    Public Sub RenameSection(ByVal SectionName As String, ByVal NewName As String)
        Dim S As Section = FindSection(SectionName)

        If S IsNot Nothing Then
            ' Renaming to Nothing makes the section headerless. Only the section at index 0 can be
            ' headerless and still reload as its own section. So S is either moved to the front,
            ' or, when a headerless section is already there, merged into it by appending its keys
            ' after that section's own keys.
            If NewName Is Nothing Then
                If Sections.Item(0).Name IsNot Nothing Then
                    Sections.Remove(S)
                    Sections.Insert(0, S)
                    S.Name = Nothing
                Else
                    Sections.Item(0).Keys.AddRange(S.Keys)
                    Sections.Remove(S)
                End If

            Else
                ' If a new name equals another section's name ignoring case, FindSection returns
                ' only the earlier section.
                S.Name = NewName
            End If
        End If
    End Sub
    Public Shared Sub RenameSection(ByVal SectionName As String, ByVal NewName As String, ByVal FileName As String)
        Dim F As New INIFile(FileName)
        F.RenameSection(SectionName, NewName)
        F.SaveFile()
    End Sub


    Public Sub RenameKey(ByVal SectionName As String, ByVal KeyName As String, ByVal NewName As String)
        Dim K As Key = FindKey(SectionName, KeyName)

        If K IsNot Nothing Then
            ' Only the name changes; the key's value and position stay.
            K.Name = NewName
        End If
    End Sub
    Public Shared Sub RenameKey(ByVal SectionName As String, ByVal KeyName As String, ByVal NewName As String, ByVal FileName As String)
        Dim f As New INIFile(FileName)
        f.RenameKey(SectionName, KeyName, NewName)
        f.SaveFile()
    End Sub


    Public Property Contents() As String
        Get
            ' Writes each named section's header, then its lines, then a blank line. For example,
            ' section A with x=1 and comment c gives "[A]", "x=1", ";c", "". A key whose Value is
            ' Nothing is written as "name=", because concatenation treats Nothing as empty.
            Dim B As New StringBuilder
            For Each S As Section In Sections
                If S.Name IsNot Nothing Then
                    B.AppendLine(SectionOpenChar & S.Name & SectionCloseChar)
                End If
                For Each K As Key In S.Keys
                    If K.IsComment Then
                        B.AppendLine(CommentChar & K.Value)
                    Else
                        B.AppendLine(K.Name & NameValueDelimChar & K.Value)
                    End If
                Next
                B.AppendLine()
            Next
            Return B.ToString
        End Get
        Set(ByVal value As String)
            ' Sections are cleared even when the text is empty, so empty input leaves no sections.
            Sections.Clear()

            If String.IsNullOrEmpty(value) Then
                ' Empty contents
            Else
                Dim F As New System.IO.StringReader(value)
                Try
                    Dim line As String
                    Dim lN As String
                    Dim S As Section
                    ' The first line is read before the loop because Do ... Loop While tests only
                    ' after each pass. Every line is trimmed, so indentation is lost.
                    line = F.ReadLine.Trim
                    lN = line.Trim
                    S = Nothing
                    Do
                        lN = line.Trim
                        ' Blank lines are skipped and not stored, which is why a save does not
                        ' keep them.
                        If lN.Length > 0 Then
                            Select Case lN.Substring(0, 1)
                                Case SectionOpenChar
                                    ' Section
                                    If lN.Contains(SectionCloseChar) Then
                                        ' The text between the open char and the first close char
                                        ' becomes the name, so "[Main] x" gives "Main". A header
                                        ' without a close char, such as "[Main", takes the rest of
                                        ' the line.
                                        S = New Section(lN.Substring(1, (lN.IndexOf(SectionCloseChar) - 1)))
                                    Else
                                        S = New Section(lN.Substring(1, lN.Length - 1))
                                    End If
                                    Sections.Add(S)

                                Case CommentChar
                                    ' Comment
                                    If S Is Nothing Then
                                        ' A comment before any header starts a headerless section,
                                        ' which is therefore first in Sections.
                                        S = New Section
                                        Sections.Add(S)
                                    End If
                                    S.Keys.Add(New Key(lN.Substring(1)))

                                Case Else
                                    ' Key
                                    Dim name As String
                                    Dim keyValue As String
                                    If lN.Contains(NameValueDelimChar) Then
                                        ' Splits at the first delimiter without trimming either
                                        ' part, so "a = b=c" gives name "a " and value " b=c". A
                                        ' line without a delimiter becomes a key whose value is
                                        ' Nothing.
                                        name = lN.Substring(0, lN.IndexOf(NameValueDelimChar))
                                        keyValue = lN.Substring(name.Length + 1)

                                    Else
                                        name = lN
                                        keyValue = Nothing

                                    End If
                                    ' Keys before any header also go into a new headerless section
                                    ' at the front.
                                    If S Is Nothing Then
                                        S = New Section(Nothing)
                                        Sections.Add(S)
                                    End If
                                    S.Keys.Add(New Key(name, keyValue))

                            End Select
                        End If
                        line = F.ReadLine
                    Loop While line IsNot Nothing
                    F.Close()
                Finally
                    If F IsNot Nothing Then
                        F.Dispose()
                    End If
                End Try

            End If
        End Set
    End Property

End Class
