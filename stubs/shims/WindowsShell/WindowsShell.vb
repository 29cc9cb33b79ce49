' Stand-in for what Windows does when VB's Shell is handed a batch file: Windows runs a .bat
' through cmd.exe, while Mono's Shell tries to execute the file itself and fails (no exec bit).
' Here a .bat goes to the cmd.exe shim on the PATH (stubs/shims/bin/cmd.exe); every other
' command line goes to VB's own Shell unchanged. Being a module of the global namespace, this
' Shell is found before the one that Microsoft.VisualBasic brings in by import.

Public Module WindowsShell

    Public Function Shell(PathName As String, Optional Style As AppWinStyle = AppWinStyle.MinimizedFocus, Optional Wait As Boolean = False, Optional Timeout As Integer = -1) As Integer
        Dim wArquivo As String = PathName.Trim().Trim(""""c)
        If wArquivo.EndsWith(".bat", StringComparison.OrdinalIgnoreCase) Then PathName = $"cmd.exe /c ""{wArquivo}"""
        Return Interaction.Shell(PathName, Style, Wait, Timeout)
    End Function

End Module
