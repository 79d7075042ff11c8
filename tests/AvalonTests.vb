''' <summary>The start-up work of every start and the Avalon screens and scripts, with the vendor's server stand-in.</summary>
Public Class AvalonTests
    ''' <summary>
    ''' Every text given to Sandbox.Shown in these tests writes its dots as \., while the texts
    ''' given to Click are plain.
    ''' </summary>
    Const Next_ As String = "Next"
    Const Saved As String = "Your settings have been saved\."
    Const NoConnection As String = "Failed to connect to the server\. Check your Internet connection and try again\."

    Private Function Received(ByVal Box As Sandbox) As String
        Dim Log As String = Path.Combine(Box.Vendor, "received.txt")
        Return If(File.Exists(Log), File.ReadAllText(Log), "")
    End Function

    ''' <summary>
    ''' The click lands 10 pixels right of and 30 below the label, in the text field under it; the
    ''' KeyBox comment below shows a negative y offset moving up.
    ''' </summary>
    Private Sub EnterEmail(ByVal Address As String)
        Sandbox.Click("Your e-mail address:", 10, 30)
        Sandbox.Type(Address)
    End Sub

    <Fact>
    Public Sub InitializationKeepsInstallTimeAndPcidAndFallsBackToEnglish()
        Using Box As New Sandbox
            ' The English title checked next can be shown only if the program falls back from this
            ' LANGUAGE value.
            Box.SetIni("clesta-settings.ini", "SETTINGS", "LANGUAGE", "KLINGON")
            Dim Buy As Process = Box.Start("avalon_buy")
            Assert.True(Sandbox.Shown("Buy the full version"))
            Sandbox.Click("Later")
            Assert.True(Buy.WaitForExit(10000))
            ' True reads the hive other than HKEY_CURRENT_USER; False selects HKEY_CURRENT_USER,
            ' as the Run value checked after setup shows.
            Assert.NotEmpty(Box.GetValue(True, "Software\Milerex.com", "clesta"))
            Assert.NotEmpty(Box.GetValue(True, "Software\Milerex.com", "PCID"))
        End Using
    End Sub

    <Fact>
    Public Sub StartAsksAfterSixtyDaysWithoutUpdatesAndChecksOnProgramStartOnceADay()
        Using Box As New Sandbox
            ' 61 times 86400 seconds puts the last update one day past the sixty-day limit that
            ' triggers the question.
            Dim Old As String = (Sandbox.Now() - 61 * 86400).ToString()
            Box.SetIni("clesta-settings.ini", "SETTINGS", "RECENT-UPDATE", Old)
            Box.SetIni("clesta-settings.ini", "SETTINGS", "UPDATE-ON-PROGRAM-START", "on")
            Box.Start()
            Sandbox.Click("No")
            ' After the user declines, the program still starts a hidden update on its own,
            ' because UPDATE-ON-PROGRAM-START is on and no check has run today.
            Assert.True(Sandbox.WaitUntil(Function() Sandbox.Running("cleanstartup.exe script_hidden_update")))
            ' RECENT-AUTO-CHECK holds only the UTC day of the month, so a start on the 5th stores
            ' "5".
            Assert.Equal(Date.UtcNow.Day.ToString(), Box.Ini("clesta-settings.ini", "SETTINGS", "RECENT-AUTO-CHECK"))
            ' Declining and the automatic check both leave the last-update time as it was.
            Assert.Equal(Old, Box.Ini("clesta-settings.ini", "SETTINGS", "RECENT-UPDATE"))
        End Using
    End Sub

    <Fact>
    Public Sub HiddenUpdateFindsANewerVersionRecordsTheCheckAndPastTheTrialOpensTheBuyScreen()
        Using Box As New Sandbox
            ' The program's own executable is offered as version 1.08, newer than the installed
            ' 1.07.
            Box.Offer("1.08", Sandbox.Exe)
            ' An install time 40 days back shows as trial day 41 of the 30.
            Box.SetInstallTime(40)
            Box.SetIni("clesta-settings.ini", "SETTINGS", "RECENT-UPDATE", (Sandbox.Now() - 86400).ToString())
            Box.RunToEnd("script_hidden_update", 90)
            Assert.True(Sandbox.Shown("A new version is available\."))
            Assert.True(Sandbox.Shown("Trial day 41 of 30\. The trial has expired\."))
            ' A successful check rewrites RECENT-UPDATE to the current time, here within the last
            ' two minutes.
            Assert.InRange(CLng(Box.Ini("clesta-settings.ini", "SETTINGS", "RECENT-UPDATE")), Sandbox.Now() - 120, Sandbox.Now())
            ' ReportCIP2server sends the screen size as details2, so this matches only on a 1280
            ' by 1024 primary screen.
            Assert.Contains("cip" & vbTab & "ScreenResolution" & vbTab & "1280x1024", Received(Box))
        End Using
    End Sub

    <Fact>
    Public Sub RemoveTellsTheServerRemovesShortcutsEndsTheGuardAndRemovesTheRunValue()
        Using Box As New Sandbox
            Box.SetValue(False, Sandbox.Run, "Clean Startup", Sandbox.Exe & " protector")
            Dim Desktop As String = Path.Combine(Box.Home, "Desktop", "Clean Startup.lnk")
            Directory.CreateDirectory(Path.GetDirectoryName(Desktop))
            File.WriteAllText(Desktop, "TargetPath=" & Sandbox.Exe)
            ' One unsent error is queued, so that RemoveProgram's report to the server before
            ' removal can be checked at the end.
            Box.SetIni("clesta-errors.ini", "GENERAL", "COUNTER", "1")
            Box.SetIni("clesta-errors.ini", "ERROR1", "MYID", "EARLIER")
            Box.SetIni("clesta-errors.ini", "ERROR1", "SENT", "No")
            Dim Guard As Process = Box.Start("protector")
            ' Removal closes the window titled exactly "Clean Startup protector", so the guard's
            ' window must exist before the remove script runs, or the guard would be left running.
            Assert.True(Sandbox.WaitUntil(Function() Sandbox.Capture("xdotool", "search --name ""^Clean Startup protector$""").Length > 0))
            Box.RunToEnd("script_remove")
            Assert.True(Guard.HasExited)
            Assert.False(File.Exists(Desktop))
            Assert.Null(Box.GetValue(False, Sandbox.Run, "Clean Startup"))
            Assert.Contains("remove" & vbTab, Received(Box))
            Assert.Contains("errors" & vbTab & "EARLIER", Received(Box))
        End Using
    End Sub

    <Fact>
    Public Sub SetupRegistersTheGuardThenWalksLanguageSubscriptionUpdatesAndShortcuts()
        Using Box As New Sandbox
            Box.Start("avalon_setup")
            Sandbox.Click("Next - English")
            EnterEmail("new.user@example.com")
            Sandbox.Click(Next_)
            Assert.True(Sandbox.Shown("Update settings"))
            Sandbox.Click(Next_)
            Assert.True(Sandbox.Shown("Shortcuts"))
            Sandbox.Click(Next_)
            Assert.True(Sandbox.Shown("Setup is complete\."))
            Sandbox.Click("Close")
            Sandbox.WaitUntil(Function() Not Sandbox.Running("cleanstartup.exe avalon_setup"))
            ' The value InstallProgram writes: the quoted executable path followed by protector1.
            Assert.Equal("""" & Sandbox.Exe & """ protector1", Box.GetValue(False, Sandbox.Run, "Clean Startup"))
            Assert.Contains("install" & vbTab, Received(Box))
            Assert.Equal("new.user@example.com" & vbLf, File.ReadAllText(Path.Combine(Box.Vendor, "subscribers.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub LanguagePreselectsTheSavedChoiceAppliesItAndGoesOnToShortcuts()
        ' The folder sits beside the shared executable, outside any sandbox, so the added language
        ' is deleted in Finally.
        Dim Folder As String = Path.Combine(Path.GetDirectoryName(Sandbox.Exe), "AvalonLanguages")
        ' LINKS-TITLE supplies the heading the shortcuts screen shows once Testish is applied.
        File.WriteAllText(Path.Combine(Folder, "Testish.ini"), "[CHARSET]" & vbLf & "LOCAL-NAME=Testish" & vbLf & "ISO2=xx" & vbLf & "RIGHT2LEFT=1" & vbLf & "[SHORTCUTS]" & vbLf & "LINKS-TITLE=Testish shortcuts" & vbLf)
        ' Testish reuses the English picture, so both of its files are in place.
        File.Copy(Path.Combine(Folder, "English.jpg"), Path.Combine(Folder, "Testish.jpg"), True)
        Try
            Using Box As New Sandbox
                Box.SetIni("clesta-settings.ini", "SETTINGS", "LANGUAGE", "Testish")
                ' With LANG-CHOOSEN set, the saved language is the preselected one, which gives
                ' the button its "Next - Testish" label.
                Box.SetIni("clesta-settings.ini", "SETTINGS", "LANG-CHOOSEN", "Yes")
                Box.Start("avalon_language")
                Sandbox.Click("Next - Testish")
                Assert.True(Sandbox.Shown("Testish shortcuts"))
                Assert.Equal("Testish", Box.Ini("clesta-settings.ini", "SETTINGS", "LANGUAGE"))
            End Using
        Finally
            File.Delete(Path.Combine(Folder, "Testish.ini"))
            File.Delete(Path.Combine(Folder, "Testish.jpg"))
        End Try
    End Sub

    <Fact>
    Public Sub SubscriptionThanksKnowsHeldAddressesReportsNoConnectionAndClearsAShortOne()
        Using Box As New Sandbox
            Box.Start("avalon_subscription")
            EnterEmail("reader@example.com")
            Sandbox.Click(Next_)
            Assert.True(Sandbox.Shown("Thank you for subscribing\."))
            For Each Outcome In {"This e-mail address is already subscribed\.", NoConnection}
                ' Every running copy is ended before the screen is started again.
                Sandbox.Shell("pkill -f cleanstartup.exe")
                If Outcome = NoConnection Then Box.StopServer()
                Box.Start("avalon_subscription")
                Sandbox.Click(Next_)
                ' A longer wait of 120 allows for the connection to fail.
                Assert.True(Sandbox.Shown(Outcome, 120), Outcome)
            Next
            Sandbox.Shell("pkill -f cleanstartup.exe")
            ' With EMAIL cleared, the field is empty, so only the short address typed next is in
            ' it; the server stays stopped from the loop's last pass.
            Box.SetIni("clesta-settings.ini", "SETTINGS", "EMAIL", "")
            Box.Start("avalon_subscription")
            EnterEmail("a@b.c")
            Sandbox.Click(Next_)
            Assert.True(Sandbox.Shown(Saved))
            ' The short address is not kept: EMAIL is still empty after Saved appears.
            Assert.Equal("", Box.Ini("clesta-settings.ini", "SETTINGS", "EMAIL"))
        End Using
    End Sub

    <Fact>
    Public Sub UpdateSettingsSaveTheChecksAtWindowsAndProgramStart()
        Using Box As New Sandbox
            Dim Screen As Process = Box.Start("avalon_updsettings")
            Sandbox.Click("Check for updates when Windows starts")
            Sandbox.Click("Check for updates when the program starts")
            Sandbox.Click(Next_)
            Assert.True(Sandbox.Shown(Saved))
            Sandbox.Click("Close")
            Assert.True(Screen.WaitForExit(10000))
            ' The Windows-start check is a Run value of its own, separate from the program's Clean
            ' Startup value.
            Assert.Equal("""" & Sandbox.Exe & """ script_hidden_update", Box.GetValue(False, Sandbox.Run, "clesta-auto-update"))
            Assert.Equal("on", Box.Ini("clesta-settings.ini", "SETTINGS", "UPDATE-ON-PROGRAM-START"))
        End Using
    End Sub

    <Fact>
    Public Sub LinksRemoveTheOldOnesAndCreateTheChosenDesktopShortcutAndStartMenuGroup()
        ' Mono has no Programs folder, so the code's path for the group leads to "\Clean Startup".
        Try
            Using Box As New Sandbox
                Dim Desktop As String = Path.Combine(Box.Home, "Desktop")
                Dim SiteLink As String = Path.Combine(Desktop, "More programs from the makers of Clean Startup.url")
                Directory.CreateDirectory(Desktop)
                File.WriteAllText(SiteLink, "old")
                Box.Start("avalon_links")
                Sandbox.Click("Link to our website on the desktop")
                Sandbox.Click(Next_)
                Assert.True(Sandbox.Shown(Saved))
                ' The earlier website link is removed even though the same link was chosen again.
                Assert.False(File.Exists(SiteLink))
                Assert.Equal(Sandbox.Exe, New IWshRuntimeLibrary.WshShell().CreateShortcut(Path.Combine(Desktop, "Clean Startup.lnk")).TargetPath)
                Assert.Equal("avalon_visible_update", New IWshRuntimeLibrary.WshShell().CreateShortcut("/Clean Startup/Update now.lnk").Arguments)
            End Using
        Finally
            ' The group is created at the file system root, outside the sandbox, so it is removed
            ' here.
            If Directory.Exists("/Clean Startup") Then Directory.Delete("/Clean Startup", True)
        End Try
    End Sub

    <Fact>
    Public Sub VisibleUpdateSaysSameVersionDownloadsANewerOneAndShowsNoConnection()
        Using Box As New Sandbox
            Box.Start("avalon_visible_update")
            Assert.True(Sandbox.Shown("You have the newest version\."))
            Sandbox.Shell("pkill -f cleanstartup.exe")
            Dim Offered As String = Path.Combine(Box.Root, "setup.exe")
            ' 3 times 1048576 bytes, so the reported size works out to exactly 3.00 Mb.
            File.WriteAllBytes(Offered, New Byte(3 * 1048576 - 1) {})
            Box.Offer("1.08", Offered)
            Box.Start("avalon_visible_update")
            ' The size in Mb is the file length given in the server's version reply, here 3145728
            ' divided by 1048576.
            Assert.True(Sandbox.Shown("New version: 1\.08 of 05 November 2026, 3\.00 Mb\. Your version: 1\.07\."))
            Sandbox.Click(Next_)
            Assert.True(Sandbox.Shown("Download complete"))
            Sandbox.Shell("pkill -f cleanstartup.exe")
            Box.StopServer()
            Box.Start("avalon_visible_update")
            Assert.True(Sandbox.Shown(NoConnection, 120))
        End Using
    End Sub

    <Fact>
    Public Sub ActivationRefusesAShortKeyAndShowsTheServersRefusal()
        Const KeyBox As String = "XXXX-XXXX-XXXX-XXXX" ' the key's pattern, 20 pixels below the text box
        Using Box As New Sandbox
            Dim Activation As Process = Box.Start("avalon_activate")
            ' 300 pixels right of the pattern text and 20 above it, which puts the click in the
            ' key's text box.
            Sandbox.Click(KeyBox, 300, -20)
            Sandbox.Type("ab")
            Sandbox.Click(Next_)
            Sandbox.Click("OK")
            ' A key as short as "ab" is refused before anything is sent to the server.
            Assert.DoesNotContain("activate", Received(Box))
            Sandbox.Click(KeyBox, 300, -20)
            ' The box still holds "ab", so the key sent becomes abcd-1234.
            Sandbox.Type("cd-1234")
            Sandbox.Click(Next_)
            Assert.True(Sandbox.Shown("This key was not found\."))
            Assert.Contains("activate" & vbTab & "abcd-1234", Received(Box))
            Sandbox.Click("Close")
            Assert.True(Activation.WaitForExit(10000))
            ' A refused key leaves no clesta-ak value.
            Assert.True(String.IsNullOrEmpty(Box.GetValue(False, "Software\Milerex.com", "clesta-ak")))
        End Using
    End Sub

    <Fact>
    Public Sub BuyShowsTheTrialDayOpensActivationAndLaterEnds()
        Using Box As New Sandbox
            Box.Start("avalon_buy")
            ' A new sandbox starts on the first day of the trial.
            Assert.True(Sandbox.Shown("Trial day 1 of 30\. The trial is active\."))
            Sandbox.Click("Enter key")
            Assert.True(Sandbox.Shown("Enter the key you received after buying the program\."))
            Sandbox.Shell("pkill -f cleanstartup.exe")
            Dim Buy As Process = Box.Start("avalon_buy")
            Sandbox.Click("Later")
            Assert.True(Buy.WaitForExit(10000))
        End Using
    End Sub

    <Fact>
    Public Sub ErrorsAreKeptOnceAndMarkedSentWhenTheServerTakesThem()
        Using Box As New Sandbox
            Box.SetIni("clesta-errors.ini", "GENERAL", "COUNTER", "1")
            Box.SetIni("clesta-errors.ini", "ERROR1", "MYID", "ERROR1")
            Box.SetIni("clesta-errors.ini", "ERROR1", "SENT", "No")
            Box.Start("avalon_visible_update")
            Assert.True(Sandbox.Shown("You have the newest version\."))
            ' The pending error was sent during the update check, and its entry was marked sent.
            Assert.Equal("Yes", Box.Ini("clesta-errors.ini", "ERROR1", "SENT"))
            Assert.Contains("errors" & vbTab & "ERROR1", Received(Box))
            Sandbox.Shell("pkill -f cleanstartup.exe")
            ' The main window's scan records ERROR1 again on this machine (no Start Menu folder).
            Box.StartMainWindow()
            ' A fixed wait, giving the main window's scan time to record its error.
            Threading.Thread.Sleep(3000)
            Dim Counter As Integer = CInt(Box.Ini("clesta-errors.ini", "GENERAL", "COUNTER"))
            ' With COUNTER at 1, only ERROR1 is checked; a second entry would have raised COUNTER
            ' to 2 and this count to 2, so recording a known MYID must not add an entry.
            Assert.Equal(1, Enumerable.Range(1, Counter).Count(Function(N) Box.Ini("clesta-errors.ini", "ERROR" & N, "MYID") = "ERROR1"))
        End Using
    End Sub
End Class
