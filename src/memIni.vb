''' <summary>
''' Keeps an INI text in memory as one flat list, in which each non-empty line that is not a header
''' is stored together with the header of the section it appeared under. Every lookup or edit is
''' therefore a scan of that single list. LoadFromString or LoadFromFile builds the list, and the
''' read, exist, write, rename and erase methods match entries by the stored header and by the key
''' text before the first "=". Update regroups the entries under their headers into Selections,
''' which ToString and SaveToFile turn back into text. The list exists only after a load or a
''' WriteString, and several lookups read it without a check, so one of those calls comes first.
''' </summary>
Public Class memIni

#Region "Structures"

    ''' <summary>
    ''' Each entry is the section header with its brackets, then SplitChar, then one trimmed source
    ''' line, for example "[MAIN]•Volume=5". Header lines are not stored, so a section with no lines
    ''' leaves no trace, and lines read before any header have nothing before SplitChar.
    ''' </summary>
    Private IniData As List(Of String)
    ''' <summary>
    ''' Output buffer rebuilt by Update: each header followed by the lines stored under it.
    ''' </summary>
    Private Selections As List(Of String)

#End Region

#Region "Chars"

    ''' <summary>
    ''' Joins header and line in each entry. Methods find it with IndexOf, and its position marks
    ''' where the header ends.
    ''' </summary>
    Private Const SplitChar As Char = "•"
#End Region

#Region "Constants"
    Private Const AssignChar As Char = "="
    Private Const SelectionStart As Char = "["
    Private Const SelectionEnd As Char = "]"
    ''' <summary>
    ''' The value IndexOf returns when a character is not found.
    ''' </summary>
    Private Const IDX_ERROR As Integer = -1

#End Region


