Public Class Loader

    Private Sub Loader_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'This form simply decides which actual application to run and runs it

        Initialize_Avalon_System()
        AvalonProceduresOnProgramStartup()
        If My.Application.CommandLineArgs.Count > 0 Then


            ' Mid from position 1 for 7 characters yields the prefix, so a shorter argument never
            ' matches, and the full argument, prefix included, is passed on.
            If Mid(My.Application.CommandLineArgs(0), 1, 7) = "script_" Then
                LaunchAvalonSub(My.Application.CommandLineArgs(0))
                Close()
                Return
            End If

            If Mid(My.Application.CommandLineArgs(0), 1, 7) = "avalon_" Then
                LaunchAvalonZForm(My.Application.CommandLineArgs(0))
                Close()
                Return
            End If

        End If
        ' Reached with no arguments or when the first matches neither prefix; any further
        ' arguments are ignored.
        Form1.Show()
        Close()

    End Sub
End Class
