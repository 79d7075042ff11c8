' Provides the shared runtime services of a desktop program's setup, update, activation and
' language layer, all kept in the module-level structure sf. Initialize_Avalon_System must run
' first: it fills sf with the settings folder, install age, machine ID, OS number, activation key,
' language and affiliate, and the INI, translation, error-log and server helpers all read those
' fields. Settings and the error log are INI files read and written through ReadINI and WriteINI,
' while machine-bound registry values are TripleDES-encrypted by psEncrypt and read back by
' psDecrypt. AvalonProceduresOnProgramStartup, LaunchAvalonSub and LaunchAvalonZForm are the entry
' points; they pick their work by command-line keyword and relaunch the executable with other
' keywords when needed.
Imports System.Security.Cryptography
Imports System.IO

Imports WshShell = IWshRuntimeLibrary.WshShell
Imports IWshShortcut = IWshRuntimeLibrary.IWshShortcut

Module Avalon4_core

#Region "Declarations"
    ''' <summary>
    ''' Set only by LaunchAvalonZForm: it is reset to False on every form launch and becomes True
    ''' only for the avalon_setup keyword.
    ''' </summary>
    Public AvalonLaunchModeSetup As Boolean
    ''' <summary>
    ''' Shape of the shared state held in sf; every field is filled by Initialize_Avalon_System, and
    ''' GetTranslate also defaults LanguageName to ENGLISH when it is empty.
    ''' </summary>
    Public Structure YSavalonData
        Public LanguageName As String
        ''' <summary>
        ''' True when the chosen language file has RIGHT2LEFT=1 in its CHARSET section.
        ''' </summary>
        Public Right2left As Boolean
        Public AdminAccess As Boolean

        ''' <summary>
        ''' Per-user application-data subfolder holding the settings and error INI files; SaveSet,
        ''' GetSet, RecordError and ReportErrors2Server all build their paths from it.
        ''' </summary>
        Public SettingsFolder As String
        ''' <summary>
        ''' Twelve-digit machine ID from GetPCID; it is also the password for the encrypted
        ''' activation and affiliate values, so it must be set before those are read.
        ''' </summary>
        Public PCID As String
        ''' <summary>
        ''' Major Windows version number, replaced by 7 or 8 when the registry product name contains
        ''' that name; it is sent to the server in every URL.
        ''' </summary>
        Public OSversion As Integer
        Public UserName As String

        ''' <summary>
        ''' Seconds since the first-run time stored by InstallationTime; it can be negative if the
        ''' clock was moved back.
        ''' </summary>
        Public InstalledForSec As Long
        ''' <summary>
        ''' Decrypted activation key, or empty when none is stored or decryption fails.
        ''' </summary>
        Public ActivationKey As String
        Public AffiliateID As String
    End Structure

    ''' <summary>
    ''' Module-wide shared state; anything read before Initialize_Avalon_System sees Nothing
    ''' strings, False and zeros.
    ''' </summary>
    Public sf As YSavalonData

    Private Declare Function GetPrivateProfileInt Lib "kernel32.dll" Alias "GetPrivateProfileIntA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Access rights OR-ed together by CloseWindowByTitle when it opens the window's owning
    ''' process.
    ''' </summary>
    Const SYNCHRONIZE As Integer = 1048576 '0x00100000L
    Const PROCESS_TERMINATE As Integer = 1 '0x0001
    Const WM_CLOSE As Integer = &H10 '16


    Declare Auto Function SystemParametersInfo Lib "user32.dll" Alias "SystemParametersInfoA" (ByVal uAction As Integer, ByVal uParam As Integer, ByRef lpvParam As Integer, ByVal fuWinIni As Integer) As Integer

    '//////
    Private Declare Function OpenDesktop Lib "user32" Alias "OpenDesktopA" (ByVal lpszDesktop As String, ByVal dwFlags As Integer, ByVal fInherit As Boolean, ByVal dwDesiredAccess As Integer) As Integer
    Private Declare Function CloseDesktop Lib "user32" (ByVal hDesktop As Integer) As Integer
    Private Declare Function SwitchDesktop Lib "user32" (ByVal hDesktop As Integer) As Integer
    Const DESKTOP_CREATEMENU As Integer = &H4
    Const DESKTOP_CREATEWINDOW As Integer = &H2
    Const DESKTOP_ENUMERATE As Integer = &H40
    Const DESKTOP_HOOKCONTROL As Integer = &H8
    Const DESKTOP_READOBJECTS As Integer = &H1
    ''' <summary>
    ''' The only right IsWinLocked requests when it opens the Default desktop.
    ''' </summary>
    Const DESKTOP_SWITCHDESKTOP As Integer = &H100
    Const DESKTOP_WRITEOBJECTS As Integer = &H80
    Const GENERIC_WRITE As Integer = &H40000000
    ''' <summary>
    ''' Scratch values used by IsWinLocked: the desktop handle, the SwitchDesktop result and the
    ''' Win32 error captured right after that call.
    ''' </summary>
    Private p_lngHwnd As Integer
    Private p_lngRtn As Integer
    Private p_lngErr As Integer
    Private l_lkwkst As Integer
    '//////

    Const HWND_BROADCAST As Integer = &HFFFF
    Const WM_HOTKEY As Integer = &H312
    Const MOD_ALT As Integer = &H1 'ALT = ALT key is pressed in combination
    Const MOD_CONTROL As Integer = &H2 'CONTROL = CONTROL key is pressed in combination
    Const VK_DELETE As Integer = &H2E 'DELETE = DEL character
    Const UOI_NAME As Integer = &H2 'UOI_NAME = Name of window station or desktop object 
    Private Declare Function SHChangeNotify Lib "Shell32.dll" (ByVal wEventID As Integer, ByVal uFlags As Integer, ByVal dwItem1 As Integer, ByVal dwItem2 As Integer) As Integer

    ''' <summary>
    ''' Fixed 8-byte IV shared by psEncrypt and psDecrypt. Changing it makes every value already
    ''' stored in the registry undecryptable, and InstallationTime and GetPCID treat that as fatal
    ''' and end the program.
    ''' </summary>
    Private lbtVector() As Byte = New Byte() {&HF0, &H3, &H2D, &H1D, 0, &H4C, &HAD, &H3B}
