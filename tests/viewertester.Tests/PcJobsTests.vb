''' <summary>
''' Drives Form1's PC-side work against a themes folder of generated cabinets. The form lists that
''' folder, previews a selected theme in the chosen screen shape and look, loads other folders,
''' checks and deletes themes, and saves its settings and removes its working files on exit. Each
''' test builds its own Harness, so the saved settings and folders never carry over between tests.
''' </summary>
Public Class PcJobsTests

    ''' <summary>
    ''' Returns the item texts in display order, so the assertions also check sorting.
    ''' </summary>
    Private Shared Function Names(ByVal list As ListView) As String()
        Dim found As New List(Of String)
        For Each item As ListViewItem In list.Items
            found.Add(item.Text)
        Next
        Return found.ToArray()
    End Function

    <Fact>
    Public Sub StartRestoresTheSettingsAndListsTheDefaultFolder()
        ' "rbl" and "wm6" are saved as settings before Start, and the form must restore both
        ' option buttons from them.
        Using run As New Harness("rbl", "wm6")
            run.MakeTheme(run.Themes, "b.tsk", 0)
            run.MakeTheme(run.Themes, "a.tsk", 0)
            File.WriteAllText(Path.Combine(run.Themes, "notes.txt"), "not a theme")
            run.Start()
            ' notes.txt is not a .tsk file and is left out. b.tsk was made first, but the list is
            ' sorted by name.
            Assert.Equal({"a.tsk", "b.tsk"}, Names(run.Form.listpc))
            Assert.True(run.Form.rbl.Checked)
            Assert.True(run.Form.wm6.Checked)
            ' The rbl shape gives a 320×240 preview.
            Assert.Equal(New Size(320, 240), run.Form.pbtheme.Size)
        End Using
    End Sub

    <Fact>
    Public Sub LoadThemesListsThePickedFolderAndCancelKeepsTheList()
        Using run As New Harness()
            run.MakeTheme(run.Themes, "home.tsk", 0)
            Dim other As String = Path.Combine(run.Root, "other")
            run.MakeTheme(other, "away.tsk", 0)
            run.Start()
            run.Form.fb1.SelectedPath = other
            ' Answering OK lists the folder set in SelectedPath.
            run.Answer("OK")
            run.Form.LoadThemesToolStripMenuItem.PerformClick()
            Assert.Equal({"away.tsk"}, Names(run.Form.listpc))
            run.Form.fb1.SelectedPath = run.Themes
            ' Answering Cancel leaves the previous list in place even though SelectedPath now
            ' points home.
            run.Answer("Cancel")
            run.Form.LoadThemesToolStripMenuItem.PerformClick()
            Assert.Equal({"away.tsk"}, Names(run.Form.listpc))
            ' Default reloads the DefaultFolder setting, which the Harness set to Themes.
            run.Form.DefaultToolStripMenuItem.PerformClick()
            Assert.Equal({"home.tsk"}, Names(run.Form.listpc))
        End Using
    End Sub

    <Fact>
    Public Sub SelectingAThemePreviewsItAndNothingSelectedClearsThePreview()
        Using run As New Harness()
            run.MakeTheme(run.Themes, "hue.tsk", 100)
            run.Start()
            run.SelectTheme(0)
            Assert.NotNull(run.Form.pbtheme.BackgroundImage)
            Assert.NotNull(run.Form.pnmenu.BackgroundImage)
            ' Hue 100 is "49,211,132" in the hue table.
            Assert.Equal(Color.FromArgb(49, 211, 132).ToArgb(), run.Form.pntop.BackColor.ToArgb())
            Assert.True(run.Form.SetActiveThemeToolStripMenuItem.Enabled)
            ' Selecting a theme copies its file name into customname and enables the theme
            ' commands.
            Assert.Equal("hue.tsk", run.Form.customname.Text)
            Assert.Contains("1 themes", run.Form.sb.Text)
            ' Index -1 clears the selection. The preview image goes away and the commands that
            ' need a selection are disabled.
            run.SelectTheme(-1)
            Assert.Null(run.Form.pbtheme.BackgroundImage)
            Assert.False(run.Form.DeleteThemeToolStripMenuItem.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub WindowsMobileLookTakesTheThemesColours()
        Using run As New Harness(look:="rbwm5")
            ' With the rbwm5 look, the theme's colours 0 to 3 go in turn to pntop's back colour,
            ' pnbottom's back colour, m1's fore colour and lbemail's fore colour.
            run.MakeTheme(run.Themes, "wm.tsk", 0, Color.FromArgb(10, 20, 200), Color.FromArgb(200, 30, 40), Color.FromArgb(0, 128, 0), Color.FromArgb(250, 250, 1))
            run.Start()
            run.SelectTheme(0)
            Assert.Equal(Color.FromArgb(10, 20, 200).ToArgb(), run.Form.pntop.BackColor.ToArgb())
            Assert.Equal(Color.FromArgb(200, 30, 40).ToArgb(), run.Form.pnbottom.BackColor.ToArgb())
            Assert.Equal(Color.FromArgb(0, 128, 0).ToArgb(), run.Form.m1.ForeColor.ToArgb())
            Assert.Equal(Color.FromArgb(250, 250, 1).ToArgb(), run.Form.lbemail.ForeColor.ToArgb())
            ' A theme without these colours keeps its Pocket PC 2003 ones: hue 0 is "214,52,49".
            run.MakeTheme(run.Themes, "zplain.tsk", 0)
            ' The theme made after Start only appears once the folder is reloaded. Its "z" prefix
            ' sorts it after wm.tsk, at index 1.
            run.Form.DefaultToolStripMenuItem.PerformClick()
            run.SelectTheme(1)
            Assert.NotNull(run.Form.pbtheme.BackgroundImage)
            Assert.Equal(Color.FromArgb(214, 52, 49).ToArgb(), run.Form.pntop.BackColor.ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub PreviewOptionsShapeTheScreenAndTheStartFlagOpensTheMenu()
        Using run As New Harness()
            run.Start()
            run.Form.rbb.Checked = True
            ' rbb gives a 240×240 preview and rbp a 240×320 one.
            Assert.Equal(New Size(240, 240), run.Form.pbtheme.Size)
            run.Form.rbp.Checked = True
            Assert.Equal(New Size(240, 320), run.Form.pbtheme.Size)
            run.Form.rbwm5.Checked = True
            run.Form.rb2003.Checked = True
            ' A press at (100,10) followed by a click leaves the menu closed. A press at (5,5)
            ' opens it, and a second press there closes it, so where the mouse goes down decides
            ' the result.
            Harness.Raise(run.Form.pntop, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 100, 10, 0))
            run.Click(run.Form.pntop)
            Assert.False(run.Form.pnmenu.Visible)
            Harness.Raise(run.Form.pntop, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            run.Click(run.Form.pntop)
            Assert.True(run.Form.pnmenu.Visible)
            Harness.Raise(run.Form.pntop, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            run.Click(run.Form.pntop)
            Assert.False(run.Form.pnmenu.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub SelectAllAndDeselectCheckEveryTheme()
        Using run As New Harness()
            run.MakeTheme(run.Themes, "a.tsk", 0)
            run.MakeTheme(run.Themes, "b.tsk", 0)
            run.Start()
            ' Selectall checks both themes and deselect unchecks them all.
            run.Form.Selectall.PerformClick()
            Assert.Equal(2, run.Form.listpc.CheckedItems.Count)
            run.Form.deselect.PerformClick()
            Assert.Equal(0, run.Form.listpc.CheckedItems.Count)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheSelectedThemeOnlyAfterYes()
        Using run As New Harness()
            Dim kept As String = run.MakeTheme(run.Themes, "a.tsk", 0)
            Dim gone As String = run.MakeTheme(run.Themes, "b.tsk", 0)
            run.Start()
            run.SelectTheme(1)
            ' Answering No to the confirmation keeps b.tsk.
            run.Answer("No")
            run.Form.deleteselected.PerformClick()
            Assert.True(File.Exists(gone))
            run.Answer("Yes")
            ' Backspace (character 8) in the list asks to delete the selected theme, the same as
            ' deleteselected, and Yes removes the file and its list item.
            Harness.Raise(run.Form.listpc, "OnKeyPress", New KeyPressEventArgs(ChrW(8)))
            Assert.False(File.Exists(gone))
            Assert.Equal({"a.tsk"}, Names(run.Form.listpc))
            Assert.True(File.Exists(kept))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteCheckedThemesDeletesTheCheckedOnesAfterYes()
        Using run As New Harness()
            Dim checkedtheme As String = run.MakeTheme(run.Themes, "a.tsk", 0)
            Dim kept As String = run.MakeTheme(run.Themes, "b.tsk", 0)
            run.Start()
            ' The selected theme, b.tsk, is not checked, so only the checked a.tsk is deleted.
            run.SelectTheme(1)
            run.Form.listpc.Items(0).Checked = True
            run.Answer("Yes")
            run.Form.DeleteCheckedThemesToolStripMenuItem.PerformClick()
            Assert.False(File.Exists(checkedtheme))
            Assert.True(File.Exists(kept))
            Assert.Equal({"b.tsk"}, Names(run.Form.listpc))
            ' With no theme selected the checked ones are deleted all the same.
            run.SelectTheme(-1)
            run.Form.listpc.Items(0).Checked = True
            run.Answer("Yes")
            run.Form.DeleteCheckedThemesToolStripMenuItem.PerformClick()
            Assert.False(File.Exists(kept))
            Assert.Empty(run.Form.listpc.Items)
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsAboutTextAndCloseHidesIt()
        Using run As New Harness()
            run.Start()
            run.Form.AboutToolStripMenuItem1.PerformClick()
            Assert.True(run.Form.pnabout.Visible)
            Assert.Contains("Pocket PC themes", run.Form.rtabout.Text)
            run.Form.btnclose.PerformClick()
            Assert.False(run.Form.pnabout.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub DownloadButtonChangesItsImageOnHover()
        Using run As New Harness()
            run.Start()
            Dim before As Image = run.Form.btndl.Image
            Harness.Raise(run.Form.btndl, "OnMouseEnter", EventArgs.Empty)
            ' Hovering replaces the button's Image with a different object.
            Assert.NotSame(before, run.Form.btndl.Image)
        End Using
    End Sub

    <Fact>
    Public Sub ExitSavesTheSettingsRemovesTheWorkingFilesAndCloses()
        Using run As New Harness()
            Dim other As String = Path.Combine(run.Root, "other")
            run.MakeTheme(other, "a.tsk", 0)
            run.Start()
            run.Form.fb1.SelectedPath = other
            run.Answer("OK")
            run.Form.LoadThemesToolStripMenuItem.PerformClick()
            run.SelectTheme(0)
            run.Form.rbb.Checked = True
            ' Selecting a theme for preview leaves temp.cab in the program's folder. Exit must
            ' remove it, along with every extracted *.00? part.
            Assert.True(File.Exists(Path.Combine(Application.StartupPath, "temp.cab")))
            ' Exit saves the last loaded folder as DefaultFolder and the checked screen option as
            ' Screen, then disposes the form.
            run.Click(run.Form.lbexit)
            Assert.True(run.Form.IsDisposed)
            Assert.Equal(other, GetSetting("viewer_tester", "Settings", "DefaultFolder"))
            Assert.Equal("rbb", GetSetting("viewer_tester", "Settings", "Screen"))
            Assert.False(File.Exists(Path.Combine(Application.StartupPath, "temp.cab")))
            Assert.Empty(Directory.GetFiles(Application.StartupPath, "*.00?"))
        End Using
    End Sub

End Class
