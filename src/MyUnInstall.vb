Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.Diagnostics

<RunInstaller(True)> _
Public Class MyUnInstall
    Inherits System.Configuration.Install.Installer

    Public Overrides Sub Uninstall(ByVal savedState As System.Collections.IDictionary)
        Dim Pfad As String = My.Application.Info.DirectoryPath
        Try
            KillSafeKey()
            ' Started without waiting for exit, so the tool runs alongside the rest of the
            ' removal.
            Process.Start(Pfad & ("\UninstSKReg.exe"))
            ' Reached only if both earlier steps succeed; any exception skips it and is discarded.
            MyBase.Uninstall(savedState)
        Catch excep As Exception
        Finally
        End Try
    End Sub

    Private Sub KillSafeKey()
        Dim objProcess As Process
        For Each objProcess In Process.GetProcessesByName("SafeKey")
            objProcess.Kill()
        Next
    End Sub
End Class
