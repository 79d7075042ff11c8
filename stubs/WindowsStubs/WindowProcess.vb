' Stand-in for the user32 and kernel32 calls that end the process owning a window (FindWindowA,
' GetWindowThreadProcessId, OpenProcess, TerminateProcess, CloseHandle): windows are looked up on the
' X server, and their owner's process id comes from the X-Resource extension (libXRes).
Imports System.Runtime.InteropServices

Public Module WindowProcess

    <StructLayout(LayoutKind.Sequential)>
    Private Structure XResClientIdSpec
        Public Client As IntPtr
        Public Mask As UInteger
    End Structure

    <StructLayout(LayoutKind.Sequential)>
    Private Structure XResClientIdValue
        Public Spec As XResClientIdSpec
        Public Length As IntPtr
        Public Value As IntPtr
    End Structure

    Private Const XRES_CLIENT_ID_PID_MASK As UInteger = 2

    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal Name As IntPtr) As IntPtr
    Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal Display As IntPtr) As Integer
    Private Declare Function XDefaultRootWindow Lib "libX11.so.6" (ByVal Display As IntPtr) As IntPtr
    Private Declare Function XQueryTree Lib "libX11.so.6" (ByVal Display As IntPtr, ByVal Window As IntPtr, ByRef Root As IntPtr, ByRef Parent As IntPtr, ByRef Children As IntPtr, ByRef Count As Integer) As Integer
    Private Declare Function XFetchName Lib "libX11.so.6" (ByVal Display As IntPtr, ByVal Window As IntPtr, ByRef Name As IntPtr) As Integer
    Private Declare Function XFree Lib "libX11.so.6" (ByVal Data As IntPtr) As Integer
    Private Declare Function XResQueryClientIds Lib "libXRes.so.1" (ByVal Display As IntPtr, ByVal SpecCount As IntPtr, ByRef Spec As XResClientIdSpec, ByRef IdCount As IntPtr, ByRef Ids As IntPtr) As Integer
    Private Declare Function XResGetClientPid Lib "libXRes.so.1" (ByVal Value As IntPtr) As Integer
    Private Declare Sub XResClientIdsDestroy Lib "libXRes.so.1" (ByVal IdCount As IntPtr, ByVal Ids As IntPtr)

    ''' <summary>
    ''' The first window, mapped or not, whose name is exactly lpWindowName; 0 when there is none.
    ''' </summary>
    Public Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
        Dim Display As IntPtr = XOpenDisplay(IntPtr.Zero)
        If Display = IntPtr.Zero Then Return 0
        Try
            ' lpClassName is ignored and every window below the root is searched, while the
            ' Windows FindWindow looks only at top-level windows and also matches the class name
            ' when one is given.
            Return CInt(FindNamed(Display, XDefaultRootWindow(Display), lpWindowName))
        Finally
            XCloseDisplay(Display)
        End Try
    End Function

    Private Function FindNamed(ByVal Display As IntPtr, ByVal Window As IntPtr, ByVal Title As String) As Long
        Dim Name As IntPtr
        If XFetchName(Display, Window, Name) <> 0 AndAlso Name <> IntPtr.Zero Then
            Dim Text As String = Marshal.PtrToStringAnsi(Name)
            XFree(Name)
            If Text = Title Then Return Window.ToInt64()
        End If
        Dim Root, Parent, Children As IntPtr
        Dim Count As Integer
        If XQueryTree(Display, Window, Root, Parent, Children, Count) = 0 Then Return 0
        Try
            For i As Integer = 0 To Count - 1
                Dim Found As Long = FindNamed(Display, Marshal.ReadIntPtr(Children, i * IntPtr.Size), Title)
                If Found <> 0 Then Return Found
            Next
        Finally
            If Children <> IntPtr.Zero Then XFree(Children)
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Sets lpdwProcessId to the process id of the X client that owns the window; returns it too.
    ''' </summary>
    Public Function GetWindowThreadProcessId(ByVal hwnd As Integer, ByRef lpdwProcessId As Integer) As Integer
        lpdwProcessId = 0
        Dim Display As IntPtr = XOpenDisplay(IntPtr.Zero)
        If Display = IntPtr.Zero Then Return 0
        Try
            Dim Spec As New XResClientIdSpec With {.Client = New IntPtr(hwnd), .Mask = XRES_CLIENT_ID_PID_MASK}
            Dim IdCount, Ids As IntPtr
            If XResQueryClientIds(Display, New IntPtr(1), Spec, IdCount, Ids) <> 0 Then Return 0
            For i As Integer = 0 To IdCount.ToInt32() - 1
                Dim Pid As Integer = XResGetClientPid(Ids + i * Marshal.SizeOf(GetType(XResClientIdValue)))
                If Pid > 0 Then lpdwProcessId = Pid
            Next
            XResClientIdsDestroy(IdCount, Ids)
        Finally
            XCloseDisplay(Display)
        End Try
        ' Returns the process id, while Windows returns the id of the thread that created the
        ' window.
        Return lpdwProcessId
    End Function

    ''' <summary>
    ''' The process id serves as the handle; 0 when no such process runs.
    ''' </summary>
    Public Function OpenProcess(ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer, ByVal dwProcessId As Integer) As Integer
        Try
            Return Process.GetProcessById(dwProcessId).Id
        Catch ex As ArgumentException
            Return 0
        End Try
    End Function

    Public Function TerminateProcess(ByVal hProcess As Integer, ByVal uExitCode As Integer) As Integer
        Try
            ' uExitCode is ignored, while Windows gives the ended process that exit code.
            Process.GetProcessById(hProcess).Kill()
            Return 1
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Public Function CloseHandle(ByVal hObject As Integer) As Integer
        ' Always 1, even for a value that was never opened, while Windows fails for an invalid
        ' handle.
        Return 1
    End Function

End Module
