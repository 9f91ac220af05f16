''' <summary>
''' Reads and writes one ini file as the Windows profile functions do: sections and keys match
''' without regard to case, a missing file or key gives the default, and every write goes
''' straight to the file, adding the section or key when it is missing.
''' </summary>
Public Class IniFile

    Private ReadOnly path As String

    Public Sub New(ByVal path As String)
        Me.path = path
    End Sub

    Private Function ReadLines() As List(Of String)
        If IO.File.Exists(path) Then Return IO.File.ReadAllLines(path).ToList
        Return New List(Of String)
    End Function

    ''' <summary>
    ''' Finds the section's header line and, within it, the key's line (-1 when missing), and the
    ''' line after the section's last entry, where a new key goes.
    ''' </summary>
    Private Shared Sub Find(lines As List(Of String), section As String, key As String, ByRef sectionLine As Integer, ByRef keyLine As Integer, ByRef insertAt As Integer)
        sectionLine = -1 : keyLine = -1 : insertAt = -1
        For i = 0 To lines.Count - 1
            Dim t As String = lines(i).Trim
            If t.StartsWith("[") AndAlso t.EndsWith("]") Then
                If sectionLine > -1 Then Exit For
                If String.Equals(t.Substring(1, t.Length - 2).Trim, section, StringComparison.OrdinalIgnoreCase) Then sectionLine = i : insertAt = i + 1
            ElseIf sectionLine > -1 AndAlso t <> "" Then
                insertAt = i + 1
                Dim eq As Integer = t.IndexOf("=")
                If eq > 0 AndAlso String.Equals(t.Substring(0, eq).Trim, key, StringComparison.OrdinalIgnoreCase) Then keyLine = i
            End If
        Next
    End Sub

    Public Function GetString(section As String, key As String, [default] As String) As String
        Dim lines = ReadLines()
        Dim s, k, ins As Integer
        Find(lines, section, key, s, k, ins)
        If k = -1 Then Return [default]
        Return lines(k).Substring(lines(k).IndexOf("=") + 1).Trim
    End Function

    Public Function GetInteger(section As String, key As String, [default] As Integer) As Integer
        Dim r As Integer
        If Integer.TryParse(GetString(section, key, ""), r) Then Return r
        Return [default]
    End Function

    Public Function GetBoolean(section As String, key As String, [default] As Boolean) As Boolean
        Dim r As String = GetString(section, key, "").ToLower
        If r = "true" Or r = "1" Then Return True
        If r = "false" Or r = "0" Then Return False
        Return [default]
    End Function

    Public Sub WriteString(section As String, key As String, value As String)
        Dim lines = ReadLines()
        Dim s, k, ins As Integer
        Find(lines, section, key, s, k, ins)
        If k > -1 Then
            lines(k) = key & "=" & value
        ElseIf s > -1 Then
            lines.Insert(ins, key & "=" & value)
        Else
            lines.Add("[" & section & "]")
            lines.Add(key & "=" & value)
        End If
        IO.File.WriteAllLines(path, lines)
    End Sub

    Public Sub WriteInteger(section As String, key As String, value As Integer)
        WriteString(section, key, value.ToString)
    End Sub

    Public Sub WriteBoolean(section As String, key As String, value As Boolean)
        WriteString(section, key, value.ToString)
    End Sub

End Class
