Imports System.Globalization
Imports System.IO

Namespace GBasic

    ''' <summary>
    ''' An ini file: [Section] lines and Key=Value lines. A read of a missing key (or file) answers
    ''' False with the default and leaves the error in GB.Error; a write creates what is missing.
    ''' </summary>
    Public Class GConfig
        ''' <summary>Kept for callers that read files another process writes; every access opens the file anew.</summary>
        Public bUseOpenFile As Boolean

        Private _file As String = ""

        Public ReadOnly Property FileName As String
            Get
                Return _file
            End Get
        End Property

        ''' <summary>
        ''' Only stores the name; the file is read again on every access, so one object can be
        ''' re-targeted to another file.
        ''' </summary>
        Public Sub Init(ByVal fileName As String)
            _file = fileName
        End Sub

        Private Function Load() As List(Of String)
            ' A missing file reads as no lines, so reads miss and the first write creates the
            ' file.
            If _file = "" OrElse Not File.Exists(_file) Then Return New List(Of String)
            ' The share flags let the file be read while another process has it open for writing
            ' or deletion.
            Using fs As New FileStream(_file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete)
                ' Text.Encoding.Default is used unless a byte order mark says otherwise; Save
                ' writes with the same default encoding.
                Using r As New StreamReader(fs, Text.Encoding.Default, True)
                    ' CR characters are dropped and the text split at LF, so CRLF and LF files
                    ' read alike; a final newline leaves one empty last line.
                    Return New List(Of String)(r.ReadToEnd().Replace(vbCr, "").Split(CChar(vbLf)))
                End Using
            End Using
        End Function

        Private Sub Save(ByVal lines As List(Of String))
            Dim folder As String = Path.GetDirectoryName(_file)
            ' Creates any missing folders before writing.
            If folder <> "" Then Directory.CreateDirectory(folder)
            ' Trailing empty lines are dropped so repeated saves don't pile up blank lines at the
            ' end.
            While lines.Count > 0 AndAlso lines(lines.Count - 1) = ""
                lines.RemoveAt(lines.Count - 1)
            End While
            ' Lines are joined with CRLF and one final CRLF is added.
            File.WriteAllText(_file, String.Join(vbCrLf, lines) & vbCrLf, Text.Encoding.Default)
        End Sub

        Private Shared Function IsSection(ByVal line As String, ByVal section As String) As Boolean
            Dim t As String = line.Trim()
            ' Case and spaces inside the brackets are ignored: " [ season ] " matches Season.
            Return t.StartsWith("[") AndAlso t.EndsWith("]") AndAlso String.Equals(t.Substring(1, t.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>Index of the section header, and the end (exclusive) of its lines.</summary>
        Private Shared Function FindSection(ByVal lines As List(Of String), ByVal section As String, ByRef last As Integer) As Integer
            Dim start As Integer = -1
            ' Scans backwards and overwrites start each time, so the first header in the file wins
            ' when a section appears twice.
            For i As Integer = lines.Count - 1 To 0 Step -1
                If IsSection(lines(i), section) Then start = i
            Next
            If start < 0 Then Return -1
            ' last runs to the next line starting with "[" or to the end. Example: lines [A], x=1,
            ' (blank), [B] give start 0 and last 3 for A.
            last = start + 1
            While last < lines.Count AndAlso Not lines(last).Trim().StartsWith("[")
                last += 1
            End While
            Return start
        End Function

        Private Function Find(ByVal section As String, ByVal key As String, ByRef value As String) As Boolean
            Dim lines As List(Of String) = Load()
            Dim last As Integer
            Dim start As Integer = FindSection(lines, section, last)
            ' With the section missing the range is 0 To -1, which runs no times.
            For i As Integer = start + 1 To If(start < 0, -1, last - 1)
                Dim p As Integer = lines(i).IndexOf("="c)
                ' p > 0 skips lines without "=" or starting with it; keys match case-insensitively
                ' and the first match wins.
                If p > 0 AndAlso String.Equals(lines(i).Substring(0, p).Trim(), key, StringComparison.OrdinalIgnoreCase) Then
                    ' Everything after the first "=" is the value, trimmed, further "=" included.
                    value = lines(i).Substring(p + 1).Trim()
                    Return True
                End If
            Next
            Return False
        End Function

        Private Function Missing(ByVal section As String, ByVal key As String) As Boolean
            ' Always returns False, so callers can return its result directly.
            Call New GBGlobal().GB.Error.InitWithString("Missing key [" & section & "] " & key & " in " & _file, GDeclaration.EErrorLevel.ELError, "GConfig", "Read", _file, "", 0, "")
            Return False
        End Function

        Public Function ReadString(ByVal section As String, ByVal key As String, ByVal [default] As String, ByRef value As String, Optional ByVal report As Boolean = True) As Boolean
            Dim text As String = Nothing
            If Find(section, key, text) Then
                value = text
                Return True
            End If
            value = [default]
            Return Missing(section, key)
        End Function

        Private Function ReadValue(Of T)(ByVal section As String, ByVal key As String, ByVal [default] As T, ByRef value As T, ByVal parse As Func(Of String, T)) As Boolean
            Dim text As String = Nothing
            If Find(section, key, text) Then
                ' Only format, cast and overflow failures fall back to the default, recorded with
                ' the same missing-key message as an absent key.
                Try
                    value = parse(text)
                    Return True
                Catch ex As FormatException
                Catch ex As InvalidCastException
                Catch ex As OverflowException
                End Try
            End If
            value = [default]
            Return Missing(section, key)
        End Function

        Public Function ReadLong(ByVal section As String, ByVal key As String, ByVal [default] As Integer, ByRef value As Integer) As Boolean
            Return ReadValue(section, key, [default], value, AddressOf ParseLong)
        End Function

        Public Function ReadInteger(ByVal section As String, ByVal key As String, ByVal [default] As Short, ByRef value As Short) As Boolean
            Return ReadValue(section, key, [default], value, AddressOf ParseInteger)
        End Function

        Public Function ReadBoolean(ByVal section As String, ByVal key As String, ByVal [default] As Boolean, ByRef value As Boolean) As Boolean
            Return ReadValue(section, key, [default], value, AddressOf ParseBoolean)
        End Function

        Public Function ReadDouble(ByVal section As String, ByVal key As String, ByVal [default] As Double, ByRef value As Double) As Boolean
            Return ReadValue(section, key, [default], value, AddressOf ParseDouble)
        End Function

        Public Function ReadDate(ByVal section As String, ByVal key As String, ByRef value As Date) As Boolean
            ' The value passed in serves as its own default.
            Return ReadDate(section, key, value, value)
        End Function

        Public Function ReadDate(ByVal section As String, ByVal key As String, ByVal [default] As Date, ByRef value As Date) As Boolean
            Return ReadValue(section, key, [default], value, AddressOf ParseDate)
        End Function

        Private Shared Function ParseLong(ByVal s As String) As Integer
            ' Invariant culture, matching how WriteLong writes numbers.
            Return Integer.Parse(s, CultureInfo.InvariantCulture)
        End Function

        Private Shared Function ParseInteger(ByVal s As String) As Short
            Return Short.Parse(s, CultureInfo.InvariantCulture)
        End Function

        Private Shared Function ParseBoolean(ByVal s As String) As Boolean
            ' Numeric text is True when nonzero, so "1" and "2" give True and "0" False; other
            ' text goes to Boolean.Parse, which accepts True or False in any case and throws
            ' FormatException otherwise, leading to the default.
            Return CBool(If(IsNumeric(s), CInt(s) <> 0, Boolean.Parse(s)))
        End Function

        Private Shared Function ParseDouble(ByVal s As String) As Double
            Return Double.Parse(s, CultureInfo.InvariantCulture)
        End Function

        Private Shared Function ParseDate(ByVal s As String) As Date
            ' Accepts exactly these two forms; the first is what WriteDate writes.
            Return Date.ParseExact(s, {"yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd"}, CultureInfo.InvariantCulture, DateTimeStyles.None)
        End Function

        Public Function WriteString(ByVal section As String, ByVal key As String, ByVal value As String) As Boolean
            Try
                Dim lines As List(Of String) = Load()
                Dim last As Integer
                Dim start As Integer = FindSection(lines, section, last)
                ' A missing section is added at the end, together with the key.
                If start < 0 Then
                    lines.Add("[" & section & "]")
                    lines.Add(key & "=" & value)
                Else
                    For i As Integer = start + 1 To last - 1
                        Dim p As Integer = lines(i).IndexOf("="c)
                        If p > 0 AndAlso String.Equals(lines(i).Substring(0, p).Trim(), key, StringComparison.OrdinalIgnoreCase) Then
                            ' The whole line is replaced, with the key spelled as the caller gave
                            ' it.
                            lines(i) = key & "=" & value
                            Save(lines)
                            Return True
                        End If
                    Next
                    ' Steps back over blank lines at the end of the section, so the new key
                    ' follows its last entry and the blank line before the next section stays.
                    ' Example: [A], x=1, (blank), [B]: last goes from 3 to 2 and y=2 is inserted
                    ' after x=1.
                    While last > start + 1 AndAlso lines(last - 1).Trim() = ""
                        last -= 1
                    End While
                    lines.Insert(last, key & "=" & value)
                End If
                Save(lines)
                Return True
            Catch ex As IOException
                ' Only IOException becomes a False result with an error in GB.Error; other
                ' exceptions reach the caller.
                Call New GBGlobal().GB.Error.InitWithString(ex.Message, GDeclaration.EErrorLevel.ELError, "GConfig", "WriteString", _file, "", 0, "")
                Return False
            End Try
        End Function

        Public Function WriteLong(ByVal section As String, ByVal key As String, ByVal value As Integer) As Boolean
            Return WriteString(section, key, value.ToString(CultureInfo.InvariantCulture))
        End Function

        Public Function WriteInteger(ByVal section As String, ByVal key As String, ByVal value As Integer) As Boolean
            ' Writes the same digits as WriteLong.
            Return WriteLong(section, key, value)
        End Function

        Public Function WriteBoolean(ByVal section As String, ByVal key As String, ByVal value As Boolean) As Boolean
            ' Written as 1 or 0, which ParseBoolean reads back through its numeric branch.
            Return WriteString(section, key, If(value, "1", "0"))
        End Function

        Public Function WriteDouble(ByVal section As String, ByVal key As String, ByVal value As Double) As Boolean
            Return WriteString(section, key, value.ToString(CultureInfo.InvariantCulture))
        End Function

        Public Function WriteDate(ByVal section As String, ByVal key As String, ByVal value As Date) As Boolean
            ' Written in the first format ParseDate accepts.
            Return WriteString(section, key, value.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture))
        End Function

        ''' <summary>All keys and values of a section, 0-based.</summary>
        Public Function ReadSection(ByVal section As String, ByRef count As Short, ByRef keys() As String, ByRef values() As String) As Boolean
            Dim lines As List(Of String) = Load()
            Dim last As Integer
            Dim start As Integer = FindSection(lines, section, last)
            Dim k As New List(Of String), v As New List(Of String)
            ' Lines without "=" after their first character are skipped, so count can be smaller
            ' than the section's line count.
            For i As Integer = start + 1 To If(start < 0, -1, last - 1)
                Dim p As Integer = lines(i).IndexOf("="c)
                If p > 0 Then
                    k.Add(lines(i).Substring(0, p).Trim())
                    v.Add(lines(i).Substring(p + 1).Trim())
                End If
            Next
            count = CShort(k.Count)
            keys = k.ToArray()
            values = v.ToArray()
            ' A missing section still sets count to 0 and empty arrays, but answers False with an
            ' error.
            If start < 0 Then Return Missing(section, "")
            Return True
        End Function

        ''' <summary>Replaces the whole section with the given keys and values.</summary>
        Public Function WriteSection(ByVal section As String, ByVal count As Short, ByVal keys() As String, ByVal values() As String) As Boolean
            Dim lines As List(Of String) = Load()
            Dim last As Integer
            Dim start As Integer = FindSection(lines, section, last)
            If start >= 0 Then
                ' Removes the header and every line up to the next section, blank lines included.
                lines.RemoveRange(start, last - start)
            Else
                ' A missing section is appended at the end of the file.
                start = lines.Count
            End If
            Dim block As New List(Of String) From {"[" & section & "]"}
            ' count must not exceed the lengths of keys and values, both read at index i.
            For i As Integer = 0 To count - 1
                block.Add(keys(i) & "=" & values(i))
            Next
            lines.InsertRange(start, block)
            Save(lines)
            ' Answers True whenever Save returns; exceptions from reading or writing are not
            ' caught here.
            Return True
        End Function
    End Class

End Namespace
