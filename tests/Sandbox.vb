' Builds a separate user environment for each test. It holds a temporary Root with its own HOME,
' Mono registry stores and vendor folder, plus a VendorServer process on a free loopback port.
' Start runs start.sh with environment variables that point the program at all of these. Tests
' drive the program's X windows with xdotool through Windows, Shown, Click and Type, and they read
' and write its state directly in values.xml and INI files. Dispose kills the program, stops the
' server, checks every launch's output for "Exception" and then removes Root. Tests run one at a
' time because pkill and xdotool act on the whole display.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Xml.Linq

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One user's machine for one test: its own HOME (HKEY_CURRENT_USER, settings, Desktop), its own
''' HKEY_LOCAL_MACHINE store and its own vendor-server stand-in.
''' The program is started through start.sh, as its users start it, on the Xvfb display of the run.
''' </summary>
Public Class Sandbox
    Implements IDisposable

    ''' <summary>
    ''' Climbs four folders from the test assembly's directory to the repository root, which holds
    ''' src, stubs and start.sh.
    ''' </summary>
    Public Shared ReadOnly Repo As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
    Public Shared ReadOnly Exe As String = Path.Combine(Repo, "src", "bin", "Debug", "net48", "cleanstartup.exe")
    Public Const Run As String = "Software\Microsoft\Windows\CurrentVersion\Run"
    ''' <summary>
    ''' The "N" format gives 32 hex digits with no dashes, so each Sandbox gets its own folder.
    ''' </summary>
    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "clesta-test-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Home As String = Path.Combine(Root, "home")
    Public ReadOnly Settings As String = Path.Combine(Home, ".config", "clesta")
    Public ReadOnly Vendor As String = Path.Combine(Root, "vendor")
    Private ReadOnly Port As Integer
    Private ReadOnly Server As Process
    ''' <summary>
    ''' Counts the Start calls. Each launch writes output&lt;n&gt;.txt, and Dispose checks every one
    ''' of them.
    ''' </summary>
    Private Launched As Integer

    Public Sub New()
        Directory.CreateDirectory(Vendor)
        Directory.CreateDirectory(Settings)
        ' The offer is written before the server starts, so it is in place for the first request.
        Offer("1.07", Exe)
        ' Binding to port 0 lets the operating system choose a free port, which is read and then
        ' released for VendorServer to bind.
        Dim Probe As New TcpListener(IPAddress.Loopback, 0)
        Probe.Start()
        Port = CType(Probe.LocalEndpoint, IPEndPoint).Port
        Probe.Stop()
        Server = Process.Start("mono", Path.Combine(Repo, "stubs", "VendorServer", "bin", "Debug", "net48", "VendorServer.exe") & " " & Port & " " & Vendor)
        ' Waits up to 20 seconds for the server to accept a connection.
        WaitUntil(Function() CanConnect(), 20)
    End Sub

    ''' <summary>The version and file the vendor's server announces.</summary>
    Public Sub Offer(ByVal Version As String, ByVal FileName As String)
        File.WriteAllText(Path.Combine(Vendor, "settings.ini"), "VERSION=" & Version & vbLf & "DATE=05/11/26" & vbLf & "FILE=" & FileName & vbLf)
    End Sub

    ''' <summary>The vendor's server stops answering: its port, kept so that start.sh starts no other, closes each connection.</summary>
    Public Sub StopServer()
        If Server.HasExited Then Return
        Server.Kill()
        Server.WaitForExit()
        ' The freed port is bound again and every client is closed on a background thread.
        ' IsBackground lets the test process exit despite the endless loop.
        Dim Dead As New TcpListener(IPAddress.Loopback, Port)
        Dead.Start()
        Dim Closer As New Threading.Thread(Sub()
                                               Do
                                                   Dead.AcceptTcpClient().Close()
                                               Loop
                                           End Sub) With {.IsBackground = True}
        Closer.Start()
    End Sub

    Private Function CanConnect() As Boolean
        Try
            ' A successful connection is enough, and the client is disposed at once.
            Using Client As New TcpClient("127.0.0.1", Port)
                Return True
            End Using
        Catch ex As SocketException
            Return False
        End Try
    End Function

    ''' <summary>Starts the program with README's start command; its output goes to Output(n).</summary>
    Public Function Start(Optional ByVal Argument As String = "") As Process
        ' The counter is incremented first, so the first launch writes output1.txt.
        Launched += 1
        ' With exec, start.sh replaces the outer shell, so the returned Process is the one that
        ' runs it. Argument is appended unquoted, and stdout and stderr both go to the output
        ' file.
        Dim Info As New ProcessStartInfo("bash", "-c ""exec bash '" & Path.Combine(Repo, "start.sh") & "' " & Argument & " > '" & Output(Launched) & "' 2>&1""")
        Info.UseShellExecute = False
        Info.EnvironmentVariables("HOME") = Home
        Info.EnvironmentVariables("LANG") = "en_US.UTF-8"
        ' This points at Root/machine, the same store that KeyFile uses for LocalMachine.
        Info.EnvironmentVariables("MONO_REGISTRY_PATH") = Path.Combine(Root, "machine")
        Info.EnvironmentVariables("VENDOR_PORT") = Port.ToString()
        Info.EnvironmentVariables("VENDOR_DATA") = Vendor
        Return Process.Start(Info)
    End Function

    ''' <summary>Starts the main window and closes the buy screen that a start within the trial opens beside it.</summary>
    Public Sub StartMainWindow()
        Start()
        ' Click fails the test if no Later button appears within 30 seconds, so this works only
        ' for starts within the trial.
        Click("Later")
        Assert.True(Shown("Clean Startup 1.07 \(English\)"))
    End Sub

    Public Function Output(ByVal Launch As Integer) As String
        Return Path.Combine(Root, "output" & Launch & ".txt")
    End Function

    ''' <summary>Starts the program and waits for it to end by itself.</summary>
    Public Function RunToEnd(Optional ByVal Argument As String = "", Optional ByVal Seconds As Integer = 60) As Process
        Dim Program As Process = Start(Argument)
        ' Fails with the argument in the message if the program is still running after Seconds.
        Assert.True(Program.WaitForExit(Seconds * 1000), "the program did not end: " & Argument)
        Return Program
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The program is killed first so that its output files are complete before they are read.
        Shell("pkill -f cleanstartup.exe")
        StopServer()
        For Launch As Integer = 1 To Launched
            ' A failed check throws and skips the deletion below, which leaves Root in place.
            Assert.DoesNotContain("Exception", File.ReadAllText(Output(Launch)))
        Next
        ' Setting KEEP_SANDBOX to any value keeps Root.
        If Environment.GetEnvironmentVariable("KEEP_SANDBOX") Is Nothing Then Directory.Delete(Root, True)
    End Sub

    Public Shared Sub Shell(ByVal Command As String)
        ' Double quotes in Command are escaped with backslashes so they survive inside bash -c
        ' "...". The exit code is not checked.
        Using Job As Process = Process.Start(New ProcessStartInfo("bash", "-c """ & Command.Replace("""", "\""") & """") With {.UseShellExecute = False})
            Job.WaitForExit()
        End Using
    End Sub

    Public Shared Function Capture(ByVal Program As String, ByVal Arguments As String) As String
        ' The output is read to its end before WaitForExit, so a full pipe cannot hold the child
        ' back.
        Dim Info As New ProcessStartInfo(Program, Arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using Job As Process = Process.Start(Info)
            Dim Text As String = Job.StandardOutput.ReadToEnd()
            Job.WaitForExit()
            Return Text
        End Using
    End Function

    Public Shared Function WaitUntil(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Integer = 20) As Boolean
        ' Condition is checked at least once, then every 200 milliseconds until the deadline
        ' passes.
        Dim Until As Date = Date.Now.AddSeconds(Seconds)
        Do
            If Condition() Then Return True
            Threading.Thread.Sleep(200)
        Loop While Date.Now < Until
        Return False
    End Function

#Region "windows: every control of a form is an X window named by its text"
    ''' <summary>Ids of the mapped windows whose whole name matches the pattern.</summary>
    Public Shared Function Windows(ByVal Pattern As String) As String()
        ' The ^ and $ anchors make the pattern match a whole name. Backslashes are doubled so that
        ' regex escapes such as \( reach xdotool intact. The output is one window id per line.
        Return Capture("xdotool", "search --onlyvisible --name ""^" & Pattern.Replace("\", "\\") & "$""").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Public Shared Function Shown(ByVal Pattern As String, Optional ByVal Seconds As Integer = 30) As Boolean
        Return WaitUntil(Function() Windows(Pattern).Length > 0, Seconds)
    End Function

    Public Shared Sub Click(ByVal Pattern As String, Optional ByVal X As Integer = 4, Optional ByVal Y As Integer = 4, Optional ByVal Times As Integer = 1)
        Dim Id As String = Nothing
        Assert.True(WaitUntil(Function()
                                  ' When several windows share the name, the last id listed is
                                  ' used.
                                  Id = Windows(Pattern).LastOrDefault()
                                  Return Id IsNot Nothing
                              End Function, 30), "no window " & Pattern)
        ' The pointer moves to X,Y inside the window and button 1 is pressed Times times, 80
        ' milliseconds apart. The pause afterwards lets the form react.
        Capture("xdotool", "mousemove --window " & Id & " " & X & " " & Y & " click --repeat " & Times & " --delay 80 1")
        Threading.Thread.Sleep(500)
    End Sub

    ''' <summary>Double-clicks the point X, Y from the top left of a named window, such as a list row below a label.</summary>
    Public Shared Sub DoubleClick(ByVal Beside As String, ByVal X As Integer, ByVal Y As Integer)
        Click(Beside, X, Y, 2)
    End Sub

    Public Shared Sub Type(ByVal Text As String)
        ' Typing goes to whichever window has the focus, with the text placed inside double
        ' quotes.
        Capture("xdotool", "type --delay 30 """ & Text & """")
        Threading.Thread.Sleep(300)
    End Sub
#End Region

#Region "registry and INI files as the program keeps them"
    ''' <summary>Sets the install time, kept encrypted as the program keeps it, to Days ago.</summary>
    Public Sub SetInstallTime(ByVal Days As Integer)
        ' Takes Unix seconds for now minus Days as decimal digits. For example, Days 40 gives a
        ' value 3,456,000 below Now().
        Dim Seconds As String = CLng((Date.UtcNow.AddDays(-Days) - New Date(1970, 1, 1)).TotalSeconds).ToString()
        Using Cipher As New System.Security.Cryptography.TripleDESCryptoServiceProvider, Hash As New System.Security.Cryptography.MD5CryptoServiceProvider
            ' The MD5 hash is 16 bytes, a valid length for a Triple DES key.
            Cipher.Key = Hash.ComputeHash(Encoding.ASCII.GetBytes("default"))
            Cipher.IV = New Byte() {&HF0, &H3, &H2D, &H1D, 0, &H4C, &HAD, &H3B}
            Dim Plain As Byte() = Encoding.ASCII.GetBytes(Seconds)
            ' The Base64 of the cipher text is stored as a string value under HKLM.
            SetValue(True, "Software\Milerex.com", "clesta", Convert.ToBase64String(Cipher.CreateEncryptor().TransformFinalBlock(Plain, 0, Plain.Length)))
        End Using
    End Sub

    Public Shared Function Now() As Long
        ' Whole seconds since the Unix epoch in UTC, rounded by CLng.
        Return CLng((Date.UtcNow - New Date(1970, 1, 1)).TotalSeconds)
    End Function

    Public Shared Function Running(ByVal Pattern As String) As Boolean
        ' pgrep -f matches against full command lines, and any output means at least one process
        ' id was found.
        Return Capture("pgrep", "-f """ & Pattern & """").Length > 0
    End Function

    Private Function KeyFile(ByVal LocalMachine As Boolean, ByVal Key As String) As String
        ' Key paths are lowercased and their backslashes become folders. For example, Run maps to
        ' software/microsoft/windows/currentversion/run/values.xml.
        Dim Store As String = If(LocalMachine, Path.Combine(Root, "machine", "LocalMachine"), Path.Combine(Home, ".mono", "registry", "CurrentUser"))
        Return Path.Combine(Store, Key.ToLowerInvariant().Replace("\", "/"), "values.xml")
    End Function

    Public Sub SetValue(ByVal LocalMachine As Boolean, ByVal Key As String, ByVal Name As String, ByVal Data As String)
        Dim Values As XElement = If(File.Exists(KeyFile(LocalMachine, Key)), XElement.Load(KeyFile(LocalMachine, Key)), New XElement("values"))
        ' Any value with the same name is removed first, so writing twice leaves one entry. Every
        ' value is stored with type string.
        Values.Elements().Where(Function(V) CStr(V.Attribute("name")) = Name).Remove()
        Values.Add(New XElement("value", New XAttribute("name", Name), New XAttribute("type", "string"), Data))
        Directory.CreateDirectory(Path.GetDirectoryName(KeyFile(LocalMachine, Key)))
        Values.Save(KeyFile(LocalMachine, Key))
    End Sub

    ''' <summary>The value's data, or Nothing when the key or value is absent.</summary>
    Public Function GetValue(ByVal LocalMachine As Boolean, ByVal Key As String, ByVal Name As String) As String
        If Not File.Exists(KeyFile(LocalMachine, Key)) Then Return Nothing
        ' Returns the text of the first value with that name, or Nothing when there is none.
        Return XElement.Load(KeyFile(LocalMachine, Key)).Elements().Where(Function(V) CStr(V.Attribute("name")) = Name).Select(Function(V) V.Value).FirstOrDefault()
    End Function

    ''' <summary>A value of an INI file in the settings folder, "" when absent.</summary>
    Public Function Ini(ByVal FileName As String, ByVal Section As String, ByVal Key As String) As String
        ' The buffer holds 4096 characters, and the empty default makes an absent key read as "".
        Dim Value As New StringBuilder(4096)
        GetPrivateProfileString(Section, Key, "", Value, Value.Capacity, Path.Combine(Settings, FileName))
        Return Value.ToString()
    End Function

    Public Sub SetIni(ByVal FileName As String, ByVal Section As String, ByVal Key As String, ByVal Value As String)
        ' The value is written as given, so an empty string leaves the key with an empty value.
        WritePrivateProfileString(Section, Key, Value, Path.Combine(Settings, FileName))
    End Sub
#End Region

End Class
