' Holds the form's controls and tooltip component as Friend WithEvents fields, so any method with
' a Handles clause on one of them is connected to that object's events.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each field stays Nothing until an object is assigned; because of WithEvents, reassigning a
    ''' field moves Handles-bound handlers from the old object to the new one.
    ''' </summary>
    Friend WithEvents lbexit As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnabout As System.Windows.Forms.Panel
    Friend WithEvents rtabout As System.Windows.Forms.RichTextBox
    Friend WithEvents btnclose As System.Windows.Forms.Button
    Friend WithEvents llsite As System.Windows.Forms.LinkLabel
    Friend WithEvents lbsuccess As System.Windows.Forms.Label
    Friend WithEvents pndevinfo As System.Windows.Forms.Panel
    Friend WithEvents btnclosedevinfo As System.Windows.Forms.Button
    Friend WithEvents lbinfo As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tt As System.Windows.Forms.ToolTip
    Friend WithEvents btndl As System.Windows.Forms.Button
    Friend WithEvents rename As System.Windows.Forms.Button
    Friend WithEvents pngrad As System.Windows.Forms.PictureBox
    Friend WithEvents pngrad2 As System.Windows.Forms.PictureBox
    Friend WithEvents lb2003new As System.Windows.Forms.Label
    Friend WithEvents pnline As System.Windows.Forms.PictureBox
    Friend WithEvents pnmpress As System.Windows.Forms.PictureBox
End Class
