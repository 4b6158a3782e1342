Imports System.IO
Imports Xunit

''' <summary>
''' Checks that Uninstall, given no saved state, ends a running process named SafeKey and, when
''' UninstSKReg.exe sits beside the installer assembly, starts it. Each test first calls
''' StartSafeKey, which also switches the current directory to a fresh temp folder, so
''' UninstSKReg.log is read from there.
''' </summary>
Public Class MyUnInstallTests
    Private ReadOnly Folder As String = Path.GetDirectoryName(GetType(Installer.MyUnInstall).Assembly.Location)

    ' A running program named SafeKey: a copy of sleep under that name, in a fresh working directory.
    Private Function StartSafeKey() As Process
        Dim work As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(work)
        Environment.CurrentDirectory = work
        File.Copy("/bin/sleep", Path.Combine(work, "SafeKey"))
        Return Process.Start(Path.Combine(work, "SafeKey"), "60")
    End Function

    <Fact>
    Public Sub StopsSafeKeyAndStartsUninstSKReg()
        Dim safeKey As Process = StartSafeKey()
        Call New Installer.MyUnInstall().Uninstall(Nothing)
        Assert.True(safeKey.WaitForExit(5000))
        Dim deadline As Date = Now.AddSeconds(20)
        ' Polls every 100 ms for up to 20 seconds, because the log may appear only after Uninstall
        ' returns.
        Do Until File.Exists("UninstSKReg.log") OrElse Now > deadline
            Threading.Thread.Sleep(100)
        Loop
        Assert.Equal("UninstSKReg started", File.ReadAllText("UninstSKReg.log").Trim())
    End Sub

    <Fact>
    Public Sub WithoutUninstSKRegStillStopsSafeKey()
        Dim tool As String = Path.Combine(Folder, "UninstSKReg.exe")
        ' The tool is moved aside, and Finally puts it back even when an assertion fails.
        File.Move(tool, tool & ".away")
        Try
            Dim safeKey As Process = StartSafeKey()
            Call New Installer.MyUnInstall().Uninstall(Nothing)
            Assert.True(safeKey.WaitForExit(5000))
        Finally
            File.Move(tool & ".away", tool)
        End Try
    End Sub
End Class
