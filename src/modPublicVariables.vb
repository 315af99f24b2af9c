' The values that frmMain reads: the program's title, the key of its saved window state, and select mode.
Public Module modPublicVariables
    Public appTitle As String = My.Application.Info.Title
    Public configKeyName As String = "StartMenuManager"
    ' Another tool starts the program with /select to let the user pick one shortcut.
    Public isSelectMode As Boolean = Environment.GetCommandLineArgs().Skip(1).Any(Function(s) s.ToLower = "/select")
End Module
