' Reads and writes INI files ("[section]" lines followed by "key=value" lines) in managed code.
' Section and key names match without regard to case. No blank lines are written, because
' Form1.ArrJumpPoints reads JumpPoints.ini line by line and stops at a line without "=".
Public Class INI

    Private ReadOnly m_FileName As String

    Public Sub New(ByVal fileName As String)
        m_FileName = fileName
    End Sub

    ''' <summary>Returns the value of key in section, or defaultValue when the file or key is missing.</summary>
    Public Function GetString(ByVal section As String, ByVal key As String, ByVal defaultValue As String) As String
        Dim lines As List(Of String) = ReadLines()
        Dim start As Integer = FindSection(lines, section)
        If start >= 0 Then
            Dim index As Integer = FindKey(lines, start, key)
            If index >= 0 Then
                Return lines(index).Substring(lines(index).IndexOf("="c) + 1).Trim()
            End If
        End If
        Return defaultValue
    End Function

    ''' <summary>
    ''' Sets key in section to value and saves the file; the file and section are created when
    ''' absent. A value of Nothing removes the key.
    ''' </summary>
    Public Sub WriteString(ByVal section As String, ByVal key As String, ByVal value As String)
        Dim lines As List(Of String) = ReadLines()
        Dim start As Integer = FindSection(lines, section)
        If start < 0 Then
            If value Is Nothing Then
                Return
            End If
            lines.Add("[" & section & "]")
            lines.Add(key & "=" & value)
        Else
            Dim index As Integer = FindKey(lines, start, key)
            If index >= 0 Then
                If value Is Nothing Then
                    lines.RemoveAt(index)
                Else
                    lines(index) = key & "=" & value
                End If
            ElseIf value IsNot Nothing Then
                lines.Insert(SectionEnd(lines, start), key & "=" & value)
            Else
                Return
            End If
        End If
        ' Written without a byte order mark, which Encoding.Default has under Mono (UTF-8).
        Dim text As String = String.Join(Environment.NewLine, lines.ToArray()) & Environment.NewLine
        System.IO.File.WriteAllBytes(m_FileName, System.Text.Encoding.Default.GetBytes(text))
    End Sub

    ' The file's lines without blank ones; an empty list when there is no file.
    Private Function ReadLines() As List(Of String)
        Dim lines As New List(Of String)
        If System.IO.File.Exists(m_FileName) Then
            For Each line As String In System.IO.File.ReadAllLines(m_FileName, System.Text.Encoding.Default)
                If line.Trim() <> "" Then
                    lines.Add(line)
                End If
            Next
        End If
        Return lines
    End Function

    ' Index of the "[section]" line, or -1.
    Private Shared Function FindSection(ByVal lines As List(Of String), ByVal section As String) As Integer
        For i As Integer = 0 To lines.Count - 1
            Dim line As String = lines(i).Trim()
            If line.StartsWith("[") AndAlso line.EndsWith("]") AndAlso
                String.Equals(line.Substring(1, line.Length - 2).Trim(), section.Trim(), StringComparison.OrdinalIgnoreCase) Then
                Return i
            End If
        Next
        Return -1
    End Function

    ' Index just past the last line of the section that starts at start.
    Private Shared Function SectionEnd(ByVal lines As List(Of String), ByVal start As Integer) As Integer
        Dim i As Integer = start + 1
        While i < lines.Count AndAlso Not lines(i).TrimStart().StartsWith("[")
            i += 1
        End While
        Return i
    End Function

    ' Index of the "key=value" line in the section that starts at start, or -1.
    Private Shared Function FindKey(ByVal lines As List(Of String), ByVal start As Integer, ByVal key As String) As Integer
        For i As Integer = start + 1 To SectionEnd(lines, start) - 1
            Dim equals As Integer = lines(i).IndexOf("="c)
            If equals >= 0 AndAlso String.Equals(lines(i).Substring(0, equals).Trim(), key.Trim(), StringComparison.OrdinalIgnoreCase) Then
                Return i
            End If
        Next
        Return -1
    End Function

End Class
