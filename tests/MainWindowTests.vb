''' <summary>Jobs of the main window (no argument): list, details, decisions, broken entries, history, settings, links.</summary>
Public Class MainWindowTests
    Const Title As String = "Clean Startup 1.07 \(English\)"
    Const Hint As String = "Double-click an entry to see its details and decide\."

    ''' <summary>A file standing for an installed program; returns its path in Windows' form.</summary>
    Friend Shared Function Program(ByVal Box As Sandbox, ByVal Name As String) As String
        ' Backslashes in Name become forward slashes so that Path.Combine builds real subfolders
        ' on the Unix host. For example, "with space\quoted.exe" gives programs/with
        ' space/quoted.exe under Root.
        Dim FileName As String = Path.Combine(Box.Root, "programs", Name.Replace("\", "/"))
        Directory.CreateDirectory(Path.GetDirectoryName(FileName))
        File.WriteAllText(FileName, "program")
        ' The path comes back with backslashes, the form in which the tests write it into Run
        ' values. The file exists on disk, unlike gone.exe in the broken-entry test.
        Return FileName.Replace("/", "\")
    End Function

    ''' <summary>
    ''' Writes one decision into system.ini. COUNT is set to Item itself, so calls must go in
    ''' ascending item order: calls for 1 and then 2 leave COUNT at 2. VALUE is lowercased to match
    ''' the lowercased paths the tests compare against.
    ''' </summary>
    Private Shared Sub Decide(ByVal Box As Sandbox, ByVal Item As Integer, ByVal Value As String, ByVal Status As String)
        Box.SetIni("system.ini", "INFORMATION", "COUNT", Item.ToString())
        Box.SetIni("system.ini", "ITEM_" & Item, "VALUE", Value.ToLowerInvariant())
        Box.SetIni("system.ini", "ITEM_" & Item, "STATUS", Status)
    End Sub

    <Fact>
    Public Sub ListsTheRunKeysInTheirGroupsAndShowsEachEntrysDetails()
        Using Box As New Sandbox
            Dim Quoted As String = Program(Box, "with space\quoted.exe")
            Dim Plain As String = Program(Box, "plain.exe")
            Dim Library As String = Program(Box, "shell32.dll")
            ' The three entries use three command forms. One is a quoted path with arguments under
            ' HKCU Run, one is an unquoted path with a switch under HKLM RunOnce, and one is a
            ' rundll32 line whose listed program is the DLL that follows it.
            Box.SetValue(False, Sandbox.Run, "Quoted", """" & Quoted & """ -min")
            Box.SetValue(True, Sandbox.Run & "Once", "Plain", Plain & " /s")
            Box.SetValue(False, Sandbox.Run & "Once", "Runner", "rundll32.exe " & Library & ",Control_RunDLL x")
            ' Plain is rejected and Quoted approved, while Runner has no decision, so each of the
            ' three groups holds exactly one row.
            Decide(Box, 1, Plain, "DELETED")
            Decide(Box, 2, Quoted, "APPROVED")
            Box.StartMainWindow()
            ' Rejected, unknown and approved, one row each.
            For Each Row In {Tuple.Create(108, "Plain", Plain), Tuple.Create(167, "Runner", Library), Tuple.Create(226, "Quoted", Quoted)}
                ' Item1 is the Y offset below the Hint label: rejected at 108, unknown at 167 and
                ' approved at 226, which puts the rows 59 pixels apart.
                Sandbox.DoubleClick(Hint, 60, Row.Item1)
                ' Item2 is the entry's name and must appear as a window's whole text within 10
                ' seconds.
                Assert.True(Sandbox.Shown(Row.Item2, 10), Row.Item2)
                ' The path is regex-escaped because Shown treats its argument as a pattern, and it
                ' is lowercased as stored. Runner's details must show shell32.dll's path, not
                ' rundll32's.
                Assert.True(Sandbox.Shown(Text.RegularExpressions.Regex.Escape(Row.Item3.ToLowerInvariant())), Row.Item3)
                ' Back returns to the list, so the next row is clicked at the same offsets.
                Sandbox.Click("Back")
            Next
        End Using
    End Sub

    <Fact>
    Public Sub SeedsItselfOnFirstRunAndSavesADecisionOnlyWhenOneIsChosen()
        Using Box As New Sandbox
            Dim Tool As String = Program(Box, "tool.exe")
            Box.SetValue(False, Sandbox.Run, "Tool", Tool)
            Box.StartMainWindow()
            ' With no system.ini yet, the first start records the program's own executable as
            ' ITEM_1, approved.
            Assert.Equal(Sandbox.Exe.ToLowerInvariant(), Box.Ini("system.ini", "ITEM_1", "VALUE"))
            Assert.Equal("APPROVED", Box.Ini("system.ini", "ITEM_1", "STATUS"))
            ' Tool has no decision, so it is the only row, at offset 108.
            Sandbox.DoubleClick(Hint, 60, 108)
            Sandbox.Click("Apply")
            ' Apply with no choice made writes nothing, so COUNT stays at the 1 from seeding.
            Assert.Equal("1", Box.Ini("system.ini", "INFORMATION", "COUNT"))
            Sandbox.Click("Delete")
            Sandbox.Click("Stop it if running")
            ' The point 10,30 from the "Comment:" label falls in the text box below it, so Type
            ' enters text there.
            Sandbox.Click("Comment:", 10, 30)
            Sandbox.Type("starts twice")
            Sandbox.Click("Apply")
            ' The test polls until COUNT reaches 2 before reading ITEM_2, since the save lands
            ' some time after the click.
            Assert.True(Sandbox.WaitUntil(Function() Box.Ini("system.ini", "INFORMATION", "COUNT") = "2"))
            ' STOP_IF_RUNNING is YES from the checkbox; ADMIN is NO because no admin option was
            ' touched.
            Assert.Equal({Tool.ToLowerInvariant(), "DELETED", "YES", "starts twice", "NO"},
                         {"VALUE", "STATUS", "STOP_IF_RUNNING", "COMMENTS", "ADMIN"}.Select(Function(K) Box.Ini("system.ini", "ITEM_2", K)))
            ' Now in the rejected group: a new choice left with Back is not saved, one applied updates the item.
            Sandbox.DoubleClick(Hint, 60, 108)
            Sandbox.Click("Approve")
            Sandbox.Click("Back")
            ' Back dropped the pending Approve, so the stored status is still DELETED.
            Assert.Equal("DELETED", Box.Ini("system.ini", "ITEM_2", "STATUS"))
            Sandbox.DoubleClick(Hint, 60, 108)
            Sandbox.Click("Approve")
            Sandbox.Click("Apply")
            Assert.True(Sandbox.WaitUntil(Function() Box.Ini("system.ini", "ITEM_2", "STATUS") = "APPROVED"))
            ' An applied change rewrites ITEM_2 in place rather than adding an item, so COUNT
            ' stays at 2.
            Assert.Equal("2", Box.Ini("system.ini", "INFORMATION", "COUNT"))
        End Using
    End Sub

    <Fact>
    Public Sub OffersToDeleteAnEntryWhoseProgramIsGoneUnlessTheSettingSaysNo()
        Using Box As New Sandbox
            ' The Run value points at a file that is never created, which makes the entry broken.
            Box.SetValue(False, Sandbox.Run, "Gone", Path.Combine(Box.Root, "gone.exe").Replace("/", "\"))
            Box.SetIni("clesta-settings.ini", "SETTINGS", "BROKEN", "NO")
            Box.StartMainWindow()
            ' With BROKEN set to NO, no Yes button appears within 5 seconds.
            Assert.False(Sandbox.Shown("Yes", 5))
            ' The instance is killed so that the next start reads the settings again. An empty
            ' BROKEN brings the prompt back.
            Sandbox.Shell("pkill -f cleanstartup.exe")
            Box.SetIni("clesta-settings.ini", "SETTINGS", "BROKEN", "")
            Box.StartMainWindow()
            Sandbox.Click("Yes")
            ' Answering Yes removes the value, which GetValue reports as Nothing.
            Assert.True(Sandbox.WaitUntil(Function() Box.GetValue(False, Sandbox.Run, "Gone") Is Nothing))
        End Using
    End Sub

    <Fact>
    Public Sub ApplyStartsTheGuardThatRemovesTheMarkedEntry()
        Using Box As New Sandbox
            Dim Tool As String = Program(Box, "tool.exe")
            Box.SetValue(False, Sandbox.Run, "Tool", Tool)
            Decide(Box, 1, Tool, "DELETED")
            Box.StartMainWindow()
            ' Apply with a DELETED entry in Run starts the guard. The guard removes the value and
            ' records it in deleted.ini under the value's name.
            Sandbox.Click("Apply")
            Assert.True(Sandbox.WaitUntil(Function() Box.GetValue(False, Sandbox.Run, "Tool") Is Nothing))
            Assert.Equal("Tool", Box.Ini("deleted.ini", "ITEM_1", "NAME"))
            ' The main window's caption must be gone within a second, because Apply also closes
            ' that window.
            Assert.False(Sandbox.Shown(Title, 1))
        End Using
    End Sub

    <Fact>
    Public Sub HistoryRestoresEntriesRefusesAMissingProgramAndIsCleared()
        Using Box As New Sandbox
            Dim Tool As String = Program(Box, "tool.exe")
            Dim Linked As String = Program(Box, "linked.exe")
            Dim Startup As String = Path.Combine(Box.Root, "startup")
            Directory.CreateDirectory(Startup)
            Decide(Box, 1, Tool, "DELETED")
            ' Each row holds six key/value pairs. Row 1 is a registry entry with its quoted
            ' original command, row 2 names a program that doesn't exist, and row 3 is a shortcut
            ' in the Startup folder.
            Dim Deleted = {
                {"TYPE", "REGISTRY", "PATH1", "HKEY_CURRENT_USER", "PATH2", Sandbox.Run, "PATH3", "Tool", "ORIGINAL", """" & Tool & """ /t", "VALUE", Tool.ToLowerInvariant()},
                {"TYPE", "REGISTRY", "PATH1", "HKEY_CURRENT_USER", "PATH2", Sandbox.Run, "PATH3", "Gone", "ORIGINAL", "gone.exe", "VALUE", "\gone\gone.exe"},
                {"TYPE", "SHORTCUT", "PATH1", Startup.Replace("/", "\"), "PATH2", "Linked.lnk", "ARGUMENTS", "/l", "VALUE", Linked.ToLowerInvariant(), "NAME", "Linked.lnk"}}
            For Item As Integer = 1 To 3
                ' Field takes the even indexes 0 to 10, so each of the six keys is written with
                ' the value at Field+1.
                For Field As Integer = 0 To 10 Step 2
                    Box.SetIni("deleted.ini", "ITEM_" & Item, Deleted(Item - 1, Field), Deleted(Item - 1, Field + 1))
                Next
            Next
            ' A COUNT of 3 makes all three items part of the history.
            Box.SetIni("deleted.ini", "INFORMATION", "COUNT", "3")
            Box.StartMainWindow()
            Sandbox.Click("History")
            ' Newest first: the shortcut, the missing program, then the registry entry.
            For Each Row In {3, 2, 1}
                ' Rows are 16 pixels apart from offset 104, so item 3 is at 104, item 2 at 120 and
                ' item 1 at 136. Yes confirms the restore and OK closes the message that follows.
                Sandbox.DoubleClick("Deleted entries, newest first\. Select one to restore it\.", 200, 104 + 16 * (3 - Row))
                Sandbox.Click("Yes")
                Sandbox.Click("OK")
            Next
            ' Restoring writes ORIGINAL back, not VALUE, so the quotes and /t return with it.
            Assert.True(Sandbox.WaitUntil(Function() Box.GetValue(False, Sandbox.Run, "Tool") = """" & Tool & """ /t"))
            ' Restoring also turns the system.ini decision from DELETED to APPROVED.
            Assert.Equal("APPROVED", Box.Ini("system.ini", "ITEM_1", "STATUS"))
            ' The entry for gone.exe is refused because its program is missing.
            Assert.Null(Box.GetValue(False, Sandbox.Run, "Gone"))
            ' The restored .lnk file is read through the WSH COM object to check its target and
            ' arguments.
            Dim Shortcut = New IWshRuntimeLibrary.WshShell().CreateShortcut(Path.Combine(Startup, "Linked.lnk"))
            Assert.Equal({Linked.ToLowerInvariant(), "/l"}, {Shortcut.TargetPath, Shortcut.Arguments})
            Sandbox.Click("Clear history")
            Sandbox.Click("Yes")
            ' Clearing removes deleted.ini altogether, not only its items.
            Assert.True(Sandbox.WaitUntil(Function() Not File.Exists(Path.Combine(Box.Settings, "deleted.ini"))))
        End Using
    End Sub

    <Fact>
    Public Sub SettingsSwitchAutostartFasterPopupsAndTheBrokenPromptAndEndTheGuard()
        Using Box As New Sandbox
            ' The guard is started first so the test can check that the first Apply leaves it
            ' running and that turning autostart off later ends it.
            Dim Guard As Process = Box.Start("protector")
            ' Either check passes: the search that sees only mapped windows, or a plain xdotool
            ' search that also finds unmapped ones.
            Assert.True(Sandbox.WaitUntil(Function() Sandbox.Windows("Clean Startup protector").Length > 0 OrElse
                                                      Sandbox.Capture("xdotool", "search --name ""^Clean Startup protector$""").Length > 0))
            Box.StartMainWindow()
            Sandbox.Click("Settings")
            ' Each click toggles one checkbox. The assertions that follow show autostart and
            ' faster popups turned on and the broken-entry prompt turned off.
            Sandbox.Click("Start the guard at logon")
            Sandbox.Click("Keep guarding all the time")
            Sandbox.Click("Faster popups")
            Sandbox.Click("Offer to delete broken entries")
            Sandbox.Click("Apply")
            ' Autostart is an HKCU Run value named after the program that starts the quoted
            ' executable with the protector argument.
            Assert.True(Sandbox.WaitUntil(Function() Box.GetValue(False, Sandbox.Run, "Clean Startup") = """" & Sandbox.Exe & """ protector"))
            Assert.Equal({"YES", "NO"}, {Box.Ini("clesta-settings.ini", "SETTINGS", "FASTER"), Box.Ini("clesta-settings.ini", "SETTINGS", "BROKEN")})
            Assert.False(Guard.HasExited)
            Sandbox.Click("Settings")
            ' A second click turns autostart off. Apply then ends the running guard within 20
            ' seconds and removes the Run value.
            Sandbox.Click("Start the guard at logon")
            Sandbox.Click("Apply")
            Assert.True(Guard.WaitForExit(20000))
            Assert.True(Sandbox.WaitUntil(Function() Box.GetValue(False, Sandbox.Run, "Clean Startup") Is Nothing))
        End Using
    End Sub

    <Fact>
    Public Sub LinksOpenTheLanguageUpdateAndBuyScreens()
        Using Box As New Sandbox
            ' Each tuple holds the link's text, the argument the program is then running with, and
            ' the caption of the screen that opens.
            For Each Link In {Tuple.Create("Choose language", "avalon_language", "Choose your language"),
                              Tuple.Create("Update now", "avalon_visible_update", "You have the newest version\."),
                              Tuple.Create("Buy now", "avalon_buy", "Buy the full version")}
                ' The program is killed each time because the previous link left its screen's
                ' process running.
                Sandbox.Shell("pkill -f cleanstartup.exe")
                Box.StartMainWindow()
                Sandbox.Click("Settings")
                Sandbox.Click(Link.Item1)
                Assert.True(Sandbox.Shown(Link.Item3), Link.Item2)
                ' Running matches the full command line, so the argument must appear right after
                ' the executable's name.
                Assert.True(Sandbox.Running("cleanstartup.exe " & Link.Item2))
                ' Following a link closes the main window.
                Assert.False(Sandbox.Shown(Title, 1))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub WithinTheTrialThePlainStartOpensTheBuyScreenBesideAndPastItOnlyTheBuyScreen()
        Using Box As New Sandbox
            ' A new sandbox has no stored install time, so the plain start counts as trial day 1
            ' and shows the main window.
            Box.Start()
            Assert.True(Sandbox.Shown(Title))
            Assert.True(Sandbox.Shown("Trial day 1 of 30\. The trial is active\."))
            Sandbox.Shell("pkill -f cleanstartup.exe")
            ' An install 40 days ago makes this start day 41 of 30.
            Box.SetInstallTime(40)
            Dim Plain As Process = Box.Start()
            Assert.True(Sandbox.Shown("Trial day 41 of 30\. The trial has expired\."))
            ' Past the trial, the started process ends within 10 seconds and the main window never
            ' appears.
            Assert.True(Plain.WaitForExit(10000))
            Assert.False(Sandbox.Shown(Title, 1))
        End Using
    End Sub
End Class
