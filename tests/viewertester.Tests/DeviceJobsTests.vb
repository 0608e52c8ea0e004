''' <summary>
''' Exercises the device side of Form1 against a device folder that the Harness names through
''' RAPI_DEVICE. Tests connect, show details, list, copy, set active, rename and delete themes, then
''' check the files, registry.txt and processes.txt left in that folder. Setup gives most tests the
''' same device: one storage card and one theme in each place.
''' </summary>
Public Class DeviceJobsTests

    ''' <summary>
    ''' CreateDirectory on the card folder also creates the device root, so after Setup the device
    ''' is present. The "Storage card:" line makes StorageCards return \Storage Card. The returned
    ''' text, with WriteAllLines' trailing newline, is compared later with what the form shows.
    ''' </summary>
    Private Shared Function Setup(ByVal run As Harness) As String
        Directory.CreateDirectory(Path.Combine(run.Device, "Storage Card"))
        File.WriteAllLines(Path.Combine(run.Device, "device.txt"), {"Device: Test PPC", "Storage card: \Storage Card"})
        run.MakeTheme(Path.Combine(run.Device, "My Documents"), "memory.tsk", 0)
        run.MakeTheme(Path.Combine(run.Device, "Storage Card"), "card.tsk", 0)
        Return File.ReadAllText(Path.Combine(run.Device, "device.txt"))
    End Function

    ''' <summary>
    ''' File.ReadAllText throws when registry.txt has never been written, so tests that expect no
    ''' write check File.Exists instead.
    ''' </summary>
    Private Shared Function Registry(ByVal run As Harness) As String
        Return File.ReadAllText(Path.Combine(run.Device, "registry.txt"))
    End Function

    <Fact>
    Public Sub ConnectLabelConnectsAndRetriesWhenNoDeviceIsThere()
        Using run As New Harness()
            run.MakeTheme(run.Themes, "a.tsk", 0)
            run.Start()
            ' The device folder does not exist yet, so the click opens a dialog. It is answered
            ' Retry, which still finds no device and shows a dialog again, and then Cancel, which
            ' leaves the label unchanged.
            run.Answer("Retry", "Cancel")
            run.Click(run.Form.lblcopysel)
            Assert.Equal("Click to connect", run.Form.lblcopysel.Text)
            ' Once the folder exists, DevicePresent turns true and the next click connects.
            Directory.CreateDirectory(run.Device)
            run.Click(run.Form.lblcopysel)
            Assert.Equal("Connected", run.Form.lblcopysel.Text)
            run.Form.listpc.Items(0).Checked = True
            run.SelectTheme(0)
            ' A checked item plus a selection switches the label from connecting to copying.
            Assert.Equal("Copy Checked", run.Form.lblcopysel.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DeviceInfoShowsTheDevicesDetails()
        Using run As New Harness()
            Dim details As String = Setup(run)
            run.Start()
            run.Form.DeviceInfoToolStripMenuItem.PerformClick()
            Assert.True(run.Form.pndevinfo.Visible)
            ' DeviceDetails joins the lines with no trailing newline, so the expected text is
            ' trimmed to match.
            Assert.Equal(details.Trim(), run.Form.lbinfo.Text.Replace(Environment.NewLine, vbLf))
            run.Form.btnclosedevinfo.PerformClick()
            Assert.False(run.Form.pndevinfo.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub DeviceViewListsAndPreviewsTheDevicesThemes()
        Using run As New Harness()
            Setup(run)
            run.MakeTheme(run.Themes, "pc.tsk", 0)
            run.Start()
            run.Click(run.Form.lbdevice)
            ' Device view lists \My Documents first and then each storage card. pc.tsk lives only
            ' in the PC folder, so it is not counted.
            Assert.Equal(2, run.Form.listpc.Items.Count)
            Assert.Equal("\My Documents\memory.tsk", run.Form.listpc.Items(0).SubItems(1).Text)
            Assert.Equal("\Storage Card\card.tsk", run.Form.listpc.Items(1).SubItems(1).Text)
            run.SelectTheme(1)
            Assert.NotNull(run.Form.pbtheme.BackgroundImage)
            ' lbhome brings back the PC folder's list.
            run.Click(run.Form.lbhome)
            Assert.Equal("pc.tsk", run.Form.listpc.Items(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub CopyThemeCopiesUnderTheTypedNameAndCanSetItActive()
        Using run As New Harness()
            Setup(run)
            run.MakeTheme(run.Themes, "pc.tsk", 0)
            run.Start()
            run.SelectTheme(0)
            ' copyto is filled when it gets focus, with \My Documents followed by each card from
            ' device.txt.
            Harness.Raise(run.Form.copyto, "OnGotFocus", EventArgs.Empty)
            Assert.Equal({"\My Documents", "\Storage Card"}, run.Form.copyto.Items.Cast(Of String)().ToArray())
            run.Form.copyto.SelectedIndex = 1
            run.Form.customname.Text = "mine"
            run.Form.CopyThemeToolStripMenuItem.PerformClick()
            Assert.True(File.Exists(Path.Combine(run.Device, "Storage Card", "mine.tsk")))
            ' With chset unchecked the copy writes no registry value at all.
            Assert.False(File.Exists(Path.Combine(run.Device, "registry.txt")))
            Assert.True(run.Form.lbsuccess.Visible)
            run.Form.chset.Checked = True
            run.Form.customname.Text = "active"
            run.Form.CopyThemeToolStripMenuItem.PerformClick()
            Assert.Contains("Today\Skin=\Storage Card\active.tsk", Registry(run))
        End Using
    End Sub

    <Fact>
    Public Sub CopyCheckedCopiesEveryCheckedThemeUntilCancelled()
        Using run As New Harness()
            Setup(run)
            run.MakeTheme(run.Themes, "a.tsk", 0)
            run.MakeTheme(run.Themes, "b.tsk", 0)
            run.MakeTheme(run.Themes, "c.tsk", 0)
            run.Start()
            run.Form.listpc.Items(0).Checked = True
            run.Form.listpc.Items(2).Checked = True
            ' Item 1 is selected but not checked, so only a.tsk and c.tsk are copied, and the
            ' progress bar ends at the number copied: 2.
            run.SelectTheme(1)
            run.Click(run.Form.lblcopysel)
            Assert.True(File.Exists(Path.Combine(run.Device, "My Documents", "a.tsk")))
            Assert.False(File.Exists(Path.Combine(run.Device, "My Documents", "b.tsk")))
            Assert.True(File.Exists(Path.Combine(run.Device, "My Documents", "c.tsk")))
            Assert.Equal(2, run.Form.prbar.Value)
            run.Form.listpc.Items(1).Checked = True
            ' The handler presses Cancel as soon as the button appears, so this second run of
            ' three checked themes stops. The progress bar is reset to 0 and b.tsk never reaches
            ' the device.
            AddHandler run.Form.btncancel.VisibleChanged, Sub() If run.Form.btncancel.Visible Then run.Form.btncancel.PerformClick()
            run.Click(run.Form.lblcopysel)
            Assert.Equal(0, run.Form.prbar.Value)
            Assert.False(File.Exists(Path.Combine(run.Device, "My Documents", "b.tsk")))
        End Using
    End Sub

    <Fact>
    Public Sub SetActiveThemeSetsTheDeviceThemeAndRunsRefresh()
        Using run As New Harness()
            Setup(run)
            run.MakeTheme(run.Themes, "pc.tsk", 0)
            run.Start()
            run.SelectTheme(0)
            ' Setting a PC theme active puts it in \My Documents and points Today\Skin at it.
            run.Form.SetActiveThemeToolStripMenuItem.PerformClick()
            Assert.Contains("Today\Skin=\My Documents\pc.tsk", Registry(run))
            run.Click(run.Form.lbdevice)
            ' The device list is now memory.tsk and pc.tsk in \My Documents, followed by card.tsk,
            ' so index 2 is the card theme.
            run.SelectTheme(2)
            run.Form.SetActiveThemeToolStripMenuItem.PerformClick()
            Assert.Contains("Today\Skin=\Storage Card\card.tsk", Registry(run))
            ' SetDeviceRegistryValue drops the earlier Today\Skin line before adding the new one,
            ' so only the latest value remains.
            Assert.DoesNotContain("pc.tsk", Registry(run))
            ' Each set-active appends one line. Trim removes the space left by the empty
            ' arguments.
            Assert.Equal({"\Windows\Refresh.exe", "\Windows\Refresh.exe"}, File.ReadAllLines(Path.Combine(run.Device, "processes.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub EditingTheNameRenamesTheDeviceThemeAndTheSameNameSetsIt()
        Using run As New Harness()
            Setup(run)
            run.Start()
            run.Click(run.Form.lbdevice)
            run.SelectTheme(0)
            ' The button reads "Set" while customname matches the selected theme's name, and
            ' "rename" once the text differs.
            Assert.Equal("Set", run.Form.rename.Text)
            run.Form.customname.Text = "renamed"
            Assert.Equal("rename", run.Form.rename.Text)
            ' Enter (character 13) in customname renames the device file and updates the list's
            ' path column.
            Harness.Raise(run.Form.customname, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
            Assert.True(File.Exists(Path.Combine(run.Device, "My Documents", "renamed.tsk")))
            Assert.False(File.Exists(Path.Combine(run.Device, "My Documents", "memory.tsk")))
            Assert.Equal("\My Documents\renamed.tsk", run.Form.listpc.Items(0).SubItems(1).Text)
            Assert.Equal("Set", run.Form.rename.Text)
            ' The names match again, so the click sets the renamed theme active.
            run.Form.rename.PerformClick()
            Assert.Contains("Today\Skin=\My Documents\renamed.tsk", Registry(run))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesDeviceThemes()
        Using run As New Harness()
            Setup(run)
            run.Start()
            run.Click(run.Form.lbdevice)
            run.SelectTheme(0)
            ' Each Answer is queued before the action that opens its confirmation dialog.
            run.Answer("Yes")
            run.Form.DeleteThemeToolStripMenuItem.PerformClick()
            Assert.False(File.Exists(Path.Combine(run.Device, "My Documents", "memory.tsk")))
            ' After the first delete only card.tsk is left, at index 0.
            run.Form.listpc.Items(0).Checked = True
            run.SelectTheme(0)
            run.Answer("Yes")
            run.Form.DeleteCheckedThemesToolStripMenuItem.PerformClick()
            Assert.False(File.Exists(Path.Combine(run.Device, "Storage Card", "card.tsk")))
            Assert.Equal(0, run.Form.listpc.Items.Count)
        End Using
    End Sub

End Class
