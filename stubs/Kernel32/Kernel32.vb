' Stand-in for kernel32's GetPrivateProfileStringA and WritePrivateProfileStringA, which Mono has
' no kernel32 for. ini.vb binds to this module on non-Windows builds; it reads and writes the INI
' file itself: "[Section]" lines, each followed by its "Key=Value" lines.
Module Kernel32

    Public Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByRef lpReturnedString As String, ByVal nSize As Int32, ByVal lpFileName As String) As Int32
        Dim sValue As String = If(lpDefault, "")
        If IO.File.Exists(lpFileName) Then
            Dim Lines As New List(Of String)(IO.File.ReadAllLines(lpFileName))
            Dim iKey As Integer = FindKey(Lines, lpApplicationName, lpKeyName, Nothing)
            If iKey > -1 Then sValue = Lines(iKey).Substring(Lines(iKey).IndexOf("="c) + 1).Trim()
        End If
        ' As the API, copies at most nSize - 1 characters and returns how many it copied.
        lpReturnedString = Left(sValue, Math.Max(nSize - 1, 0))
        Return lpReturnedString.Length
    End Function

    Public Function WritePrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Int32
        Dim Lines As New List(Of String)
        If IO.File.Exists(lpFileName) Then Lines.AddRange(IO.File.ReadAllLines(lpFileName))
        Dim iSectionEnd As Integer
        Dim iKey As Integer = FindKey(Lines, lpApplicationName, lpKeyName, iSectionEnd)
        Dim sLine As String = lpKeyName & "=" & lpString
        If iKey > -1 Then
            Lines(iKey) = sLine
        ElseIf iSectionEnd > -1 Then
            Lines.Insert(iSectionEnd, sLine)
        Else
            Lines.Add("[" & lpApplicationName & "]")
            Lines.Add(sLine)
        End If
        IO.File.WriteAllLines(lpFileName, Lines)
        Return 1
    End Function

    ''' <summary>
    ''' Returns the line of the key in the section, or -1. iSectionEnd is the line after the
    ''' section's last entry, or -1 when there is no such section. Names are compared without case.
    ''' </summary>
    Private Function FindKey(ByVal Lines As List(Of String), ByVal sSection As String, ByVal sKey As String, ByRef iSectionEnd As Integer) As Integer
        Dim bInSection As Boolean = False
        iSectionEnd = -1
        For i As Integer = 0 To Lines.Count - 1
            Dim sLine As String = Lines(i).Trim()
            If sLine.StartsWith("[") AndAlso sLine.EndsWith("]") Then
                bInSection = String.Equals(sLine.Substring(1, sLine.Length - 2).Trim(), sSection, StringComparison.OrdinalIgnoreCase)
                If bInSection Then iSectionEnd = i + 1
            ElseIf bInSection AndAlso sLine <> "" Then
                iSectionEnd = i + 1
                If sLine.Contains("=") AndAlso String.Equals(sLine.Substring(0, sLine.IndexOf("="c)).Trim(), sKey, StringComparison.OrdinalIgnoreCase) Then Return i
            End If
        Next
        Return -1
    End Function

End Module