#End Region 'End of Declarations
#Region "reserved code"
    ''' <summary>
    ''' Asks Windows through SystemParametersInfo, which writes its answer into the ByRef argument;
    ''' a nonzero answer means True. Any exception is logged and reported as False.
    ''' </summary>
    Public Function ScreenSaverRunning() As Boolean
        Dim bRunning As Boolean
        Try
            bRunning = True
            SystemParametersInfo(&H72, 0, bRunning, 0)
            If bRunning = 0 Then
                ScreenSaverRunning = False
            Else
                ScreenSaverRunning = True
            End If
        Catch ex As Exception
            RecordError("IS_SCREENSAVERRUNNING", ex.Message.ToString)
            ScreenSaverRunning = False
        End Try
    End Function
    ''' <summary>
    ''' Treats the workstation as locked when the Default desktop can be opened but SwitchDesktop
    ''' fails without a Win32 error code; a successful switch or a nonzero error code means not
    ''' locked. When OpenDesktop returns 0 the function leaves early and returns its default value,
    ''' False.
    ''' </summary>
    Private Function IsWinLocked() As Boolean
        Try
            p_lngHwnd = OpenDesktop("Default", 0, False, DESKTOP_SWITCHDESKTOP)
        Catch ex As Exception
            RecordError("IS_WIN_LOCKED_1", ex.Message.ToString)
            IsWinLocked = False
            Exit Function
        End Try

        If p_lngHwnd = 0 Then
            Exit Function
        Else
            Try
                p_lngRtn = SwitchDesktop(p_lngHwnd)
                ' Captured immediately so that no later call can overwrite the last-error value
                ' before it is tested.
                p_lngErr = Err.LastDllError
            Catch ex As Exception
                RecordError("IS_WIN_LOCKED_2", ex.Message.ToString)
            End Try


            If p_lngRtn = 0 Then
                If p_lngErr = 0 Then
                    IsWinLocked = True
                Else
                    IsWinLocked = False
                End If
            Else
                IsWinLocked = False
            End If

            Try
                ' Releases the desktop handle on every path that opened one; afterwards the handle
                ' variable holds CloseDesktop's result, not a handle.
                p_lngHwnd = CloseDesktop(p_lngHwnd)
            Catch ex As Exception
                RecordError("IS_WIN_LOCKED_3", ex.Message.ToString)
                IsWinLocked = False
            End Try
        End If
    End Function

    ''' <summary>
    ''' Returns whether the path names an existing file, so a directory path gives False. A
    ''' malformed path throws inside FileInfo; the exception is logged and the function keeps its
    ''' default False.
    ''' </summary>
    Public Function CheckFile(ByVal FileName As String) As Boolean
        Dim FileInformation As FileInfo
        Try
            FileInformation = New FileInfo(FileName)
            CheckFile = FileInformation.Exists
        Catch ex As Exception
            RecordError("CHECK_FILE", ex.Message.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Same pattern for directories: an existing file at the path gives False, and an invalid path
    ''' is logged and also gives False.
    ''' </summary>
    Public Function CheckFolder(ByVal FolderName As String) As Boolean
        Dim DirInfo As DirectoryInfo
        Try
            DirInfo = New DirectoryInfo(FolderName)
            CheckFolder = DirInfo.Exists   'you can also do My.Computer.FileSystem.DirectoryExists(path)
        Catch ex As Exception
            RecordError("CHECK_FOLDER", ex.Message.ToString)
        End Try
    End Function


    ''' <summary>
    ''' Writes a .url Internet shortcut as INI-style text with the InternetShortcut section, the URL
    ''' and the icon entries. The StreamWriter is opened with append set to True, and any exception
    ''' is only logged.
    ''' </summary>
    Private Sub CreateWebShortcutNow(ByVal Where As String, ByVal URL As String, ByVal IconFile As String, ByVal IconIndex As String)
        Try
            Dim sw As New StreamWriter(Where, True)
            sw.WriteLine("[InternetShortcut]")
            sw.WriteLine("URL=" & URL)
            sw.WriteLine("IconIndex=" & IconIndex)
            sw.WriteLine("IconFile=" & IconFile)
            sw.Close()
        Catch ex As Exception
            RecordError("FAILED_CREATE_WEB_LINK", ex.Message.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Builds a .lnk file through the Windows Script Host shell object. Nothing is written to disk
    ''' until Save, so an error while setting any property leaves only a log entry.
    ''' </summary>
    Private Sub CreateShortcutNow(ByVal Where As String, ByVal IconLoc As String, ByVal TargetPath As String, ByVal Descr As String, ByVal WorkDir As String, ByVal Argums As String)
        Try
            Dim MyShortcut As IWshShortcut
            Dim MyShell As New WshShell
            MyShortcut = CType(MyShell.CreateShortcut(Where), IWshShortcut)
            MyShortcut.IconLocation = IconLoc
            MyShortcut.TargetPath = TargetPath
            MyShortcut.Description = Descr
            MyShortcut.WorkingDirectory = WorkDir
            MyShortcut.Arguments = Argums
            MyShortcut.Save()
        Catch ex As Exception
            RecordError("FAILED_CREATE_LINK", ex.Message.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Reads one value through GetPrivateProfileString into a 4096-character buffer and keeps only
    ''' as many characters as the API reports copying. A missing key or file yields the Default
    ''' text; an empty result or any exception gives an empty string.
    ''' </summary>
    Public Function ReadINI(ByVal Section As String, ByVal Key As String, ByVal FileName As String, ByVal [Default] As String) As String
        Try
            Dim strProfile As Text.StringBuilder = New Text.StringBuilder(4096)
            Dim retbytes As Integer
            retbytes = GetPrivateProfileString(Section, Key, [Default], strProfile, strProfile.Capacity, FileName)
            If retbytes > 0 Then
                ReadINI = Left$(strProfile.ToString, retbytes)
            Else
                ReadINI = ""
            End If
        Catch ex As Exception
            RecordError("READ_INI", ex.Message.ToString)
            ReadINI = ""
        End Try
    End Function
    ''' <summary>
    ''' Each call writes a single key. Any exception is logged and swallowed, so callers cannot tell
    ''' whether the value was stored.
    ''' </summary>
    Public Sub WriteINI(ByVal Section As String, ByVal Key As String, ByVal Value As String, ByVal FileName As String)
        Try
            WritePrivateProfileString(Section, Key, Value, FileName)
            FlushPrivateProfileString(0, 0, 0, FileName)
        Catch ex As Exception
            RecordError("WRITE_INI", ex.Message.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Reverses psEncrypt: it Base64-decodes the text, derives the TripleDES key as the MD5 hash of
    ''' the password's ASCII bytes, uses the fixed lbtVector IV, decrypts, and reads the result as
    ''' ASCII. Empty input returns empty without touching the crypto objects. Bad Base64, a wrong
    ''' password or damaged data throws, is logged, and returns empty, which callers treat as a
    ''' missing value.
    ''' </summary>
    Public Function psDecrypt(ByVal sQueryString As String, ByVal Password As String) As String
        If Len(sQueryString) = 0 Then
            psDecrypt = ""
            Exit Function
        End If

        Dim inputByteArray() As Byte
        Dim tripleDES As New TripleDESCryptoServiceProvider
        Dim decrypter As New MD5CryptoServiceProvider
        Try
            inputByteArray = Convert.FromBase64String(sQueryString)
            ' MD5 gives 16 bytes, which TripleDES accepts as a two-part key; psEncrypt uses the
            ' same derivation, so the two functions are inverses for the same password.
            tripleDES.Key = decrypter.ComputeHash(System.Text.Encoding.ASCII.GetBytes(Password))
            tripleDES.IV = lbtVector
            psDecrypt = System.Text.Encoding.ASCII.GetString(tripleDES.CreateDecryptor().TransformFinalBlock(inputByteArray, 0, inputByteArray.Length))
        Catch ex As Exception
            RecordError("PS_DECRYPT", ex.Message.ToString)
            psDecrypt = ""
        Finally
            ' Clears the key material in both providers whether decryption succeeded or not.
            tripleDES.Clear()
            decrypter.Clear()
            tripleDES = Nothing
            decrypter = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Encrypts ASCII text with the same key and IV scheme as psDecrypt and returns Base64, so the
    ''' result can be stored as a registry string. Characters outside ASCII become question marks
    ''' before encryption and do not survive a round trip. Any exception is logged under one of
    ''' three IDs, chosen by exception type, and the function returns empty.
    ''' </summary>
    Public Function psEncrypt(ByVal sInputVal As String, ByVal Password As String) As String
        Dim inputByteArray() As Byte
        Dim tripleDES As New TripleDESCryptoServiceProvider
        Dim encrypter As New MD5CryptoServiceProvider
        Try
            inputByteArray = Text.Encoding.ASCII.GetBytes(sInputVal)
            tripleDES.Key = encrypter.ComputeHash(System.Text.Encoding.ASCII.GetBytes(Password))
            tripleDES.IV = lbtVector
            sInputVal = Convert.ToBase64String(tripleDES.CreateEncryptor().TransformFinalBlock(inputByteArray, 0, inputByteArray.Length))
            psEncrypt = sInputVal
        Catch exCT As CryptographicException
            RecordError("PS_ENCRYPT_1", exCT.Message.ToString)
            psEncrypt = ""
        Catch exF As FormatException
            RecordError("PS_ENCRYPT_2", exF.Message.ToString)
            psEncrypt = ""
        Catch ex As Exception
            RecordError("PS_ENCRYPT_3", ex.Message.ToString)
            psEncrypt = ""
        Finally
            tripleDES.Clear()
            encrypter.Clear()
            tripleDES = Nothing
            encrypter = Nothing
        End Try
    End Function


    ''' <summary>
    ''' Counts whole seconds between 1970-01-01 00:00 and DX using DateDiff; for example, 1970-01-02
    ''' 00:00 gives 86400. If an exception occurs, the result stays 0.
    ''' </summary>
    Public Function UnixTime(ByVal DX As Date) As Long
        Dim nativeTime As DateTime
        Try
            nativeTime = New DateTime(1970, 1, 1)
            UnixTime = DateDiff(DateInterval.Second, nativeTime, DX)
        Catch ex As Exception
            RecordError("UNIX_TIME", ex.Message.ToString)
        End Try
    End Function


    ''' <summary>
    ''' Finds a top-level window whose title matches the text exactly, resolves its owning process
    ''' ID, terminates that whole process with exit code 0, and closes the process handle
    ''' afterwards. On Error Resume Next lets every failing call continue silently; a missing
    ''' window, a zero PID or a failed OpenProcess simply returns.
    ''' </summary>
    Public Sub CloseWindowByTitle(ByVal WindowTitleIS As String)
        On Error Resume Next
        Dim hWnd, hProc, PID As Integer
        hWnd = FindWindow(vbNullString, WindowTitleIS)
        If hWnd = 0 Then
        Else
            PID = Nothing
            GetWindowThreadProcessId(hWnd, PID)
            If PID = 0 Then Exit Sub
            hProc = OpenProcess(SYNCHRONIZE Or PROCESS_TERMINATE, 0, PID)
            If hProc = 0 Then Exit Sub
            If TerminateProcess(hProc, 0) = 0 Then Else  'fails
            CloseHandle(hProc)
        End If
    End Sub
#End Region 'End of reserved code


#Region "translation, settings, errors"
    ''' <summary>
    ''' Looks up a UI string in the chosen language's INI file under the application folder, using
    ''' AvalonLanguages when IsAvalon is True and Languages otherwise. An empty result falls back to
    ''' English.ini in the same folder, so untranslated keys still show English text. If the folder
    ''' is missing, a fixed error text is returned instead of a translation.
    ''' </summary>
    Public Function GetTranslate(ByVal IsAvalon As Boolean, ByVal TheSection As String, ByVal TheKey As String) As String
        Dim VV, PP As String
        If Len(sf.LanguageName) = 0 Then
            ' Side effect: this fills the shared language name, so later lookups and server URLs
            ' use ENGLISH.
            sf.LanguageName = "ENGLISH"
        End If
        If IsAvalon Then
            PP = "AvalonLanguages"
        Else
            PP = "Languages"
        End If
        If CheckFolder(Application.StartupPath & "\" & PP) Then
            VV = ReadINI(TheSection, TheKey, Application.StartupPath & "\" & PP & "\" & sf.LanguageName & ".ini", "")
            If Len(VV) = 0 Then
                VV = ReadINI(TheSection, TheKey, Application.StartupPath & "\" & PP & "\English.ini", "")
            End If
            Return VV
        Else
            Return "ERROR X9X. No language folder. Reinstall software!"
        End If
    End Function
    ''' <summary>
    ''' Stores one key in the SETTINGS section of the settings INI file; it depends on
    ''' sf.SettingsFolder having been set by Initialize_Avalon_System.
    ''' </summary>
    Public Sub SaveSet(ByVal TheKey As String, ByVal TheValue As String)
        WriteINI("SETTINGS", TheKey, TheValue, sf.SettingsFolder & "\clesta-settings.ini")
    End Sub
    ''' <summary>
    ''' Reads from the same SETTINGS section; a missing key returns an empty string, which callers
    ''' use as their first-run test.
    ''' </summary>
    Public Function GetSet(ByVal ThyKey As String) As String
        Return ReadINI("SETTINGS", ThyKey, sf.SettingsFolder & "\clesta-settings.ini", "")

    End Function


    '////////////////////////
    Public Sub RecordError(ByVal MyID As String, ByVal SysMessage As String)
        ' Adds an entry to the error INI file. GENERAL/COUNTER holds how many sections exist, and
        ' entry n lives in section ERRORn with MYID, DATE, SYSMESSAGE and SENT=No. Each MyID is
        ' stored at most once: if any section from ERROR1 to ERRORn already has it, the call
        ' returns and the new message is dropped. For example, with COUNTER=2 and a new ID,
        ' section ERROR3 is written and COUNTER becomes 3.
        Dim ErFile As String = sf.SettingsFolder & "\clesta-errors.ini"
        Dim ErCounterString As String
        Dim ErCounterInt As Integer
        Dim DupeCheck As Integer
        Try
            ErCounterString = ReadINI("GENERAL", "COUNTER", ErFile, "")
            If Len(ErCounterString) = 0 Then ErCounterString = "0"
            ' A non-numeric counter throws in CInt and is treated as 0, so new entries start again
            ' at ERROR1.
            ErCounterInt = CInt(ErCounterString)
        Catch ex As Exception
            ErCounterInt = 0
        End Try
        'first check for duplicates
        If ErCounterInt > 0 Then
            For DupeCheck = 1 To ErCounterInt
                If ReadINI("ERROR" & DupeCheck.ToString, "MYID", ErFile, "") = MyID Then Exit Sub
            Next
        End If
        ErCounterInt = ErCounterInt + 1
        WriteINI("ERROR" & ErCounterInt.ToString, "MYID", MyID, ErFile)
        WriteINI("ERROR" & ErCounterInt.ToString, "DATE", UnixTime(DateTime.UtcNow), ErFile)
        WriteINI("ERROR" & ErCounterInt.ToString, "SYSMESSAGE", SysMessage, ErFile)
        WriteINI("ERROR" & ErCounterInt.ToString, "SENT", "No", ErFile)
        ' The counter is written last, so an entry is counted only after all of its fields have
        ' been written; ReportErrors2Server walks the sections up to this number.
        WriteINI("GENERAL", "COUNTER", ErCounterInt.ToString, ErFile)
    End Sub
#End Region
#Region "initialize avalon_setup"
    ''' <summary>
    ''' Returns how many seconds have passed since the first run. On the first run it stores the
    ''' current Unix time under HKEY_LOCAL_MACHINE, encrypted with the Windows InstallDate value as
    ''' the password, or with the text default when that value is absent; later runs decrypt it and
    ''' subtract. For example, a stored 1000 with the clock at 4600 gives 3600. A value that cannot
    ''' be written or decrypted ends the program with a message asking for administrator rights.
    ''' </summary>
    Private Function InstallationTime() As Long
        Dim installedforNOW As Long
        Dim VV As String = ""
        If Len(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Milerex.com", "clesta", "")) = 0 Then
            VV = UnixTime(DateTime.UtcNow).ToString
            VV = psEncrypt(VV, CStr(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion", "InstallDate", "default")))
            Try
                My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Milerex.com", "clesta", VV)
            Catch ex As Exception
                RecordError("INSTALLATION_TIME_1", ex.Message.ToString)
            End Try
        End If
        Try
            VV = CStr(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Milerex.com", "clesta", ""))
        Catch ex As Exception
            RecordError("INSTALLATION_TIME_2", ex.Message.ToString)
        End Try
        VV = psDecrypt(VV, CStr(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion", "InstallDate", "default")))
        If Len(VV) = 0 Then
            RecordError("INSTALLATION_TIME_3", "Failed to create-detect reg key")
            MsgBox("Error! Reinstall program! Or run as administrator!", MsgBoxStyle.Critical, "Clean Startup")
            End
        End If
        installedforNOW = UnixTime(DateTime.UtcNow) - CType(VV, Long)
        ' A negative age is still returned; the only sign of it is a log entry.
        If installedforNOW < 0 Then RecordError("INSTALLATION_TIME_4", "Installed in the future, or date changed back")
        Return installedforNOW
    End Function
    ''' <summary>
    ''' Returns the persistent 12-digit machine ID. When the registry value is empty, it draws a
    ''' random number, prefers a 12-character ID already saved in the ys.pcid file under Program
    ''' Files, then stores the ID encrypted in the registry and in plain text in that file. In every
    ''' case it re-reads and decrypts the registry value, and any result other than 12 characters
    ''' clears the value and ends the program.
    ''' </summary>
    Private Function GetPCID() As String
        Dim FF As String
        Dim NewID As Double
        Randomize()
        Dim VV As String = ""
        If Len(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Milerex.com", "PCID", "")) = 0 Then
            ' Rnd is below 1, so the product stays below 10^12, and redrawing until it reaches
            ' 10^11 keeps the value in the 12-digit range; a draw of 0.05 gives 5x10^10 and is
            ' redrawn.
            Do
                NewID = Int(Rnd() * CSng(10 ^ 12))
            Loop Until NewID >= (10 ^ 11)
            If CheckFile(My.Computer.FileSystem.SpecialDirectories.ProgramFiles & "\ys.pcid") Then
                ' An ID left by an earlier install is reused only if it is exactly 12 characters
                ' long; otherwise the fresh random number stands.
                If Len(ReadINI("RESERVED", "PCID", My.Computer.FileSystem.SpecialDirectories.ProgramFiles & "\ys.pcid", "")) = 12 Then
                    NewID = CType(ReadINI("RESERVED", "PCID", My.Computer.FileSystem.SpecialDirectories.ProgramFiles & "\ys.pcid", NewID.ToString), Double)
                End If
            End If
            VV = psEncrypt(NewID.ToString, CStr(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion", "InstallDate", "default")))
            Try
                My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Milerex.com", "PCID", VV)
            Catch ex As Exception
                RecordError("GET_PCID_2", ex.Message.ToString)
            End Try
            WriteINI("RESERVED", "PCID", NewID.ToString, My.Computer.FileSystem.SpecialDirectories.ProgramFiles & "\ys.pcid")
        End If
        Try
            VV = CStr(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Milerex.com", "PCID", ""))
        Catch ex As Exception
            RecordError("GET_PCID_1", ex.Message.ToString)
        End Try
        ' Reads the value from the registry again so the returned ID is the one actually stored,
        ' not the one just generated.
        FF = CStr(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Milerex.com", "PCID", ""))
        FF = psDecrypt(FF, CStr(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion", "InstallDate", "default")))
        ' A whole-number Double of 12 digits prints without an exponent, so a correctly stored ID
        ' always has length 12 here.
        If Len(FF) <> 12 Then
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Milerex.com", "PCID", "")
            RecordError("GET_PCID_3", "PCID not found in the registry")
            MsgBox("Error! Can't access registry. Disable protection/blocking software and reinstall our program! Or run as administrator!", MsgBoxStyle.Critical, "Clean Startup")
            End
        End If
        Return FF
    End Function
#End Region
#Region "create-launch dsave desktop, start menu shortcuts"
    ''' <summary>
    ''' Creates the desktop and Start-menu shortcuts. The two desktop items are made only when their
    ''' flag is set and the file does not yet exist, while the program-group items are written on
    ''' every call. Each .lnk points at the running executable and passes a launch keyword such as
    ''' avalon_activate, which LaunchAvalonZForm maps to a panel; each .url points at a link built
    ''' by Talk2server. A failed folder creation is logged and ends the method, leaving the rest of
    ''' the group uncreated.
    ''' </summary>
    Public Sub CreateShortcuts(ByVal IsDesktop As Boolean, ByVal IsDesktop4site As Boolean)
        Dim VV, PP As String
        VV = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) & "\Clean Startup.lnk"
        If IsDesktop And Not CheckFile(VV) Then
            CreateShortcutNow(VV, Application.ExecutablePath, Application.ExecutablePath, "Clean Startup", Application.StartupPath, "")
        End If
        ' The file name comes from the current language with %SOFT-TITLE% replaced by the program
        ' title, so DestroyShortcuts must build it the same way to find the file.
        VV = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) & "\" & Replace(GetTranslate(True, "SHORTCUTS", "MORE-PRODUCTS-DESKTOP"), "%SOFT-TITLE%", "Clean Startup") & ".url"
        If IsDesktop4site And Not CheckFile(VV) Then
            CreateWebShortcutNow(VV, Talk2server("site", ""), "", "")
        End If


        VV = Environment.GetFolderPath(Environment.SpecialFolder.Programs) & "\Clean Startup"
        If Not CheckFolder(VV) Then
            Try
                My.Computer.FileSystem.CreateDirectory(VV)
            Catch ex As Exception
                RecordError("FAILED_CREATE_PROGRAM_GROUP_FOLDER", ex.Message.ToString)
                Exit Sub
            End Try
        End If
        CreateShortcutNow(VV & "\Clean Startup 1.07.lnk", Application.ExecutablePath, Application.ExecutablePath, "Clean Startup", Application.StartupPath, "")
        CreateShortcutNow(VV & "\" & GetTranslate(True, "SHORTCUTS", "UPDATE-NOW") & ".lnk", Application.ExecutablePath, Application.ExecutablePath, "Clean Startup", Application.StartupPath, "avalon_visible_update")
        CreateWebShortcutNow(VV & "\" & GetTranslate(True, "SHORTCUTS", "WHATS-NEW") & ".url", Talk2server("news", ""), Application.ExecutablePath, "0")

        PP = VV & "\" & GetTranslate(True, "SHORTCUTS", "HELP-AND-SUPPORT-FOLDER")
        Try
            My.Computer.FileSystem.CreateDirectory(PP)
        Catch ex As Exception
            RecordError("FAILED_CREATE_PROGRAM_GROUP_SUB_FOLDER", ex.Message.ToString)
            Exit Sub
        End Try
        CreateWebShortcutNow(PP & "\www.ValtaRo.com.url", Talk2server("site", ""), Application.ExecutablePath, "0")
        CreateWebShortcutNow(PP & "\" & GetTranslate(True, "SHORTCUTS", "CUST-SUPPORT") & ".url", Talk2server("help", ""), Application.ExecutablePath, "0")
        CreateWebShortcutNow(PP & "\" & GetTranslate(True, "SHORTCUTS", "PROGRAMM-FAQ") & ".url", Talk2server("faq", ""), Application.ExecutablePath, "0")

        PP = VV & "\" & GetTranslate(True, "SHORTCUTS", "ACTIVATION-FOLDER")
        Try
            My.Computer.FileSystem.CreateDirectory(PP)
        Catch ex As Exception
            RecordError("FAILED_CREATE_PROGRAM_GROUP_SUB_FOLDER", ex.Message.ToString)
            Exit Sub
        End Try
        CreateWebShortcutNow(PP & "\" & GetTranslate(True, "SHORTCUTS", "ACTIVATE-1") & ".url", Talk2server("buy", ""), Application.ExecutablePath, "0")
        CreateShortcutNow(PP & "\" & GetTranslate(True, "SHORTCUTS", "ACTIVATE-2") & ".lnk", Application.ExecutablePath, Application.ExecutablePath, "Clean Startup", Application.StartupPath, "avalon_activate")

        PP = VV & "\" & GetTranslate(True, "SHORTCUTS", "MORE-OPTIONS-FOLDER")
        Try
            My.Computer.FileSystem.CreateDirectory(PP)
        Catch ex As Exception
            RecordError("FAILED_CREATE_PROGRAM_GROUP_SUB_FOLDER", ex.Message.ToString)
            Exit Sub
        End Try
        CreateShortcutNow(PP & "\" & GetTranslate(True, "SHORTCUTS", "UPDATE-SETTINGS") & ".lnk", Application.ExecutablePath, Application.ExecutablePath, "Clean Startup", Application.StartupPath, "avalon_updsettings")
        CreateShortcutNow(PP & "\" & GetTranslate(True, "SHORTCUTS", "CHOOSE-LANGUAGE") & ".lnk", Application.ExecutablePath, Application.ExecutablePath, "Clean Startup", Application.StartupPath, "avalon_language")
        CreateShortcutNow(PP & "\" & GetTranslate(True, "SHORTCUTS", "UPDATES-BY-EMAIL-SETTINGS") & ".lnk", Application.ExecutablePath, Application.ExecutablePath, "Clean Startup", Application.StartupPath, "avalon_subscription")
        Try
            ' Shell notification sent after all shortcuts are written; an exception is only
            ' logged.
            SHChangeNotify(&H8000000, 0, 0, 0)
        Catch ex As Exception
            RecordError("REFRESHDESKTOP", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes what CreateShortcuts made, plus a desktop link named from the BETA translation, and
    ''' removes the whole program-group folder with its contents. Desktop .url names are rebuilt
    ''' from the current language, so they match only files created while the same language was
    ''' active.
    ''' </summary>
    Public Sub DestroyShortcuts()
        Dim VV As String
        VV = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) & "\Clean Startup.lnk"
        If CheckFile(VV) Then
            Try
                My.Computer.FileSystem.DeleteFile(VV)
            Catch ex As Exception
                RecordError("FAILED_DELETE_DESKTOP_LINK", ex.Message.ToString)
            End Try
        End If
        VV = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) & "\" & Replace(GetTranslate(True, "SHORTCUTS", "MORE-PRODUCTS-DESKTOP"), "%SOFT-TITLE%", "Clean Startup") & ".url"
        If CheckFile(VV) Then
            Try
                My.Computer.FileSystem.DeleteFile(VV)
            Catch ex As Exception
                RecordError("FAILED_DELETE_DESKTOP_4SITE_LINK", ex.Message.ToString)
            End Try
        End If
        VV = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) & "\" & Replace(GetTranslate(True, "SHORTCUTS", "BETA"), "%SOFT-TITLE%", "Clean Startup") & ".url"
        If CheckFile(VV) Then
            Try
                My.Computer.FileSystem.DeleteFile(VV)
            Catch ex As Exception
                RecordError("FAILED_DELETE_DESKTOP_BETA_LINK", ex.Message.ToString)
            End Try
        End If
        VV = Environment.GetFolderPath(Environment.SpecialFolder.Programs) & "\Clean Startup"
        If CheckFolder(VV) Then
            Try
                My.Computer.FileSystem.DeleteDirectory(VV, FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch ex As Exception
                RecordError("FAILED_DELETE_PROGRAM_GROUP_FOLDER", ex.Message.ToString)
            End Try
        End If
        Try
            SHChangeNotify(&H8000000, 0, 0, 0)
        Catch ex As Exception
            RecordError("REFRESHDESKTOP", ex.Message)
        End Try
    End Sub
#End Region
#Region "go online"
    ''' <summary>
    ''' Sends one request to the server, made of the common URL plus do and details, and reads the
    ''' reply to the end as text. Details are appended as given, so callers must escape anything
    ''' that needs it. Any failure, network or otherwise, returns an empty string, which callers
    ''' read as no reply.
    ''' </summary>
    Private Function Talk2ServerHelper(ByVal xDO As String, ByVal xDETAILS As String) As String
        Dim reply As String
        Dim myWebClient As System.Net.WebClient
        Dim myStream As IO.Stream
        Dim sr As IO.StreamReader
        Try
            reply = ""
            myWebClient = New System.Net.WebClient
            myStream = myWebClient.OpenRead(GetCommonWEBurl() & "&do=" & xDO & "&details=" & xDETAILS)
            Using myStream
                sr = New IO.StreamReader(myStream)
                reply = sr.ReadToEnd
            End Using
            Return reply
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Builds the shared query string from sf: machine ID, OS number, program code, fixed version,
    ''' language, culture ISO code, activation key and affiliate ID. Because it reads sf, it gives
    ''' meaningful values only after Initialize_Avalon_System has run.
    ''' </summary>
    Private Function GetCommonWEBurl() As String
        Dim VV As String
        VV = "http://valtaro.example/programs/g2.talk2server.cgi?pcid=" & sf.PCID
        VV = VV & "&os=" & CType(sf.OSversion, String)
        VV = VV & "&scn=" & LCase("clesta")
        VV = VV & "&ver=" & "1.07"
        VV = VV & "&lang=" & LCase(sf.LanguageName)
        VV = VV & "&iso=" & LCase(Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName)
        VV = VV & "&k=" & sf.ActivationKey
        VV = VV & "&aff=" & sf.AffiliateID
        Return VV
    End Function
    ''' <summary>
    ''' Handles two kinds of action. Version, errors, subscribe, install, remove, activate and cip
    ''' contact the server and return its reply. Site, help, buy, lost, update, news, beta, faq and
    ''' afterinstall only return a URL for a browser or shortcut; for example, help gives the common
    ''' URL followed by &amp;do=help. Any other action returns an empty string.
    ''' </summary>
    Public Function Talk2server(ByVal DoIt As String, ByVal Details As String) As String
        Dim BaseURL As String = GetCommonWEBurl()
        If DoIt = "version" Then
            Return Talk2ServerHelper("version", "")
        ElseIf DoIt = "errors" Then
            Return Talk2ServerHelper("errors", Details)
        ElseIf DoIt = "subscribe" Then
            Return Talk2ServerHelper("subscribe", Details)
        ElseIf DoIt = "install" Then
            Return Talk2ServerHelper("install", "")
        ElseIf DoIt = "remove" Then
            Return Talk2ServerHelper("remove", "")
        ElseIf DoIt = "activate" Then
            Return Talk2ServerHelper("activate", Details)
        ElseIf DoIt = "cip" Then
            Return Talk2ServerHelper("cip", Details)

        ElseIf DoIt = "site" Then
            Return BaseURL & "&do=site"
        ElseIf DoIt = "help" Then
            Return BaseURL & "&do=help"
        ElseIf DoIt = "buy" Then
            Return BaseURL & "&do=buy"
        ElseIf DoIt = "lost" Then
            Return BaseURL & "&do=lost"
        ElseIf DoIt = "update" Then
            Return BaseURL & "&do=update"

        ElseIf DoIt = "news" Then
            Return BaseURL & "&do=news"
        ElseIf DoIt = "beta" Then
            Return BaseURL & "&do=beta"
        ElseIf DoIt = "faq" Then
            Return BaseURL & "&do=faq"
        ElseIf DoIt = "afterinstall" Then
            Return BaseURL & "&do=afterinstall"
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Sends every logged error still marked SENT=No and marks it Yes only when the reply contains
    ''' =ok=, so failed sends are retried on a later run. The message is URL-escaped and passed as
    ''' details2 after the error ID.
    ''' </summary>
    Public Sub ReportErrors2Server()
        Dim ErFile As String = sf.SettingsFolder & "\clesta-errors.ini"
        Dim ErCounterString, jMdata, jMmessage, IsDataSent As String
        Dim ErCounterInt As Integer
        Dim lngX As Integer
        Try
            ErCounterString = ReadINI("GENERAL", "COUNTER", ErFile, "")
            If Len(ErCounterString) = 0 Then ErCounterString = "0"
            ErCounterInt = CInt(ErCounterString)
        Catch ex As Exception
            ErCounterInt = 0
        End Try
        If ErCounterInt = 0 Then Exit Sub
        ' RecordError never writes section ERROR0, so reading it gives an empty SENT value and it
        ' is skipped.
        For lngX = 0 To ErCounterInt
            IsDataSent = ReadINI("ERROR" & lngX.ToString, "SENT", ErFile, "")
            If IsDataSent = "No" Then
                jMdata = ReadINI("ERROR" & lngX.ToString, "MYID", ErFile, "")
                jMmessage = ReadINI("ERROR" & lngX.ToString, "SYSMESSAGE", ErFile, "")
                If InStr(Talk2server("errors", jMdata & "&details2=" & Uri.EscapeDataString(jMmessage)), "=ok=") > 0 Then WriteINI("ERROR" & lngX.ToString, "SENT", "Yes", ErFile)
            End If
        Next
    End Sub

#End Region 'End of go online

#Region "initialize shared data"
    ''' <summary>
    ''' Fills sf and must run before anything that uses it. The settings folder is set first because
    ''' RecordError builds its path from it, and the PCID is read before the activation key and
    ''' affiliate because it is their decryption password. The program can end here if
    ''' InstallationTime or GetPCID hits a registry failure, if the settings folder cannot be
    ''' created, or if English.ini is missing.
    ''' </summary>
    Public Sub Initialize_Avalon_System()
        sf.SettingsFolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\clesta"
        sf.InstalledForSec = InstallationTime()
        sf.PCID = GetPCID()
        sf.UserName = Environment.UserName

        ' Creation errors are swallowed here; the existence check that follows decides the
        ' outcome.
        Try
            If Not CheckFolder(sf.SettingsFolder) Then My.Computer.FileSystem.CreateDirectory(sf.SettingsFolder)
        Catch ex As Exception

        End Try

        If Not CheckFolder(sf.SettingsFolder) Then
            RecordError("AVALON_INITIALIZE", "Failed to create XXX folder")
            MsgBox("Failed to create folder" & vbCrLf & sf.SettingsFolder, MsgBoxStyle.Critical, "Clean Startup")
            End
        End If
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            sf.AdminAccess = True
        Else
            sf.AdminAccess = False
        End If
        ' The major version from the OS is overridden by the registry product name; for example, a
        ' ProductName containing Windows 7 sets the value to 7.
        sf.OSversion = Environment.OSVersion.Version.Major
        If InStr(CStr(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion", "ProductName", "")), "Windows 7") > 0 Then sf.OSversion = 7
        If InStr(CStr(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion", "ProductName", "")), "Windows 8") > 0 Then sf.OSversion = 8

        ' The activation key and its time are stored per user, encrypted with the PCID, so a
        ' different PCID makes them decrypt to empty.
        sf.ActivationKey = psDecrypt(CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Milerex.com", "clesta-ak", "")), sf.PCID)
        If Len(sf.ActivationKey) > 0 Then
            Dim VV As String = psDecrypt(CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Milerex.com", "clesta-akt", "")), sf.PCID)
            ' 150 days is 12,960,000 seconds. An older activation time clears both stored values,
            ' so from the next start the key reads as empty.
            If Int(UnixTime(Date.Now) - CType(VV, Double)) > Int(150 * 24 * 60 * 60) Then 'activation older than 150 days
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Milerex.com", "clesta-ak", "")
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Milerex.com", "clesta-akt", "")
            End If
        End If
        ' The language falls back to ENGLISH when it is unset or when its file is missing, and
        ' English.ini itself is required.
        sf.LanguageName = GetSet("LANGUAGE")
        If Len(sf.LanguageName) = 0 Then sf.LanguageName = "ENGLISH"
        If Not CheckFile(Application.StartupPath & "\AvalonLanguages\" & sf.LanguageName & ".ini") Then sf.LanguageName = "ENGLISH"
        If Not CheckFile(Application.StartupPath & "\AvalonLanguages\English.ini") Then
            MsgBox("No English interface found. Reinstall program.", MsgBoxStyle.Critical, "Clean Startup")
            End
        End If
        If ReadINI("CHARSET", "RIGHT2LEFT", Application.StartupPath & "\AvalonLanguages\" & sf.LanguageName & ".ini", "") = "1" Then
            sf.Right2left = True
        Else
            sf.Right2left = False
        End If
        ' A stored affiliate wins. Otherwise Affiliate2set, when non-empty, is saved encrypted for
        ' later starts, while this run keeps an empty AffiliateID.
        If Len(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Milerex.com", "clesta-aff", "")) > 0 Then
            sf.AffiliateID = psDecrypt(CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Milerex.com", "clesta-aff", "")), sf.PCID)
        Else
            If Len(Affiliate2set) > 0 Then My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Milerex.com", "clesta-aff", psEncrypt(Affiliate2set, sf.PCID))
            sf.AffiliateID = ""
        End If

    End Sub
#End Region

#Region "AvalonProceduresOnProgramStartup, LaunchAvalonSub, LaunchAvalonZForm"
    ''' <summary>
    ''' Runs on every start after initialization. It keeps RECENT-UPDATE as the Unix time of the
    ''' last update check; past 60 days it asks the user to update, where Yes opens the update link
    ''' and resets the timer, and No leaves the timer so the question repeats on the next start. On
    ''' a start without arguments and with automatic checks on, it relaunches the executable once
    ''' per day number with script_hidden_update. Inside that hidden run, an unactivated copy
    ''' installed more than 30 days ago also launches avalon_buy.
    ''' </summary>
    Public Sub AvalonProceduresOnProgramStartup()
        Dim VV As String
        Dim MM As Long
        If False And My.Application.CommandLineArgs.Count = 0 Then 'beta
            Dim ss As String
            If GetSet("BETA-RECENT-REMINDER").ToString <> DateTime.Today.Day.ToString Then
                SaveSet("BETA-RECENT-REMINDER", DateTime.Today.Day.ToString)
                ss = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) & "\" & Replace(GetTranslate(True, "SHORTCUTS", "BETA"), "%SOFT-TITLE%", "Clean Startup") & ".url"
                If False And Not CheckFile(ss) Then
                    CreateWebShortcutNow(ss, Talk2server("beta", ""), "", "")
                End If
                MsgBox(GetTranslate(True, "COMMON", "BETA-INFO"), MsgBoxStyle.Information, "Clean Startup")
            End If
            If sf.InstalledForSec > Int(90 * 24 * 60 * 60) Then
                MsgBox("Beta version closed. Install new version.", MsgBoxStyle.Critical, "Clean Startup")
                Diagnostics.Process.Start(Talk2server("site", ""))
            End If
        End If
        ' The first start records the current time, so the 60-day count begins at the first run.
        If Len(GetSet("RECENT-UPDATE")) = 0 Then
            SaveSet("RECENT-UPDATE", UnixTime(DateTime.UtcNow).ToString)
        End If
        VV = GetSet("RECENT-UPDATE")
        MM = UnixTime(DateTime.UtcNow) - CDbl(VV)
        ' 86400 times 60 is 5,184,000 seconds; for example, a stored time 5,200,000 seconds old
        ' triggers the prompt.
        If MM > (86400 * 60) Then ' 60 days ago more or less
            If MsgBox(GetTranslate(True, "UPDATE", "NO-UPDATES-WARNING"), MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation + MsgBoxStyle.ApplicationModal, "Clean Startup") = MsgBoxResult.Yes Then
                Diagnostics.Process.Start(Talk2server("update", ""))
                SaveSet("RECENT-UPDATE", UnixTime(DateTime.UtcNow).ToString)

            End If
        End If
        ' The stored value is the day of the month, so the check runs once per day number; a start
        ' on the same day number a month later is also treated as already checked.
        If GetSet("UPDATE-ON-PROGRAM-START") = "on" And Not GetSet("RECENT-AUTO-CHECK") = DateTime.UtcNow.Day.ToString And My.Application.CommandLineArgs.Count = 0 Then
            SaveSet("RECENT-AUTO-CHECK", DateTime.UtcNow.Day.ToString)
            Shell("""" & Application.StartupPath & "\" & System.IO.Path.GetFileName(Application.ExecutablePath) & """ script_hidden_update", AppWinStyle.NormalFocus)
        End If

        If True And Len(sf.ActivationKey) = 0 And My.Application.CommandLineArgs.Count > 0 Then
            If InStr(My.Application.CommandLineArgs.Item(0), "script_hidden_update") > 0 Then
                ' 30 days is 2,592,000 seconds of InstalledForSec.
                If sf.InstalledForSec > Int(30 * 24 * 60 * 60) Then
                    Shell("""" & Application.StartupPath & "\" & System.IO.Path.GetFileName(Application.ExecutablePath) & """ avalon_buy", AppWinStyle.NormalFocus)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Handles background keywords and ends the process when done. script_hidden_update waits 30
    ''' seconds, then makes up to three attempts. Each attempt uploads pending errors and CIP data
    ''' and asks for the version; on a reply containing =ok= it takes the text after the first | as
    ''' the latest version, starts the visible updater if that differs from Program_Version, records
    ''' the check time and stops. script_remove notifies the server, deletes the shortcuts and runs
    ''' RemoveProgram.
    ''' </summary>
    Public Sub LaunchAvalonSub(ByVal whichSub As String)
        Dim i As Integer
        If whichSub = "script_hidden_update" Then
            Threading.Thread.Sleep(30000)
            i = 1
            Do
                ReportErrors2Server()
                ReportCIP2server()
                Dim VV As String = Talk2server("version", "")
                If InStr(VV, "=ok=") > 0 Then
                    VV = VV.Split(CChar("|"))(1)
                    If VV <> Program_Version Then Shell("""" & Application.StartupPath & "\" & System.IO.Path.GetFileName(Application.ExecutablePath) & """ avalon_visible_update", AppWinStyle.NormalFocus)
                    SaveSet("RECENT-UPDATE", UnixTime(DateTime.UtcNow).ToString)
                    Exit Do
                Else
                    ' The wait grows with the attempt: i=1 waits 60 s, i=2 waits 120 s, and i=3
                    ' waits 180 s, after which the loop ends.
                    Threading.Thread.Sleep(60000 * i)
                End If
                i = i + 1
            Loop Until i > 3
        ElseIf whichSub = "script_remove" Then
            Talk2server("remove", "")
            DestroyShortcuts()
            RemoveProgram()
        End If
        ' Every keyword, known or not, ends by exiting the application.
        Application.Exit()
    End Sub


    ''' <summary>
    ''' Shows the shared form with all panels hidden, pumps messages so it paints, then opens the
    ''' panel matched to the keyword. For avalon_setup it first sets AvalonLaunchModeSetup to True
    ''' and runs InstallProgram; both avalon_setup and avalon_language open Panel1. An unknown
    ''' keyword leaves the form shown with no panel.
    ''' </summary>
    Public Sub LaunchAvalonZForm(whichForm As String)
        Avalon4_zform.Show()
        Avalon4_zform.HideAllPanels()
        Application.DoEvents()
        AvalonLaunchModeSetup = False
        If whichForm = "avalon_setup" Then
            AvalonLaunchModeSetup = True
            InstallProgram()
        End If


        If whichForm = "avalon_setup" Then Avalon4_zform.Panel1run()
        If whichForm = "avalon_language" Then Avalon4_zform.Panel1run()
        If whichForm = "avalon_subscription" Then Avalon4_zform.Panel2run()

        If whichForm = "avalon_updsettings" Then Avalon4_zform.Panel4run()
        If whichForm = "avalon_links" Then Avalon4_zform.Panel5run()
        If whichForm = "avalon_visible_update" Then Avalon4_zform.Panel6run()
        If whichForm = "avalon_activate" Then Avalon4_zform.Panel8run()
        If whichForm = "avalon_buy" Then Avalon4_zform.Panel9run()
    End Sub
#End Region

End Module
