' Handles the events of a form that lists theme files, either from a folder on the PC or from a
' connected device reached through myrapi. Three fields drive the handlers: deviceshowing picks
' the PC or device path, currenttheme stops the same item from being reloaded, and loadingthemes
' silences selection changes while the list is being filled. Key and mouse selection load the
' chosen theme with selecttheme or selectmobiletheme, then turn on the matching menu items. When
' nothing is selected, they fall back to notheme and turn those items off. Other handlers confirm
' and run deletes of checked themes, size the progress bar around the cancel button, and show the
' about and device panels.
Imports System.Diagnostics
Imports System.Reflection
Imports System.IO
Imports System.Management
Imports System.Drawing
Imports System.Drawing.Imaging
Imports Microsoft.Win32
Imports OpenNETCF.Desktop.Communication
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' While True, listpc_SelectedIndexChanged returns at once, so filling the list does not
    ''' trigger connection checks.
    ''' </summary>
    Private loadingthemes As Boolean
    ''' <summary>
    ''' Holds the text of the item last loaded. Selecting that same item again exits early, which
    ''' skips both the reload and refreshfolderinfo.
    ''' </summary>
    Private currenttheme As String
    ''' <summary>
    ''' True when listpc holds device themes. In that mode SubItems(1) of each item is the device
    ''' file path used for install and delete, while PC items are found as fb1.SelectedPath plus the
    ''' item text.
    ''' </summary>
    Private deviceshowing As Boolean
    Friend WithEvents listpc As System.Windows.Forms.ListView
    Friend WithEvents lbdevice As System.Windows.Forms.Label
    Friend WithEvents chset As System.Windows.Forms.CheckBox
    Friend WithEvents lbcopyto As System.Windows.Forms.Label
    Friend WithEvents lblcopysel As System.Windows.Forms.Label
    Friend WithEvents lbhome As System.Windows.Forms.Label

    ''' <summary>
    ''' F2 clears customname and gives it focus for a new name. Any other key runs the same steps as
    ''' listpc_MouseUp1, after the key has already moved the selection.
    ''' </summary>
    Private Sub listpc_KeyUp1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles listpc.KeyUp
        If e.KeyCode = Keys.F2 Then
            customname.Text = ""
            customname.Focus()
        Else
            lbsuccess.Visible = False
            Try
                ' With no selection, SelectedItems(0) throws ArgumentOutOfRangeException, and the
                ' Catch shows the no-theme state with Copy, Delete and Set Active turned off.
                If listpc.SelectedItems(0).Text = currenttheme Then
                    Exit Sub
                Else
                    currenttheme = listpc.SelectedItems(0).Text
                End If
                If deviceshowing = True Then
                    selectmobiletheme()
                Else
                    selecttheme()
                End If
                ' Copy is only turned on for the PC list; in device mode its current state is left
                ' as it is.
                If Not deviceshowing Then
                    CopyThemeToolStripMenuItem.Enabled = True
                End If
                DeleteThemeToolStripMenuItem.Enabled = True
                SetActiveThemeToolStripMenuItem.Enabled = True
            Catch ex As Exception
                notheme()
                CopyThemeToolStripMenuItem.Enabled = False
                DeleteThemeToolStripMenuItem.Enabled = False
                SetActiveThemeToolStripMenuItem.Enabled = False
            End Try
            ' Runs after a load or after the Catch, but not on the early exit for an unchanged
            ' theme, because Exit Sub inside the Try leaves the whole method.
            refreshfolderinfo()
        End If
    End Sub
    ''' <summary>
    ''' Same flow as the non-F2 branch of listpc_KeyUp1, driven by a mouse release instead of a key.
    ''' </summary>
    Private Sub listpc_MouseUp1(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles listpc.MouseUp
        lbsuccess.Visible = False
        Try
            If listpc.SelectedItems(0).Text = currenttheme Then
                Exit Sub
            Else
                currenttheme = listpc.SelectedItems(0).Text
            End If
            If deviceshowing = True Then
                selectmobiletheme()
            Else
                selecttheme()
            End If
            If Not deviceshowing Then
                CopyThemeToolStripMenuItem.Enabled = True
            End If
            DeleteThemeToolStripMenuItem.Enabled = True
            SetActiveThemeToolStripMenuItem.Enabled = True
        Catch ex As Exception
            notheme()
            CopyThemeToolStripMenuItem.Enabled = False
            DeleteThemeToolStripMenuItem.Enabled = False
            SetActiveThemeToolStripMenuItem.Enabled = False
        End Try
        refreshfolderinfo()
    End Sub
    Private Sub listpc_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles listpc.SelectedIndexChanged
        If loadingthemes = True Then
            Exit Sub
        Else
            ' connect() is called on every selection change. With checked items in PC mode, a
            ' failed connect leaves lblcopysel as it was; otherwise the label shows whether the
            ' device answered.
            If listpc.CheckedItems.Count > 0 AndAlso Not deviceshowing Then
                If connect() Then
                    lblcopysel.Text = "Copy Checked"
                End If
            Else
                If connect() Then
                    lblcopysel.Text = "Connected"
                Else
                    lblcopysel.Text = "Click to connect"
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Acts only in device mode. For example, with item text "Ocean." the trailing dots are
    ''' trimmed: customname "Ocean" makes the button read "Set", while "" or "Ocean2" makes it read
    ''' "rename".
    ''' </summary>
    Private Sub customname_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles customname.TextChanged
        If deviceshowing Then
            ' The empty branch lets the method go on only when an item is selected, since the
            ' comparison below reads SelectedItems(0).
            If listpc.SelectedItems.Count > 0 Then

            Else
                Exit Sub
            End If
            If customname.Text = "" Then
                rename.Text = "rename"
            ElseIf customname.Text <> listpc.SelectedItems(0).Text.TrimEnd("."c) Then
                rename.Text = "rename"
            Else
                rename.Text = "Set"
            End If
        End If
    End Sub
    ''' <summary>
    ''' chset is hidden while the success label shows and always in device mode; it appears only in
    ''' PC mode once lbsuccess is hidden.
    ''' </summary>
    Private Sub lbsuccess_VisibleChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbsuccess.VisibleChanged
        If lbsuccess.Visible Then
            chset.Visible = False
        Else
            If deviceshowing Then
                chset.Visible = False
            Else
                chset.Visible = True
            End If
        End If
    End Sub
    Private Sub DownloadThemesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Process.Start("www.brararen.com/themes.htm")
    End Sub
    Private Sub CopyThemeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyThemeToolStripMenuItem.Click
        renametheme()
    End Sub
    Private Sub SetActiveThemeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetActiveThemeToolStripMenuItem.Click
        ' Any exception, including one thrown when no item is selected, resets the cursor and
        ' shows its message.
        Try
            ' The device branch installs from the device path in SubItems(1) with chset cleared.
            ' The PC branch checks chset first and then runs renametheme, the same routine the
            ' Copy menu uses.
            If deviceshowing Then
                Cursor.Current = Cursors.WaitCursor
                Cursor.Show()
                chset.Checked = False
                installtheme(listpc.SelectedItems(0).SubItems(1).Text, False)
                Cursor.Current = Cursors.Default
            Else
                chset.Checked = True
                renametheme()
            End If
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub DeleteThemeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteThemeToolStripMenuItem.Click
        deletethemes()
    End Sub
    ''' <summary>
    ''' Hidden lbcopyto highlights lbdevice and hides copyto and chset; visible lbcopyto highlights
    ''' lbhome instead. The select buttons are shown either way.
    ''' </summary>
    Private Sub lbcopyto_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbcopyto.VisibleChanged
        If lbcopyto.Visible = False Then
            copyto.Visible = False
            lbdevice.ForeColor = Color.LimeGreen
            lbhome.ForeColor = Color.WhiteSmoke
            deselect.Visible = True
            Selectall.Visible = True
            chset.Visible = False
            Me.Refresh()
        Else
            lbhome.ForeColor = Color.LimeGreen
            lbdevice.ForeColor = Color.WhiteSmoke
            deselect.Visible = True
            Selectall.Visible = True
            Me.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' prbar keeps a 30 px margin when rbl is checked and 56 px otherwise, less the cancel button's
    ''' width when it shows. For example, pntop 500, rbl checked and btncancel 75 give prbar 395,
    ''' and the button sits at the bar's right end, 2 px higher.
    ''' </summary>
    Private Sub pntop_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pntop.SizeChanged
        If btncancel.Visible Then
            If rbl.Checked Then
                prbar.Width = pntop.Width - 30 - btncancel.Width
            Else
                prbar.Width = pntop.Width - 56 - btncancel.Width
            End If
            btncancel.Location = New Point(prbar.Location.X + prbar.Width, prbar.Location.Y - 2)
        Else
            If rbl.Checked Then
                prbar.Width = pntop.Width - 30
            Else
                prbar.Width = pntop.Width - 56
            End If
        End If
        Me.Refresh()
    End Sub
    Private Sub DeleteCheckedThemesToolStripMenuItem_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteCheckedThemesToolStripMenuItem.Click
        ' Nothing happens unless at least one item is checked.
        If listpc.CheckedItems.Count > 0 Then
        Else
            Exit Sub
        End If
        ' The selected index is kept so the item now at that position can be selected after the
        ' delete; with nothing selected it is -1, and nothing is selected after it either.
        Dim i As Integer = -1
        If listpc.SelectedItems.Count > 0 Then i = listpc.SelectedItems(0).Index
        If listpc.CheckedItems.Count > 0 Then
            Dim rez As DialogResult
            If deviceshowing Then
                rez = MsgBox("Are you sure you want to Delete these " & listpc.CheckedItems.Count & " Themes from your device?", MsgBoxStyle.YesNo, "Permenently delete Themes?")
            Else
                rez = MsgBox("Are you sure you want to Delete these " & listpc.CheckedItems.Count & " Themes?", MsgBoxStyle.YesNo, "Permenently delete Themes?")
            End If
            ' Only Yes goes on to delete; No and any other result leave everything untouched.
            If rez = Windows.Forms.DialogResult.No Then
                Exit Sub
            ElseIf rez = Windows.Forms.DialogResult.Yes Then

            Else
                Exit Sub
            End If
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()
            ' On the PC a missing file is simply dropped from the list, and a failed delete shows
            ' its message but still removes the item. On the device the same is done through
            ' myrapi with the path in SubItems(1).
            For Each item As ListViewItem In listpc.CheckedItems
                If item.Checked Then
                    If deviceshowing = False Then
                        If IO.File.Exists(fb1.SelectedPath & "\" & item.Text) Then
                            Try
                                IO.File.Delete(fb1.SelectedPath & "\" & item.Text)
                            Catch ex As Exception
                                MsgBox(ex.Message)
                            End Try
                        End If
                        listpc.Items.Remove(item)
                    Else
                        If myrapi.DeviceFileExists(item.SubItems(1).Text) Then
                            Try
                                myrapi.DeleteDeviceFile(item.SubItems(1).Text)
                            Catch ex As Exception
                                MsgBox(ex.Message)
                            End Try
                        End If
                        listpc.Items.Remove(item)
                    End If
                End If
            Next
            Cursor.Current = Cursors.Default
            Cursor.Hide()
        End If
        refreshfolderinfo()
        ' Device mode selects the first item only when the selection was lost, and loads it.
        If deviceshowing Then
            If listpc.Items.Count > 0 Then
                If listpc.SelectedItems.Count = 0 Then
                    listpc.Items(0).Selected = True
                    selectmobiletheme()
                End If
            End If
        Else
            ' PC mode reselects whatever item now sits at the old index. For example, with A, B,
            ' C, D, B selected (i = 1), and B and C deleted, D is selected. An index of -1 or past
            ' the end throws and leaves nothing selected.
            Try
                listpc.Items(i).Selected = True
                currenttheme = listpc.Items(i).Text
                selecttheme()
            Catch ex As Exception
                i = 0
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reruns the same width rule as pntop_SizeChanged, so the bar shrinks or grows as the cancel
    ''' button appears or goes away.
    ''' </summary>
    Private Sub btncancel_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btncancel.VisibleChanged
        If btncancel.Visible Then
            If rbl.Checked Then
                prbar.Width = pntop.Width - 30 - btncancel.Width
            Else
                prbar.Width = pntop.Width - 56 - btncancel.Width
            End If
            btncancel.Location = New Point(prbar.Location.X + prbar.Width, prbar.Location.Y - 2)
        Else
            If rbl.Checked Then
                prbar.Width = pntop.Width - 30
            Else
                prbar.Width = pntop.Width - 56
            End If
        End If
        Me.Refresh()
    End Sub
    Private Sub DefaultToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DefaultToolStripMenuItem.Click
        loaddefault()
    End Sub
    Private Sub LoadThemesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadThemesToolStripMenuItem.Click
        ' The wait cursor covers the whole of btnloadthemes and is reset afterwards.
        Cursor.Current = Cursors.WaitCursor
        Cursor.Show()
        btnloadthemes()
        Cursor.Current = Cursors.Default
        Cursor.Hide()
    End Sub
    Private Sub DeviceInfoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeviceInfoToolStripMenuItem.Click
        ' The RetryCancel prompt repeats until connect() succeeds or the user cancels. Only a
        ' successful connection reaches info() and shows the device panel.
        If connect() = False Then
            Dim rez As DialogResult = MessageBox.Show("There is no device connected", "No Device", MessageBoxButtons.RetryCancel, MessageBoxIcon.Error)
            While rez = Windows.Forms.DialogResult.Retry
                If connect() = False Then
                    rez = MessageBox.Show("There is no device connected", "No Device", MessageBoxButtons.RetryCancel, MessageBoxIcon.Error)
                Else
                    Exit While
                End If
            End While
            If rez = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End If
        info()
        pndevinfo.Visible = True
        pndevinfo.BringToFront()
    End Sub
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        quit()
    End Sub
    Private Sub DownloadThemesToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownloadThemesToolStripMenuItem.Click
        downloadthemes()
    End Sub
    Private Sub MoreProductsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoreProductsToolStripMenuItem.Click
        Process.Start("www.brararen.com/products_info.htm")
    End Sub
    Private Sub CheckForUpgradeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForUpgradeToolStripMenuItem.Click
        Process.Start("www.brararen.com/Upgrades/pocketthemeorganizerv2.0.5.htm")
    End Sub
    Private Sub AboutToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem1.Click
        ' The text comes from an embedded resource, so this name must match the resource's full
        ' manifest name in the assembly.
        Dim objStreamReader As New StreamReader(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("viewer_tester.about.txt"))
        rtabout.Text = objStreamReader.ReadToEnd()
        objStreamReader.Close()
        pnabout.Visible = True
        pnabout.BringToFront()
    End Sub
    Private Sub ToolStripStatusLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub pbtheme_Paint_1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pbtheme.Paint

    End Sub

End Class
