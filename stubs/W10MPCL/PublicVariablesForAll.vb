' Stand-in for W10MPCL's shared values, known folders and start checks.
Imports System.IO

Public Module PublicVariablesForAll
    ' Where a tool started by another one leaves its answer for the caller.
    Public ReadOnly TempFileForAppsPassParameter As String = Path.Combine(Path.GetTempPath(), "AppsPassParameter.txt")
    Public strCancelAnytimePressESCKey As String = "You can press the ESC key to cancel at any time."
End Module

Public Class KnownFolder
    ''' <summary>The all-users data folder: %ProgramData% where it is set, as on Windows, else the common
    ''' application data folder.</summary>
    Public Shared ReadOnly Property Folder_ProgramData As String
        Get
            Dim strFolder As String = Environment.GetEnvironmentVariable("ProgramData")
            Return If(String.IsNullOrEmpty(strFolder), Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), strFolder)
        End Get
    End Property
End Class

Public Class DetectWindowsVersion
    ''' <summary>False on a Windows older than 10. Any other host, such as Mono's here, passes.</summary>
    Public Shared Function WindowsVersionOK() As Boolean
        Return Environment.OSVersion.Platform <> PlatformID.Win32NT OrElse Environment.OSVersion.Version.Major >= 10
    End Function
End Class

Public Class InstanceRunning
    ''' <summary>True when another process of this program is running.</summary>
    Public Shared Function InstanceRunning() As Boolean
        Dim pCurrent As Process = Process.GetCurrentProcess()
        Return Process.GetProcessesByName(pCurrent.ProcessName).Any(Function(p) p.Id <> pCurrent.Id)
    End Function
End Class
