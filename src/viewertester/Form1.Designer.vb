Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents SetActiveThemeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyThemeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteThemeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteCheckedThemesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadThemesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DefaultToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeviceInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ThemesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DownloadThemesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoreProductsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckForUpgradeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sb As System.Windows.Forms.Label

    Private WithEvents myrapi As OpenNETCF.Desktop.Communication.RAPI
    Friend WithEvents fb1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents prbar As System.Windows.Forms.ProgressBar
    Friend WithEvents deleteselected As System.Windows.Forms.Button
    Friend WithEvents btncancel As System.Windows.Forms.Button
    Friend WithEvents copyto As System.Windows.Forms.ComboBox
    Friend WithEvents customname As System.Windows.Forms.TextBox
    Friend WithEvents lbltheme As System.Windows.Forms.Label
    Friend WithEvents Selectall As System.Windows.Forms.Button
    Friend WithEvents txtCopyDestination As System.Windows.Forms.TextBox
    Friend WithEvents txtCopySource As System.Windows.Forms.TextBox
    Friend WithEvents deselect As System.Windows.Forms.Button
    Friend WithEvents pntop As System.Windows.Forms.Panel
    Friend WithEvents pnbottom As System.Windows.Forms.Panel
    Friend WithEvents rbp As System.Windows.Forms.RadioButton
    Friend WithEvents rbl As System.Windows.Forms.RadioButton
    Friend WithEvents rbb As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents pbtheme As System.Windows.Forms.Panel
    Friend WithEvents lbdate As System.Windows.Forms.Label
    Friend WithEvents lbowner As System.Windows.Forms.Label
    Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents l1 As System.Windows.Forms.Panel
    Friend WithEvents l2 As System.Windows.Forms.Panel
    Friend WithEvents l3 As System.Windows.Forms.Panel
    Friend WithEvents l4 As System.Windows.Forms.Panel
    Friend WithEvents l5 As System.Windows.Forms.Panel
    Friend WithEvents lbemail As System.Windows.Forms.Label
    Friend WithEvents lblock As System.Windows.Forms.Label
    Friend WithEvents lbcal As System.Windows.Forms.Label
    Friend WithEvents lbtask As System.Windows.Forms.Label
    Friend WithEvents pnmenu As System.Windows.Forms.Panel
    Friend WithEvents m1 As System.Windows.Forms.Label
    Friend WithEvents m2 As System.Windows.Forms.Label
    Friend WithEvents m3 As System.Windows.Forms.Label
    Friend WithEvents m4 As System.Windows.Forms.Label
    Friend WithEvents m5 As System.Windows.Forms.Label
    Friend WithEvents m6 As System.Windows.Forms.Label
    Friend WithEvents m7 As System.Windows.Forms.Label
    Friend WithEvents m8 As System.Windows.Forms.Label
    Friend WithEvents m14 As System.Windows.Forms.Label
    Friend WithEvents m15 As System.Windows.Forms.Label
    Friend WithEvents m16 As System.Windows.Forms.Label
    Friend WithEvents m17 As System.Windows.Forms.Label
    Friend WithEvents m18 As System.Windows.Forms.Label
    Friend WithEvents m19 As System.Windows.Forms.Label
    Friend WithEvents m20 As System.Windows.Forms.Label
    Friend WithEvents rb2003 As System.Windows.Forms.RadioButton
    Friend WithEvents rbwm5 As System.Windows.Forms.RadioButton
    Friend WithEvents wm6 As System.Windows.Forms.RadioButton
    ' Named by handlers of an earlier layout; this form does not create them.
    Friend WithEvents pncopying As System.Windows.Forms.Panel
    Friend WithEvents lbload As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("File")
        Me.LoadThemesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Load Themes")
        Me.DefaultToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Default")
        Me.DeviceInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Device Info")
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Exit")
        Me.ThemesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Themes")
        Me.SetActiveThemeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Set Active Theme")
        Me.CopyThemeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Copy Theme")
        Me.DeleteThemeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Delete Theme")
        Me.DeleteCheckedThemesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Delete Checked Themes")
        Me.DownloadThemesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Download Themes")
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("About")
        Me.MoreProductsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("More Products")
        Me.CheckForUpgradeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Check for Upgrade")
        Me.AboutToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem("About")
        Me.listpc = New System.Windows.Forms.ListView()
        Me.lbdevice = New System.Windows.Forms.Label()
        Me.lbhome = New System.Windows.Forms.Label()
        Me.lblcopysel = New System.Windows.Forms.Label()
        Me.lbexit = New System.Windows.Forms.Label()
        Me.Selectall = New System.Windows.Forms.Button()
        Me.deselect = New System.Windows.Forms.Button()
        Me.deleteselected = New System.Windows.Forms.Button()
        Me.lbcopyto = New System.Windows.Forms.Label()
        Me.copyto = New System.Windows.Forms.ComboBox()
        Me.customname = New System.Windows.Forms.TextBox()
        Me.rename = New System.Windows.Forms.Button()
        Me.chset = New System.Windows.Forms.CheckBox()
        Me.lbsuccess = New System.Windows.Forms.Label()
        Me.pbtheme = New System.Windows.Forms.Panel()
        Me.pntop = New System.Windows.Forms.Panel()
        Me.pnbottom = New System.Windows.Forms.Panel()
        Me.l1 = New System.Windows.Forms.Panel()
        Me.l2 = New System.Windows.Forms.Panel()
        Me.l3 = New System.Windows.Forms.Panel()
        Me.l4 = New System.Windows.Forms.Panel()
        Me.l5 = New System.Windows.Forms.Panel()
        Me.pnmenu = New System.Windows.Forms.Panel()
        Me.m1 = New System.Windows.Forms.Label()
        Me.m2 = New System.Windows.Forms.Label()
        Me.m3 = New System.Windows.Forms.Label()
        Me.m4 = New System.Windows.Forms.Label()
        Me.m5 = New System.Windows.Forms.Label()
        Me.m6 = New System.Windows.Forms.Label()
        Me.m7 = New System.Windows.Forms.Label()
        Me.m8 = New System.Windows.Forms.Label()
        Me.m14 = New System.Windows.Forms.Label()
        Me.m15 = New System.Windows.Forms.Label()
        Me.m16 = New System.Windows.Forms.Label()
        Me.m17 = New System.Windows.Forms.Label()
        Me.m18 = New System.Windows.Forms.Label()
        Me.m19 = New System.Windows.Forms.Label()
        Me.m20 = New System.Windows.Forms.Label()
        Me.lbdate = New System.Windows.Forms.Label()
        Me.lbowner = New System.Windows.Forms.Label()
        Me.lblock = New System.Windows.Forms.Label()
        Me.lbcal = New System.Windows.Forms.Label()
        Me.lbtask = New System.Windows.Forms.Label()
        Me.lbemail = New System.Windows.Forms.Label()
        Me.rbp = New System.Windows.Forms.RadioButton()
        Me.rbl = New System.Windows.Forms.RadioButton()
        Me.rbb = New System.Windows.Forms.RadioButton()
        Me.rb2003 = New System.Windows.Forms.RadioButton()
        Me.rbwm5 = New System.Windows.Forms.RadioButton()
        Me.wm6 = New System.Windows.Forms.RadioButton()
        Me.btndl = New System.Windows.Forms.Button()
        Me.llsite = New System.Windows.Forms.LinkLabel()
        Me.prbar = New System.Windows.Forms.ProgressBar()
        Me.btncancel = New System.Windows.Forms.Button()
        Me.sb = New System.Windows.Forms.Label()
        Me.pnabout = New System.Windows.Forms.Panel()
        Me.rtabout = New System.Windows.Forms.RichTextBox()
        Me.btnclose = New System.Windows.Forms.Button()
        Me.pndevinfo = New System.Windows.Forms.Panel()
        Me.lbinfo = New System.Windows.Forms.Label()
        Me.btnclosedevinfo = New System.Windows.Forms.Button()
        Me.fb1 = New System.Windows.Forms.FolderBrowserDialog()
        Dim screenshape As New System.Windows.Forms.Panel()
        Dim look As New System.Windows.Forms.Panel()
        '
        'MenuStrip1
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoadThemesToolStripMenuItem, Me.DefaultToolStripMenuItem, Me.DeviceInfoToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.ThemesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetActiveThemeToolStripMenuItem, Me.CopyThemeToolStripMenuItem, Me.DeleteThemeToolStripMenuItem, Me.DeleteCheckedThemesToolStripMenuItem, Me.DownloadThemesToolStripMenuItem})
        Me.AboutToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MoreProductsToolStripMenuItem, Me.CheckForUpgradeToolStripMenuItem, Me.AboutToolStripMenuItem1})
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ThemesToolStripMenuItem, Me.AboutToolStripMenuItem})
        '
        'listpc
        '
        Me.listpc.CheckBoxes = True
        Me.listpc.FullRowSelect = True
        Me.listpc.HideSelection = False
        Me.listpc.MultiSelect = False
        Me.listpc.View = System.Windows.Forms.View.Details
        Me.listpc.Columns.Add("Theme", 190)
        Me.listpc.Columns.Add("Location", 200)
        Me.listpc.Location = New System.Drawing.Point(10, 60)
        Me.listpc.Size = New System.Drawing.Size(400, 360)
        '
        'source labels
        '
        Me.lbdevice.Text = "Device"
        Me.lbdevice.Location = New System.Drawing.Point(10, 34)
        Me.lbdevice.AutoSize = True
        Me.lbhome.Text = "PC Folder"
        Me.lbhome.Location = New System.Drawing.Point(80, 34)
        Me.lbhome.AutoSize = True
        Me.lblcopysel.Text = "Click to connect"
        Me.lblcopysel.Location = New System.Drawing.Point(180, 34)
        Me.lblcopysel.AutoSize = True
        Me.lbexit.Text = "Exit"
        Me.lbexit.Location = New System.Drawing.Point(720, 34)
        Me.lbexit.AutoSize = True
        '
        'list buttons
        '
        Me.Selectall.Text = "Select all"
        Me.Selectall.Location = New System.Drawing.Point(10, 430)
        Me.deselect.Text = "Deselect"
        Me.deselect.Location = New System.Drawing.Point(95, 430)
        Me.deleteselected.Text = "Delete"
        Me.deleteselected.Location = New System.Drawing.Point(180, 430)
        '
        'copy
        '
        Me.lbcopyto.Text = "Copy to:"
        Me.lbcopyto.Location = New System.Drawing.Point(10, 470)
        Me.lbcopyto.AutoSize = True
        Me.copyto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.copyto.Location = New System.Drawing.Point(70, 466)
        Me.copyto.Size = New System.Drawing.Size(160, 21)
        Me.customname.Location = New System.Drawing.Point(10, 500)
        Me.customname.Size = New System.Drawing.Size(200, 20)
        Me.rename.Text = "Copy"
        Me.rename.Location = New System.Drawing.Point(220, 498)
        Me.chset.Text = "Set active"
        Me.chset.Location = New System.Drawing.Point(310, 466)
        Me.chset.Size = New System.Drawing.Size(100, 24)
        Me.lbsuccess.ForeColor = System.Drawing.Color.LimeGreen
        Me.lbsuccess.Location = New System.Drawing.Point(10, 530)
        Me.lbsuccess.Size = New System.Drawing.Size(400, 20)
        Me.lbsuccess.Visible = False
        '
        'pbtheme: the preview screen, with its top bar, bottom bar, Start menu and Today items
        '
        Me.pbtheme.BackColor = System.Drawing.Color.White
        Me.pbtheme.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pbtheme.Location = New System.Drawing.Point(430, 60)
        Me.pbtheme.Size = New System.Drawing.Size(240, 320)
        Me.pntop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pntop.Height = 24
        Me.pnbottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnbottom.Height = 26
        Dim bar As Integer = 0
        For Each line As System.Windows.Forms.Panel In New System.Windows.Forms.Panel() {Me.l1, Me.l2, Me.l3, Me.l4, Me.l5}
            line.Location = New System.Drawing.Point(0, bar * 2)
            line.Size = New System.Drawing.Size(240, 2)
            Me.pnbottom.Controls.Add(line)
            bar += 1
        Next
        Me.pnmenu.BackColor = System.Drawing.Color.White
        Me.pnmenu.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnmenu.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnmenu.Location = New System.Drawing.Point(0, 24)
        Me.pnmenu.Size = New System.Drawing.Size(140, 244)
        Me.pnmenu.Visible = False
        Dim entry As Integer = 0
        For Each item As System.Windows.Forms.Label In New System.Windows.Forms.Label() {Me.m1, Me.m2, Me.m3, Me.m4, Me.m5, Me.m6, Me.m7, Me.m8, Me.m14, Me.m15, Me.m16, Me.m17, Me.m18, Me.m19, Me.m20}
            item.BackColor = System.Drawing.Color.Transparent
            item.Text = New String() {"Today", "ActiveSync", "Calendar", "Contacts", "Inbox", "Internet Explorer", "Notes", "Tasks", "Programs", "Settings", "Help", "Pictures", "Messaging", "Phone", "Windows Media"}(entry)
            item.Location = New System.Drawing.Point(6, 2 + entry * 16)
            item.Size = New System.Drawing.Size(130, 16)
            Me.pnmenu.Controls.Add(item)
            entry += 1
        Next
        Dim row As Integer = 0
        For Each item As System.Windows.Forms.Label In New System.Windows.Forms.Label() {Me.lbdate, Me.lbowner, Me.lblock, Me.lbcal, Me.lbtask, Me.lbemail}
            item.Text = New String() {Date.Today.ToLongDateString(), "Owner", "Device unlocked", "No upcoming appointments", "No tasks", "No unread messages"}(row)
            item.Location = New System.Drawing.Point(6, 30 + row * 22)
            item.Size = New System.Drawing.Size(228, 18)
            row += 1
        Next
        Me.pbtheme.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnmenu, Me.pntop, Me.pnbottom, Me.lbdate, Me.lbowner, Me.lblock, Me.lbcal, Me.lbtask, Me.lbemail})
        '
        'preview options: screen shape and look
        '
        Me.rbp.Text = "Portrait"
        Me.rbp.Checked = True
        Me.rbl.Text = "Landscape"
        Me.rbb.Text = "Square"
        Me.rb2003.Text = "Pocket PC 2003"
        Me.rb2003.Checked = True
        Me.rbwm5.Text = "Windows Mobile 5"
        Me.wm6.Text = "Windows Mobile 6"
        For Each options As System.Windows.Forms.Panel In New System.Windows.Forms.Panel() {screenshape, look}
            Dim place As Integer = 0
            For Each choice As System.Windows.Forms.RadioButton In If(options Is screenshape, New System.Windows.Forms.RadioButton() {Me.rbp, Me.rbl, Me.rbb}, New System.Windows.Forms.RadioButton() {Me.rb2003, Me.rbwm5, Me.wm6})
                choice.Location = New System.Drawing.Point(0, place * 24)
                choice.Size = New System.Drawing.Size(140, 24)
                options.Controls.Add(choice)
                place += 1
            Next
            options.Size = New System.Drawing.Size(140, 72)
        Next
        screenshape.Location = New System.Drawing.Point(770, 60)
        look.Location = New System.Drawing.Point(770, 140)
        '
        'download, site, progress
        '
        Me.btndl.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("viewer_tester.download.jpg"))
        Me.btndl.Location = New System.Drawing.Point(770, 230)
        Me.btndl.Size = New System.Drawing.Size(100, 40)
        Me.llsite.Text = "Visit the web site"
        Me.llsite.Location = New System.Drawing.Point(770, 280)
        Me.llsite.AutoSize = True
        Me.prbar.Location = New System.Drawing.Point(430, 390)
        Me.prbar.Size = New System.Drawing.Size(184, 20)
        Me.btncancel.Text = "Cancel"
        Me.btncancel.Visible = False
        Me.sb.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.sb.Height = 20
        '
        'pnabout and pndevinfo
        '
        Me.rtabout.ReadOnly = True
        Me.rtabout.Location = New System.Drawing.Point(10, 10)
        Me.rtabout.Size = New System.Drawing.Size(460, 300)
        Me.btnclose.Text = "Close"
        Me.btnclose.Location = New System.Drawing.Point(395, 320)
        Me.pnabout.Controls.AddRange(New System.Windows.Forms.Control() {Me.rtabout, Me.btnclose})
        Me.lbinfo.Location = New System.Drawing.Point(10, 10)
        Me.lbinfo.Size = New System.Drawing.Size(460, 300)
        Me.btnclosedevinfo.Text = "Close"
        Me.btnclosedevinfo.Location = New System.Drawing.Point(395, 320)
        Me.pndevinfo.Controls.AddRange(New System.Windows.Forms.Control() {Me.lbinfo, Me.btnclosedevinfo})
        For Each box As System.Windows.Forms.Panel In New System.Windows.Forms.Panel() {Me.pnabout, Me.pndevinfo}
            box.BackColor = System.Drawing.Color.WhiteSmoke
            box.ForeColor = System.Drawing.Color.Black
            box.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            box.Location = New System.Drawing.Point(150, 80)
            box.Size = New System.Drawing.Size(480, 355)
            box.Visible = False
        Next
        '
        'Form1
        '
        Me.BackColor = System.Drawing.Color.FromArgb(48, 48, 48)
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(920, 580)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnabout, Me.pndevinfo, Me.listpc, Me.lbdevice, Me.lbhome, Me.lblcopysel, Me.lbexit, Me.Selectall, Me.deselect, Me.deleteselected, Me.lbcopyto, Me.copyto, Me.customname, Me.rename, Me.chset, Me.lbsuccess, Me.pbtheme, screenshape, look, Me.btndl, Me.llsite, Me.prbar, Me.btncancel, Me.sb, Me.MenuStrip1})
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Text = "Theme Viewer"
    End Sub
End Class
