' Holds the form's colour helpers and the handlers that pass clicks, keys, hovers and focus
' changes to the form's theme routines. getcolorch1 scans the form's colorstring in two-character
' pairs for a four-pair marker and builds a colour from the three pairs after it, and the other
' helpers shift a colour's RGB channels lighter or darker. Most handlers only guard on shared form
' state before calling loadpcthemes, loaddevicethemes, copythemes, deletethemes or the rename
' routines. The state they share is deviceshowing (device list versus folder list), currenttheme,
' lastfolder (compared with fb1.SelectedPath), batchcopying (set only around a copythemes call),
' wm5os, and btncancel.Tag used as a pressed flag.
Option Strict On
Option Explicit On 
Imports System.IO
Imports System.Management
Imports Microsoft.Win32
Imports OpenNETCF
Imports OpenNETCF.Desktop.Communication
Imports System.Drawing.Drawing2D
Imports System.Reflection


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Finds a four-pair marker in colorstring and returns the colour held in the pairs after it.
    ''' colorstring is read two characters at a time. first to fourth must match four consecutive
    ''' pairs, in that order. steps stays above 10 while searching and ends in the 3 to 9 range
    ''' while reading the colour.
    ''' </summary>
    Function getcolorch1(ByVal first As String, ByVal second As String, ByVal third As String, ByVal fourth As String, ByVal db As Boolean) As System.Drawing.Color
        Dim thirdlast As String
        Dim secondlast As String
        Dim steps As Integer
        Dim length As Integer
        Dim position As Integer
        Dim pair As String
        Dim group1 As String
        Dim group2 As String
        Dim group3 As String
        Dim lastpair As String

        ' These placeholders are longer than two characters, so they cannot equal a pair read
        ' below. Unless the marker arguments are these words, nothing can match until three real
        ' pairs have been shifted into the history.
        lastpair = "last"
        thirdlast = "evenlatter"
        secondlast = "latter"
        ' Any value of 10 or more means the scan is still looking for the marker. A match drops
        ' steps to 1 or 2, and the increment at the end of the pass raises it into the 3 to 9
        ' reading range.
        steps = 11
        group1 = Nothing
        group2 = Nothing
        group3 = Nothing
        ' For an odd length, the loop bound leaves the last character unread. For example, a
        ' length of 7 gives positions 0, 2 and 4, and character 6 is never read. An empty string
        ' runs no passes, so the function returns Nothing.
        length = colorstring.Length
        ' Each pass consumes one pair, at position and position + 1.
        For position = 0 To length - 2 Step 2

            pair = CStr(colorstring(position)) + CStr(colorstring(position + 1))
            ' steps is not incremented in this branch. Once it reaches 3 it stays there, and the
            ' next three pairs fill group1, group2 and group3 in turn.
            If steps < 10 And steps >= 3 Then
                If group1 = Nothing Then
                'Possible group 1 start
                    group1 = pair
                    If Len(group1) < 2 Then
                        group1 = "0" & group1
                    End If
                ElseIf group2 = Nothing Then
                    group2 = pair
                    If Len(group2) < 2 Then
                        group2 = "0" & group2
                    End If
                ElseIf group3 = Nothing Then
                    group3 = pair
                    If Len(group3) < 2 Then
                        group3 = "0" & group3
                    End If
                    ' The three pairs are joined in order into six characters, for example "FF",
                    ' "80" and "00" give "FF8000". HEXCOL2RGB's result is returned at once, so the
                    ' scan ends at the first marker that is followed by three pairs.
                    Return HEXCOL2RGB(group1 + group2 + group3)
                End If
            Else
                ' At this point thirdlast, secondlast and lastpair hold the three pairs before the
                ' current one. A match therefore means first, second, third and fourth appear back
                ' to back.
                If pair = fourth And lastpair = third And secondlast = second And thirdlast = first Then
                    ' With db False the colour starts at the pair right after the marker. With db
                    ' True, steps starts one lower, so one extra pair is skipped before reading.
                    If db = True Then
                        If steps > 10 Then
                            steps = 1
                        End If
                    Else
                        steps = 2
                    End If
                End If
                ' The history shifts only while searching. After a match, steps is below 10, so
                ' the pairs read after the marker, including the extra pair skipped with db True,
                ' never enter the history.
                If steps >= 10 Then
                    thirdlast = secondlast
                    secondlast = lastpair
                    lastpair = pair
                End If
                steps = steps + 1
            End If
        Next position
        ' For the Color structure, Nothing gives the default value, Color.Empty. That is the
        ' result when no marker is found, or when fewer than three pairs follow the marker before
        ' the string ends.
        Return Nothing
    End Function

    ''' <summary>
    ''' Moves each channel a quarter of the way toward 255, because (255 - x) / 8 * 2 is (255 - x) /
    ''' 4 in floating point. For example, 100 becomes 100 + 38.75, which CType rounds to 139, and
    ''' 255 stays 255. No channel can go past 255, so no clamp is needed. FromArgb with three values
    ''' gives full alpha, whatever the alpha of col.
    ''' </summary>
    Function getLighterColor(ByVal col As Color) As Color
        Dim x As Integer = col.R
        Dim y As Integer = col.G
        Dim z As Integer = col.B
        x = CType(x + (255 - x) / 8 * 2, Integer)
        y = CType(y + (255 - y) / 8 * 2, Integer)
        z = CType(z + (255 - z) / 8 * 2, Integer)
        Return Color.FromArgb(x, y, z)
    End Function

    ''' <summary>
    ''' (255 - x) / 10 * 10 equals 255 - x, so each channel becomes 2x - 255 before the clamp. For
    ''' example, 200 becomes 145, and any channel below 128 falls to 0. Only a channel of 255 is
    ''' left unchanged.
    ''' </summary>
    Function getdarkercolor(ByVal col As Color) As Color
        Dim x As Integer = col.R
        Dim y As Integer = col.G
        Dim z As Integer = col.B
        x = CType(x - (255 - x) / 10 * 10, Integer)
        y = CType(y - (255 - y) / 10 * 10, Integer)
        z = CType(z - (255 - z) / 10 * 10, Integer)
        If x < 0 Then x = 0
        If y < 0 Then y = 0
        If z < 0 Then z = 0
        Return Color.FromArgb(x, y, z)
    End Function

    ''' <summary>
    ''' Subtracts a flat 150 from each channel and clamps at 0. For example, (200, 120, 90) becomes
    ''' (50, 0, 0).
    ''' </summary>
    Function reallydark(ByVal col As Color) As Color
        Dim x As Integer = col.R
        Dim y As Integer = col.G
        Dim z As Integer = col.B
        x = x - 150
        y = y - 150
        z = z - 150
        If x < 0 Then x = 0
        If y < 0 Then y = 0
        If z < 0 Then z = 0
        Return Color.FromArgb(x, y, z)
    End Function

    ''' <summary>
    ''' Moves each channel two thirds of the way toward 255. For example, 0 becomes 170 and 30
    ''' becomes 30 + 150 = 180. The result never exceeds 255.
    ''' </summary>
    Function getverylight(ByVal col As Color) As Color
        Dim x As Integer = col.R
        Dim y As Integer = col.G
        Dim z As Integer = col.B
        x = CType(x + (255 - x) / 3 * 2, Integer)
        y = CType(y + (255 - y) / 3 * 2, Integer)
        z = CType(z + (255 - z) / 3 * 2, Integer)
        Return Color.FromArgb(x, y, z)
    End Function

    ''' <summary>
    ''' Subtracts a flat 100 from each channel and clamps at 0. For example, (180, 90, 255) becomes
    ''' (80, 0, 155).
    ''' </summary>
    Function getdarkest(ByVal col As Color) As Color
        Dim x As Integer = col.R
        Dim y As Integer = col.G
        Dim z As Integer = col.B
        x = x - 100
        y = y - 100
        z = z - 100
        If x < 0 Then x = 0
        If y < 0 Then y = 0
        If z < 0 Then z = 0
        Return Color.FromArgb(x, y, z)
    End Function

    ''' <summary>
    ''' Adds a flat 65 to each channel and clamps at 255, so a channel of 190 or more ends at 255.
    ''' Unlike getLighterColor, the step does not shrink as a channel nears white.
    ''' </summary>
    Function getslLighterColor(ByVal col As Color) As Color
        Dim x As Integer = col.R
        Dim y As Integer = col.G
        Dim z As Integer = col.B
        Const amount As Integer = 65
        x = x + amount
        y = y + amount
        z = z + amount
        If x > 255 Then x = 255
        If y > 255 Then y = 255
        If z > 255 Then z = 255
        Return Color.FromArgb(x, y, z)
    End Function
    ''' <summary>
    ''' Subtracts a flat 20 from each channel and clamps at 0, so any channel of 20 or less becomes
    ''' 0.
    ''' </summary>
    Function getjustdarkercolor(ByVal col As Color) As Color
        Dim x As Integer = col.R
        Dim y As Integer = col.G
        Dim z As Integer = col.B
        Const amount As Integer = 20
        x = x - amount
        y = y - amount
        z = z - amount
        If x < 0 Then x = 0
        If y < 0 Then y = 0
        If z < 0 Then z = 0
        Return Color.FromArgb(x, y, z)
    End Function

    ''' <summary>
    ''' Sets pnbottom to light gray, the back colour of l1 to l5 to black, and the text colour of
    ''' every listed label to black. Only pntop is repainted afterwards.
    ''' </summary>
    Sub resetcols()
        pnbottom.BackColor = Color.LightGray
        l1.BackColor = Color.Black
        l2.BackColor = Color.Black
        l3.BackColor = Color.Black
        l4.BackColor = Color.Black
        l5.BackColor = Color.Black
        m1.ForeColor = Color.Black
        m2.ForeColor = Color.Black
        m3.ForeColor = Color.Black
        m4.ForeColor = Color.Black
        m5.ForeColor = Color.Black
        m6.ForeColor = Color.Black
        m7.ForeColor = Color.Black
        m8.ForeColor = Color.Black
        m14.ForeColor = Color.Black
        m17.ForeColor = Color.Black
        m16.ForeColor = Color.Black
        m18.ForeColor = Color.Black
        m20.ForeColor = Color.Black
        m19.ForeColor = Color.Black
        m15.ForeColor = Color.Black
        lbdate.ForeColor = Color.Black
        lbowner.ForeColor = Color.Black
        lblock.ForeColor = Color.Black
        lbcal.ForeColor = Color.Black
        lbtask.ForeColor = Color.Black
        lbemail.ForeColor = Color.Black
        pntop.Refresh()
    End Sub

    Sub btnloadthemes()
        fb1.Description = "Select a directory containing Themes to load"
        ' Cancelling the folder dialog returns before showthemes, so the current list stays as it
        ' is.
        If fb1.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        showthemes()

    End Sub

    Private Sub PictureBox6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Clearing currenttheme before loaddevicethemes means no theme from the folder list is
        ' carried over. Storing fb1.SelectedPath in lastfolder lets btndefault_Click tell later
        ' whether the folder has changed.
        currenttheme = Nothing
        lastfolder = fb1.SelectedPath
        loaddevicethemes()
    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Copying is refused up front when myrapi reports no device, so copythemes only runs while
        ' a device is present.
        If myrapi.DevicePresent = False Then
            MsgBox("No device connected")
            Exit Sub
        End If
        copythemes()
    End Sub

    Private Sub copyto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles copyto.GotFocus
        ' The storage list is rebuilt each time copyto gets focus, so it reflects the storage
        ' present at that moment.
        findstorage()
    End Sub

    Private Sub btndefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' When the folder list is already showing and lastfolder still equals the dialog's path,
        ' there is nothing new to load, so the handler returns. In device mode it always reloads
        ' from lastfolder.
        If deviceshowing = False Then
            If lastfolder = fb1.SelectedPath Then Exit Sub
        End If


        currenttheme = Nothing
        Cursor.Current = Cursors.WaitCursor
        Cursor.Show()
        CopyThemeToolStripMenuItem.Visible = True
        ' loadpcthemes runs between the wait cursor and the default cursor. Afterwards the copy
        ' controls (CopyThemeToolStripMenuItem, lbcopyto and copyto) are shown, because the folder
        ' list is the source of copies.
        loadpcthemes(lastfolder)
        Cursor.Current = Cursors.Default
        Cursor.Hide()
        Me.lbcopyto.Visible = True
        copyto.Visible = True

    End Sub

    Private Sub btnload_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Cursor.Current = Cursors.WaitCursor
        Cursor.Show()
        btnloadthemes()
        Cursor.Current = Cursors.Default
        Cursor.Hide()

    End Sub

    Private Sub btncancel_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncancel.Click
        ' The Tag acts as a pressed flag. Click, DoubleClick and MouseDown all write the same
        ' value, so any of them marks the button as pressed. DoEvents lets queued window messages
        ' be processed right away.
        btncancel.Tag = "pressed"
        Application.DoEvents()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Forces a garbage collection before quit runs.
        GC.Collect()
        quit()

    End Sub

    Private Sub connected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblcopysel.Click
        ' The label's text selects the action. "Click to connect" only tries to connect, and
        ' "Connected" only shows a hint when the folder list is showing. Any other text falls
        ' through to a batch copy.
        If lblcopysel.Text = "Click to connect" Then
            If connect() = False Then
                Dim dr As DialogResult = MessageBox.Show("There is no device connected", "No Device", MessageBoxButtons.RetryCancel, MessageBoxIcon.Error)
                ' connect is retried for as long as the user picks Retry. The loop ends on a
                ' successful connect or on Cancel.
                While dr = System.Windows.Forms.DialogResult.Retry
                    If connect() = False Then
                        dr = MessageBox.Show("There is no device connected", "No Device", MessageBoxButtons.RetryCancel, MessageBoxIcon.Error)
                    Else
                        Exit While
                    End If
                End While
                If dr = System.Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                End If
            End If
            ' Every path through the connect branch ends the handler, so a click that connects
            ' never starts a copy as well.
            Exit Sub
        ElseIf lblcopysel.Text = "Connected" Then
            If deviceshowing = False Then
                MsgBox("Check the boxes next to the themes you would like to copy to your device.", MsgBoxStyle.Information, "No Themes Checked!")
            End If
            Exit Sub
        End If
        ' batchcopying is True only for the length of this copythemes call and is reset as soon as
        ' it returns.
        batchcopying = True
        copythemes()
        batchcopying = False
    End Sub

    Private Sub customname_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles customname.KeyPress
        ' Enter is marked handled so the text box does not process it further, and it triggers the
        ' same action as the rename button.
        If e.KeyChar = ControlChars.Cr Then
            e.Handled = True
            rename_set_click()
        End If
    End Sub

    Private Sub deleteselected_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles deleteselected.Click
        deletethemes()

    End Sub

    Private Sub pnbottom_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnbottom.SizeChanged
        ' Keeps l1 to l5 exactly as wide as pnbottom whenever the panel resizes.
        Dim width As Integer = pnbottom.Width
        l1.Width = width
        l2.Width = width
        l3.Width = width
        l4.Width = width
        l5.Width = width
    End Sub

    Private Sub pbflag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Toggles pnmenu and repaints pntop, whose Paint handler runs paintmenus.
        If pnmenu.Visible = True Then
            pnmenu.Visible = False
        Else
            pnmenu.Visible = True
        End If
        pntop.Refresh()
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        savesettings()
    End Sub

    Private Sub Form1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        ' Whenever the form gets focus, focus is passed on to listpc, so key presses reach the
        ' list's handlers.
        listpc.Focus()
    End Sub

    Private Sub pncopying_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Runs on both showing and hiding, so pncopying is always brought to the front of the
        ' z-order. DoEvents lets the change be drawn before control returns.
        pncopying.BringToFront()
        Application.DoEvents()
    End Sub


    Private Sub btncancel_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncancel.DoubleClick
        btncancel.Tag = "pressed"
    End Sub

    Private Sub btncancel_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btncancel.MouseDown
        btncancel.Tag = "pressed"
        Application.DoEvents()
    End Sub

    Private Sub lbdevice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbdevice.Click
        ' Does the same as PictureBox6_Click_1, so the label and the picture both switch to the
        ' device list in the same way.
        currenttheme = Nothing

        lastfolder = fb1.SelectedPath
        loaddevicethemes()
    End Sub


    Private Sub pntop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pntop.Click
        ' Works with pntop_MouseDown, which sets the cursor before the click arrives. A press at
        ' (10, 15) sets Hand and the menu toggles. A press at (25, 5) sets Default and the click
        ' is ignored. Only the 20 by 20 square in the top-left corner acts as the menu button.
        If Cursor.Current = Cursors.Default Then Exit Sub
        If pnmenu.Visible = True Then
            pnmenu.Visible = False
        Else
            pnmenu.Visible = True
        End If
        pntop.Refresh()
    End Sub

    Private Sub pntop_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pntop.MouseDown
        If e.Location.X < 20 And e.Location.Y < 20 Then
            Cursor.Current = Cursors.Hand
        Else
            Cursor.Current = Cursors.Default
        End If
    End Sub

    Private Sub pntop_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pntop.Paint
        ' Both panels repaint through paintmenus, so a Refresh of either panel redraws through the
        ' same routine.
        paintmenus()
    End Sub

    Private Sub pnbottom_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnbottom.Paint
        paintmenus()
    End Sub

    Private Sub lbdevice_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbdevice.MouseEnter
        ' Hovering always highlights the label. On leave it stays green while the device list is
        ' showing and returns to WhiteSmoke otherwise.
        lbdevice.ForeColor = Color.LimeGreen
    End Sub

    Private Sub lbdevice_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbdevice.MouseLeave
        If deviceshowing = False Then
            lbdevice.ForeColor = Color.WhiteSmoke
        Else
            lbdevice.ForeColor = Color.LimeGreen
        End If
    End Sub

    Private Sub PictureBox6_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The picture shares the hover colouring of lbdevice, so both controls highlight the same
        ' label.
        lbdevice.ForeColor = Color.LimeGreen
    End Sub

    Private Sub PictureBox6_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If deviceshowing = False Then
            lbdevice.ForeColor = Color.WhiteSmoke
        Else
            lbdevice.ForeColor = Color.LimeGreen
        End If
    End Sub

    Private Sub deleteselected_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles deleteselected.VisibleChanged
        ' Each change of visibility moves the button to chset's X and rename's Y, so it lines up
        ' with both controls.
        deleteselected.Location = New Point(Me.chset.Location.X, rename.Location.Y)

    End Sub

    Private Sub lbsuccess_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If lbsuccess.Visible = True Then
        End If
    End Sub

    Private Sub lbhome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbhome.Click
        ' Reloads the folder list from lastfolder on each click, with no check for an unchanged
        ' folder, unlike btndefault_Click.
        loadpcthemes(lastfolder)
    End Sub

    Private Sub lbhome_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbhome.MouseEnter
        lbhome.ForeColor = Color.LimeGreen

    End Sub

    ''' <summary>
    ''' This is the reverse of lbdevice: lbhome stays green while the folder list is showing.
    ''' </summary>
    Private Sub lbhome_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbhome.MouseLeave
        If deviceshowing = True Then
            lbhome.ForeColor = Color.WhiteSmoke
        Else
            lbhome.ForeColor = Color.LimeGreen
        End If

    End Sub

    Private Sub btndefault_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Mirrors the lbhome hover colouring, so the button and the label highlight the same
        ' label.
        lbhome.ForeColor = Color.LimeGreen
    End Sub

    Private Sub btndefault_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If deviceshowing = True Then

            lbhome.ForeColor = Color.WhiteSmoke
        Else
            lbhome.ForeColor = Color.LimeGreen

        End If

    End Sub

    Private Sub lbload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        btnloadthemes()

    End Sub

    Private Sub lbload_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The load, copy and exit labels and their matching controls use a plain hover scheme:
        ' green on enter and WhiteSmoke on leave, whatever the mode.
        lbload.ForeColor = Color.LimeGreen

    End Sub

    Private Sub btnload_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        lbload.ForeColor = Color.LimeGreen
    End Sub

    Private Sub btnload_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        lbload.ForeColor = Color.WhiteSmoke

    End Sub

    Private Sub lbload_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        lbload.ForeColor = Color.WhiteSmoke

    End Sub

    Private Sub connected_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        lblcopysel.ForeColor = Color.LimeGreen

    End Sub

    Private Sub lblcopysel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        copythemes()
    End Sub

    Private Sub lblcopysel_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblcopysel.MouseEnter
        lblcopysel.ForeColor = Color.LimeGreen
    End Sub

    Private Sub lblcopysel_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblcopysel.MouseLeave
        lblcopysel.ForeColor = Color.WhiteSmoke

    End Sub

    Private Sub connected_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        lblcopysel.ForeColor = Color.WhiteSmoke
    End Sub

    Private Sub lbexit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbexit.Click
        quit()
    End Sub

    Private Sub lbexit_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbexit.MouseEnter
        lbexit.ForeColor = Color.LimeGreen
    End Sub

    Private Sub PictureBox1_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        lbexit.ForeColor = Color.LimeGreen
    End Sub

    Private Sub PictureBox1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        lbexit.ForeColor = Color.WhiteSmoke
    End Sub

    Private Sub lbexit_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbexit.MouseLeave
        lbexit.ForeColor = Color.WhiteSmoke
    End Sub

    Private Sub Selectall_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selectall.MouseEnter
        ' Buttons signal hover by switching to Flat while the pointer is over them and back to
        ' Standard on leave.
        Selectall.FlatStyle = Windows.Forms.FlatStyle.Flat
    End Sub

    Private Sub Selectall_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selectall.MouseLeave
        Selectall.FlatStyle = Windows.Forms.FlatStyle.Standard
    End Sub

    Private Sub deselect_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles deselect.MouseEnter
        deselect.FlatStyle = Windows.Forms.FlatStyle.Flat
    End Sub

    Private Sub deselect_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles deselect.MouseLeave

        deselect.FlatStyle = Windows.Forms.FlatStyle.Standard
    End Sub

    Private Sub customname_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles customname.Click
        ' Clicking the name box always clears its text, so a new name starts from empty.
        customname.Text = ""
    End Sub

    Private Sub listpc_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Enter renames and Backspace deletes. Both keys are marked handled so the list does not
        ' also act on them.
        If e.KeyChar = ControlChars.Cr Then
            e.Handled = True
            rename_set_click()
        ElseIf e.KeyChar = ControlChars.Back Then
            e.Handled = True
            deletethemes()
        End If
    End Sub


    Private Sub Selectall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selectall.Click
        ' A disabled LoadThemesToolStripMenuItem acts as a lock, so Select All does nothing while
        ' that item is disabled.
        If LoadThemesToolStripMenuItem.Enabled = False Then Exit Sub
        checkall()

    End Sub

    Private Sub deselect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles deselect.Click
        If LoadThemesToolStripMenuItem.Enabled = False Then Exit Sub
        uncheckall()
    End Sub

    Private Sub rename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rename.Click
        rename_set_click()

    End Sub
    ''' <summary>
    ''' Does nothing without a selected item. With the device list showing, rename's text picks the
    ''' action: "rename" renames the device theme, and any other text installs the first selected
    ''' item. That install uses the text of the item's second column (SubItems(1)) and passes False.
    ''' With the folder list showing, it calls renametheme.
    ''' </summary>
    Sub rename_set_click()
        If listpc.SelectedItems.Count > 0 Then
            If deviceshowing = True Then
                If rename.Text = "rename" Then
                    renamedevicetheme()
                Else
                    Cursor.Current = Cursors.WaitCursor
                    Cursor.Show()
                    installtheme(listpc.SelectedItems(0).SubItems(1).Text, False)
                    Cursor.Current = Cursors.Default

                End If
            Else
                renametheme()
            End If
        End If
    End Sub

    Private Sub PictureBox7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        loaddefault()

    End Sub

    Private Sub mnload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        openthemes()
    End Sub

    Private Sub mndefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        loaddefault()
    End Sub

    Private Sub listpc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            ' Any exception from starting the process is discarded, so a failed launch has no
            ' visible effect.
            Process.Start("http://www.themegallery.example/themes.htm")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button1_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Button1.FlatStyle = Windows.Forms.FlatStyle.Flat
    End Sub

    Private Sub Button1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Button1.FlatStyle = Windows.Forms.FlatStyle.Standard
    End Sub

    Private Sub rename_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rename.MouseEnter
        rename.FlatStyle = Windows.Forms.FlatStyle.Flat
    End Sub

    Private Sub rename_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rename.MouseLeave
        rename.FlatStyle = Windows.Forms.FlatStyle.Standard
    End Sub

    Private Sub deleteselected_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles deleteselected.MouseEnter
        deleteselected.FlatStyle = Windows.Forms.FlatStyle.Flat
    End Sub

    Private Sub deleteselected_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles deleteselected.MouseLeave
        deleteselected.FlatStyle = Windows.Forms.FlatStyle.Standard
    End Sub

    Private Sub MenuItem16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        quit()
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        currenttheme = Nothing ' note : inserted to prevent the reload of the same theme when copying when in pc mode
        ' The mode switches to the folder list before loaddefault runs, so the load happens with
        ' the folder-list state already in place. The copy controls are then shown, as in
        ' btndefault_Click.
        deviceshowing = False
        Cursor.Current = Cursors.WaitCursor
        Cursor.Show()
        CopyThemeToolStripMenuItem.Visible = True
        loaddefault()
        Cursor.Current = Cursors.Default
        Cursor.Hide()
        Me.lbcopyto.Visible = True
        copyto.Visible = True
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        btnloadthemes()
    End Sub

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        downloadthemes()
    End Sub

    Private Sub pnabout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnabout.Click
        pnabout.Visible = False
    End Sub

    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The name must match an embedded resource. Otherwise GetManifestResourceStream returns
        ' Nothing and constructing the StreamReader throws.
        Dim sr As New System.IO.StreamReader(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("viewer_tester.about.txt"))
        rtabout.Text = sr.ReadToEnd
        sr.Close()
        pnabout.Visible = True
        pnabout.BringToFront()
    End Sub


    Private Sub btnclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnclose.Click
        pnabout.Visible = False
    End Sub

    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub btnclosedevinfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnclosedevinfo.Click
        pndevinfo.Visible = False
    End Sub

    Private Sub pndevinfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pndevinfo.Click
        pndevinfo.Visible = False
    End Sub

    Private Sub MenuItem17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        renametheme()
    End Sub

    Private Sub MenuItem18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        deletethemes()

    End Sub

    Private Sub MenuItem20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        checkall()
    End Sub

    Private Sub MenuItem23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Checks every item first, so the copy that follows acts on the whole list.
        checkall()
        copythemes()
    End Sub

    Private Sub MenuItem25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Process.Start("www.themegallery.example/themes.htm")
    End Sub

    Private Sub btndl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btndl.Click
        downloadthemes()
    End Sub

    Private Sub btndl_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btndl.MouseEnter
        ' Both resource names must match embedded images. Each hover builds a new Bitmap and
        ' disposes the one it replaces.
        btndl.Image.Dispose()
        btndl.Image = New Bitmap(Assembly.GetExecutingAssembly.GetManifestResourceStream("viewer_tester.downloadh.jpg"))
    End Sub


    Private Sub btndl_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btndl.MouseLeave
        btndl.Image.Dispose()
        btndl.Image = New Bitmap(Assembly.GetExecutingAssembly.GetManifestResourceStream("viewer_tester.download.jpg"))
    End Sub

    Private Sub Form1_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' "Is Nothing = False" is a non-null test. Each image is disposed, then cleared, so the
        ' control no longer refers to it after close.
        If pbtheme.BackgroundImage Is Nothing = False Then
            pbtheme.BackgroundImage.Dispose()
            pbtheme.BackgroundImage = Nothing
        End If
        If pnmenu.BackgroundImage Is Nothing = False Then
            pnmenu.BackgroundImage.Dispose()
            pnmenu.BackgroundImage = Nothing
        End If
        Try
            ' File.Delete does not throw for a missing file, so absent temp files are not an
            ' error. Any exception in this block, such as a file in use, skips every deletion
            ' after it, including the remaining .000, .001 and .002 patterns.
            File.Delete(Application.StartupPath & "\mwf.temp")
            File.Delete(Application.StartupPath & "\sp.temp")
            File.Delete(Application.StartupPath & "\msc.temp")
            Dim di() As String
            Dim fil As String
            di = Directory.GetFiles(Application.StartupPath, "*.000")
            For Each fil In di
                File.Delete(fil)
            Next
            di = Directory.GetFiles(Application.StartupPath, "*.001")
            For Each fil In di
                File.Delete(fil)
            Next
            di = Directory.GetFiles(Application.StartupPath, "*.002")
            For Each fil In di
                File.Delete(fil)
            Next
        Catch ex As Exception

        End Try
        Try
            ' This deletion has its own Try, so temp.cab is still removed even when the block
            ' above stopped early.
            System.IO.File.Delete(Application.StartupPath & "\temp.cab")
        Catch ex As Exception
        End Try
    End Sub


    Private Sub MenuItem2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Follows the same three-way choice as connected_Click. The one difference is that the
        ' "Connected" hint is shown whatever deviceshowing holds.
        If lblcopysel.Text = "Click to connect" Then
            If connect() = False Then
                Dim dr As DialogResult = MessageBox.Show("There is no device connected", "No Device", MessageBoxButtons.RetryCancel, MessageBoxIcon.Error)
                While dr = System.Windows.Forms.DialogResult.Retry
                    If connect() = False Then
                        dr = MessageBox.Show("There is no device connected", "No Device", MessageBoxButtons.RetryCancel, MessageBoxIcon.Error)
                    Else
                        Exit While
                    End If
                End While
                If dr = System.Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                End If
            End If
            Exit Sub
        ElseIf lblcopysel.Text = "Connected" Then
            MsgBox("Check the boxes next to the themes you would like to copy to your device.", MsgBoxStyle.Information, "No Themes Checked!")
            Exit Sub
        End If
        batchcopying = True
        copythemes()
        batchcopying = False
    End Sub

    Private Sub llsite_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llsite.LinkClicked
        Process.Start("www.themegallery.example")
    End Sub

    Private Sub rbwm5_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbwm5.CheckedChanged
        ' CheckedChanged fires both on check and on uncheck, so the panels repaint on every
        ' change. Only the button that becomes checked writes wm5os: this one sets it True and
        ' rb2003 sets it False.
        pntop.Refresh()
        pnbottom.Refresh()
        If rbwm5.Checked = True Then
            wm5os = True
        End If
    End Sub

    Private Sub rb2003_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rb2003.CheckedChanged
        pntop.Refresh()
        pnbottom.Refresh()
        If rb2003.Checked = True Then
            wm5os = False
        End If
    End Sub

    Private Sub wm6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles wm6.CheckedChanged
        If wm6.Checked Then
            ' wm6 also sets wm5os True. With a selection, the colours are read again through
            ' getwm5colors, and any exception from that call is discarded. The panels repaint
            ' whether wm6 was checked or unchecked.
            wm5os = True
            If listpc.SelectedItems.Count > 0 Then
                Try
                    getwm5colors()
                Catch ex As Exception
                End Try

            End If

        End If

        pntop.Refresh()
        pnbottom.Refresh()

    End Sub


    Private Sub listpc_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles listpc.ItemChecked
        ' While loadingthemes is True, check changes from filling the list do not trigger
        ' refreshfolderinfo for each item.
        If loadingthemes = True Then Exit Sub
        refreshfolderinfo()
    End Sub

    Private Sub listpc_KeyPress2(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles listpc.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            ' In this handler Enter renames only with the folder list showing. In device mode the
            ' key is not marked handled. Backspace deletes in either mode.
            If deviceshowing = False Then
                e.Handled = True
                rename_set_click()
            End If
        ElseIf e.KeyChar = ControlChars.Back Then
            e.Handled = True
            deletethemes()
        End If
    End Sub
End Class
