Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ' Hue tables that setarray fills; drawn is True once they are complete.
    Private mycolors As New List(Of String)
    Private mynegcolors As New List(Of String)
    Private drawn As Boolean
    ' The previewed theme's setup file as hexadecimal pairs.
    Private colorstring As String = ""
    ' The PC folder to come back to from the device view.
    Private lastfolder As String
    Private batchcopying As Boolean
    ' True while the preview has the Windows Mobile 5/6 look.
    Private wm5os As Boolean

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        myrapi = New OpenNETCF.Desktop.Communication.RAPI()
        If Not drawn Then setarray()
        Dim screen As String = GetSetting("viewer_tester", "Settings", "Screen", "rbp")
        rbl.Checked = screen = "rbl"
        rbb.Checked = screen = "rbb"
        rbp.Checked = screen = "rbp"
        Dim look As String = GetSetting("viewer_tester", "Settings", "Look", "rb2003")
        rbwm5.Checked = look = "rbwm5"
        wm6.Checked = look = "wm6"
        rb2003.Checked = look = "rb2003"
        chset.Checked = GetSetting("viewer_tester", "Settings", "SetActive", "False") = "True"
        loaddefault()
    End Sub

    Sub savesettings()
        SaveSetting("viewer_tester", "Settings", "DefaultFolder", lastfolder)
        SaveSetting("viewer_tester", "Settings", "Screen", If(rbl.Checked, "rbl", If(rbb.Checked, "rbb", "rbp")))
        SaveSetting("viewer_tester", "Settings", "Look", If(rbwm5.Checked, "rbwm5", If(wm6.Checked, "wm6", "rb2003")))
        SaveSetting("viewer_tester", "Settings", "SetActive", chset.Checked.ToString())
    End Sub

    ''' <summary>
    ''' The default folder is the PC folder shown at the last exit; at first, My Documents.
    ''' </summary>
    Sub loaddefault()
        loadpcthemes(GetSetting("viewer_tester", "Settings", "DefaultFolder", Environment.GetFolderPath(Environment.SpecialFolder.Personal)))
    End Sub

    Sub openthemes()
        btnloadthemes()
    End Sub

    Sub showthemes()
        loadpcthemes(fb1.SelectedPath)
    End Sub

    Sub loadpcthemes(ByVal folder As String)
        loadingthemes = True
        deviceshowing = False
        currenttheme = Nothing
        fb1.SelectedPath = folder
        lastfolder = folder
        listpc.Items.Clear()
        If IO.Directory.Exists(folder) Then
            Dim themes() As String = IO.Directory.GetFiles(folder, "*.tsk")
            Array.Sort(themes)
            For Each theme As String In themes
                listpc.Items.Add(IO.Path.GetFileName(theme)).SubItems.Add(theme)
            Next
        End If
        loadingthemes = False
        rename.Text = "Copy"
        CopyThemeToolStripMenuItem.Visible = True
        lbcopyto.Visible = True
        copyto.Visible = True
        chset.Visible = True
        notheme()
        refreshfolderinfo()
    End Sub

    Sub checkall()
        For Each item As ListViewItem In listpc.Items
            item.Checked = True
        Next
    End Sub

    Sub uncheckall()
        For Each item As ListViewItem In listpc.Items
            item.Checked = False
        Next
    End Sub

    Sub refreshfolderinfo()
        sb.Text = listpc.Items.Count & " themes, " & listpc.CheckedItems.Count & " checked, in " & If(deviceshowing, "the device", fb1.SelectedPath)
    End Sub

    Sub notheme()
        pbtheme.BackgroundImage = Nothing
        pnmenu.BackgroundImage = Nothing
        colorstring = ""
        resetcols()
        pntop.BackColor = Color.LightGray
        pbtheme.Refresh()
    End Sub

    ''' <summary>
    ''' Previews the selected theme: a PC theme is first copied to temp.cab in the program's folder
    ''' (selectmobiletheme copies a device theme there), which Windows' expand.exe extracts beside it.
    ''' The setup file (.000) gives the colours, .001 the Today background, .002 the Start menu image.
    ''' </summary>
    Sub selecttheme()
        Dim folder As String = Application.StartupPath
        If Not deviceshowing Then IO.File.Copy(fb1.SelectedPath & "\" & listpc.SelectedItems(0).Text, folder & "\temp.cab", True)
        notheme()
        For Each part As String In New String() {"*.000", "*.001", "*.002"}
            For Each old As String In IO.Directory.GetFiles(folder, part)
                IO.File.Delete(old)
            Next
        Next
        Dim expand As New ProcessStartInfo("expand.exe", "temp.cab -F:* """ & folder & """")
        expand.WorkingDirectory = folder
        expand.UseShellExecute = False
        expand.CreateNoWindow = True
        Process.Start(expand).WaitForExit()
        For Each setup As String In IO.Directory.GetFiles(folder, "*.000")
            colorstring = BitConverter.ToString(IO.File.ReadAllBytes(setup)).Replace("-", "")
        Next
        For Each image As String In IO.Directory.GetFiles(folder, "*.001")
            pbtheme.BackgroundImage = System.Drawing.Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(image)))
        Next
        For Each image As String In IO.Directory.GetFiles(folder, "*.002")
            pnmenu.BackgroundImage = System.Drawing.Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(image)))
        Next
        ' Pocket PC 2003: the first byte of BaseHue indexes the hue table; the shades follow from it.
        Dim hue As Color = getcolorch1("65", "00", "00", "00", False)
        If Not hue.IsEmpty Then
            Dim rgb() As String = mycolors(hue.R).Split(","c)
            Dim basecolor As Color = Color.FromArgb(CInt(rgb(0)), CInt(rgb(1)), CInt(rgb(2)))
            pntop.BackColor = basecolor
            pnbottom.BackColor = getverylight(basecolor)
            l1.BackColor = getslLighterColor(basecolor)
            l2.BackColor = getLighterColor(basecolor)
            l3.BackColor = getjustdarkercolor(basecolor)
            l4.BackColor = getdarkercolor(basecolor)
            l5.BackColor = getdarkest(basecolor)
            lbdate.ForeColor = reallydark(basecolor)
        End If
        If wm5os Then getwm5colors()
        customname.Text = listpc.SelectedItems(0).Text
        pbtheme.Refresh()
    End Sub

    ''' <summary>
    ''' The setup file holds each Windows Mobile 5/6 colour as a registry DWORD whose name is one
    ''' digit: in the file the name stands in UTF-16 with its terminator, four bytes, and the
    ''' colour's red, green and blue bytes follow it (the DWORD's low bytes).
    ''' "0" (30 00 00 00): the top bar, pntop. "1" (31 00 00 00): the bottom bar, pnbottom.
    ''' "2" (32 00 00 00): the Start menu text. "3" (33 00 00 00): the Today text.
    ''' A colour the file lacks keeps the one it has.
    ''' </summary>
    Sub getwm5colors()
        Dim col As Color = getcolorch1("30", "00", "00", "00", False)
        If Not col.IsEmpty Then pntop.BackColor = col
        col = getcolorch1("31", "00", "00", "00", False)
        If Not col.IsEmpty Then pnbottom.BackColor = col
        col = getcolorch1("32", "00", "00", "00", False)
        For Each item As Control In pnmenu.Controls
            If Not col.IsEmpty Then item.ForeColor = col
        Next
        col = getcolorch1("33", "00", "00", "00", False)
        For Each item As Control In New Control() {lbdate, lbowner, lblock, lbcal, lbtask, lbemail}
            If Not col.IsEmpty Then item.ForeColor = col
        Next
    End Sub

    Function HEXCOL2RGB(ByVal sixhex As String) As Color
        Return Color.FromArgb(Convert.ToInt32(sixhex.Substring(0, 2), 16), Convert.ToInt32(sixhex.Substring(2, 2), 16), Convert.ToInt32(sixhex.Substring(4, 2), 16))
    End Function

    ''' <summary>
    ''' Paints the top and bottom bars: flat in the Pocket PC 2003 look, shaded in the Windows
    ''' Mobile look, with the Start flag in the top bar's top-left corner.
    ''' </summary>
    Sub paintmenus()
        For Each bar As Panel In New Panel() {pntop, pnbottom}
            If bar.Width > 0 And bar.Height > 0 Then
                Using g As Graphics = bar.CreateGraphics()
                    If wm5os Then
                        Using shade As New Drawing2D.LinearGradientBrush(bar.ClientRectangle, getLighterColor(bar.BackColor), bar.BackColor, 90)
                            g.FillRectangle(shade, bar.ClientRectangle)
                        End Using
                    Else
                        g.Clear(bar.BackColor)
                    End If
                    If bar Is pntop Then
                        g.FillRectangle(Brushes.Red, 3, 3, 6, 6)
                        g.FillRectangle(Brushes.LimeGreen, 10, 3, 6, 6)
                        g.FillRectangle(Brushes.RoyalBlue, 3, 10, 6, 6)
                        g.FillRectangle(Brushes.Gold, 10, 10, 6, 6)
                    End If
                End Using
            End If
        Next
    End Sub

    Private Sub rbp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbp.CheckedChanged, rbl.CheckedChanged, rbb.CheckedChanged
        If rbl.Checked Then
            pbtheme.Size = New Size(320, 240)
        ElseIf rbb.Checked Then
            pbtheme.Size = New Size(240, 240)
        Else
            pbtheme.Size = New Size(240, 320)
        End If
        pbtheme.Refresh()
    End Sub

    ''' <summary>
    ''' Deletes the selected theme, from the PC folder or from the device, once the user says Yes.
    ''' </summary>
    Sub deletethemes()
        If listpc.SelectedItems.Count = 0 Then Exit Sub
        Dim item As ListViewItem = listpc.SelectedItems(0)
        If MsgBox("Are you sure you want to Delete " & item.Text & "?", MsgBoxStyle.YesNo, "Permenently delete Theme?") <> MsgBoxResult.Yes Then Exit Sub
        If deviceshowing Then
            myrapi.DeleteDeviceFile(item.SubItems(1).Text)
        Else
            IO.File.Delete(fb1.SelectedPath & "\" & item.Text)
        End If
        listpc.Items.Remove(item)
        currenttheme = Nothing
        notheme()
        refreshfolderinfo()
    End Sub

    ''' <summary>
    ''' Connects to the device when one is present; the connect label then reads "Connected".
    ''' </summary>
    Function connect() As Boolean
        If Not myrapi.DevicePresent Then Return False
        myrapi.Connect()
        If lblcopysel.Text = "Click to connect" Then lblcopysel.Text = "Connected"
        Return True
    End Function

    ''' <summary>
    ''' Connects as connect does, and tells the user when no device is there.
    ''' </summary>
    Function deviceconnected() As Boolean
        If connect() Then Return True
        MsgBox("There is no device connected", MsgBoxStyle.Exclamation, "No Device")
        Return False
    End Function

    Sub info()
        lbinfo.Text = myrapi.DeviceDetails()
    End Sub

    ''' <summary>
    ''' Lists the device's storage in copyto: main memory's My Documents and each storage card.
    ''' </summary>
    Sub findstorage()
        Dim chosen As String = copyto.Text
        copyto.Items.Clear()
        copyto.Items.Add("\My Documents")
        If connect() Then copyto.Items.AddRange(myrapi.StorageCards())
        copyto.SelectedIndex = Math.Max(0, copyto.Items.IndexOf(chosen))
    End Sub

    Sub loaddevicethemes()
        If Not deviceconnected() Then Exit Sub
        loadingthemes = True
        deviceshowing = True
        listpc.Items.Clear()
        Dim folders As New List(Of String)(New String() {"\My Documents", "\Windows"})
        folders.AddRange(myrapi.StorageCards())
        For Each folder As String In folders
            For Each theme As String In myrapi.EnumFiles(folder & "\*.tsk")
                listpc.Items.Add(theme.Substring(theme.LastIndexOf("\"c) + 1)).SubItems.Add(theme)
            Next
        Next
        loadingthemes = False
        rename.Text = "Set"
        CopyThemeToolStripMenuItem.Visible = False
        lbcopyto.Visible = False
        notheme()
        refreshfolderinfo()
    End Sub

    Sub selectmobiletheme()
        myrapi.CopyFileFromDevice(Application.StartupPath & "\temp.cab", listpc.SelectedItems(0).SubItems(1).Text, True)
        selecttheme()
    End Sub

    ''' <summary>
    ''' Copies the selected PC theme to the storage chosen in copyto, under the name typed in
    ''' customname; with chset checked it also becomes the active theme.
    ''' </summary>
    Sub renametheme()
        If listpc.SelectedItems.Count = 0 Then Exit Sub
        If Not deviceconnected() Then Exit Sub
        If copyto.Items.Count = 0 Then findstorage()
        Dim name As String = customname.Text.Trim()
        If name = "" Then name = listpc.SelectedItems(0).Text
        If Not name.ToLower().EndsWith(".tsk") Then name &= ".tsk"
        Dim target As String = copyto.Text & "\" & name
        myrapi.CopyFileToDevice(fb1.SelectedPath & "\" & listpc.SelectedItems(0).Text, target, True)
        If chset.Checked Then
            installtheme(target, True)
        Else
            lbsuccess.Text = name & " copied to " & copyto.Text
            lbsuccess.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Copies every checked PC theme to the storage chosen in copyto; btncancel stops it.
    ''' </summary>
    Sub copythemes()
        If Not deviceconnected() Then Exit Sub
        If copyto.Items.Count = 0 Then findstorage()
        prbar.Maximum = listpc.CheckedItems.Count
        prbar.Value = 0
        btncancel.Tag = Nothing
        btncancel.Visible = True
        For Each item As ListViewItem In listpc.CheckedItems
            If btncancel.Tag IsNot Nothing Then Exit For
            myrapi.CopyFileToDevice(fb1.SelectedPath & "\" & item.Text, copyto.Text & "\" & item.Text, True)
            prbar.Value += 1
            Application.DoEvents()
        Next
        btncancel.Visible = False
        lbsuccess.Text = prbar.Value & " of " & prbar.Maximum & " themes copied to " & copyto.Text
        lbsuccess.Visible = True
    End Sub

    Sub renamedevicetheme()
        Dim item As ListViewItem = listpc.SelectedItems(0)
        Dim name As String = customname.Text.Trim()
        If name = "" Then Exit Sub
        If Not name.ToLower().EndsWith(".tsk") Then name &= ".tsk"
        Dim oldpath As String = item.SubItems(1).Text
        Dim newpath As String = oldpath.Substring(0, oldpath.LastIndexOf("\"c) + 1) & name
        myrapi.MoveDeviceFile(oldpath, newpath)
        item.Text = name
        item.SubItems(1).Text = newpath
        currenttheme = name
        customname.Text = name
    End Sub

    ''' <summary>
    ''' Makes the device theme at themepath the active Today theme and runs Refresh on the device
    ''' so the Today screen redraws; copied tells that it was copied there just now.
    ''' </summary>
    Sub installtheme(ByVal themepath As String, ByVal copied As Boolean)
        myrapi.SetDeviceRegistryValue("HKEY_CURRENT_USER\Software\Microsoft\Today", "Skin", themepath)
        myrapi.CreateProcess("\Windows\Refresh.exe", "")
        lbsuccess.Text = themepath & If(copied, " copied and set as the active theme", " set as the active theme")
        lbsuccess.Visible = True
    End Sub

    Sub downloadthemes()
        Process.Start("www.themegallery.example/themes.htm")
    End Sub

    Sub quit()
        Me.Close()
    End Sub

End Class
