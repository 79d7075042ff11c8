Imports Microsoft.Win32
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices
Public Class Form1
    ''' <summary>
    ''' Expands 8.3 short names (those containing "~") into full long paths for ToLongPathName; the
    ''' caller supplies the buffer and its capacity in characters.
    ''' </summary>
    Public Declare Auto Function GetLongPathName Lib "kernel32.dll" Alias "GetLongPathName" (ByVal lpszShortPath As String, ByVal lpszLongPath As StringBuilder, ByVal cchBuffer As Int32) As Int32
    ''' <summary>
    ''' Filled in by SHGetFileInfo. The two strings are marshalled inline as fixed-size character
    ''' arrays of MAX_PATH and 80, so Marshal.SizeOf gives the byte count the shell call expects.
    ''' Only hIcon is read afterwards, by AddImages and by the details view.
    ''' </summary>
    Private Structure SHFILEINFO
        Dim hIcon As IntPtr
        Dim iIcon As Int32
        Dim dwAttributes As Int32
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=MAX_PATH)> Dim szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=80)> Dim szTypeName As String
    End Structure
    ''' <summary>
    ''' psfi is passed ByRef so the shell writes the icon handle straight into the caller's
    ''' structure; cbFileInfo must be Marshal.SizeOf of that structure.
    ''' </summary>
    Private Declare Auto Function SHGetFileInfo Lib "shell32.dll" Alias "SHGetFileInfo" (ByVal pszPath As String, ByVal dwFileAttributes As Int32, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Int32, ByVal uFlags As Int32) As IntPtr
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean
    ''' <summary>
    ''' Flags are combined with Or. SHGFI_ICON Or SHGFI_SMALLICON = 257 asks for the small list icon
    ''' used by AddImages. SHGFI_ICON alone (256, with large = 0) gives the large icon shown in the
    ''' details panel.
    ''' </summary>
    Private Const SHGFI_ICON As Int32 = 256
    Private Const SHGFI_SMALLICON As Int32 = 1
    Private Const SHGFI_LARGEICON As Int32 = 0
    Private Const MAX_PATH As Int32 = 260
    ''' <summary>
    ''' One startup entry found by ReadRegHelper or ReadShortcutsHelper. RegistryTRUE_shortcutFALSE
    ''' decides how ItemPath and ItemName are read: a subkey path plus value name, or a folder plus
    ''' file name. Deletion, backup and the details view all branch on it.
    ''' </summary>
    Public Structure StartupProgramRecord 'we write data into it here
        Dim RegistryTRUE_shortcutFALSE As Boolean
        ''' <summary>
        ''' Root key object (CurrentUser or LocalMachine), set only for registry entries. Its Name
        ''' is compared with "HKEY_CURRENT_USER" to choose the root to reopen for writing, and it is
        ''' saved as PATH1 in deleted.ini.
        ''' </summary>
        Dim RegistryKeyCULM As Microsoft.Win32.RegistryKey
        Dim ItemPath As String
        ''' <summary>
        ''' The registry value name or the file name in the startup folder. Shown as the list text
        ''' and used to delete the entry.
        ''' </summary>
        Dim ItemName As String
        ''' <summary>
        ''' Resolved program path, lowercased. It is the match key against VALUE in system.ini, the
        ''' image key for the list icon, and the file read for icon, size and version details.
        ''' </summary>
        Dim ItemValue As String
        Dim ItemArguments As String
        Dim IsRunDLL32 As Boolean
        ''' <summary>
        ''' The text to put back on restore: the raw registry string before variable expansion, or
        ''' for a shortcut a rebuilt quoted target followed by its arguments.
        ''' </summary>
        Dim OriginalCommandLine As String
        ''' <summary>
        ''' Bare file name in upper case, from GetFileName. Compared with upper-cased process module
        ''' names to find or kill a running copy.
        ''' </summary>
        Dim EXEupper As String
        ''' <summary>
        ''' True for entries read from HKEY_LOCAL_MACHINE. Deleting or restoring such an entry
        ''' relaunches through elevate_privileges.exe when sf.AdminAccess is False and sf.OSversion
        ''' is not 5.
        ''' </summary>
        Dim IsAdministrative As Boolean
    End Structure

    ''' <summary>
    ''' Root keys shared by the reader calls and by the registry branch of restore.
    ''' </summary>
    Dim regKeyCU As RegistryKey = Registry.CurrentUser
    Dim regKeyLM As RegistryKey = Registry.LocalMachine
    ''' <summary>
    ''' Shared key handle. ReadRegHelper and RestoreListDoubleClicked each open a subkey into it,
    ''' overwriting whatever was there before.
    ''' </summary>
    Dim regShell As RegistryKey
    ''' <summary>
    ''' Bound 1000 gives slots 0 to 1000. TotalRecords is the index of the last filled slot, or -1
    ''' when empty. Each ListView1 row keeps its slot index in ToolTipText, so rows map back to
    ''' records.
    ''' </summary>
    Dim SDatabase(1000) As StartupProgramRecord
    Dim TotalRecords As Integer = -1
    Dim SystemDisk As String
    ''' <summary>
    ''' Entries marked DELETED whose program is still running and was not set to be stopped. Names
    ''' are joined with "}" and shown in the final balloon.
    ''' </summary>
    Dim Remind2reboot As Integer = 0
    Dim Remind2rebootList As String = ""

    ''' <summary>
    ''' Counters and "}"-joined name lists filled by ReadStartRecords. ProcessPopups_TICKER empties
    ''' them one balloon at a time, and clears a list once its count is drained, so the next
    ''' protector rescan starts a fresh list.
    ''' </summary>
    Dim TotalUnknown As Integer = 0
    Dim UnknownList As String = ""
    Dim TotalDeleted As Integer = 0
    Dim DeletedList As String = ""
    Dim TotalErrors As Integer = 0
    Dim ErrorsList As String = ""
    ''' <summary>
    ''' Counts idle popup ticks once there is nothing left to report. After ten such ticks the timer
    ''' stops and the tray icon hides.
    ''' </summary>
    Dim IdleTicks As Integer = 0
    ''' <summary>
    ''' Rebuilds SDatabase from both startup folders and five Run-type keys, fills ListView1, and
    ''' groups each row by its STATUS in system.ini. With RunCleanup True (protector mode only) it
    ''' also deletes entries marked DELETED, logs each one to deleted.ini, and kills or notes
    ''' running copies. Counters for the tray balloons are updated on the way.
    ''' </summary>
    Private Sub ReadStartRecords(ByVal RunCleanup As Boolean)
        Dim i, ii, iii As Integer
        Dim S_Source As String
        Dim IsDeleted As Boolean
        Dim CountString As String
        Dim TotalItems As Integer
        Dim DeletedCount As Integer
        Dim ItemStatus As String
        Dim StopIfRunning As String
        Dim COL_WIDTH As Integer
        Dim RegShell2 As Microsoft.Win32.RegistryKey
        ' Readers append at TotalRecords + 1, so resetting to -1 makes this scan start again at
        ' slot 0.
        TotalRecords = -1

        ' Images are keyed by path and ListView1.Clear also drops the columns and rows. Both are
        ' cleared so a rescan does not add on top of the previous one.
        ImageList1.Images.Clear()
        ListView1.Clear()
        S_Source = ""
        ReadShortcutsHelper(Environment.GetFolderPath(Environment.SpecialFolder.Startup), False)
        Try
            ' Builds the all-users Startup folder. LastIndexOf is zero-based and Mid is one-based,
            ' so each Mid starts at the final backslash and keeps it. A per-user Start Menu path
            ' ending "\Start Menu", Programs ending "\Programs" and Startup ending "\Startup",
            ' with ALLUSERSPROFILE "C:\ProgramData", give "C:\ProgramData\Start
            ' Menu\Programs\Startup".
            S_Source = Environment.GetEnvironmentVariable("ALLUSERSPROFILE") & Mid(Environment.GetFolderPath(Environment.SpecialFolder.StartMenu), Environment.GetFolderPath(Environment.SpecialFolder.StartMenu).LastIndexOf("\") + 1) & _
          Mid(Environment.GetFolderPath(Environment.SpecialFolder.Programs), Environment.GetFolderPath(Environment.SpecialFolder.Programs).LastIndexOf("\") + 1) & _
          Mid(Environment.GetFolderPath(Environment.SpecialFolder.Startup), Environment.GetFolderPath(Environment.SpecialFolder.Startup).LastIndexOf("\") + 1)
        Catch ex As Exception
            ' S_Source stays "" in that case and is still passed on to ReadShortcutsHelper, whose
            ' CheckFolder test decides whether anything is read.
            RecordError("ERROR1", ex.Message.ToString)
        End Try
        ReadShortcutsHelper(S_Source, False)

        ' Per-user keys are read as non-administrative. The HKEY_LOCAL_MACHINE ones below are
        ' flagged administrative, which later decides whether deletion needs elevation.
        ReadRegHelper(regKeyCU, "Software\Microsoft\Windows\CurrentVersion\Run", False)  'HKEY_CURRENT_USER   
        ReadRegHelper(regKeyCU, "Software\Microsoft\Windows\CurrentVersion\RunOnce", False)  'HKEY_CURRENT_USER
        ReadRegHelper(regKeyLM, "Software\Microsoft\Windows\CurrentVersion\Run", True) 'HKEY_LOCAL_MACHINE   
        ReadRegHelper(regKeyLM, "Software\Microsoft\Windows\CurrentVersion\RunOnce", True) 'HKEY_LOCAL_MACHINE  
        ReadRegHelper(regKeyLM, "Software\Microsoft\Windows\CurrentVersion\RunOnceEx", True) 'HKEY_LOCAL_MACHINE 
        ' Columns are rebuilt on every scan. With a width of 584 the widths come out as 146, 292
        ' and 146 - 23 = 123.
        ListView1.Columns.Clear()
        COL_WIDTH = CInt(Int(ListView1.Width / 100 * 25))
        ListView1.Columns.Add(GetTranslate(False, "SCREEN1", "COLUMN1"), COL_WIDTH)
        COL_WIDTH = CInt(Int(ListView1.Width / 100 * 50))
        ListView1.Columns.Add(GetTranslate(False, "SCREEN1", "COLUMN2"), COL_WIDTH)
        COL_WIDTH = CInt(Int(ListView1.Width / 100 * 25) - 23)
        ListView1.Columns.Add(GetTranslate(False, "SCREEN1", "COLUMN3"), COL_WIDTH)
        ListView1.Groups.Clear()
        ' The groups are added in this order, so index 0 is rejected, 1 is unknown and 2 is
        ' approved. The classification below assigns groups by these indices.
        ListView1.Groups.Add("1", GetTranslate(False, "SCREEN1", "TYPE-REJECTED"))
        ListView1.Groups.Add("2", GetTranslate(False, "SCREEN1", "TYPE-UNKNOWN"))
        ListView1.Groups.Add("3", GetTranslate(False, "SCREEN1", "TYPE-OK"))
        'get all RECORDS into listview
        For i = 0 To TotalRecords
            ' The second argument is the image key. It is the same path AddImages used as the icon
            ' key, so the row picks up the icon loaded during the read.
            ListView1.Items.Add(SDatabase(i).ItemName, SDatabase(i).ItemValue)
            ListView1.Items(ListView1.Items.Count - 1).SubItems.Add(SDatabase(i).ItemValue)
            ' Rows are added in record order, so row i shows record i, and the tooltip carries i
            ' so handlers can find the record from a selected row.
            ListView1.Items(ListView1.Items.Count - 1).ToolTipText = i.ToString
        Next
        'filling icons
        CountString = ReadINI("INFORMATION", "COUNT", sf.SettingsFolder & "\system.ini", "0")
        If Len(CountString) = 0 Then CountString = "0"
        TotalItems = CInt(Val(CountString)) 'total items
        CountString = ReadINI("INFORMATION", "COUNT", sf.SettingsFolder & "\deleted.ini", "0")
        If Len(CountString) = 0 Then CountString = "0"
        DeletedCount = CInt(Val(CountString)) 'total items
        ItemStatus = ""
        StopIfRunning = ""
        ' Pre-pass before anything is deleted. If any record matched to a DELETED item is
        ' administrative and elevation is needed, it relaunches through elevate_privileges.exe,
        ' passing the current first argument, and ends this process. No entry is removed at all
        ' unless the rights are there for every marked one.
        If RunCleanup Then  'Checking for intruders block
            For i = 0 To TotalRecords
                For ii = 0 To TotalItems
                    If ReadINI("ITEM_" & ii.ToString, "VALUE", sf.SettingsFolder & "\system.ini", "") = SDatabase(i).ItemValue Then  'finally
                        If ReadINI("ITEM_" & ii.ToString, "STATUS", sf.SettingsFolder & "\system.ini", "") = "DELETED" Then
                            'ADMIN check applies
                            If SDatabase(i).IsAdministrative And sf.AdminAccess = False And Not sf.OSversion = 5 Then
                                Try
                                    Process.Start(Application.StartupPath & "\elevate_privileges.exe", "cleanstartup.exe " & My.Application.CommandLineArgs(0))
                                Catch ex As Exception
                                    MsgBox(GetTranslate(False, "BODY", "FAILED2DELETE") & vbCrLf & ex.Message, MsgBoxStyle.Critical, Nothing)
                                End Try
                                End
                            End If
                        End If
                    End If
                Next
            Next
        End If
        ' Classification pass. Items are scanned from 0 to COUNT. For each record the last ITEM_
        ' whose VALUE matches supplies the STATUS and STOP_IF_RUNNING, and every match adds its
        ' COMMENTS as a further sub-item.
        For i = 0 To TotalRecords 
            ItemStatus = ""
            For ii = 0 To TotalItems
                If ReadINI("ITEM_" & ii.ToString, "VALUE", sf.SettingsFolder & "\system.ini", "") = SDatabase(i).ItemValue Then  'finally
                    ItemStatus = ReadINI("ITEM_" & ii.ToString, "STATUS", sf.SettingsFolder & "\system.ini", "")
                    StopIfRunning = ReadINI("ITEM_" & ii.ToString, "STOP_IF_RUNNING", sf.SettingsFolder & "\system.ini", "")
                    ' iii comes from the tooltip set when the rows were added, so it equals i
                    ' here.
                    iii = CInt(ListView1.Items(i).ToolTipText)
                    ListView1.Items(iii).SubItems.Add(ReadINI("ITEM_" & ii.ToString, "COMMENTS", sf.SettingsFolder & "\system.ini", ""))
                End If
            Next
            ' No ITEM_ matched the record's path. It goes to the unknown group, and its name is
            ' queued for a warning balloon.
            If Len(ItemStatus) = 0 Then
                ListView1.Items(i).Group = ListView1.Groups.Item(1)
                TotalUnknown = TotalUnknown + 1 'remind about UNKNOWN
                UnknownList = UnknownList & SDatabase(i).ItemName & "}"
            Else
                ' A STATUS other than APPROVED or DELETED leaves the row without a group.
                If ItemStatus = "APPROVED" Then ListView1.Items(i).Group = ListView1.Groups.Item(2)
                If ItemStatus = "DELETED" Then
                    ListView1.Items(i).Group = ListView1.Groups.Item(0)
                    If RunCleanup Then
                        'IS TARGETED
                        'stop IF RUNNING
                        'delete the clever
                        IsDeleted = True
                        If SDatabase(i).RegistryTRUE_shortcutFALSE Then
                            Try
                                ' The stored root is a key object, so its Name selects which root
                                ' to reopen with write access on the saved subkey.
                                If SDatabase(i).RegistryKeyCULM.Name = "HKEY_CURRENT_USER" Then
                                    RegShell2 = Registry.CurrentUser.OpenSubKey(SDatabase(i).ItemPath, True)
                                Else
                                    RegShell2 = Registry.LocalMachine.OpenSubKey(SDatabase(i).ItemPath, True)
                                End If
                                ' With True as the second argument, a missing value throws, and
                                ' that case is counted as an error.
                                RegShell2.DeleteValue(SDatabase(i).ItemName, True)
                                RegShell2.Close()
                            Catch ex As Exception
                                If RegShell2 IsNot Nothing Then RegShell2.Close()
                                IsDeleted = False
                                TotalErrors = TotalErrors + 1
                                ErrorsList = ErrorsList & SDatabase(i).ItemName & ": " & GetTranslate(False, "BODY", "FAILED2DELETE") & vbCrLf & vbCrLf & ex.Message & "}"
                            End Try
                        Else
                            Try
                                ' Removes the file in the startup folder (the shortcut itself),
                                ' not the program it points to.
                                System.IO.File.Delete(SDatabase(i).ItemPath & "\" & SDatabase(i).ItemName)
                            Catch ex As Exception
                                IsDeleted = False
                                TotalErrors = Totalerrors + 1
                                ErrorsList = ErrorsList & SDatabase(i).ItemName & ": " & GetTranslate(False, "BODY", "FAILED2DELETE") & vbCrLf & vbCrLf & ex.Message & "}"
                            End Try
                        End If
                        If IsDeleted Then
                            TotalDeleted += 1
                            DeletedList = DeletedList & SDatabase(i).ItemName & "}"
                            'backup to DELETED.ini
                            DeletedCount = DeletedCount + 1
                            WriteINI("INFORMATION", "COUNT", DeletedCount.ToString, sf.SettingsFolder & "\deleted.ini")
                            WriteINI("ITEM_" & DeletedCount.ToString, "DATE", DateTime.Now.ToString, sf.SettingsFolder & "\deleted.ini")
                            ' ORIGINAL holds the unexpanded command line; restore writes this text
                            ' back into the registry.
                            WriteINI("ITEM_" & DeletedCount.ToString, "ORIGINAL", SDatabase(i).OriginalCommandLine, sf.SettingsFolder & "\deleted.ini")
                            WriteINI("ITEM_" & DeletedCount.ToString, "NAME", SDatabase(i).ItemName, sf.SettingsFolder & "\deleted.ini")
                            WriteINI("ITEM_" & DeletedCount.ToString, "VALUE", SDatabase(i).ItemValue, sf.SettingsFolder & "\deleted.ini")
                            WriteINI("ITEM_" & DeletedCount.ToString, "ARGUMENTS", SDatabase(i).ItemArguments, sf.SettingsFolder & "\deleted.ini")
                            If SDatabase(i).IsAdministrative Then
                                WriteINI("ITEM_" & DeletedCount.ToString, "ADMIN", "YES", sf.SettingsFolder & "\deleted.ini")
                            Else
                                WriteINI("ITEM_" & DeletedCount.ToString, "ADMIN", "NO", sf.SettingsFolder & "\deleted.ini")
                            End If
                            ' PATH1 to PATH3 mean different things by TYPE. For REGISTRY they are
                            ' the root name, the subkey and the value name. For SHORTCUT, PATH1 is
                            ' the folder and PATH2 the file name. RestoreListDoubleClicked reads
                            ' them back the same way.
                            If SDatabase(i).RegistryTRUE_shortcutFALSE Then
                                WriteINI("ITEM_" & DeletedCount.ToString, "TYPE", "REGISTRY", sf.SettingsFolder & "\deleted.ini")
                                WriteINI("ITEM_" & DeletedCount.ToString, "PATH1", SDatabase(i).RegistryKeyCULM.Name, sf.SettingsFolder & "\deleted.ini")
                                WriteINI("ITEM_" & DeletedCount.ToString, "PATH2", SDatabase(i).ItemPath, sf.SettingsFolder & "\deleted.ini")
                                WriteINI("ITEM_" & DeletedCount.ToString, "PATH3", SDatabase(i).ItemName, sf.SettingsFolder & "\deleted.ini")
                            Else
                                WriteINI("ITEM_" & DeletedCount.ToString, "TYPE", "SHORTCUT", sf.SettingsFolder & "\deleted.ini")
                                WriteINI("ITEM_" & DeletedCount.ToString, "PATH1", SDatabase(i).ItemPath, sf.SettingsFolder & "\deleted.ini")
                                WriteINI("ITEM_" & DeletedCount.ToString, "PATH2", SDatabase(i).ItemName, sf.SettingsFolder & "\deleted.ini")

                            End If
                        End If
                        ' Runs whether or not the delete succeeded. Every process whose main
                        ' module name, upper-cased, equals EXEupper is killed. A process whose
                        ' module cannot be read yields "" and is passed over.
                        If StopIfRunning = "YES" Then

                            Dim Processelist() As Diagnostics.Process
                            Processelist = System.Diagnostics.Process.GetProcesses
                            S_Source = ""
                            Dim process As Process
                            For Each process In Processelist
                                Try
                                    S_Source = process.MainModule.ModuleName.ToUpper
                                Catch ex As Exception
                                    S_Source = ""
                                End Try
                                If S_Source = SDatabase(i).EXEupper Then
                                    Try
                                        process.Kill()
                                    Catch ex As Exception
                                        TotalErrors = TotalErrors + 1
                                        ErrorsList = ErrorsList & GetTranslate(False, "BODY", "FAILED2CLOSE") & vbCrLf & vbCrLf & SDatabase(i).EXEupper & vbCrLf & vbCrLf & ex.Message & "}"
                                    End Try
                                End If
                            Next
                        Else
                            ' When the process is not stopped, a running copy is only noted, for
                            ' the reboot reminder balloon.
                            If IsItRunningNow(SDatabase(i).EXEupper) Then
                                Remind2reboot += 1
                                Remind2rebootList = Remind2rebootList & SDatabase(i).EXEupper & "}"
                            End If
                        End If
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads every named value under KeyIs and splits its command line into a program path and
    ''' arguments. It unwraps rundll32 launches, resolves the path through OriginalFileExists, and
    ''' appends a record for each value that resolves. Values that do not resolve are skipped.
    ''' </summary>
    Private Sub ReadRegHelper(ByVal RootKey As Microsoft.Win32.RegistryKey, ByVal KeyIs As String, ByVal IsItAdminResource As Boolean)
        Dim IsRunDLL32 As Boolean
        Dim SpaceFixed As Boolean
        Dim LaunchTrimmedLocation As String
        Dim TempStr As String = ""
        Dim TwoPartSplited(100) As String
        Dim FilenameLocation4running As String = ""
        Dim ArgumentsINFOtoSAVE As String = ""
        Dim COUNTER As Integer = 0
        Dim RegistryRecords() As String
        Try
            ' OpenSubKey returns Nothing for a key that does not exist, so GetValueNames throws.
            ' The catch records the error and leaves this key with no records.
            regShell = RootKey.OpenSubKey(KeyIs, False)
            RegistryRecords = regShell.GetValueNames
            For Each RecordName In RegistryRecords
                If RecordName <> "" Then COUNTER += 1
            Next
        Catch ex As Exception
            RecordError("ERROR2", ex.Message.ToString)
            Exit Sub
        End Try

        For Each RecordName In regShell.GetValueNames()
            ' An empty name is the key's default value, which is not treated as a startup entry.
            If RecordName <> "" Then
                Try
                    TempStr = regShell.GetValue(RecordName)
                Catch ex As Exception
                    RecordError("ERROR3", ex.Message.ToString)
                    TempStr = ""
                End Try
                ' The untouched string is kept for OriginalCommandLine, so restore writes back
                ' exactly what was there.
                LaunchTrimmedLocation = TempStr
                ' When a known variable is present, the whole string comes back lowercased.
                TempStr = ReplaceWindowsVariables(TempStr)
                If Len(TempStr) > 0 Then 'trimute clear
                    FilenameLocation4running = ""
                    ArgumentsINFOtoSAVE = ""
                    ' Quoted form. Splitting `"C:\a b\x.exe" /s` on the quote character gives "",
                    ' "C:\a b\x.exe" and " /s". Element 1 is the program, and Mid from 2 drops the
                    ' leading space of element 2, giving "/s".
                    If Mid(TempStr, 1, 1) = """" Then 'stared with quotes - it is file to run
                        TwoPartSplited = TempStr.Split(Chr(34))
                        If UBound(TwoPartSplited) > 0 Then FilenameLocation4running = TwoPartSplited(1)
                        If UBound(TwoPartSplited) > 1 Then ArgumentsINFOtoSAVE = TwoPartSplited(2)
                        If Len(ArgumentsINFOtoSAVE) > 1 Then ArgumentsINFOtoSAVE = Mid(ArgumentsINFOtoSAVE, 2, Len(ArgumentsINFOtoSAVE))
                    Else
                        ' Unquoted form. Tokens go into the path until one containing ".exe" or
                        ' ".dll" has been added; the rest become arguments. "C:\Program
                        ' Files\x.exe -min" gives the path "C:\Program Files\x.exe" and the
                        ' arguments "-min" once the leading spaces are cut. With no such token,
                        ' the whole string is the path.
                        TwoPartSplited = TempStr.Split(Chr(32))
                        SpaceFixed = False
                        For ii = 0 To UBound(TwoPartSplited)
                            If Not SpaceFixed Then FilenameLocation4running = FilenameLocation4running & " " & TwoPartSplited(ii)
                            If SpaceFixed Then ArgumentsINFOtoSAVE = ArgumentsINFOtoSAVE & " " & TwoPartSplited(ii)
                            If InStr(LCase(TwoPartSplited(ii)), ".exe") > 0 Or InStr(LCase(TwoPartSplited(ii)), ".dll") > 0 Then SpaceFixed = True
                        Next
                        If Len(FilenameLocation4running) > 1 Then FilenameLocation4running = Mid(FilenameLocation4running, 2, Len(FilenameLocation4running))
                        If Len(ArgumentsINFOtoSAVE) > 1 Then ArgumentsINFOtoSAVE = Mid(ArgumentsINFOtoSAVE, 2, Len(ArgumentsINFOtoSAVE))
                    End If
                    ' InStr = 1 means the path starts with rundll32.exe, bare or in the system
                    ' folder. The arguments are then split on commas: the first piece becomes the
                    ' file and the rest is rejoined. "shell32.dll,Control_RunDLL x" gives the file
                    ' "shell32.dll" and the arguments "Control_RunDLL x".
                    If InStr(LCase(FilenameLocation4running), LCase("rundll32.exe")) = 1 Or InStr(LCase(FilenameLocation4running), LCase(Environment.GetFolderPath(Environment.SpecialFolder.System) & "\rundll32.exe")) = 1 Then 'check for rundll32
                        TwoPartSplited = ArgumentsINFOtoSAVE.Split(Chr(44))
                        ArgumentsINFOtoSAVE = ""
                        FilenameLocation4running = TwoPartSplited(0)
                        If UBound(TwoPartSplited) > 0 Then
                            For ii = 1 To UBound(TwoPartSplited)
                                ArgumentsINFOtoSAVE = ArgumentsINFOtoSAVE & Chr(44) & TwoPartSplited(ii)
                            Next
                            ArgumentsINFOtoSAVE = Mid(ArgumentsINFOtoSAVE, 2, Len(ArgumentsINFOtoSAVE))
                        End If
                        IsRunDLL32 = True
                    Else
                        IsRunDLL32 = False
                    End If
                    ' A "~" marks an 8.3 short name, which is expanded so the path compares equal
                    ' to the long form.
                    If InStr(FilenameLocation4running, "~") > 0 Then FilenameLocation4running = ToLongPathName(FilenameLocation4running)
                    'BEFORE SAVING - WE NEED TO CHECK IF FILE EXIST OR REPLACE IF IT IS REG
                    FilenameLocation4running = OriginalFileExists(FilenameLocation4running, RootKey.Name & "\" & KeyIs & "\" & RecordName, FilenameLocation4running) 'Gives back repaired Path
                    If Len(FilenameLocation4running) > 0 Then
                        'SAVE RECORD
                        TotalRecords = TotalRecords + 1
                        ' Appends at the next slot; the entry's ListView row is created later, in
                        ' ReadStartRecords.
                        SDatabase(TotalRecords).RegistryTRUE_shortcutFALSE = True
                        SDatabase(TotalRecords).ItemPath = KeyIs
                        SDatabase(TotalRecords).ItemName = RecordName
                        ' Lowercased so a plain string comparison with VALUE in system.ini
                        ' matches, since Button2 stores ItemValue as it is.
                        SDatabase(TotalRecords).ItemValue = LCase(FilenameLocation4running)
                        SDatabase(TotalRecords).ItemArguments = ArgumentsINFOtoSAVE
                        SDatabase(TotalRecords).RegistryKeyCULM = RootKey
                        SDatabase(TotalRecords).IsRunDLL32 = IsRunDLL32
                        SDatabase(TotalRecords).OriginalCommandLine = LaunchTrimmedLocation
                        SDatabase(TotalRecords).EXEupper = GetFileName(FilenameLocation4running)
                        SDatabase(TotalRecords).IsAdministrative = IsItAdminResource
                        AddImages(FilenameLocation4running)
                        ' Lets the form repaint and timers run while a long scan continues.
                        Application.DoEvents()
                    End If
                End If 'trimute clear
            End If
        Next RecordName
        regShell.Close()
    End Sub

    ''' <summary>
    ''' Lists every file in PathWAS except desktop.ini. For a .lnk file it takes the target and
    ''' arguments; any other file is taken as the program itself. Each is resolved the same way as a
    ''' registry entry and appended as a shortcut record. Records are administrative only if the
    ''' caller says so; both callers pass False.
    ''' </summary>
    Private Sub ReadShortcutsHelper(ByVal PathWAS As String, ByVal IsItAdminResource As Boolean)
        Dim Files As System.IO.FileInfo()
        Dim item As System.IO.FileInfo
        Dim LaunchTrimmedLocation, ArgumentsINFOtoSAVE, ValueREADout As String
        Dim IsRunDLL32 As Boolean
        Dim FLocation(100) As String
        Dim FileCount As Integer
        LaunchTrimmedLocation = ""
        If CheckFolder(PathWAS) = False Then Exit Sub
        Files = Nothing
        Try
            Dim di As New IO.DirectoryInfo(PathWAS)
            Files = di.GetFiles("*.*")
        Catch ex As Exception
            RecordError("ERROR4", ex.Message.ToString)
        End Try
        FileCount = 0
        For Each item In Files
            If LCase(item.Name) = "desktop.ini" Then
            Else
                FileCount += 1
            End If
        Next
        For Each item In Files
            ' desktop.ini holds folder display settings, not a startup program.
            If LCase(item.Name) = "desktop.ini" Then GoTo SKIPPER
            ' Both values come from WScript.Shell, which loads the shortcut once per call.
            ' ValueREADout rebuilds a command line as a quoted target, a space and the arguments,
            ' and is saved as OriginalCommandLine.
            If LCase(item.Extension) = ".lnk" Then
                LaunchTrimmedLocation = DecodeTargetPath(PathWAS & "\" & item.Name) 'trimute location
                ArgumentsINFOtoSAVE = DecodeTargetArguments(PathWAS & "\" & item.Name)
                ValueREADout = Chr(34) & LaunchTrimmedLocation & Chr(34) & " " & ArgumentsINFOtoSAVE 'executor "cc.exe" /ss
            Else
                LaunchTrimmedLocation = PathWAS & "\" & item.Name
                ArgumentsINFOtoSAVE = ""
                ValueREADout = Chr(34) & LaunchTrimmedLocation & Chr(34) & " "
            End If
            'repair value
            LaunchTrimmedLocation = ReplaceWindowsVariables(LaunchTrimmedLocation)
            If InStr(LaunchTrimmedLocation, "~") > 0 Then LaunchTrimmedLocation = ToLongPathName(LaunchTrimmedLocation)
            ' Same rundll32 unwrapping as for registry values, applied to the shortcut's
            ' arguments.
            If InStr(LCase(LaunchTrimmedLocation), LCase("rundll32.exe")) = 1 Or InStr(LCase(LaunchTrimmedLocation), LCase(Environment.GetFolderPath(Environment.SpecialFolder.System) & "\rundll32.exe")) = 1 Then 'check for rundll32
                FLocation = ArgumentsINFOtoSAVE.Split(Chr(44))
                ArgumentsINFOtoSAVE = ""
                LaunchTrimmedLocation = FLocation(0)
                If UBound(FLocation) > 0 Then
                    For ii = 1 To UBound(FLocation)
                        ArgumentsINFOtoSAVE = ArgumentsINFOtoSAVE & Chr(44) & FLocation(ii)
                    Next
                    ArgumentsINFOtoSAVE = Mid(ArgumentsINFOtoSAVE, 2, Len(ArgumentsINFOtoSAVE))
                End If
                IsRunDLL32 = True
            Else
                IsRunDLL32 = False
            End If
            ' The second argument is the shortcut file, so agreeing to remove a broken entry
            ' deletes that .lnk file.
            LaunchTrimmedLocation = OriginalFileExists(LaunchTrimmedLocation, PathWAS & "\" & item.Name, LaunchTrimmedLocation)
            If Len(LaunchTrimmedLocation) > 0 Then
                'SAVE RECORD
                TotalRecords = TotalRecords + 1
                SDatabase(TotalRecords).RegistryTRUE_shortcutFALSE = False
                ' ItemPath is the folder and ItemName the file name; deletion joins them with "\".
                SDatabase(TotalRecords).ItemPath = PathWAS
                SDatabase(TotalRecords).ItemName = item.Name
                SDatabase(TotalRecords).ItemValue = LCase(LaunchTrimmedLocation)
                SDatabase(TotalRecords).ItemArguments = ArgumentsINFOtoSAVE
                SDatabase(TotalRecords).IsRunDLL32 = IsRunDLL32
                SDatabase(TotalRecords).OriginalCommandLine = ValueREADout
                SDatabase(TotalRecords).EXEupper = GetFileName(LaunchTrimmedLocation)
                SDatabase(TotalRecords).IsAdministrative = IsItAdminResource
                AddImages(LaunchTrimmedLocation)
                Application.DoEvents()
            End If
SKIPPER:
        Next
    End Sub
    ''' <summary>
    ''' True as soon as any process's main module name, upper-cased, equals EXEupper. Reading
    ''' MainModule can throw for some processes (for example ones the current user cannot open);
    ''' those are skipped silently.
    ''' </summary>
    Private Function IsItRunningNow(ByVal EXEupper As String) As Boolean
        Dim wasFound As Boolean = False
        Dim Proclist As System.Diagnostics.Process()
        Proclist = Nothing
        Try
            Proclist = System.Diagnostics.Process.GetProcesses()
        Catch ex As Exception
            RecordError("ERROR5", ex.Message.ToString)
        End Try
        For Each thisProc In Proclist
            Try
                If thisProc.MainModule.ModuleName.ToUpper = EXEupper Then
                    wasFound = True
                    Exit For
                End If
            Catch ex As Exception

            End Try
        Next
        Return wasFound
    End Function
    ''' <summary>
    ''' Finds the last backslash and returns what follows it, trimmed and upper-cased. For
    ''' "c:\a\b.exe", InStr finds 3 and then 5, so i = 5 and Mid from 6 gives "B.EXE". With no
    ''' backslash, i stays 0 and the whole string comes back.
    ''' </summary>
    Public Function GetFileName(ByVal ScanString As String) As String
        Dim OutPut As String = ""
        Dim i, ii As Integer
        ii = 1
        Do
            ii = InStr(ii, ScanString, "\", CompareMethod.Binary)
            If Not ii = 0 Then ii += 1 Else Exit Do
            i = ii - 1
        Loop
        Try
            OutPut = Trim(Mid(ScanString, i + 1))
            OutPut = UCase(OutPut)
        Catch ex As Exception
            RecordError("ERROR6", ex.Message.ToString)
        End Try
        Return OutPut
    End Function
    ''' <summary>
    ''' Returns FileIs when it exists. Otherwise it tries FileIs under the system folder, desktop,
    ''' roaming AppData, Program Files, WINDIR, TEMP and the root of the system drive, in that
    ''' order, and returns the first path that exists. When nothing matches it returns "", possibly
    ''' after offering to delete the broken entry described by ItemPath.
    ''' </summary>
    Private Function OriginalFileExists(ByVal FileIs As String, ByVal ItemPath As String, ByVal ItemValue As String) As String
        Dim PathParts() As String
        Dim RegShell2 As Microsoft.Win32.RegistryKey
        Dim RecordNameIs As String
        OriginalFileExists = ""
        ' The result starts as "", so an empty name returns "" without any file checks.
        If Len(FileIs) = 0 Then Exit Function
        'step1
        If CheckFile(FileIs) = True Then OriginalFileExists = FileIs : Exit Function
        'step2 - system32
        If CheckFile(Environment.GetFolderPath(Environment.SpecialFolder.System) & "\" & FileIs) = True Then OriginalFileExists = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\" & FileIs : Exit Function
        'step3 - desktop
        If CheckFile(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) & "\" & FileIs) = True Then OriginalFileExists = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) & "\" & FileIs : Exit Function
        'step4 - appdata
        If CheckFile(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & FileIs) = True Then OriginalFileExists = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & FileIs : Exit Function
        'step5 - programfiles
        If CheckFile(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\" & FileIs) = True Then OriginalFileExists = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\" & FileIs : Exit Function
        'step6 - windir
        If CheckFile(Environment.GetEnvironmentVariable("WINDIR") & "\" & FileIs) = True Then OriginalFileExists = Environment.GetEnvironmentVariable("WINDIR") & "\" & FileIs : Exit Function
        'step7 - temp
        If CheckFile(Environment.GetEnvironmentVariable("temp") & "\" & FileIs) = True Then OriginalFileExists = Environment.GetEnvironmentVariable("temp") & "\" & FileIs : Exit Function
        'step8 - root
        If CheckFile(SystemDisk & ":\" & FileIs) = True Then OriginalFileExists = SystemDisk & ":\" & FileIs : Exit Function
        ' The offer to delete appears only when the BROKEN setting is empty and the program was
        ' started without arguments. A protector instance never prompts, and it drops unresolved
        ' entries without saying so.
        If Len(GetSet("BROKEN")) = 0 Then
            If Len(OriginalFileExists) = 0 Then
                If My.Application.CommandLineArgs.Count = 0 Then
                    If MsgBox(GetTranslate(False, "BODY", "BROKEN") & vbCrLf & vbCrLf & ItemPath & vbCrLf & ItemValue, MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                        'delete broken
                        If InStr(ItemPath, "HKEY_", CompareMethod.Binary) > 0 Then
                            Try
                                ' The value name is the last segment. "HKEY_CURRENT_USER\" is 18
                                ' characters, so Mid from 19 starts the subkey. For
                                ' "HKEY_CURRENT_USER\Soft\Run\Foo" (length 30) the length is 30 -
                                ' 3 - 19 = 8, giving "Soft\Run". The LOCAL_MACHINE prefix is one
                                ' character longer, hence 20.
                                PathParts = Split(ItemPath, "\")
                                RecordNameIs = PathParts(UBound(PathParts))
                                If InStr(ItemPath, "HKEY_CURRENT_USER", CompareMethod.Binary) > 0 Then
                                    RegShell2 = Registry.CurrentUser.OpenSubKey(Mid(ItemPath, 19, Len(ItemPath) - Len(RecordNameIs) - 19), True)
                                Else
                                    RegShell2 = Registry.LocalMachine.OpenSubKey(Mid(ItemPath, 20, Len(ItemPath) - Len(RecordNameIs) - 20), True)
                                End If
                                RegShell2.DeleteValue(RecordNameIs, True)
                                RegShell2.Close()
                            Catch ex As Exception
                                MsgBox(GetTranslate(False, "BODY", "ERROR") & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, Nothing)
                            End Try
                        Else
                            Try
                                ' A path without "HKEY_" is the shortcut or file in a startup
                                ' folder.
                                System.IO.File.Delete(ItemPath)
                            Catch ex As Exception
                                MsgBox(GetTranslate(False, "BODY", "ERROR") & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, Nothing)
                            End Try
                        End If
                    End If
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Loads an existing shortcut through late-bound WScript.Shell and returns its TargetPath.
    ''' CreateShortcut only reads here, because Save is never called. Any failure is recorded and ""
    ''' is returned, which makes the caller drop the file.
    ''' </summary>
    Private Function DecodeTargetPath(ByVal LnkLoc As String) As String
        Dim strTargetPath As String
        Dim oShell As Object
        Dim oLink As Object
        Try
            oShell = CreateObject("WScript.Shell")
            oLink = oShell.CreateShortcut(LnkLoc)
            strTargetPath = oLink.TargetPath
            oLink = Nothing
            oShell = Nothing
        Catch ex As Exception
            RecordError("DECODEPATH", ex.Message.ToString)
            strTargetPath = ""

        End Try
        Return strTargetPath
    End Function
    ''' <summary>
    ''' Same loading as DecodeTargetPath but returns Arguments. It creates its own shell object, so
    ''' each shortcut is opened twice per scan.
    ''' </summary>
    Private Function DecodeTargetArguments(ByVal LnkLoc As String) As String
        Dim strArguments As String
        Dim oShell As Object
        Dim oLink As Object
        Try
            oShell = CreateObject("WScript.Shell")
            oLink = oShell.CreateShortcut(LnkLoc)
            strArguments = oLink.Arguments
            oLink = Nothing
            oShell = Nothing
        Catch ex As Exception
            RecordError("DECODEARGUMENTS", ex.Message.ToString)
            strArguments = ""
        End Try
        Return strArguments
    End Function
    ''' <summary>
    ''' Expands only %systemroot%, %appdata%, %programfiles%, %systemdrive% and %windir%, without
    ''' regard to case. Each replacement lowercases the whole string, so
    ''' "%SystemRoot%\System32\X.exe" becomes something like "c:\windows\system32\x.exe". Other
    ''' variables are left as written.
    ''' </summary>
    Private Function ReplaceWindowsVariables(ByVal ValueIs As String) As String
        Try
            If InStr(LCase(ValueIs), "%systemroot%") > 0 Then ValueIs = Replace(LCase(ValueIs), "%systemroot%", LCase(Environment.GetEnvironmentVariable("WINDIR")))
            If InStr(LCase(ValueIs), "%appdata%") > 0 Then ValueIs = Replace(LCase(ValueIs), "%appdata%", LCase(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)))
            If InStr(LCase(ValueIs), "%programfiles%") > 0 Then ValueIs = Replace(LCase(ValueIs), "%programfiles%", LCase(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)))
            ' SystemDisk holds just the drive letter, so the colon is added here.
            If InStr(LCase(ValueIs), "%systemdrive%") > 0 Then ValueIs = Replace(LCase(ValueIs), "%systemdrive%", LCase(SystemDisk & ":"))
            If InStr(LCase(ValueIs), "%windir%") > 0 Then ValueIs = Replace(LCase(ValueIs), "%windir%", LCase(Environment.GetEnvironmentVariable("WINDIR")))
        Catch ex As Exception
            RecordError("ERROR7", ex.Message.ToString)
        End Try
        Return ValueIs
    End Function
    ''' <summary>
    ''' Calls GetLongPathName with a 256-character buffer and returns whatever the buffer then
    ''' holds. Only an exception from the call itself falls back to the original short name.
    ''' </summary>
    Private Function ToLongPathName(ByVal shortName As String) As String
        Try
            Dim sb As New StringBuilder(256)
            Dim len As Integer = sb.Capacity
            GetLongPathName(shortName, sb, len)
            Return sb.ToString
        Catch ex As Exception
            RecordError("TOLONGPATHNAME", ex.Message.ToString)
            Return shortName
        End Try
    End Function
    ''' <summary>
    ''' Fetches the 16x16 shell icon for the path and stores it in ImageList1 under the path as key,
    ''' which is how ListView1 rows find their icon. Any failure is recorded and the row simply
    ''' shows no icon.
    ''' </summary>
    Private Sub AddImages(ByVal strFileName As String) 'adding icon of file
        'add icons to list
        Try
            Dim bmp As Bitmap
            Dim shfi As SHFILEINFO = New SHFILEINFO()
            ' Pre-filled to the fixed lengths declared for marshalling.
            shfi.szDisplayName = New [String](Chr(0), MAX_PATH)
            shfi.szTypeName = New [String](Chr(0), 80)
            SHGetFileInfo(strFileName, _
               0, shfi, Marshal.SizeOf(shfi), SHGFI_ICON Or SHGFI_SMALLICON)
            bmp = Icon.FromHandle(shfi.hIcon).ToBitmap()
            DestroyIcon(shfi.hIcon)
            ImageList1.Images.Add(strFileName, bmp)
        Catch ex As Exception
            RecordError("ERROR8", ex.Message.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Hidden on both closing events so the tray icon does not remain after the window goes.
    ''' </summary>
    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        NotifyIcon1.Visible = False
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        NotifyIcon1.Visible = False
    End Sub

    ''' <summary>
    ''' Picks the mode from the command line. With no arguments it runs the interactive window. With
    ''' "protector" or "protector1" it runs the cleanup-and-notify loop and never returns from Load.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' First character of the system folder path, the drive letter, used for %systemdrive% and
        ' the root search step.
        SystemDisk = Mid(Environment.GetFolderPath(Environment.SpecialFolder.System), 1, 1)
        ' Balloons are shown for Interval - 2000 ms, so 3 s with FASTER and 8 s otherwise.
        If GetSet("FASTER") = "YES" Then
            ProcessPopups.Interval = 5000
        Else
            ProcessPopups.Interval = 10000
        End If
        Me.BackgroundImage = Image.FromStream(IO.File.OpenRead(Application.StartupPath & "\background.jpg"))
        ' AppliedDPI 120 is 125% scaling, and both sizes are scaled by 1.25: 780 × 1.25 = 975 and
        ' 520 × 1.25 = 650.
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\Desktop\WindowMetrics", "AppliedDPI", "0") = "120" Then
            Width = 975
            Height = 650
        Else
            Width = 780   '97.5
            Height = 520  '65
        End If
        ' Runs only while that registry value is empty. Days are Int(seconds / 86400) + 1, so
        ' 2,592,000 seconds gives 31, which is over 30. That case relaunches with "avalon_buy" and
        ' ends; otherwise an interactive start launches it alongside.
        If Len(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Milerex.com", "clesta-ak", "")) = 0 Then
            If Int(sf.InstalledForSec / 86400) + 1 > 30 Then
                Process.Start(Application.StartupPath & "\cleanstartup.exe", "avalon_buy")
                End
            Else
                If My.Application.CommandLineArgs.Count = 0 Then
                    Process.Start(Application.StartupPath & "\cleanstartup.exe", "avalon_buy")
                End If
            End If
        End If
        If My.Application.CommandLineArgs.Count = 0 Then
            ' First run seeds system.ini with this program approved as ITEM_1 and COUNT 1. Its own
            ' Run value "path protector1" parses to that lowercased path, so the program never
            ' lists itself as unknown.
            If CheckFile(sf.SettingsFolder & "\system.ini") = False Then
                'first run
                WriteINI("INFORMATION", "COUNT", "1", sf.SettingsFolder & "\system.ini")
                WriteINI("ITEM_1", "STATUS", "APPROVED", sf.SettingsFolder & "\system.ini")
                WriteINI("ITEM_1", "VALUE", LCase(System.Windows.Forms.Application.ExecutablePath), sf.SettingsFolder & "\system.ini")
                WriteINI("ITEM_1", "COMMENTS", GetTranslate(False, "BODY", "LETITBE"), sf.SettingsFolder & "\system.ini")
                WriteINI("ITEM_1", "STOP_IF_RUNNING", "NO", sf.SettingsFolder & "\system.ini")
            End If
            ' All captions come from GetTranslate; the designer texts are placeholders only.
            Label4.Text = GetTranslate(False, "SCREEN1", "LABEL4")
            Label5.Text = GetTranslate(False, "SCREEN1", "LABEL5")
            Button5.Text = GetTranslate(False, "SCREEN1", "BUTTON5")
            Button7.Text = GetTranslate(False, "SCREEN1", "BUTTON7")
            Button1.Text = GetTranslate(False, "SCREEN1", "BUTTON1")
            Button3.Text = GetTranslate(False, "SCREEN1", "BUTTON3")
            Label3.Text = GetTranslate(False, "SCREEN2", "LABEL3")
            Label6.Text = GetTranslate(False, "SCREEN2", "LABEL6")
            Label7.Text = GetTranslate(False, "SCREEN2", "LABEL7")
            Label8.Text = GetTranslate(False, "SCREEN2", "LABEL8")
            Label14.Text = GetTranslate(False, "SCREEN2", "LABEL14")
            Label15.Text = GetTranslate(False, "SCREEN2", "LABEL15")

            Label16.Text = GetTranslate(False, "SCREEN1", "COLUMN2")
            LinkLabel2.Text = GetTranslate(False, "SCREEN2", "LINK2")
            RadioButton1.Text = GetTranslate(False, "SCREEN2", "RADIO1")
            RadioButton2.Text = GetTranslate(False, "SCREEN2", "RADIO2")
            CheckBox1.Text = GetTranslate(False, "SCREEN2", "CHECK1")
            Button2.Text = GetTranslate(False, "SCREEN1", "BUTTON5")
            Button10.Text = GetTranslate(False, "SCREEN3", "BUTTON8")
            Label10.Text = GetTranslate(False, "SCREEN3", "LABEL10")
            Label11.Text = GetTranslate(False, "SCREEN3", "LABEL11")
            Button8.Text = GetTranslate(False, "SCREEN3", "BUTTON8")
            Button4.Text = GetTranslate(False, "SCREEN3", "BUTTON4")
            Button6.Text = GetTranslate(False, "SCREEN3", "BUTTON6")
            Button9.Text = GetTranslate(False, "SCREEN1", "BUTTON5")
            Button11.Text = GetTranslate(True, "BUY", "BUY-NOW-GO")
            Label12.Text = GetTranslate(False, "SCREEN1", "BUTTON3")
            Label13.Text = GetTranslate(False, "SCREEN4", "LABEL13")
            CheckBox2.Text = GetTranslate(False, "SCREEN4", "CHECK2")
            CheckBox3.Text = GetTranslate(False, "SCREEN4", "CHECK3")
            CheckBox4.Text = GetTranslate(False, "SCREEN4", "CHECK4")
            LinkLabel3.Text = GetTranslate(True, "SHORTCUTS", "CHOOSE-LANGUAGE")
            LinkLabel4.Text = GetTranslate(True, "SHORTCUTS", "UPDATE-NOW")

            RadioButton3.Text = Replace(GetTranslate(False, "SCREEN4", "RADIO3"), "%APP%", "Clean Startup")
            RadioButton4.Text = GetTranslate(False, "SCREEN4", "RADIO4")
            Me.Text = "Clean Startup 1.07 (" & GetTranslate(True, "CHARSET", "LOCAL-NAME") & ")"
            ' The first scan is deferred to the timer so the window can appear before the slow
            ' read starts. It scans without cleanup.
            LoadListTimer.Enabled = True
            ShowWin(2)
        Else

            ' Protector loop. It scans with cleanup and raises the tray icon and balloons if
            ' anything needs reporting, then waits and rescans through the GoTo. DoEvents during
            ' the wait keeps the popup timer and tray clicks working, since Load does not return
            ' in this mode.
            If My.Application.CommandLineArgs(0) = "protector" Or My.Application.CommandLineArgs(0) = "protector1" Then
                Me.Text = "Clean Startup protector"
ReadItAgain:
                ReadStartRecords(True)
                ' A "protector1" instance with nothing to report exits at once; a "protector"
                ' instance keeps looping.
                If My.Application.CommandLineArgs(0) = "protector1" Then
                    If TotalUnknown = 0 And TotalDeleted = 0 And TotalErrors = 0 Then
                        End
                    End If
                End If
                If TotalUnknown > 0 Or TotalDeleted > 0 Or TotalErrors > 0 Then
                    'popupping
                    IdleTicks = 0
                    NotifyIcon1.Icon = Icon
                    NotifyIcon1.Visible = True
                    NotifyIcon1.Text = "Clean Startup"
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(500)
                    ProcessPopups.Enabled = True
                    ProcessPopups_TICKER()
                End If
                ' 1201 one-second sleeps, about 20 minutes between scans.
                For aa = 0 To 1200
                    System.Threading.Thread.Sleep(1000)
                    Application.DoEvents()
                Next
                GoTo ReadItAgain
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the details panel for the selected row. The record index goes into the hidden Label1,
    ''' which Button2 reads to save a decision, and EXEupper goes into the hidden Label9 for the
    ''' search link. The current STATUS, stop flag and comments are loaded from system.ini. The
    ''' file's icon, size, dates and version fields go into ListView3.
    ''' </summary>
    Private Sub ListView1_MouseDoubleClick1(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDoubleClick
        Dim TotalItems, ii, iii, cii2, COL_WIDTH As Integer
        Dim ICONinfo As SHFILEINFO
        Dim FileSize As IO.FileInfo
        'get REFORE number and call
        'go to look it up
        Dim CountString As String = ReadINI("INFORMATION", "COUNT", sf.SettingsFolder & "\system.ini", "0")
        If Len(CountString) = 0 Then CountString = "0"
        TotalItems = CInt(Val(CountString)) 'total items
        ' Both choices are cleared so an unknown entry opens with no status selected. CheckBox1 is
        ' enabled only when RadioButton2 becomes checked.
        RadioButton1.Checked = False
        RadioButton2.Checked = False
        CheckBox1.Enabled = False
        For ii = 0 To ListView1.Items.Count - 1
            If ListView1.Items(ii).Selected Then
                cii2 = CInt(Val(ListView1.Items(ii).ToolTipText))
                Label1.Text = cii2.ToString
                Label2.Text = SDatabase(cii2).ItemName
                Label9.Text = SDatabase(cii2).EXEupper
                TextBox1.Text = ""
                For iii = 0 To TotalItems
                    ' Every ITEM_ with the same VALUE is applied in turn, so the last match
                    ' decides what is shown.
                    If ReadINI("ITEM_" & iii.ToString, "VALUE", sf.SettingsFolder & "\system.ini", "") = SDatabase(cii2).ItemValue Then 'FOUND... add comments
                        If ReadINI("ITEM_" & iii.ToString, "STOP_IF_RUNNING", sf.SettingsFolder & "\system.ini", "") = "YES" Then
                            CheckBox1.Checked = True
                        Else
                            CheckBox1.Checked = False
                        End If
                        If ReadINI("ITEM_" & iii.ToString, "STATUS", sf.SettingsFolder & "\system.ini", "") = "APPROVED" Then
                            RadioButton1.Checked = True
                        End If
                        If ReadINI("ITEM_" & iii.ToString, "STATUS", sf.SettingsFolder & "\system.ini", "") = "DELETED" Then
                            RadioButton2.Checked = True
                        End If
                        TextBox1.Text = ReadINI("ITEM_" & iii.ToString, "COMMENTS", sf.SettingsFolder & "\system.ini", "")
                    End If
                Next
                'draw ICON
                Try
                    ' SHGFI_ICON without the small flag gives the large icon for PictureBox1.
                    ICONinfo = New SHFILEINFO()
                    ICONinfo.szDisplayName = New [String](Chr(0), MAX_PATH)
                    ICONinfo.szTypeName = New [String](Chr(0), 80)
                    SHGetFileInfo(SDatabase(cii2).ItemValue _
                            , 0, ICONinfo, Marshal.SizeOf(ICONinfo), SHGFI_ICON)

                    PictureBox1.Image = Icon.FromHandle(ICONinfo.hIcon).ToBitmap()
                    DestroyIcon(ICONinfo.hIcon)
                Catch ex As Exception
                    RecordError("ERROR9", ex.Message.ToString)
                End Try
                LinkLabel1.Text = SDatabase(cii2).ItemValue
                FileSize = Nothing
                Try
                    ' Kept for the size and creation-time rows below.
                    FileSize = New IO.FileInfo(SDatabase(cii2).ItemValue)
                Catch ex As Exception
                    RecordError("ERROR10", ex.Message.ToString)
                End Try
                'show additional info:
                ListView3.Items.Clear()
                ' The last column is 60% minus 23; with a width of 288 the columns are 115 and 172
                ' - 23 = 149.
                ListView3.Columns.Clear()
                COL_WIDTH = CInt(Int(ListView3.Width / 100 * 40))
                ListView3.Columns.Add(GetTranslate(False, "SCREEN2", "COLUMN1"), COL_WIDTH)
                COL_WIDTH = CInt(Int(ListView3.Width / 100 * 60) - 23)
                ListView3.Columns.Add(GetTranslate(False, "SCREEN2", "COLUMN2"), COL_WIDTH)
                If SDatabase(cii2).RegistryTRUE_shortcutFALSE Then
                    AdderHelper(GetTranslate(False, "SCREEN2-LIST", "TYPE"), GetTranslate(False, "SCREEN2-LIST", "REG"))
                    AdderHelper(GetTranslate(False, "SCREEN2-LIST", "LOC"), SDatabase(cii2).RegistryKeyCULM.Name & "\" & SDatabase(cii2).ItemPath)
                Else
                    AdderHelper(GetTranslate(False, "SCREEN2-LIST", "TYPE"), GetTranslate(False, "SCREEN2-LIST", "SHORTCUT"))
                    AdderHelper(GetTranslate(False, "SCREEN2-LIST", "LOC"), SDatabase(cii2).ItemPath)
                End If
                AdderHelper(GetTranslate(False, "SCREEN2-LIST", "EXEN"), SDatabase(cii2).EXEupper)
                AdderHelper(GetTranslate(False, "SCREEN2-LIST", "EXEP"), GetFolderPath(SDatabase(cii2).ItemValue))
                AdderHelper(GetTranslate(False, "SCREEN2-LIST", "FILESIZE"), FileSize.Length & " " & GetTranslate(False, "SCREEN2-LIST", "BYTES"))
                AdderHelper(GetTranslate(False, "SCREEN2-LIST", "CREATED"), FileSize.CreationTime)
                AdderHelper(GetTranslate(False, "SCREEN2-LIST", "ARGUMENTS"), SDatabase(cii2).ItemArguments)
                AdderHelper(GetTranslate(False, "SCREEN2-LIST", "RUNDLL"), SDatabase(cii2).IsRunDLL32)
                ' Rows marked " *" are read from the file's version resource, and each row reads
                ' it again.
                AdderHelper(GetTranslate(False, "SCREEN2-LIST", "DESCRIPTION") & " *", FileVersionInfo.GetVersionInfo(SDatabase(cii2).ItemValue).FileDescription)
                AdderHelper(GetTranslate(False, "SCREEN2-LIST", "COMPANY") & " *", FileVersionInfo.GetVersionInfo(SDatabase(cii2).ItemValue).CompanyName)
                AdderHelper(GetTranslate(False, "SCREEN2-LIST", "COPYRIGHT") & " *", FileVersionInfo.GetVersionInfo(SDatabase(cii2).ItemValue).LegalCopyright)
                AdderHelper(GetTranslate(False, "SCREEN2-LIST", "VERSION") & " *", FileVersionInfo.GetVersionInfo(SDatabase(cii2).ItemValue).FileVersion)
                AdderHelper(GetTranslate(False, "SCREEN2-LIST", "PNAME") & " *", FileVersionInfo.GetVersionInfo(SDatabase(cii2).ItemValue).ProductName)
                AdderHelper(GetTranslate(False, "SCREEN2-LIST", "COMMENTS") & " *", FileVersionInfo.GetVersionInfo(SDatabase(cii2).ItemValue).Comments)
            End If
        Next
        ShowWin(3)
    End Sub
    ''' <summary>
    ''' Adds one name/value row; the tooltip repeats the value so long text can still be read in
    ''' full.
    ''' </summary>
    Private Sub AdderHelper(ByVal TextTitle As String, ByVal TextValue As String)
        ListView3.Items.Add(TextTitle)
        ListView3.Items(ListView3.Items.Count - 1).SubItems.Add(TextValue)
        ListView3.Items(ListView3.Items.Count - 1).ToolTipText = TextValue
    End Sub
    ''' <summary>
    ''' Same last-backslash scan as GetFileName, but it returns the text before the backslash:
    ''' "c:\a\b.exe" gives i = 5 and Mid(1, 4) = "c:\a".
    ''' </summary>
    Private Function GetFolderPath(ByVal ScanString As String) As String
        Dim OutPut As String
        Dim i, ii As Integer
        ii = 1
        Do
            ii = InStr(ii, ScanString, "\", CompareMethod.Binary)
            If Not ii = 0 Then ii += 1 Else Exit Do
            i = ii - 1
        Loop
        OutPut = Trim(Mid(ScanString, 1, i - 1))
        Return OutPut
    End Function

    ''' <summary>
    ''' One-shot. It is disabled before scanning because DoEvents inside the scan would otherwise
    ''' let the timer fire again and start a second scan over the same data.
    ''' </summary>
    Private Sub LoadListTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadListTimer.Tick
        LoadListTimer.Enabled = False
        ReadStartRecords(False) 'Load statup list BUT DONT delete anything
    End Sub
    ''' <summary>
    ''' Re-arms the one-shot timer rather than scanning directly, so the scan runs from the timer
    ''' event.
    ''' </summary>
    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        LoadListTimer.Enabled = True
    End Sub
    Private Sub ProcessPopups_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProcessPopups.Tick
        ProcessPopups_TICKER()
    End Sub
    ''' <summary>
    ''' Shows at most one balloon per tick, in this priority: unknown, then deleted, then errors,
    ''' then the reboot reminder. A count above 3 is shown as one summary and zeroed. A count of 1
    ''' to 3 shows one name per tick, taken from the list at index count - 1 before the count is
    ''' decreased. For "A}B}" with a count of 2, B is shown first and then A.
    ''' </summary>
    Private Sub ProcessPopups_TICKER()
        Dim Names() As String
        ' Nothing is left to report. After ten more quiet ticks the timer stops and the icon
        ' hides. Argument 0 exists here because the timer is started only in protector mode.
        If TotalUnknown < 1 And TotalDeleted < 1 And TotalErrors < 1 And Remind2reboot < 1 Then
            If IdleTicks < 10 Then
                IdleTicks += 1
                Exit Sub
            End If
            ProcessPopups.Enabled = False
            NotifyIcon1.Visible = False
            If My.Application.CommandLineArgs(0) = "protector1" Then End 'everything is OK, closing single running protector
        Else
            If TotalUnknown > 0 Then
                If TotalUnknown > 3 Then
                    NotifyIcon1.BalloonTipIcon = ToolTipIcon.Warning
                    NotifyIcon1.BalloonTipTitle = GetTranslate(False, "BODY", "UNKNOWNITEMS")
                    NotifyIcon1.BalloonTipText = Replace(GetTranslate(False, "BODY", "UNKNOWNITEMS2"), "%X%", TotalUnknown)
                    TotalUnknown = 0
                Else
                    Names = UnknownList.Split("}")
                    NotifyIcon1.BalloonTipIcon = ToolTipIcon.Warning
                    NotifyIcon1.BalloonTipTitle = Names(TotalUnknown - 1)
                    NotifyIcon1.BalloonTipText = GetTranslate(False, "BODY", "UNKNOWNITEM")
                    TotalUnknown = TotalUnknown - 1
                End If
                If TotalUnknown = 0 Then UnknownList = ""
            Else
                If TotalDeleted > 0 Then
                    If TotalDeleted > 3 Then
                        NotifyIcon1.BalloonTipIcon = ToolTipIcon.Info
                        NotifyIcon1.BalloonTipTitle = GetTranslate(False, "BODY", "DELETEDITEMS")
                        NotifyIcon1.BalloonTipText = Replace(GetTranslate(False, "BODY", "DELETEDITEMS2"), "%X%", TotalDeleted)
                        TotalDeleted = 0
                    Else
                        Names = DeletedList.Split("}")
                        NotifyIcon1.BalloonTipIcon = ToolTipIcon.Info
                        NotifyIcon1.BalloonTipTitle = Names(TotalDeleted - 1)
                        NotifyIcon1.BalloonTipText = GetTranslate(False, "BODY", "DELETEDITEM")
                        TotalDeleted = TotalDeleted - 1
                    End If
                    If TotalDeleted = 0 Then DeletedList = ""
                Else
                    If TotalErrors > 0 Then
                        If TotalErrors > 3 Then
                            NotifyIcon1.BalloonTipIcon = ToolTipIcon.Error
                            NotifyIcon1.BalloonTipTitle = GetTranslate(False, "BODY", "ERROR")
                            NotifyIcon1.BalloonTipText = Replace(GetTranslate(False, "BODY", "ERROR2"), "%X%", TotalErrors) & " " & GetTranslate(False, "BODY", "FAILED2DELETE")
                            TotalErrors = 0
                        Else
                            Names = ErrorsList.Split("}")
                            NotifyIcon1.BalloonTipIcon = ToolTipIcon.Error
                            NotifyIcon1.BalloonTipTitle = GetTranslate(False, "BODY", "ERROR")
                            NotifyIcon1.BalloonTipText = Names(TotalErrors - 1)
                            TotalErrors = TotalErrors - 1
                        End If
                        If TotalErrors = 0 Then ErrorsList = ""
                    Else
                        If Remind2reboot > 0 Then
                            ' "A.EXE}B.EXE}" becomes "A.EXE, B.EXE, " and cutting the last two
                            ' characters leaves "A.EXE, B.EXE".
                            Remind2rebootList = Replace(Remind2rebootList, "}", ", ")
                            Remind2rebootList = Mid(Remind2rebootList, 1, Len(Remind2rebootList) - 2)
                            NotifyIcon1.BalloonTipIcon = ToolTipIcon.Warning
                            NotifyIcon1.BalloonTipTitle = GetTranslate(False, "BODY", "REBOOTREMINDER")
                            NotifyIcon1.BalloonTipText = Replace(GetTranslate(False, "BODY", "REBOOTREMINDER2"), "%X%", Remind2rebootList)
                            Remind2reboot = 0
                            Remind2rebootList = ""
                        End If
                    End If
                End If
            End If
            ' Shown for two seconds less than the tick interval so one balloon fades before the
            ' next tick replaces it.
            NotifyIcon1.ShowBalloonTip(ProcessPopups.Interval - 2000)
        End If
    End Sub

    ''' <summary>
    ''' Opens a new interactive instance. A "protector1" guard then exits, while a "protector" guard
    ''' keeps running its loop.
    ''' </summary>
    Private Sub NotifyIcon1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseClick
        Process.Start(Application.ExecutablePath)
        If My.Application.CommandLineArgs(0) = "protector1" Then NotifyIcon1.Visible = False : End
    End Sub

    ''' <summary>
    ''' Opens the folder holding the program shown in LinkLabel1.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Process.Start(GetFolderPath(LinkLabel1.Text))
    End Sub
    ''' <summary>
    ''' Switches screens. All four panels are parented to the form and stacked at (175, 10),
    ''' wherever the designer placed them. They follow the right-to-left setting, and only the
    ''' chosen one is shown: 1 restore list, 2 startup list, 3 details, 4 settings.
    ''' </summary>
    Private Sub ShowWin(ByVal A As Integer)
        Panel1.Parent = Me
        Panel2.Parent = Me
        Panel3.Parent = Me
        Panel4.Parent = Me
        Dim PanelTop As Integer = 10
        Dim PanelLeft As Integer = 175
        Panel1.Top = PanelTop
        Panel1.Left = PanelLeft
        Panel2.Top = PanelTop
        Panel2.Left = PanelLeft
        Panel3.Top = PanelTop
        Panel3.Left = PanelLeft
        Panel4.Top = PanelTop
        Panel4.Left = PanelLeft
        If sf.Right2left Then
            Panel1.RightToLeft = Windows.Forms.RightToLeft.Yes
            Panel2.RightToLeft = Windows.Forms.RightToLeft.Yes
            Panel3.RightToLeft = Windows.Forms.RightToLeft.Yes
            Panel4.RightToLeft = Windows.Forms.RightToLeft.Yes
        Else
            Panel1.RightToLeft = Windows.Forms.RightToLeft.No
            Panel2.RightToLeft = Windows.Forms.RightToLeft.No
            Panel3.RightToLeft = Windows.Forms.RightToLeft.No
            Panel4.RightToLeft = Windows.Forms.RightToLeft.No
        End If
        Panel1.Visible = False
        Panel2.Visible = False
        Panel3.Visible = False
        Panel4.Visible = False
        If A = 1 Then Panel1.Visible = True
        If A = 2 Then Panel2.Visible = True
        If A = 3 Then Panel3.Visible = True
        If A = 4 Then Panel4.Visible = True
        Application.DoEvents()
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ShowWin(1)
        LoadDeletedDetails()
    End Sub

    ''' <summary>
    ''' Applies the decisions by starting a "protector1" guard, which deletes the marked entries and
    ''' reports through balloons, then ends this window.
    ''' </summary>
    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Process.Start(Application.ExecutablePath, "protector1")
        End
    End Sub

    ''' <summary>
    ''' Lists deleted.ini newest first by walking from COUNT down to 1. Each row's tooltip keeps its
    ''' ITEM_ number for RestoreListDoubleClicked.
    ''' </summary>
    Private Sub LoadDeletedDetails()
        Dim kii, COL_WIDTH, DeletedItems As Integer
        ListView2.Clear()
        ListView2.Columns.Clear()
        COL_WIDTH = CInt(Int(ListView2.Width / 100 * 25))
        ListView2.Columns.Add(GetTranslate(False, "SCREEN3", "COLUMN1"), COL_WIDTH)
        COL_WIDTH = CInt(Int(ListView2.Width / 100 * 50))
        ListView2.Columns.Add(GetTranslate(False, "SCREEN1", "COLUMN2"), COL_WIDTH)
        COL_WIDTH = CInt(Int(ListView2.Width / 100 * 25) - 23)
        ListView2.Columns.Add(GetTranslate(False, "SCREEN1", "COLUMN1"), COL_WIDTH)

        Dim CountString As String = ReadINI("INFORMATION", "COUNT", sf.SettingsFolder & "\deleted.ini", "0")
        If Len(CountString) = 0 Then CountString = "0"
        DeletedItems = CInt(Val(CountString)) 'total items
        If DeletedItems > 0 Then
            For kii = DeletedItems To 1 Step -1
                ListView2.Items.Add(ReadINI("ITEM_" & kii.ToString, "DATE", sf.SettingsFolder & "\deleted.ini", ""))
                ListView2.Items(ListView2.Items.Count - 1).SubItems.Add(ReadINI("ITEM_" & kii.ToString, "ORIGINAL", sf.SettingsFolder & "\deleted.ini", ""))
                ListView2.Items(ListView2.Items.Count - 1).SubItems.Add(ReadINI("ITEM_" & kii.ToString, "NAME", sf.SettingsFolder & "\deleted.ini", ""))
                ListView2.Items(ListView2.Items.Count - 1).ToolTipText = kii.ToString
            Next
        End If
    End Sub
    ''' <summary>
    ''' Restores each selected deleted.ini entry. It elevates first for administrative entries, asks
    ''' for confirmation, and requires the program file to still exist. It sets every system.ini
    ''' item with the same VALUE back to APPROVED so the guard will not remove it again. Then it
    ''' rewrites the registry value with the original command line, or recreates the shortcut.
    ''' </summary>
    Private Sub RestoreListDoubleClicked()
        Dim i, i2, recordtotal As Integer
        Dim RecordNumberStr, RecordNameStr As String
        Dim Path1Str, ItemType, ProgramPath, OriginalCommandLine As String
        Dim Path2Str As String
        Dim GetItemName As String
        Dim ItemArguments As String
        Dim Answer As MsgBoxResult
        Dim OkayToRecovery As Boolean = True
        Dim CountString As String
        Dim DeletedItem As String
        Dim ItemAdminStr As String
        For i = 0 To ListView2.Items.Count - 1
            If ListView2.Items(i).Selected Then
                RecordNumberStr = ListView2.Items(i).ToolTipText
                OriginalCommandLine = ReadINI("ITEM_" & RecordNumberStr.ToString, "ORIGINAL", sf.SettingsFolder & "\deleted.ini", "")
                ItemType = ReadINI("ITEM_" & RecordNumberStr.ToString, "TYPE", sf.SettingsFolder & "\deleted.ini", "")
                Path1Str = ReadINI("ITEM_" & RecordNumberStr.ToString, "PATH1", sf.SettingsFolder & "\deleted.ini", "")
                Path2Str = ReadINI("ITEM_" & RecordNumberStr.ToString, "PATH2", sf.SettingsFolder & "\deleted.ini", "")
                RecordNameStr = ReadINI("ITEM_" & RecordNumberStr.ToString, "PATH3", sf.SettingsFolder & "\deleted.ini", "")

                GetItemName = ReadINI("ITEM_" & RecordNumberStr.ToString, "NAME", sf.SettingsFolder & "\deleted.ini", "")
                ProgramPath = ReadINI("ITEM_" & RecordNumberStr.ToString, "VALUE", sf.SettingsFolder & "\deleted.ini", "")
                ItemArguments = ReadINI("ITEM_" & RecordNumberStr.ToString, "ARGUMENTS", sf.SettingsFolder & "\deleted.ini", "")
                ItemAdminStr = ReadINI("ITEM_" & RecordNumberStr.ToString, "ADMIN", sf.SettingsFolder & "\deleted.ini", "")
                ' Relaunches elevated with no arguments and ends, so the user selects the entry
                ' again in the elevated window.
                If ItemAdminStr = "YES" And sf.AdminAccess = False And Not sf.OSversion = 5 Then
                    Try
                        Process.Start(Application.StartupPath & "\elevate_privileges.exe", "cleanstartup.exe")
                    Catch ex As Exception
                        MsgBox(GetTranslate(False, "BODY", "FAILED2DELETE") & vbCrLf & ex.Message, MsgBoxStyle.Critical, Nothing)
                    End Try
                    End
                End If
                Answer = MsgBox(GetTranslate(False, "BODY", "AREUSURE") & vbCrLf & vbCrLf & OriginalCommandLine, MsgBoxStyle.YesNo + MsgBoxStyle.Information)
                If Answer = vbYes Then
                    OkayToRecovery = True
                    ' ProgramPath here holds VALUE, the resolved program path. When it is missing,
                    ' the message is shown and the remaining selected rows are not processed.
                    If Not CheckFile(ProgramPath) Then
                        MsgBox(GetTranslate(False, "BODY", "NOASSOCIATE") & vbCrLf & vbCrLf & ProgramPath, MsgBoxStyle.Exclamation)
                        Exit For
                    End If
                    'restore to SYSTEM.ini
                    CountString = ReadINI("INFORMATION", "COUNT", sf.SettingsFolder & "\system.ini", "0")
                    If Len(CountString) = 0 Then CountString = "0"
                    recordtotal = CInt(Val(CountString)) 'total items
                    ' All matching items are set to APPROVED, not just the first, because the
                    ' classification pass uses the last match.
                    For i2 = 0 To recordtotal
                        DeletedItem = ReadINI("ITEM_" & i2.ToString, "VALUE", sf.SettingsFolder & "\system.ini", "")
                        If DeletedItem = ProgramPath Then
                            WriteINI("ITEM_" & i2.ToString, "STATUS", "APPROVED", sf.SettingsFolder & "\system.ini")
                        End If
                    Next
                    If ItemType = "REGISTRY" Then
                        Try
                            ' PATH1 picks the root, PATH2 is the subkey and PATH3 the value name.
                            ' The restored data is ORIGINAL, the unexpanded text read before
                            ' deletion.
                            If Path1Str = "HKEY_CURRENT_USER" Then
                                regShell = regKeyCU.OpenSubKey(Path2Str, True)
                            End If
                            If Path1Str = "HKEY_LOCAL_MACHINE" Then
                                regShell = regKeyLM.OpenSubKey(Path2Str, True)
                            End If
                            regShell.SetValue(RecordNameStr, OriginalCommandLine)
                            regShell.Close()
                        Catch ex As Exception
                            MsgBox(GetTranslate(False, "BODY", "ERROR") & vbCrLf & GetTranslate(False, "BODY", "FAILED2DELETE") & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
                            OkayToRecovery = False
                        End Try
                    End If
                    If ItemType = "SHORTCUT" Then
                        Try
                            Dim WshShell As New IWshRuntimeLibrary.WshShell
                            Dim MyShortcut As IWshRuntimeLibrary.IWshShortcut
                            ' Recreates the .lnk at PATH1\PATH2, pointing at the resolved program
                            ' with the saved arguments; Save writes the file.
                            MyShortcut = WshShell.CreateShortcut(Path1Str & "\" & Path2Str)
                            MyShortcut.TargetPath = ProgramPath
                            MyShortcut.Arguments = ItemArguments
                            MyShortcut.Save()
                        Catch ex As Exception
                            MsgBox(GetTranslate(False, "BODY", "ERROR") & vbCrLf & GetTranslate(False, "BODY", "FAILED2DELETE") & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
                            OkayToRecovery = False
                        End Try

                    End If
                    If OkayToRecovery Then MsgBox(GetTranslate(False, "BODY", "RESTORED"), MsgBoxStyle.Information)
                End If
            End If
        Next
    End Sub
    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        RestoreListDoubleClicked()
    End Sub

    Private Sub ListView2_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView2.MouseDoubleClick
        RestoreListDoubleClicked()
    End Sub

    ''' <summary>
    ''' Clears the history by deleting deleted.ini after confirmation. The reload then finds no
    ''' COUNT and shows an empty list.
    ''' </summary>
    Private Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim OKK As MsgBoxResult = MsgBox(GetTranslate(False, "BODY", "AREUSURE"), MsgBoxStyle.YesNo + MsgBoxStyle.Information)
        If OKK = vbYes Then
            Try
                System.IO.File.Delete(sf.SettingsFolder & "\deleted.ini")
            Catch ex As Exception
                RecordError("ERROR11", ex.Message.ToString)
            End Try
            LoadDeletedDetails()
        End If
    End Sub

    ''' <summary>
    ''' Returns to the main list and rescans so changes made on other screens show up.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        LoadListTimer.Enabled = True
        ShowWin(2)
    End Sub

    ''' <summary>
    ''' Loads the settings screen from current state. The "Clean Startup" value under the per-user
    ''' Run key sets CheckBox2. The word protector1 in it chooses RadioButton3 over RadioButton4.
    ''' BROKEN is stored inverted: empty means the prompt is on.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim RunValue As String = ""


        Try
            Dim objKey As RegistryKey
            objKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", False)
            RunValue = objKey.GetValue("Clean Startup")
            objKey.Close()
        Catch ex As Exception
            RecordError("ERROR12", ex.Message.ToString)
        End Try


        If Len(RunValue) > 0 Then CheckBox2.Checked = True

        If InStr(RunValue, "protector1") > 0 Then
            RadioButton3.Checked = True
        Else
            RadioButton4.Checked = True
        End If
        If GetSet("FASTER") = "YES" Then
            CheckBox3.Checked = True
        Else
            CheckBox3.Checked = False
        End If
        If GetSet("BROKEN") = "" Then
            CheckBox4.Checked = True
        Else
            CheckBox4.Checked = False
        End If
        EnablerHelper()
        ShowWin(4)
    End Sub

    ''' <summary>
    ''' Saves the settings. Autostart writes the quoted exe path and protector1 or protector under the
    ''' per-user Run key. Turning it off closes the running guard window by title and deletes the
    ''' value. BROKEN is saved as "" when prompts are on and "NO" when off, matching the Len test in
    ''' OriginalFileExists.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click

        Dim objKey As RegistryKey
        Dim GuardMode As String
        GuardMode = "protector1"
        If RadioButton3.Checked Then GuardMode = "protector1"
        If RadioButton4.Checked Then GuardMode = "protector"
        Try
            objKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
            If CheckBox2.Checked Then
                objKey.SetValue("Clean Startup", """" & System.Windows.Forms.Application.ExecutablePath & """ " & GuardMode)
            Else
                ' This title is the one Form1_Load gives the window in protector mode.
                CloseWindowByTitle("Clean Startup protector")
                objKey.DeleteValue("Clean Startup", False)
            End If
            objKey.Close()
        Catch ex As Exception
            RecordError("ERROR13", ex.Message.ToString)
        End Try
        If CheckBox3.Checked Then
            SaveSet("FASTER", "YES")
        Else
            SaveSet("FASTER", "")
        End If
        If CheckBox4.Checked Then
            SaveSet("BROKEN", "")
        Else
            SaveSet("BROKEN", "NO")
        End If
        ShowWin(2)
        LoadListTimer.Enabled = True
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        EnablerHelper()
    End Sub
    ''' <summary>
    ''' The two guard modes matter only when autostart is on, so they are enabled only then.
    ''' </summary>
    Private Sub EnablerHelper()
        If CheckBox2.Checked Then
            RadioButton3.Enabled = True
            RadioButton4.Enabled = True
        Else
            RadioButton3.Enabled = False
            RadioButton4.Enabled = False
        End If
    End Sub

    Private Sub LinkLabel3_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        Process.Start(Application.ExecutablePath, "avalon_language")
        End
    End Sub

    Private Sub LinkLabel4_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel4.LinkClicked
        Process.Start(Application.ExecutablePath, "avalon_visible_update")
        End
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        Process.Start(Application.ExecutablePath, "avalon_buy")
        End
    End Sub

    ''' <summary>
    ''' Stopping a running copy applies only to entries marked DELETED, so approving disables the
    ''' checkbox.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked Then
            CheckBox1.Enabled = False
        Else
            CheckBox1.Enabled = True
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked Then
            CheckBox1.Enabled = True
        Else
            CheckBox1.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Web search on the upper-case file name kept in Label9.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Process.Start("http://www.google.com/search?q=" & Label9.Text)
    End Sub

    ''' <summary>
    ''' Saves the decision for the record whose index Label1 holds. If an ITEM_ with the same VALUE
    ''' exists, the last one found gets the new STATUS, comments and stop flag. Otherwise a new item
    ''' is appended at COUNT + 1 with the ADMIN flag. Either way the list is rescanned so the row
    ''' moves to its new group.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim iii, record, i, ii As Integer
        Dim STATUS, CountString, TempStr As String
        ' Beeps and saves nothing when neither choice is selected.
        If RadioButton1.Checked = False And RadioButton2.Checked = False Then Beep() : Exit Sub
        STATUS = ""
        If RadioButton1.Checked = True Then STATUS = "APPROVED"
        If RadioButton2.Checked = True Then STATUS = "DELETED"
        CountString = ReadINI("INFORMATION", "COUNT", sf.SettingsFolder & "\system.ini", "0")
        If Len(CountString) = 0 Then CountString = "0"
        record = CInt(Val(CountString)) 'total items
        If Len(STATUS) = 0 Then Exit Sub
        ii = CInt(Val(Label1.Text)) 'selected ITEM was stored at Label1
        iii = -1 'empty
        For i = 0 To record
            ' Scans every item, so iii ends as the last matching ITEM_, the same one the
            ' classification pass reads its status from.
            TempStr = ReadINI("ITEM_" & i.ToString, "VALUE", sf.SettingsFolder & "\system.ini", "")
            If TempStr = SDatabase(ii).ItemValue Then iii = i
        Next
        If iii > -1 Then 'overrite with new STATUS
            WriteINI("ITEM_" & iii.ToString, "STATUS", STATUS, sf.SettingsFolder & "\system.ini")
            WriteINI("ITEM_" & iii.ToString, "COMMENTS", TextBox1.Text, sf.SettingsFolder & "\system.ini")
            If CheckBox1.Checked Then WriteINI("ITEM_" & iii.ToString, "STOP_IF_RUNNING", "YES", sf.SettingsFolder & "\system.ini") Else WriteINI("ITEM_" & iii.ToString, "STOP_IF_RUNNING", "NO", sf.SettingsFolder & "\system.ini")
        Else
            ' COUNT is written before the new item so item numbers stay contiguous from 1 to
            ' COUNT.
            record += 1
            WriteINI("INFORMATION", "COUNT", record.ToString, sf.SettingsFolder & "\system.ini")
            WriteINI("ITEM_" & record.ToString, "STATUS", STATUS, sf.SettingsFolder & "\system.ini")
            WriteINI("ITEM_" & record.ToString, "VALUE", SDatabase(ii).ItemValue, sf.SettingsFolder & "\system.ini")
            WriteINI("ITEM_" & record.ToString, "COMMENTS", TextBox1.Text, sf.SettingsFolder & "\system.ini")
            If CheckBox1.Checked Then WriteINI("ITEM_" & record.ToString, "STOP_IF_RUNNING", "YES", sf.SettingsFolder & "\system.ini") Else WriteINI("ITEM_" & record.ToString, "STOP_IF_RUNNING", "NO", sf.SettingsFolder & "\system.ini")
            If SDatabase(ii).IsAdministrative Then
                WriteINI("ITEM_" & record.ToString, "ADMIN", "YES", sf.SettingsFolder & "\system.ini")
            Else
                WriteINI("ITEM_" & record.ToString, "ADMIN", "NO", sf.SettingsFolder & "\system.ini")
            End If
        End If
        ShowWin(2)
        LoadListTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Leaves the details screen without writing anything to system.ini.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        ShowWin(2)
    End Sub
End Class
