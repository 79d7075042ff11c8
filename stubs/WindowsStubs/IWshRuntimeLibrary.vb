' Stand-in for the Windows Script Host object library (IWshRuntimeLibrary, ProgId "WScript.Shell"):
' shortcuts only, kept in a plain text file of this stand-in's own form, one "Name=value" line a field.
Imports System.IO

Namespace IWshRuntimeLibrary

    <Runtime.InteropServices.ProgId("WScript.Shell")>
    Public Class WshShell
        ''' <summary>
        ''' Returns the shortcut at FullName, with the fields it holds when the file exists; nothing is
        ''' written until Save.
        ''' </summary>
        Public Function CreateShortcut(ByVal FullName As String) As IWshShortcut
            Dim Shortcut As New IWshShortcut(FullName)
            If File.Exists(FullName) Then
                For Each Line As String In File.ReadAllLines(FullName)
                    Dim Cut As Integer = Line.IndexOf("=")
                    If Cut > 0 Then Shortcut.SetField(Line.Substring(0, Cut), Line.Substring(Cut + 1))
                Next
            End If
            Return Shortcut
        End Function
    End Class

    Public Class IWshShortcut
        Private ReadOnly FullName As String
        Public Property TargetPath As String = ""
        Public Property Arguments As String = ""
        Public Property IconLocation As String = ""
        Public Property Description As String = ""
        Public Property WorkingDirectory As String = ""

        Friend Sub New(ByVal FullName As String)
            Me.FullName = FullName
        End Sub

        Friend Sub SetField(ByVal Name As String, ByVal Value As String)
            Select Case Name
                Case "TargetPath" : TargetPath = Value
                Case "Arguments" : Arguments = Value
                Case "IconLocation" : IconLocation = Value
                Case "Description" : Description = Value
                Case "WorkingDirectory" : WorkingDirectory = Value
            End Select
        End Sub

        Public Sub Save()
            File.WriteAllLines(FullName, New String() {
                "TargetPath=" & TargetPath,
                "Arguments=" & Arguments,
                "IconLocation=" & IconLocation,
                "Description=" & Description,
                "WorkingDirectory=" & WorkingDirectory})
        End Sub
    End Class

End Namespace
