Imports System.IO

''' <summary>
''' Settings in a plain INI file ([Section] lines, key=value lines). An empty file name means the
''' program's one settings file, beside the executable and named after it, so that the window and
''' the service read and write the same file. Section and key names ignore case, as Windows'
''' profile functions do.
''' </summary>
Public Class IniFile
    Private sFile As String

    Public Sub New(ByVal sFileName As String)
        If sFileName = "" Then
            Dim sExe As String = Reflection.Assembly.GetExecutingAssembly().Location
            sFileName = Path.Combine(Path.GetDirectoryName(sExe), Path.GetFileNameWithoutExtension(sExe) & ".ini")
        End If
        sFile = sFileName
    End Sub

    ' a missing file, section or key gives the default
    Public Function LoadString(ByVal sSection As String, ByVal sKey As String, ByVal sDefault As String) As String
        Dim lines As List(Of String) = readLines()
        Dim iKey As Integer = findKey(lines, findSection(lines, sSection), sKey)
        If iKey < 0 Then Return sDefault
        Return lines(iKey).Substring(lines(iKey).IndexOf("=") + 1).Trim
    End Function

    ' saving a key keeps every other section and key
    Public Sub SaveString(ByVal sSection As String, ByVal sKey As String, ByVal sValue As String)
        Dim lines As List(Of String) = readLines()
        Dim sLine As String = sKey & "=" & sValue
        Dim iSection As Integer = findSection(lines, sSection)
        Dim iKey As Integer = findKey(lines, iSection, sKey)
        If iKey >= 0 Then
            lines(iKey) = sLine
        ElseIf iSection < 0 Then
            lines.Add("[" & sSection & "]")
            lines.Add(sLine)
        Else
            ' at the end of the section
            Dim iEnd As Integer = iSection + 1
            While iEnd < lines.Count AndAlso Not isSection(lines(iEnd))
                iEnd += 1
            End While
            lines.Insert(iEnd, sLine)
        End If
        File.WriteAllLines(sFile, lines.ToArray)
    End Sub

    Private Function readLines() As List(Of String)
        If Not File.Exists(sFile) Then Return New List(Of String)
        Return New List(Of String)(File.ReadAllLines(sFile))
    End Function

    Private Shared Function isSection(ByVal sLine As String) As Boolean
        sLine = sLine.Trim
        Return sLine.StartsWith("[") AndAlso sLine.EndsWith("]")
    End Function

    Private Shared Function findSection(ByVal lines As List(Of String), ByVal sSection As String) As Integer
        Return lines.FindIndex(Function(l) isSection(l) AndAlso String.Equals(l.Trim.Trim("["c, "]"c).Trim, sSection, StringComparison.OrdinalIgnoreCase))
    End Function

    ' the key's line within the section that starts at iSection, or -1
    Private Shared Function findKey(ByVal lines As List(Of String), ByVal iSection As Integer, ByVal sKey As String) As Integer
        If iSection < 0 Then Return -1
        For iLine As Integer = iSection + 1 To lines.Count - 1
            If isSection(lines(iLine)) Then Return -1
            Dim iEquals As Integer = lines(iLine).IndexOf("=")
            If iEquals > 0 AndAlso String.Equals(lines(iLine).Substring(0, iEquals).Trim, sKey, StringComparison.OrdinalIgnoreCase) Then Return iLine
        Next
        Return -1
    End Function
End Class
