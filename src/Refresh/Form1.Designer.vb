Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()

        ' 
        ' Form1
        ' 
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Menu = Me.MainMenu1
        Me.Text = "Theme Install"
    End Sub

End Class
