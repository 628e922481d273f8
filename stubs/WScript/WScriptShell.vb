' Stand-in for the COM object "WScript.Shell" (Windows Script Host), which Mono has no COM for.
' Compiled into the Modmanager on non-Windows builds, so that Registry.RegRead's CreateObject finds
' it. RegRead hands on to Microsoft.Win32.Registry.
<Runtime.InteropServices.ProgId("WScript.Shell")>
Public Class WScriptShell

    ''' <summary>
    ''' Reads "HKEY_LOCAL_MACHINE\SOFTWARE\Key\Value": the part after the last backslash is the
    ''' value's name. A missing value raises an error, as WScript does.
    ''' </summary>
    Public Function RegRead(ByVal sPath As String) As Object
        Dim iLast As Integer = sPath.LastIndexOf("\"c)
        Dim oValue As Object = Microsoft.Win32.Registry.GetValue(sPath.Substring(0, iLast), sPath.Substring(iLast + 1), Nothing)
        If oValue Is Nothing Then Err.Raise(5, "WScript.Shell", "Unable to open registry key """ & sPath & """ for reading.")
        Return oValue
    End Function

End Class
