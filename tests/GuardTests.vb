''' <summary>The guard: protector1 cleans up once and ends, protector keeps watching.</summary>
Public Class GuardTests

    <Fact>
    Public Sub Protector1DeletesTheMarkedEntryLogsItStopsItsRunningCopyAndEnds()
        Using Box As New Sandbox
            ' /bin/sleep is copied under a .exe name so that a real process runs for 300 seconds.
            Dim Sleeper As String = Path.Combine(Box.Root, "programs", "sleeper.exe")
            Directory.CreateDirectory(Path.GetDirectoryName(Sleeper))
            File.Copy("/bin/sleep", Sleeper)
            Dim Running As Process = Process.Start(Sleeper, "300")
            ' The marked path is written with backslashes, and in lowercase in system.ini.
            Dim Marked As String = Sleeper.Replace("/", "\")
            Box.SetValue(False, Sandbox.Run, "Marked", """" & Marked & """ 300")
            ' An entry in the other hive that is not marked must survive unchanged.
            Box.SetValue(True, Sandbox.Run, "Other", MainWindowTests.Program(Box, "other.exe"))
            Box.SetIni("system.ini", "INFORMATION", "COUNT", "1")
            Box.SetIni("system.ini", "ITEM_1", "VALUE", Marked.ToLowerInvariant())
            Box.SetIni("system.ini", "ITEM_1", "STATUS", "DELETED")
            Box.SetIni("system.ini", "ITEM_1", "STOP_IF_RUNNING", "YES")
            Box.SetIni("clesta-settings.ini", "SETTINGS", "FASTER", "YES")
            Dim Guard As Process = Box.Start("protector1")
            ' STOP_IF_RUNNING YES makes the guard end the running copy.
            Assert.True(Running.WaitForExit(30000))
            Assert.True(Sandbox.WaitUntil(Function() Box.GetValue(False, Sandbox.Run, "Marked") Is Nothing))
            Assert.Equal(MainWindowTests.Program(Box, "other.exe"), Box.GetValue(True, Sandbox.Run, "Other"))
            ' The Run data splits into VALUE, the lowercased path, and ARGUMENTS, "300"; the whole
            ' data is kept as ORIGINAL, and PATH1 to PATH3 name the hive, the key and the value.
            Assert.Equal({"1", """" & Marked & """ 300", "Marked", Marked.ToLowerInvariant(), "300", "NO", "REGISTRY", "HKEY_CURRENT_USER", Sandbox.Run, "Marked"},
                         {Box.Ini("deleted.ini", "INFORMATION", "COUNT")}.Concat({"ORIGINAL", "NAME", "VALUE", "ARGUMENTS", "ADMIN", "TYPE", "PATH1", "PATH2", "PATH3"}.Select(Function(K) Box.Ini("deleted.ini", "ITEM_1", K))))
            Assert.NotEqual("", Box.Ini("deleted.ini", "ITEM_1", "DATE"))
            ' One balloon a tick for the unknown and the deleted entry, ten quiet ticks, then it ends.
            Assert.True(Guard.WaitForExit(120000))
        End Using
    End Sub

    <Fact>
    Public Sub Protector1WithNothingToReportEndsAtOnceWhileProtectorKeepsRunning()
        Using Box As New Sandbox
            ' With no marked entries, protector1 ends within 30 without waiting.
            Assert.True(Box.RunToEnd("protector1", 30).HasExited)
            Dim Watching As Process = Box.Start("protector")
            ' protector is still watching after 15 seconds.
            Assert.False(Watching.WaitForExit(15000))
        End Using
    End Sub

End Class
