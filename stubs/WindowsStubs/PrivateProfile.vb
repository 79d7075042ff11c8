' Stand-in for kernel32's private-profile calls (GetPrivateProfileStringA, WritePrivateProfileStringA
' and its flush form): INI files read and written through managed file calls. Sections and keys are
' found without regard to case, as on Windows.
Imports System.Collections.Generic
Imports System.IO
Imports System.Text

Public Module PrivateProfile

    Public Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        Dim Value As String = If(lpDefault, "")
        Dim Lines As List(Of String) = ReadLines(lpFileName)
        Dim At As Integer = FindKey(Lines, lpApplicationName, lpKeyName)
        If At >= 0 Then Value = Lines(At).Substring(Lines(At).IndexOf("=") + 1).Trim()
        If Value.Length > nSize - 1 Then Value = Value.Substring(0, nSize - 1)
        lpReturnedString.Length = 0
        lpReturnedString.Append(Value)
        Return Value.Length
    End Function

    Public Function WritePrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
        Dim Lines As List(Of String) = ReadLines(lpFileName)
        Dim Entry As String = lpKeyName & "=" & lpString
        Dim At As Integer = FindKey(Lines, lpApplicationName, lpKeyName)
        If At >= 0 Then
            Lines(At) = Entry
        Else
            Dim Section As Integer = FindSection(Lines, lpApplicationName)
            If Section < 0 Then
                Lines.Add("[" & lpApplicationName & "]")
                Lines.Add(Entry)
            Else
                ' After the section's last entry, so a blank line between sections stays where it is.
                Dim Last As Integer = Section
                For i As Integer = Section + 1 To Lines.Count - 1
                    If Lines(i).Trim().StartsWith("[") Then Exit For
                    If Lines(i).Trim().Length > 0 Then Last = i
                Next
                Lines.Insert(Last + 1, Entry)
            End If
        End If
        Try
            File.WriteAllLines(lpFileName, Lines)
        Catch ex As Exception
            ' As on Windows, a file that cannot be written gives 0, not an exception.
            Return 0
        End Try
        Return 1
    End Function

    ''' <summary>
    ''' The flush form, all other arguments 0: writes go to the file at once here, so nothing is left to do.
    ''' </summary>
    Public Function FlushPrivateProfileString(ByVal lpApplicationName As Integer, ByVal lpKeyName As Integer, ByVal lpString As Integer, ByVal lpFileName As String) As Integer
        Return 0
    End Function

    Private Function ReadLines(ByVal FileName As String) As List(Of String)
        If File.Exists(FileName) Then Return New List(Of String)(File.ReadAllLines(FileName))
        Return New List(Of String)
    End Function

    Private Function FindSection(ByVal Lines As List(Of String), ByVal Section As String) As Integer
        For i As Integer = 0 To Lines.Count - 1
            If String.Equals(Lines(i).Trim(), "[" & Section & "]", StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    Private Function FindKey(ByVal Lines As List(Of String), ByVal Section As String, ByVal Key As String) As Integer
        Dim Start As Integer = FindSection(Lines, Section)
        If Start < 0 Then Return -1
        For i As Integer = Start + 1 To Lines.Count - 1
            Dim Line As String = Lines(i).Trim()
            If Line.StartsWith("[") Then Exit For
            Dim Cut As Integer = Line.IndexOf("=")
            If Cut > 0 AndAlso String.Equals(Line.Substring(0, Cut).Trim(), Key, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

End Module
