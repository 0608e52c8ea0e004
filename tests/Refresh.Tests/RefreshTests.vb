''' <summary>
''' Runs the built Refresh program, and separately its TaskbarHelper, while COREDLL_LOG names a
''' temporary file, then compares the text written to that file with the single expected message
''' line. Both checks depend on RecordedMessages setting the variable before anything runs.
''' </summary>
Public Class RefreshTests

    ''' <summary>
    ''' The variable is set for this whole test process and is not cleared. A child started with
    ''' UseShellExecute False inherits it. Finally deletes the log even when run throws or an
    ''' assertion inside it fails, and if nothing was written the result is "".
    ''' </summary>
    Private Shared Function RecordedMessages(ByVal run As Action) As String
        Dim log As String = Path.GetTempFileName()
        Environment.SetEnvironmentVariable("COREDLL_LOG", log)
        Try
            run()
            Return File.ReadAllText(log)
        Finally
            File.Delete(log)
        End Try
    End Function

    <Fact>
    Public Sub RunPostsTheBroadcastAndExitsAtOnce()
        Dim exitCode As Integer = -1
        Dim posted As String = RecordedMessages(
            Sub()
                Dim start As New Diagnostics.ProcessStartInfo("mono", "Refresh.exe")
                start.WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory
                start.UseShellExecute = False
                Using run As Diagnostics.Process = Diagnostics.Process.Start(start)
                    ' The 60-second wait fails the test if Refresh stays open.
                    Assert.True(run.WaitForExit(60000), "Refresh did not end by itself")
                    exitCode = run.ExitCode
                End Using
            End Sub)
        Assert.Equal(0, exitCode)
        ' The whole file must equal one line, so a second message or a missing trailing line feed
        ' fails the test.
        Assert.Equal("65535 26 242 0" & vbLf, posted)
    End Sub

    <Fact>
    Public Sub ReloadSettingsPostsItsBroadcast()
        Dim posted As String = RecordedMessages(Sub() Call New Refresh.TaskbarHelper().ReloadSettings())
        Assert.Equal("65535 26 0 5000" & vbLf, posted)
    End Sub

End Class
