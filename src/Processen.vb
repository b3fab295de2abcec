' Restarts an external launcher program from the user interface. It runs the program once with
' "-stop", polls until that copy exits, and then starts it again without arguments. Meanwhile
' ProgressBar1 on ShellExtension replaces Button43 and the wait cursor shows, and both are
' restored at the end even after a caught exception.
Imports System.Windows.Forms

Module Processen
    Public MenuLauncherProces As New System.Diagnostics.Process()

    ''' <summary>
    ''' Stops the launcher with "-stop", waits up to 10000 polls of a millisecond for it to exit,
    ''' then starts it again and waits for it to respond. A failure is shown in a message box.
    ''' </summary>
    Public Sub Restart(ByVal SPBMenuLauncher As String)
        Cursor.Current = Cursors.WaitCursor
        Try
            Dim myProcess As New System.Diagnostics.Process()
            Dim i As Integer

            i = 0

            myProcess.StartInfo.FileName = SPBMenuLauncher
            myProcess.StartInfo.UseShellExecute = False
            myProcess.StartInfo.Arguments = "-stop"
            myProcess.Start()

            ShellExtension.ProgressBar1.Visible = True
            ShellExtension.Button43.Visible = False
            ShellExtension.Refresh()

            ' WaitForExit(1) returns False while the process still runs, so each pass advances i.
            ' ProgressBar1's Maximum must reach 10000, or setting Value throws and the Catch below
            ' ends the restart.
            While (myProcess.WaitForExit(1) = False)

                i += 1
                If (i > 10000) Then

                    Exit While
                Else

                    System.Console.WriteLine("Termenating")
                    ShellExtension.ProgressBar1.Value = i
                End If
            End While


            myProcess.StartInfo.Arguments = ""
            myProcess.Start()
            Dim Testending As String
            Testending = ""
            ' i is reused as a countdown, so a quick stop leaves few checks here. If the stop loop
            ' counted to 3, Responding is checked at most three times, with no delay between
            ' checks.
            While (myProcess.Responding = False)

                i = i - 1
                If (i <= 0) Then

                    Exit While
                Else

                    System.Console.WriteLine("Starting")
                    Testending = myProcess.Responding.ToString()
                End If
            End While
            myProcess.Dispose()

        Catch ex As System.Exception
            Console.Error.WriteLine("Exception: {0}", ex.ToString())
            MessageBox.Show(ex.Message, "Restart")
        End Try
        ShellExtension.ProgressBar1.Visible = False
        ShellExtension.Button43.Visible = True
        Cursor.Current = Cursors.Default
    End Sub
End Module
