' Stand-in for the Windows service manager (System.ServiceProcess.ServiceController), which throws
' NotImplementedException under Mono on Linux. Each service is a text file named after it in the
' folder that the environment variable SERVICE_STUB_DIR names: the first line is its status, the
' next lines the controls it accepts (Stop, PauseAndContinue, Shutdown).
Namespace System.ServiceProcess

    Public Enum ServiceControllerStatus
        Stopped = 1
        StartPending = 2
        StopPending = 3
        Running = 4
        ContinuePending = 5
        PausePending = 6
        Paused = 7
    End Enum

    Public Class ServiceController
        Inherits ComponentModel.Component

        Private _ServiceName As String = ""
        ' The service's file as last read; Nothing until the next read, as Windows keeps the
        ' status until Refresh.
        Private _Lines() As String

        Public Property ServiceName As String
            Get
                Return _ServiceName
            End Get
            Set(ByVal value As String)
                If value <> _ServiceName Then _Lines = Nothing
                _ServiceName = value
            End Set
        End Property

        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                Return CType([Enum].Parse(GetType(ServiceControllerStatus), Lines()(0).Trim()), ServiceControllerStatus)
            End Get
        End Property

        Public ReadOnly Property CanPauseAndContinue As Boolean
            Get
                Return Accepts("PauseAndContinue")
            End Get
        End Property

        Public ReadOnly Property CanShutdown As Boolean
            Get
                Return Accepts("Shutdown")
            End Get
        End Property

        Public ReadOnly Property CanStop As Boolean
            Get
                Return Accepts("Stop")
            End Get
        End Property

        Public Sub Refresh()
            _Lines = Nothing
        End Sub

        Public Sub Start()
            Dim sFile As String = ServiceFile()
            Dim sLines() As String = File.ReadAllLines(sFile)
            If sLines(0).Trim() <> ServiceControllerStatus.Stopped.ToString() Then
                Throw New InvalidOperationException("Cannot start service " & _ServiceName & " on computer '.'.")
            End If
            sLines(0) = ServiceControllerStatus.Running.ToString()
            File.WriteAllLines(sFile, sLines)
        End Sub

        Private Function Accepts(ByVal sControl As String) As Boolean
            Return Array.IndexOf(Lines(), sControl, 1) > 0
        End Function

        Private Function Lines() As String()
            If _Lines Is Nothing Then _Lines = File.ReadAllLines(ServiceFile())
            Return _Lines
        End Function

        Private Function ServiceFile() As String
            Dim sFile As String = Path.Combine(If(Environment.GetEnvironmentVariable("SERVICE_STUB_DIR"), ""), _ServiceName)
            If _ServiceName = "" OrElse Not File.Exists(sFile) Then
                Throw New InvalidOperationException("Service " & _ServiceName & " was not found on computer '.'.")
            End If
            Return sFile
        End Function

    End Class

End Namespace
