Public Class StartTests
    Inherits WindowTest

    <Fact>
    Public Sub LoadFillsButtonsAndLockScreenMenusFromTheArchive()
        Assert.Equal(3, k0.aantal)
        Assert.Equal({":BTN0", ":BTN1", ":AGENDA"}, {k0.Open, k1.Open, k2.Open})
        Assert.Equal("Contacts", k1.text)
        Assert.Equal(":BTN0", Window.TXB_Open.Text)
        Assert.Equal("Launcher", Window.TXB_ButtonText.Text)
        Assert.Equal(3D, Window.NumericUpDown1.Value)
        Assert.Equal("MenuBar1", Window.TXB_Lockscreen1.Text)
        Assert.Equal("MenuBar2", Window.TXB_Lockscreen2.Text)
        Assert.Equal(8, Window.TabControl1.TabPages.Count)
    End Sub

    <Fact>
    Public Sub RestartStopsThenStartsTheLauncherOrSaysItCannot()
        ' Without the launcher a message box tells so; a timer reads its caption and closes it.
        Dim launcher As String = Path.Combine(Install, "MenuLauncher.exe")
        Dim shown As String = Nothing
        Dim closer As New System.Windows.Forms.Timer With {.Interval = 200, .Enabled = True}
        AddHandler closer.Tick, Sub()
                                    For Each box In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).Where(Function(f) f IsNot Window).ToList()
                                        shown = box.Text
                                        box.Close()
                                    Next
                                End Sub
        File.Move(launcher, launcher & ".away")
        Try
            Window.Button43.PerformClick()
        Finally
            File.Move(launcher & ".away", launcher)
            closer.Dispose()
        End Try
        Assert.Equal("Restart", shown)
        Assert.True(Window.Button43.Visible)

        ' The stand-in takes five seconds to stop; the launcher starts again only after that.
        Window.Button43.PerformClick()
        Dim log As String = Path.Combine(Install, "launcher.log")
        Dim waited As Integer = 0
        While (Not File.Exists(log) OrElse File.ReadAllLines(log).Length < 2) AndAlso waited < 50
            Threading.Thread.Sleep(100)
            waited += 1
        End While
        Assert.Equal({"-stop", "start"}, File.ReadAllLines(log))
        Assert.True(Window.Button43.Visible)
        Assert.False(Window.ProgressBar1.Visible)
    End Sub
End Class
