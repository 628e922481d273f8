' Reads a registry value through the WScript.Shell COM object; any error yields an empty string.
Imports Microsoft.Win32
Module Registry
    Public Function RegRead(ByVal Path As String) As String
        On Error GoTo RegError
        Dim ws As Object
        ws = CreateObject("WScript.Shell")
        RegRead = ws.RegRead(Path)
        Exit Function
RegError:
        RegRead = ""
    End Function
End Module
