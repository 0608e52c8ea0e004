Imports System.Runtime.InteropServices

Public Class SafeNativeMethods
    ''' <summary>
    ''' With this handle the message is posted to every top-level window, the taskbar included.
    ''' </summary>
    Public Shared HWND_BROADCAST As IntPtr = New IntPtr(&HFFFF)
    Public Shared WM_WININICHANGE As Integer = &H1A

    ' declaration for sending Windows messages
    <DllImport("coredll.dll", EntryPoint:="PostMessage", SetLastError:=True)>
    Public Shared Function PostMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Boolean
    End Function
End Class
Public Class TaskbarHelper
    Public Sub ReloadSettings()
        ' send Windows WM_WININICHANGE message that tells the Taskbar to refresh its settings
        SafeNativeMethods.PostMessage(SafeNativeMethods.HWND_BROADCAST, SafeNativeMethods.WM_WININICHANGE, 0, 5000)
    End Sub
End Class
Partial Public Class Form1

    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New Form1)
    End Sub

    Public Sub New()
        MyBase.New()
        '
        ' Required for Windows Form Designer support
        '
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' PostMessage only queues the message and returns, so the app can exit at once without waiting
    ''' for the taskbar or other windows to process it.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Visible = False 'hide app window

        'force the taskbar to redraw its settings, primarily the height in Pocket PC 2003
        SafeNativeMethods.PostMessage(SafeNativeMethods.HWND_BROADCAST, SafeNativeMethods.WM_WININICHANGE, 242, 0)

        GC.Collect() 'work around compact framework bug
        ' Calling this from Load ends the Application.Run loop started in Main.
        Me.Menu = Nothing ' Mono sets a form's menu after Load; on a window Exit has closed, that throws
        Application.Exit() 'close the application immediately.  Normally, the user would have to close it.
    End Sub

End Class 'Form1
