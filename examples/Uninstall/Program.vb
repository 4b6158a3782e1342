' Does the installer host's part: runs the uninstall step with no saved state.
Module Program
    Sub Main()
        Dim uninstaller As New Installer.MyUnInstall()
        uninstaller.Uninstall(Nothing)
    End Sub
End Module