#Region "Public Functions"

    ''' <summary>
    ''' Removes every line of the section whose key, once trimmed, is Key. Returns True
    ''' if at least one line was removed.
    ''' </summary>
    Public Function EraseKey(ByVal Selection As String, ByVal Key As String) As Boolean
        Dim section As String = SelectionStart & Selection & SelectionEnd
        Dim result As Boolean = False
        Dim tmpList As New List(Of String)

        For Each line As String In IniData
            Dim sp As Integer = line.IndexOf(SplitChar)
            ' The key part is trimmed on both sides, so "Volume = 5" is removed for Key "Volume".
            ' Kept lines are rebuilt unchanged into a new list that replaces IniData.
            If line.Substring(0, sp).Equals(section) Then
                line = line.Remove(0, sp + 1)
                If Not line.Split(AssignChar)(0).Trim().Equals(Key) Then
                    line = section & SplitChar & line
                    tmpList.Add(line)
                Else
                    result = True
                End If
            Else
                tmpList.Add(line)
            End If
        Next

        IniData = tmpList
        tmpList = Nothing

        Return result
    End Function


    Public Function EraseSection(ByVal Selection As String) As Boolean
        Dim section As String = SelectionStart & Selection & SelectionEnd
        Dim tmpList As New List(Of String)

        ' Returns False and leaves the data unchanged when no entry has this header. Otherwise it
        ' keeps only the entries that do not start with it.
        If Not SelectionExsits(Selection) Then
            Return False
        End If

        For Each line As String In IniData
            If Not line.StartsWith(section) Then
                tmpList.Add(line)
            End If
        Next

        IniData = tmpList
        Return True
    End Function

    Public Sub LoadFromFile(ByVal Filename As String)
        ' Any failure while opening, reading or parsing is rethrown as a FileNotFoundException,
        ' without the original exception.
        Try
            Dim sr As New System.IO.StreamReader(Filename)
            LoadFromString(sr.ReadToEnd())
            sr.Close()

        Catch ex As Exception
            Throw New System.IO.FileNotFoundException
        End Try
    End Sub

    Public Sub LoadFromString(ByVal Source As String)
        ' Splitting on LF and then trimming each line also strips a trailing CR, so CRLF and LF
        ' files load alike.
        Dim lines() As String = Source.Split(CChar(vbLf))

        Dim sLine As String = Nothing
        Dim sSelection As String = Nothing

        ' Loading replaces any earlier data rather than merging into it.
        IniData = New List(Of String)

        For Each sLine In lines
            sLine = sLine.Trim()

            ' Blank lines are dropped. A line that both starts with "[" and ends with "]" becomes
            ' the header for the lines after it, stored with its brackets so that it matches the
            ' header text the other methods build. Any other line, even one with no "=", is stored
            ' as an entry.
            If sLine.Length > 0 Then
                ' get section line
                If sLine.StartsWith(SelectionStart) And
                    sLine.EndsWith(SelectionEnd) Then
                    sSelection = sLine
                Else
                    ' add key line
                    IniData.Add(sSelection & SplitChar & sLine)
                End If
            End If
        Next
    End Sub


    Public Function KeyExists(ByVal Selection As String, ByVal Key As String) As Boolean
        Dim section As String = SelectionStart & Selection & SelectionEnd
        Dim result As Boolean = False

        For Each line As String In IniData
            Dim sp As Integer = line.IndexOf(SplitChar)
            If sp <> IDX_ERROR Then
                Dim cs As String = line.Substring(0, sp)
                line = line.Remove(0, sp + 1)

                If cs.Equals(section) Then
                    ' Only trailing spaces are trimmed from the key part here, so "Volume =5"
                    ' matches Key "Volume". After a load, a stored line already starts with no
                    ' spaces.
                    If line.Split(AssignChar)(0).TrimEnd().Equals(Key) Then
                        result = True
                        Exit For
                    End If
                End If
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Fills the caller's list, not the field of the same name, with each section name without
    ''' brackets, skipping names it already holds.
    ''' </summary>
    Public Sub ReadSelections(ByVal Selections As List(Of String))
        For Each line As String In IniData
            Dim sp As Integer = line.IndexOf(SplitChar)
            ' Lines with no section (sp = 0) name none.
            If sp > 0 Then
                ' The header fills positions 0 to sp - 1, so this drops both brackets: "[MAIN]•x"
                ' gives sp = 6 and the name "MAIN".
                Dim value As String = line.Substring(1, sp - 2)
                If Not Selections.Contains(value) Then
                    Selections.Add(value)
                End If
            End If
        Next
    End Sub


    Public Sub ReadSectionValues(ByVal Selection As String, ByVal Values As List(Of String))
        Dim section As String = SelectionStart & Selection & SelectionEnd
        For Each line As String In IniData

            Dim sp As Integer = line.IndexOf(SplitChar)
            If sp <> IDX_ERROR Then
                Dim cs As String = line.Substring(0, sp)
                line = line.Remove(0, sp + 1)

                If cs.Equals(section) Then
                    ' Adds the text before the first "=" of each entry in the section, trimmed
                    ' only at the start. So "Volume = 5" adds "Volume ", and a line without "="
                    ' adds the whole line.
                    Values.Add(line.Split(AssignChar)(0).TrimStart())
                End If
            End If
        Next
    End Sub


    Public Function ReadString(ByVal Selection As String, ByVal Key As String, Optional ByVal iDefaut As String = Nothing) As String
        Dim section As String = SelectionStart & Selection & SelectionEnd
        Dim result As String = Nothing

        For Each line As String In IniData
            Dim sp As Integer = line.IndexOf(SplitChar)
            If sp <> IDX_ERROR Then
                Dim cs As String = line.Substring(0, sp)
                line = line.Remove(0, sp + 1)

                If cs.Equals(section) Then
                    If line.Split(AssignChar)(0).Trim().Equals(Key) Then
                        ' All the text after the first "=" is returned, so "url=a=b" reads as "a=b".
                        result = line.Split({AssignChar}, 2)(1).TrimStart()
                        Exit For
                    End If
                End If
            End If
        Next

        ' An empty value also falls back, so "Volume=" returns iDefaut just as a missing key does.
        If String.IsNullOrEmpty(result) Then
            Return iDefaut
        Else
            Return result
        End If
    End Function

    Public Function RenameKey(ByVal Selection As String, ByVal OldKey As String, ByVal NewKey As String) As Boolean
        Dim section As String = SelectionStart & Selection & SelectionEnd
        Dim idx As Integer = 0
        Dim result As Boolean = False
        Dim line As String = Nothing
        Dim ln As String = Nothing
        If Not SelectionExsits(Selection) Then
            Return result
        End If

        ' When OldKey is not found, the loop ends with idx equal to the list's count. The
        ' assignment below then throws, and the Catch turns that into False.
        For Each ln In IniData
            line = ln

            Dim sp As Integer = line.IndexOf(SplitChar)
            Dim cs As String = line.Substring(0, sp)

            If sp <> IDX_ERROR AndAlso cs.Equals(section) Then
                line = line.Remove(0, sp + 1)

                If line.Split(AssignChar)(0).Trim().Equals(OldKey) Then
                    Exit For
                End If
            End If
            idx += 1
        Next


        ' The new entry is the header, SplitChar, NewKey, "=" and the old value, so the spacing
        ' around the old key is dropped: "a = 1" renamed to b becomes "b= 1".
        Try
            result = True
            ' The old value is kept whole, with any "=" it holds.
            IniData(idx) = section & SplitChar & NewKey & AssignChar & line.Split({AssignChar}, 2)(1)
        Catch ex As Exception
            result = False
        End Try

        Return result
    End Function

    Public Function RenameSelection(ByVal OldName As String, ByVal NewName As String) As Boolean
        Dim section As String = SelectionStart & OldName & SelectionEnd
        Dim line As String
        Dim tmpList As New List(Of String)

        If Not SelectionExsits(OldName) Then
            Return False
        End If

        For Each currentLine As String In IniData
            line = currentLine
            Dim sp As Integer = line.IndexOf(SplitChar)

            If sp <> IDX_ERROR Then
                If line.StartsWith(section) Then
                    ' Remove(0, sp) keeps SplitChar, so "[A]•k=v" becomes "•k=v" and then
                    ' "[B]•k=v". Renaming to a name already in use places both sets of entries
                    ' under one header.
                    line = line.Remove(0, sp)
                    line = SelectionStart & NewName & SelectionEnd & line
                End If
            End If

            tmpList.Add(line)
        Next

        IniData = tmpList
        Return True
    End Function

    Public Function SelectionExsits(ByVal Selection As String) As Boolean
        Dim section As String = SelectionStart & Selection & SelectionEnd
        Dim result As Boolean = False

        ' Returns False when no load or write has created the list yet.
        If IsNothing(IniData) Then
            Return False
        End If

        For Each line As String In IniData
            If line.StartsWith(section) Then
                result = True
                Exit For
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Declared without a return type, so the Boolean comes back as Object: True once the text is
    ''' written, False on any exception. StreamWriter replaces an existing file.
    ''' </summary>
    Public Function SaveToFile(ByVal Filename As String)
        SaveToFile = True
        Try
            Dim sw As New System.IO.StreamWriter(Filename)
            sw.Write(Me.ToString)
            sw.Close()
        Catch ex As Exception
            SaveToFile = False
        End Try
    End Function

    Public Overrides Function ToString() As String
        Dim r As New System.Text.StringBuilder

        ' Output comes from Selections, which Update rebuilds here from the current data.
        Me.Update()

        ' Each output item ends with a line break from AppendLine, and with no data the result is
        ' empty.
        For Each selec As String In Selections
            r.AppendLine(selec)
        Next

        Return r.ToString()
    End Function

    ''' <summary>
    ''' Replaces Selections on each call. The first time a header appears it is added, and each
    ''' entry's line is then inserted directly after its header. So "[A]•x=1", "[B]•y=2", "[A]•z=3"
    ''' yields [A] with both of its lines, then [B] with y=2. Entries with nothing before SplitChar
    ''' (sp = 0) are left out.
    ''' </summary>
    Public Sub Update()
        Dim section As String = Nothing
        Dim idx As Integer = IDX_ERROR
        Selections = New List(Of String)

        If Not IsNothing(IniData) Then
            For Each ln As String In IniData
                Dim line As String = ln
                Dim sp As Integer = line.IndexOf(SplitChar)

                If sp > 0 Then

                    section = line.Substring(0, sp)


                    If Not Selections.Contains(section) Then
                        Selections.Add(section)
                    End If

                    line = line.Remove(0, sp + 1)
                    idx = Selections.IndexOf(section)


                    If idx <> IDX_ERROR Then
                        Selections.Insert(idx + 1, line)
                    End If

                End If

            Next

        End If
    End Sub


    Public Function ValueExsits(ByVal Selection As String, ByVal Value As String) As Boolean
        Dim section As String = SelectionStart & Selection & SelectionEnd
        Dim result As Boolean = False
        ' Returns False at once when no entry has this header.
        If Not SelectionExsits(Selection) Then
            Return result
        End If
        For Each line As String In IniData
            Dim sp As Integer = line.IndexOf(SplitChar)
            If sp <> IDX_ERROR Then
                Dim cs As String = line.Substring(0, sp)
                line = line.Remove(0, sp + 1)

                If cs.Equals(section) Then
                    ' Compares all the text after the first "=", trimmed only at the end.
                    If line.Split({AssignChar}, 2)(1).TrimEnd().Equals(Value) Then
                        result = True
                        Exit For
                    End If
                End If
            End If
        Next
        Return result
    End Function

    Public Sub WriteString(ByVal Selection As String, ByVal Key As String, ByVal Value As String)
        Dim section As String = SelectionStart & Selection & SelectionEnd
        Dim idx As Integer = 0

        ' Creates the list on the first write, so WriteString can build data without any load.
        If IsNothing(IniData) Then
            IniData = New List(Of String)
        End If

        ' Replaces the first line whose section matches and whose key matches once trimmed, as
        ' ReadString reads it.
        For Each line As String In IniData
            Dim sp As Integer = line.IndexOf(SplitChar)

            If sp <> IDX_ERROR Then
                Dim cs As String = line.Substring(0, sp)
                line = line.Remove(0, sp + 1)

                If cs.Equals(section) AndAlso line.Split(AssignChar)(0).Trim().Equals(Key) Then
                    Exit For
                End If
            End If

            idx += 1
        Next

        ' When no entry matched, idx equals the count, so the indexed assignment throws and the
        ' Catch appends a new entry at the end. Update still groups that entry under its header on
        ' output. A replaced entry loses its original spacing: "Volume = 5" becomes "Volume=7".
        Try
            IniData(idx) = section & SplitChar & Key & AssignChar & Value
        Catch ex As Exception
            IniData.Add(section & SplitChar & Key & AssignChar & Value)
        End Try
    End Sub

#End Region

End Class
