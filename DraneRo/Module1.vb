Imports System.Console
Imports System.ServiceProcess.ServiceController
Imports System.ServiceProcess

Module Module1

    Public Sub Main()
        ' Status queries the local service manager, and an unknown service name raises
        ' InvalidOperationException, which the Catch below handles.
        Dim svc As New ServiceController
        svc.ServiceName = "DAUpdaterSvc"
        Try
            WriteLine("Status = " & svc.Status.ToString())
            WriteLine("Can Pause and Continue = " + svc.CanPauseAndContinue.ToString())
            WriteLine("Can ShutDown = " + svc.CanShutdown.ToString())
            WriteLine("Can Stop = " + svc.CanStop.ToString())

            If svc.Status = ServiceControllerStatus.Stopped Then
                svc.Start()
                ' Start only sends the request, and Status keeps its last value until Refresh, so
                ' the loop polls every second and ends at the first state other than Stopped, such
                ' as StartPending.
                While svc.Status = ServiceControllerStatus.Stopped
                    Threading.Thread.Sleep(1000)
                    svc.Refresh()
                End While
                WriteLine("Status = " & svc.Status.ToString())
            End If

        Catch ex As TimeoutException
            WriteLine(ex.Message)
        Catch ex As InvalidOperationException
            WriteLine(ex.Message)
        End Try

    End Sub

End Module
