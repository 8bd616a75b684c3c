''' <summary>
''' Settings file of [section] headers and key=value lines. Every call reads the file anew, and a
''' write keeps every line it does not change.
''' </summary>
Public Class IniFile
    Private ReadOnly FileName As String

    Public Sub New(fileName As String)
        Me.FileName = fileName
    End Sub

    ''' <summary>
    ''' The default stands in for a missing file, section or key, and for a value that is no number.
    ''' </summary>
    Public Function GetInteger(section As String, key As String, defaultValue As Integer) As Integer
        Dim lines = ReadLines()
        Dim i = FindKey(lines, section, key)
        Dim value As Integer
        If i > -1 AndAlso Integer.TryParse(lines(i).Substring(lines(i).IndexOf("="c) + 1).Trim(), value) Then Return value
        Return defaultValue
    End Function

    Public Sub WriteInteger(section As String, key As String, value As Integer)
        Dim lines = ReadLines()
        Dim i = FindKey(lines, section, key)
        If i < 0 Then
            ' A new key goes right below its section header; a new section goes at the end.
            i = lines.FindIndex(Function(l) IsHeader(l, section)) + 1
            If i = 0 Then
                lines.Add("[" & section & "]")
                i = lines.Count
            End If
            lines.Insert(i, "")
        End If
        lines(i) = key & "=" & value
        IO.File.WriteAllLines(FileName, lines)
    End Sub

    Private Function ReadLines() As List(Of String)
        If Not IO.File.Exists(FileName) Then Return New List(Of String)
        Return IO.File.ReadAllLines(FileName).ToList()
    End Function

    Private Shared Function IsHeader(line As String, section As String) As Boolean
        Return String.Equals(line.Trim(), "[" & section & "]", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' The line of key within section, or -1. Names match whatever their case.
    ''' </summary>
    Private Shared Function FindKey(lines As List(Of String), section As String, key As String) As Integer
        Dim inSection As Boolean = False
        For i = 0 To lines.Count - 1
            Dim l = lines(i).Trim()
            If l.StartsWith("[") Then
                inSection = IsHeader(l, section)
            ElseIf inSection AndAlso l.Contains("="c) AndAlso String.Equals(l.Substring(0, l.IndexOf("="c)).Trim(), key, StringComparison.OrdinalIgnoreCase) Then
                Return i
            End If
        Next
        Return -1
    End Function
End Class
