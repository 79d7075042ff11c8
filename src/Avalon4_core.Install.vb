Partial Module Avalon4_core
    Public Sub InstallProgram()
        Try
            Dim registrykey As Microsoft.Win32.RegistryKey
            ' Opened writable; any exception, including a missing key, is recorded instead of
            ' thrown.
            registrykey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(
            "Software\Microsoft\Windows\CurrentVersion\Run", True)
            ' Each logon of this user then starts this executable with argument protector1.
            registrykey.SetValue("Clean Startup", """" & Application.ExecutablePath & """ protector1")
            registrykey.Close()
        Catch Ex As Exception
            RecordError("ERROR_INSTALL_AUTOLOAD", Ex.Message.ToString)
        End Try
    End Sub

    Public Sub RemoveProgram()
        ' Runs before the Run value is removed, so an error from that removal is recorded after
        ' the report.
        CloseWindowByTitle("Clean Startup protector")
        ReportErrors2Server()
        Try
            Dim registrykey As Microsoft.Win32.RegistryKey
            registrykey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(
            "Software\Microsoft\Windows\CurrentVersion\Run", True)
            ' No such value is no error.
            registrykey.DeleteValue("Clean Startup", False)
            registrykey.Close()
        Catch Ex As Exception
            RecordError("ERROR_UNINSTALL_AUTOLOAD", Ex.Message.ToString)
        End Try

    End Sub

    Public Sub ReportCIP2server()
        ' A 1920 by 1080 screen sends ScreenResolution&details2=1920x1080.
        Talk2server("cip", "ScreenResolution&details2=" & Screen.PrimaryScreen.Bounds.Width & "x" & Screen.PrimaryScreen.Bounds.Height)
        ' Sends 0 when AppliedDPI is absent.
        Talk2server("cip", "DPI&details2=" & My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\Desktop\WindowMetrics", "AppliedDPI", "0"))

    End Sub

End Module
