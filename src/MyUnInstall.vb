' During installer-driven uninstall, this ends running SafeKey processes and launches a helper
' executable from the application folder, then runs the base uninstall.
Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.Diagnostics

''' <summary>
''' RunInstaller(True) lets installation tools find and invoke this class.
''' </summary>
<RunInstaller(True)> _
Public Class MyUnInstall
    Inherits System.Configuration.Install.Installer

    Public Overrides Sub Uninstall(ByVal savedState As System.Collections.IDictionary)
        Dim Pfad As String = My.Application.Info.DirectoryPath
        Try
            KillSafeKey()
            ' The helper starts without waiting, so it may still be running while the base
            ' uninstall proceeds.
            Process.Start(Pfad & "\UninstSKReg.exe")
        Catch excep As Exception
        Finally
            ' Runs even when an earlier step fails, whose exception is discarded.
            MyBase.Uninstall(savedState)
        End Try
    End Sub

    Private Sub KillSafeKey()
        Dim objProcess As Process
        For Each objProcess In Process.GetProcessesByName("SafeKey")
            objProcess.Kill()
        Next
    End Sub
End Class
