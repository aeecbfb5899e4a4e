' Stand-in for the Windows API Code Pack's taskbar (progress on the program's taskbar button), which this machine
' lacks. The taskbar exists on Windows 7 and later only; elsewhere IsPlatformSupported is False, as the callers check.
Namespace Taskbar
    Public Enum TaskbarProgressBarState
        NoProgress = 0
        Indeterminate = 1
        Normal = 2
        [Error] = 4
        Paused = 8
    End Enum

    Public Class TaskbarManager
        Public Shared ReadOnly Property Instance As New TaskbarManager

        Public Shared ReadOnly Property IsPlatformSupported As Boolean
            Get
                Return Environment.OSVersion.Platform = PlatformID.Win32NT AndAlso Environment.OSVersion.Version >= New Version(6, 1)
            End Get
        End Property

        Public Property ApplicationId As String

        Public Sub SetProgressState(ByVal state As TaskbarProgressBarState, Optional ByVal windowHandle As IntPtr = Nothing)
        End Sub

        Public Sub SetProgressValue(ByVal currentValue As Integer, ByVal maximumValue As Integer, ByVal windowHandle As IntPtr)
        End Sub

        Public Sub SetApplicationIdForSpecificWindow(ByVal windowHandle As IntPtr, ByVal appId As String)
        End Sub
    End Class
End Namespace
