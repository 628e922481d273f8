' Reads and writes single ini keys through the ANSI Windows profile-string functions, which are
' declared only when WINDOWS is defined.
Option Strict On
Module ini
#If WINDOWS Then
    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Int32, ByVal lpFileName As String) As Int32
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Int32
#End If

    Public Function GetINIString(ByVal INIFile As String, ByVal Section As String, ByVal Key As String, Optional ByVal DefaultValue As String = "", Optional ByVal BufferSize As Integer = 1024) As String
        Dim sSuccess As Integer
        Dim sReturn As String
        ' The API fills this space-padded buffer and returns the number of characters copied, so
        ' Left keeps only the value: "high" returns 4 and yields "high". Values longer than
        ' BufferSize - 1 come back cut short.
        sReturn = Space(BufferSize)
        sSuccess = GetPrivateProfileString(Section, Key, DefaultValue, sReturn, BufferSize, INIFile)
        GetINIString = Left(sReturn, sSuccess)
    End Function

    Public Sub SetINIString(ByVal INIFile As String, ByVal Section As String, ByVal Key As String, ByVal Value As String)
        WritePrivateProfileString(Section, Key, Value, INIFile)
    End Sub

End Module
