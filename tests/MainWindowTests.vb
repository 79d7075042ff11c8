''' <summary>Jobs of the main window (no argument): list, details, decisions, broken entries, history, settings, links.</summary>
Public Class MainWindowTests
    Const Title As String = "Clean Startup 1.07 \(English\)"
    Const Hint As String = "Double-click an entry to see its details and decide\."

    ''' <summary>A file standing for an installed program; returns its path in Windows' form.</summary>
    Friend Shared Function Program(ByVal Box As Sandbox, ByVal Name As String) As String
        Dim FileName As String = Path.Combine(Box.Root, "programs", Name.Replace("\", "/"))
        Directory.CreateDirectory(Path.GetDirectoryName(FileName))
        File.WriteAllText(FileName, "program")
        Return FileName.Replace("/", "\")
    End Function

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
            Box.SetValue(False, Sandbox.Run, "Quoted", """" & Quoted & """ -min")
            Box.SetValue(True, Sandbox.Run & "Once", "Plain", Plain & " /s")
            Box.SetValue(False, Sandbox.Run & "Once", "Runner", "rundll32.exe " & Library & ",Control_RunDLL x")
            Decide(Box, 1, Plain, "DELETED")
            Decide(Box, 2, Quoted, "APPROVED")
            Box.StartMainWindow()
            ' Rejected, unknown and approved, one row each.
            For Each Row In {Tuple.Create(116, "Plain", Plain), Tuple.Create(178, "Runner", Library), Tuple.Create(240, "Quoted", Quoted)}
                Sandbox.DoubleClick(Hint, 60, Row.Item1)
                Assert.True(Sandbox.Shown(Row.Item2, 10), Row.Item2)
                Assert.True(Sandbox.Shown(Text.RegularExpressions.Regex.Escape(Row.Item3.ToLowerInvariant())), Row.Item3)
                Sandbox.Click("Back")
            Next
        End Using
    End Sub
End Class
