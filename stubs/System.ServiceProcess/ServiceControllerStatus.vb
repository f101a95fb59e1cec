' Stand-in for Windows' service manager (System.ServiceProcess), used on non-Windows builds.
' The framework's names and values.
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

End Namespace
