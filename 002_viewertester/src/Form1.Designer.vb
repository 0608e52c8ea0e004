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
    Friend WithEvents FileToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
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
End Class
