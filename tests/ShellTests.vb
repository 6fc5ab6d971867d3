''' <summary>
''' Each test builds a frmShell inside RunUi so it lives on the shared STA forms thread, shows it
''' and calls Application.DoEvents so pending window messages are processed before asserting. The
''' persisted Top setting decides placement: false puts the toolbar full screen width, flush with
''' the bottom of the primary working area. Menu clicks are checked after Settings.Reload, which
''' rereads the stored value and so proves a save. Effects outside the form are observed on disk or
''' in processes: the splash's target folder, a shutdown.log holding the arguments, and a sleep
''' program copied under the admin process name.
''' </summary>
Public Class ShellTests
    Inherits InWorkingFolder

    <Fact>
    Public Sub StartedToolbarSpansTheScreenAtTheBottom()
        RunUi(Sub()
                  Global.BPShell.My.Settings.Top = False
                  Using shell As New frmShell
                      shell.Show()
                      Application.DoEvents()
                      Assert.Equal(Screen.PrimaryScreen.Bounds.Width, shell.Width)
                      Assert.Equal(Screen.PrimaryScreen.WorkingArea.Height - shell.Height, shell.Top)
                      Assert.True(IO.Directory.Exists("C:\BrewPOS\BP"), "the splash ran once the toolbar was shown")
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub ContextMenuMovesTheToolbarAndSavesThePlace()
        RunUi(Sub()
                  Using shell As New frmShell
                      shell.Show()
                      Application.DoEvents()
                      shell.mnuTop.PerformClick()
                      Assert.True(shell.mnuTop.Checked)
                      Assert.False(shell.mnuBottom.Checked)
                      Assert.Equal(0, shell.Top)
                      Global.BPShell.My.Settings.Reload()
                      Assert.True(Global.BPShell.My.Settings.Top)

                      shell.mnuBottom.PerformClick()
                      Assert.True(shell.mnuBottom.Checked)
                      Assert.False(shell.mnuTop.Checked)
                      Assert.Equal(Screen.PrimaryScreen.WorkingArea.Height - shell.Height, shell.Top)
                      Global.BPShell.My.Settings.Reload()
                      Assert.False(Global.BPShell.My.Settings.Top)
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub AdminRunningFindsTheAdminProcessByName()
        RunUi(Sub()
                  Using shell As New frmShell
                      Assert.False(shell.AdminRunning())
                      Dim admin As String = IO.Path.Combine(Folder, "SoldeLix Admin")
                      IO.File.Copy("/bin/sleep", admin)
                      Using running As Process = Process.Start(admin, "30")
                          Try
                              Assert.True(shell.AdminRunning())
                          Finally
                              running.Kill()
                          End Try
                      End Using
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub RestartRunsShutdownAndClosesTheShell()
        Dim firstShutdown As String = Environment.GetEnvironmentVariable("PATH").Split(IO.Path.PathSeparator).
            Select(Function(dir) IO.Path.Combine(dir, "shutdown")).First(AddressOf IO.File.Exists)
        Assert.True(firstShutdown.EndsWith("stubs/shutdown"), "the shutdown stand-in must come first on PATH, not " & firstShutdown)
        RunUi(Sub()
                  Using shell As New frmShell
                      shell.Show()
                      Application.DoEvents()
                      shell.btnRestart.PerformClick()
                      Assert.False(shell.Visible)
                  End Using
              End Sub)
        Dim log As String = IO.Path.Combine(Folder, "shutdown.log")
        Dim waited As Stopwatch = Stopwatch.StartNew()
        Do Until IO.File.Exists(log) OrElse waited.Elapsed.TotalSeconds > 10
            Threading.Thread.Sleep(100)
        Loop
        Assert.Equal("/r /f /t 2", IO.File.ReadAllText(log).Trim())
    End Sub

    <Fact>
    Public Sub MessageFromAnotherProgramRunsTheSplash()
        RunUi(Sub()
                  Using shell As New frmShell
                      Dim message As Message = Message.Create(shell.Handle, &H3031, IntPtr.Zero, IntPtr.Zero)
                      GetType(frmShell).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(shell, {message})
                      Assert.True(IO.Directory.Exists("C:\BrewPOS\BP"))
                      Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(form) TypeOf form Is frmSplash)
                  End Using
              End Sub)
    End Sub
End Class
