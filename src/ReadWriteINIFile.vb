' Holds an INI document in memory as an ordered list of sections, each with an ordered list of
' keys and comment lines, and converts between that model and text through the Contents property.
' LoadFile reads a file's text into Contents, which rebuilds Sections, and SaveFile writes the
' regenerated Contents back out. Lookups match names case-insensitively and throw
' SectionNotFoundException or KeyNotFoundException on a miss, while the AndAdd variants and
' SetValue create what is missing. The Shared overloads load the named file and run the instance
' method, and those that change data then save back to the same file.
Partial Public Class ReadWriteINIFile
    ''' <summary>
    ''' A Name of Nothing marks the unnamed section that holds lines appearing before any header;
    ''' Keys keeps file order, comment lines included.
    ''' </summary>
    Public Class Section
        Public Keys As New List(Of Key)
        Public Name As String
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Create new section with given name
        ''' </summary>
        Public Sub New(ByVal SectionName As String)
            Name = SectionName
        End Sub

        ''' <summary>
        ''' Compares lowercased names, so "Path" finds "path"; comment lines have no Name and are
        ''' skipped, and a miss throws instead of returning Nothing.
        ''' </summary>
        Public Function FindKey(ByVal KeyName As String) As Key
            For Each k As Key In Keys
                If k.Name IsNot Nothing AndAlso k.Name.ToLower = KeyName.ToLower Then Return k
            Next
            'We did not find the requested key
            Throw New KeyNotFoundException(KeyName)
        End Function

        ''' <summary>
        ''' On a miss, appends a key with an empty-string value at the end and returns it, so a
        ''' second call with the same name returns that same key.
        ''' </summary>
        Public Function FindKeyAndAdd(ByVal KeyName As String) As Key
            For Each k As Key In Keys
                If k.Name IsNot Nothing AndAlso k.Name.ToLower = KeyName.ToLower Then Return k
            Next
            'We did not find the requested key
            Dim NewKey As New Key(KeyName, "")
            Keys.Add(NewKey)
            Return NewKey
        End Function

    End Class

    ''' <summary>
    ''' Either a name/value pair or a comment line; for a comment, Name stays Nothing and Value
    ''' holds the text after the comment character.
    ''' </summary>
    Public Class Key
        Public Name As String
        Public Value As String
        Public IsComment As Boolean
        ''' <summary>
        ''' Create new key/value with given name
        ''' </summary>
        Public Sub New(ByVal KeyName As String, ByVal Value As String)
            Name = KeyName
            Me.Value = Value
            IsComment = False
        End Sub
        ''' <summary>
        ''' Create comment
        ''' </summary>
        Public Sub New(ByVal Comment As String)
            Value = Comment
            IsComment = True
        End Sub

        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Get/Set the contents of the INI file as a string
    ''' </summary>
    Public Property Contents() As String
        Get
            ' Each section is written as an optional header, its lines and a blank line; for
            ' example, section Main with key a=1 and comment "x" gives "[Main]", "a=1", ";x", "".
            ' The unnamed section gets no header line.
            Dim SB As New System.Text.StringBuilder
            For Each sect As Section In Sections
                If sect.Name IsNot Nothing Then
                    SB.AppendLine(SectionOpenChar & sect.Name & SectionCloseChar)
                End If

                For Each v As Key In sect.Keys
                    If v.IsComment Then
                        SB.AppendLine(CommentChar & v.Value)
                    Else
                        ' A Value of Nothing concatenates as empty, so a key read from a line
                        ' "flag" with no delimiter is written back as "flag=".
                        SB.AppendLine(v.Name & NameValueDelimChar & v.Value)
                    End If
                Next
                SB.AppendLine()
            Next
            Return SB.ToString
        End Get
        Set(ByVal s As String)
            ' Clearing first makes assignment replace the whole model; Nothing or empty text
            ' leaves it with no sections.
            Sections.Clear()

            If String.IsNullOrEmpty(s) Then Exit Property

            Dim CurrentSection As Section
            Dim Line As String
            Dim Key, Value, Flag As String
            Using sr As New System.IO.StringReader(s)
                ' The first line is read before the loop because Do...Loop While checks for the
                ' end only after each pass.
                Line = sr.ReadLine.Trim
                Dim TmpLine As String = Line.Trim
                CurrentSection = Nothing

                Do
                    TmpLine = Line.Trim
                    If TmpLine.Length > 0 Then
                        ' The first character of the trimmed line decides whether it is a header,
                        ' a comment or a key line.
                        Flag = TmpLine.Substring(0, 1)
                        If Flag = SectionOpenChar Then
                            'New section detected
                            If TmpLine.Contains(SectionCloseChar) Then
                                ' Example: "[Main] ;x" gives IndexOf("]") = 5 and Substring(1, 4)
                                ' = "Main"; a header with no close character, such as "[Main",
                                ' takes the rest of the line.
                                CurrentSection = New Section(TmpLine.Substring(1, TmpLine.IndexOf(SectionCloseChar) - 1))
                            Else
                                CurrentSection = New Section(TmpLine.Substring(1, TmpLine.Length - 1))
                            End If
                            ' A repeated header adds another Section with the same name; lookups
                            ' return only the first one.
                            Sections.Add(CurrentSection)
                        ElseIf Flag = CommentChar Then
                            If CurrentSection Is Nothing Then
                                'First line is a comment, create unnamed section for it
                                CurrentSection = New Section
                                Sections.Add(CurrentSection)
                            End If
                            ' Text after the comment character is kept untrimmed, so "; note"
                            ' stores " note" and is written back as "; note".
                            CurrentSection.Keys.Add(New Key(TmpLine.Substring(1)))
                        Else
                            'Key=Value pair detected
                            If TmpLine.Contains(NameValueDelimChar) Then
                                ' Splits at the first delimiter: "path = C:\a=b" gives Key "path "
                                ' and Value " C:\a=b", with surrounding spaces kept in both.
                                Key = TmpLine.Substring(0, TmpLine.IndexOf(NameValueDelimChar))
                                Value = TmpLine.Substring(Key.Length + 1)
                            Else
                                Key = TmpLine
                                Value = Nothing
                            End If
                            If CurrentSection Is Nothing Then
                                'First line is a key=value, create unnamed section for it
                                CurrentSection = New Section(Nothing)
                                Sections.Add(CurrentSection)
                            End If
                            CurrentSection.Keys.Add(New Key(Key, Value))
                        End If
                    End If

                    Line = sr.ReadLine
                Loop While Line IsNot Nothing

                sr.Close()
            End Using
        End Set
    End Property
    ''' <summary>
    ''' These characters are read at the moment Contents is read or assigned, so changing them only
    ''' affects later parses and writes; constructors that take a file parse with these defaults.
    ''' </summary>
    Public SectionOpenChar As Char = "["c 'By default sections are declared [section_name]
    Public SectionCloseChar As Char = "]"c
    Public NameValueDelimChar As Char = "="c
    Public CommentChar As Char = ";"c
    ''' <summary>
    ''' Last file loaded or saved; the parameterless LoadFile and SaveFile use it and throw
    ''' FileNotSpecifiedException while it is Nothing.
    ''' </summary>
    Public File As System.IO.FileInfo
    Public Sections As New List(Of Section)

    Public Sub New() ' Has to be implemented in order to be a default constructor
    End Sub

    Public Sub New(ByVal File As System.IO.FileInfo)
        'Load file if provided
        LoadFile(File)
    End Sub

    Public Sub New(ByVal FileName As String)
        'Load file if provided
        LoadFile(FileName)
    End Sub

    ''' <summary>
    ''' Load a file</summary>
    Public Sub LoadFile()
        If File Is Nothing Then Throw New FileNotSpecifiedException()
        LoadFile(File)
    End Sub
    Public Sub LoadFile(ByVal FileName As String)
        ' A Nothing or empty name falls back to the stored File.
        If String.IsNullOrEmpty(FileName) Then LoadFile() Else LoadFile(New System.IO.FileInfo(FileName))
    End Sub
    Public Sub LoadFile(ByVal File As System.IO.FileInfo)
        If File Is Nothing Then LoadFile() : Exit Sub
        ' Storing the file before reading lets a later SaveFile() write back to the same path.
        Me.File = File
        Dim fileContents As String
        Using sr As System.IO.StreamReader = File.OpenText
            fileContents = sr.ReadToEnd
            sr.Close()
        End Using
        Contents = fileContents
    End Sub

    ''' <summary>
    ''' Save a file</summary>
    Public Sub SaveFile()
        If File Is Nothing Then Throw New FileNotSpecifiedException()
        SaveFile(File)
    End Sub
    Public Sub SaveFile(ByVal FileName As String)
        If String.IsNullOrEmpty(FileName) Then SaveFile() Else SaveFile(New System.IO.FileInfo(FileName))
    End Sub
    Public Sub SaveFile(ByVal File As System.IO.FileInfo)
        If File Is Nothing Then SaveFile() : Exit Sub
        Me.File = File
        ' CreateText overwrites the file, and the text comes from the model, so original spacing
        ' and blank lines are replaced by the regenerated layout.
        Using sw As System.IO.StreamWriter = File.CreateText
            sw.Write(Contents)
            sw.Flush()
            sw.Close()
        End Using
    End Sub

    ''' <summary>
    ''' A SectionName of Nothing matches only the unnamed section and any other name matches
    ''' case-insensitively, with the first match winning; a miss throws SectionNotFoundException
    ''' rather than returning Nothing.
    ''' </summary>
    Public Function FindSection(ByVal SectionName As String) As Section
        For Each s As Section In Sections
            If s.Name Is Nothing Then
                If SectionName Is Nothing Then Return s
            Else
                If SectionName IsNot Nothing AndAlso s.Name.ToLower = SectionName.ToLower Then Return s
            End If
        Next
        'We did not find a matching section
        Throw New SectionNotFoundException(SectionName)
    End Function

    Public Function FindSectionAndAdd(ByVal SectionName As String) As Section
        Try
            Return FindSection(SectionName)
        Catch ex As Exception
            'We did not find a matching section
            Dim newSection As New Section(SectionName)
            ' The unnamed section goes to index 0 so it is written before every header, where
            ' lines without a header must sit for parsing to put them back in it.
            If SectionName Is Nothing Then Sections.Insert(0, newSection) Else Sections.Add(newSection)
            Return newSection
        End Try
    End Function

    Public Function FindKey(ByVal SectionName As String, ByVal KeyName As String) As Key
        Dim s As Section = FindSection(SectionName)
        If s IsNot Nothing Then Return s.FindKey(KeyName)
        Return Nothing
    End Function

    ''' <summary>
    ''' When the section exists the key lookup or creation is delegated to it; when FindSection
    ''' throws, the section is created first and the key is added to it.
    ''' </summary>
    Public Function FindKeyAndAdd(ByVal SectionName As String, ByVal KeyName As String) As Key
        Dim s As Section
        Try
            s = FindSection(SectionName)
            If s IsNot Nothing Then Return s.FindKeyAndAdd(KeyName)
        Catch ex As Exception
            s = FindSectionAndAdd(SectionName)
            Dim newKey As Key = s.FindKeyAndAdd(KeyName)
            Return newKey
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Get a value from a specified section and key</summary>
    ''' <returns>The value for the specified key</returns>
    Public Function GetValue(ByVal SectionName As String, ByVal KeyName As String) As String
        ' Misses propagate as exceptions from FindKey; a key parsed from a line without a
        ' delimiter returns Nothing here.
        Dim v As Key = FindKey(SectionName, KeyName)
        If v IsNot Nothing Then Return v.Value
        Return Nothing
    End Function

    Public Function GetValueAndAdd(ByVal SectionName As String, ByVal KeyName As String) As String
        ' Missing sections and keys are created in memory with an empty value, so a new key
        ' returns ""; nothing is written until SaveFile.
        Dim v As Key = FindKeyAndAdd(SectionName, KeyName)
        If v IsNot Nothing Then Return v.Value
        Return Nothing
    End Function

    ''' <summary>
    ''' Get the value for a specified section, key and file</summary>
    ''' <returns>The value for the specified key</returns>
    Public Shared Function GetValue(ByVal SectionName As String, ByVal KeyName As String, ByVal FileName As String) As String
        ' Loads the file on every call and never saves it.
        Dim ini As New ReadWriteINIFile(FileName)
        Return ini.GetValue(SectionName, KeyName)
    End Function

    ''' <summary>
    ''' Set the value for the specified section and key</summary>
    Public Sub SetValue(ByVal SectionName As String, ByVal KeyName As String, ByVal Value As String)
        ' A Nothing or empty key name is rejected before any section is created.
        If String.IsNullOrEmpty(KeyName) Then Throw New KeyNotFoundException(Nothing)

        Dim v As Key
        Dim s As Section
        Try
            s = FindSection(SectionName)
        Catch ex As SectionNotFoundException
            s = New Section(SectionName)
            If SectionName Is Nothing Then Sections.Insert(0, s) Else Sections.Add(s)
        End Try
        Try
            v = s.FindKey(KeyName)
        Catch ex As KeyNotFoundException
            ' The parameterless constructor leaves IsComment False, so the new entry is written as
            ' name=value.
            v = New Key
            v.Name = KeyName
            s.Keys.Add(v)
        End Try
        v.Value = Value
    End Sub

    ''' <summary>
    ''' Set the value for the specified section and key</summary>
    Public Shared Sub SetValue(ByVal SectionName As String, ByVal KeyName As String, ByVal Value As String, ByVal FileName As String)
        ' The constructor loads the file and sets File, which lets the parameterless SaveFile
        ' write back to the same path; an empty FileName throws FileNotSpecifiedException during
        ' construction.
        Dim ini As New ReadWriteINIFile(FileName)
        ini.SetValue(SectionName, KeyName, Value)
        ini.SaveFile()
    End Sub

    ''' <summary>
    ''' Delete a section from the currently loaded file</summary>
    Public Sub DeleteSection(ByVal SectionName As String)
        ' Removes only the first section with that name; a missing section throws from
        ' FindSection.
        Dim s As Section = FindSection(SectionName)
        If s IsNot Nothing Then Sections.Remove(s)
    End Sub

    ''' <summary>
    ''' Delete a section from the specified file</summary>
    Public Shared Sub DeleteSection(ByVal SectionName As String, ByVal FileName As String)
        Dim ini As New ReadWriteINIFile(FileName)
        ini.DeleteSection(SectionName)
        ini.SaveFile()
    End Sub

    Public Sub DeleteKey(ByVal SectionName As String, ByVal KeyName As String)
        Dim sect As Section = FindSection(SectionName)
        Dim k As Key
        If sect IsNot Nothing Then
            ' Removes only the first matching key; a missing section or key throws from the
            ' lookups.
            k = sect.FindKey(KeyName)
            If k IsNot Nothing Then sect.Keys.Remove(k)
        End If
    End Sub

    Public Shared Sub DeleteKey(ByVal SectionName As String, ByVal KeyName As String, ByVal FileName As String)
        Dim ini As New ReadWriteINIFile(FileName)
        ini.DeleteKey(SectionName, KeyName)
        ini.SaveFile()
    End Sub

    Public Sub RenameSection(ByVal SectionName As String, ByVal NewName As String)
        Dim Sect As Section = FindSection(SectionName)
        If Sect IsNot Nothing Then
            ' Renaming to Nothing moves the section to index 0 when no unnamed section leads the
            ' list; otherwise its keys are appended to that unnamed section and it is removed, so
            ' [Nothing{a}, Main{b}] becomes [Nothing{a, b}].
            If NewName Is Nothing Then
                If Sections(0).Name IsNot Nothing Then
                    Sections.Remove(Sect)
                    Sections.Insert(0, Sect)
                    Sect.Name = Nothing
                Else
                    Sections(0).Keys.AddRange(Sect.Keys)
                    Sections.Remove(Sect)
                End If
            Else
                ' No check is made for an existing section with the new name.
                Sect.Name = NewName
            End If
        End If
    End Sub

    Public Shared Sub RenameSection(ByVal SectionName As String, ByVal NewName As String, ByVal FileName As String)
        Dim ini As New ReadWriteINIFile(FileName)
        ini.RenameSection(SectionName, NewName)
        ini.SaveFile()
    End Sub

    Public Sub RenameKey(ByVal SectionName As String, ByVal KeyName As String, ByVal NewName As String)
        Dim k As Key = FindKey(SectionName, KeyName)
        ' The new name is not checked against other keys in the section.
        If k IsNot Nothing Then k.Name = NewName
    End Sub

    Public Shared Sub RenameKey(ByVal SectionName As String, ByVal KeyName As String, ByVal NewName As String, ByVal FileName As String)
        Dim ini As New ReadWriteINIFile(FileName)
        ini.RenameKey(SectionName, KeyName, NewName)
        ini.SaveFile()
    End Sub

End Class
