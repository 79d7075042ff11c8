' Stand-in for the vendor's server: the script g2.talk2server.cgi and the update download it offers.
' The program reaches it as its HTTP proxy (http_proxy=http://127.0.0.1:PORT), so it listens on
' 127.0.0.1 only and takes requests in proxy form. Usage: VendorServer PORT DATA-FOLDER
' The data folder holds settings.ini (VERSION, DATE as DD/MM/YY, FILE: the update offered),
' subscribers.txt (e-mails held) and received.txt (what errors, install, remove, cip and activate sent).
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module VendorServer
    Private DataFolder As String

    Sub Main(ByVal Args() As String)
        DataFolder = Args(1)
        Directory.CreateDirectory(DataFolder)
        Dim Listener As New TcpListener(IPAddress.Loopback, CInt(Args(0)))
        Listener.Start()
        Do
            Using Client As TcpClient = Listener.AcceptTcpClient()
                Try
                    Serve(Client.GetStream())
                Catch ex As Exception
                    Console.Error.WriteLine(ex.Message)
                End Try
            End Using
        Loop
    End Sub

    Private Sub Serve(ByVal Stream As NetworkStream)
        Dim Reader As New StreamReader(Stream, Encoding.ASCII)
        Dim RequestLine As String = Reader.ReadLine()
        If RequestLine Is Nothing Then Return
        Do While Len(Reader.ReadLine()) > 0
        Loop
        Dim Target As New Uri(New Uri("http://localhost"), RequestLine.Split(" "c)(1))
        Dim Offered As String = Setting("FILE")
        Dim Body As Byte() = Nothing
        If Target.AbsolutePath.EndsWith("/g2.talk2server.cgi") Then
            Dim Reply As String = Answer(Query(Target.Query))
            If Reply IsNot Nothing Then Body = Encoding.UTF8.GetBytes(Reply)
        ElseIf Target.AbsolutePath = "/downloads/" & Path.GetFileName(Offered) AndAlso File.Exists(Offered) Then
            Body = File.ReadAllBytes(Offered)
        End If
        Dim Head As String = If(Body Is Nothing, "HTTP/1.0 404 Not Found", "HTTP/1.0 200 OK") & vbCrLf &
            "Content-Length: " & If(Body Is Nothing, 0, Body.Length) & vbCrLf & "Connection: close" & vbCrLf & vbCrLf
        Stream.Write(Encoding.ASCII.GetBytes(Head), 0, Head.Length)
        If Body IsNot Nothing Then Stream.Write(Body, 0, Body.Length)
    End Sub

    Private Function Answer(ByVal Fields As Dictionary(Of String, String)) As String
        Dim Details As String = Field(Fields, "details")
        Select Case Field(Fields, "do")
            Case "version"
                Dim Offered As String = Setting("FILE")
                Return "=ok=|" & Setting("VERSION") & "|" & Setting("DATE") & "|http://valtaro.example/downloads/" &
                    Path.GetFileName(Offered) & "|" & New FileInfo(Offered).Length
            Case "subscribe"
                Dim Held As String = Path.Combine(DataFolder, "subscribers.txt")
                If File.Exists(Held) AndAlso Array.IndexOf(File.ReadAllLines(Held), Details.ToLowerInvariant()) >= 0 Then Return "=was="
                File.AppendAllText(Held, Details.ToLowerInvariant() & vbLf)
                Return "=ok="
            Case "errors", "install", "remove", "cip"
                Record(Fields)
                Return "=ok="
            Case "activate"
                ' A licence server's stand-in: every key is refused.
                Record(Fields)
                Return "=notfound="
        End Select
        Return Nothing
    End Function

    Private Sub Record(ByVal Fields As Dictionary(Of String, String))
        File.AppendAllText(Path.Combine(DataFolder, "received.txt"),
            Field(Fields, "do") & vbTab & Field(Fields, "details") & vbTab & Field(Fields, "details2") & vbLf)
    End Sub

    Private Function Query(ByVal Text As String) As Dictionary(Of String, String)
        Dim Fields As New Dictionary(Of String, String)
        For Each Pair As String In Text.TrimStart("?"c).Split("&"c)
            Dim Cut As Integer = Pair.IndexOf("=")
            If Cut > 0 Then Fields(Pair.Substring(0, Cut)) = Uri.UnescapeDataString(Pair.Substring(Cut + 1))
        Next
        Return Fields
    End Function

    Private Function Field(ByVal Fields As Dictionary(Of String, String), ByVal Name As String) As String
        Return If(Fields.ContainsKey(Name), Fields(Name), "")
    End Function

    Private Function Setting(ByVal Name As String) As String
        Dim Settings As String = Path.Combine(DataFolder, "settings.ini")
        If Not File.Exists(Settings) Then Return ""
        For Each Line As String In File.ReadAllLines(Settings)
            If Line.StartsWith(Name & "=") Then Return Line.Substring(Name.Length + 1)
        Next
        Return ""
    End Function

End Module
