''' <summary>
''' Starts Form1 as the program does, on a PC folder and a stand-in device folder of its own,
''' makes themes with gcab, and acts on the form as a user does.
''' </summary>
Friend Class Harness
    Implements IDisposable

    ''' <summary>
    ''' Root is declared first, so its initializer runs before Themes and Device, which build on it.
    ''' The GUID gives each Harness its own folders. Device is not created here: a test creates it
    ''' when it needs a connected device.
    ''' </summary>
    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "vt" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Themes As String = Path.Combine(Root, "themes")
    Public ReadOnly Device As String = Path.Combine(Root, "device")
    Public Form As Form1

    ''' <summary>
    ''' screen and look name the form's option buttons and are saved as the Screen and Look settings
    ''' that Form1 reads when it starts.
    ''' </summary>
    Public Sub New(Optional ByVal screen As String = "rbp", Optional ByVal look As String = "rb2003")
        Directory.CreateDirectory(Themes)
        Dim stubs As String = AppDomain.CurrentDomain.BaseDirectory
        ' Climbs from the test binaries' folder until a parent holds a "stubs" folder.
        While Not Directory.Exists(Path.Combine(stubs, "stubs"))
            stubs = Path.GetDirectoryName(stubs)
        End While
        ' Prepending the expand folder, with ":" as the Unix PATH separator, makes a program the
        ' form starts by name resolve there before any other copy.
        Environment.SetEnvironmentVariable("PATH", Path.Combine(stubs, "stubs", "expand") & ":" & Environment.GetEnvironmentVariable("PATH"))
        Environment.SetEnvironmentVariable("RAPI_DEVICE", Device)
        ' SetActive "False" makes every test start with the set-active option off.
        SaveSetting("viewer_tester", "Settings", "DefaultFolder", Themes)
        SaveSetting("viewer_tester", "Settings", "Screen", screen)
        SaveSetting("viewer_tester", "Settings", "Look", look)
        SaveSetting("viewer_tester", "Settings", "SetActive", "False")
    End Sub

    ''' <summary>
    ''' A theme CAB: setup file (.000) with BaseHue and the given Windows Mobile colours,
    ''' Today background (.001) and Start menu image (.002).
    ''' </summary>
    Public Function MakeTheme(ByVal folder As String, ByVal name As String, ByVal hue As Byte, ParamArray ByVal colours() As Color) As String
        ' A fresh work folder per theme keeps the fixed part names setup.000, today.001 and
        ' menu.002 from clashing.
        Dim work As String = Path.Combine(Root, "work" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(work)
        ' The setup file is the ASCII header, then "BaseHue" in UTF-16 with a terminating NUL,
        ' then four bytes: the hue and three zeros. Each colour follows under its index name ("0",
        ' "1", …) as R, G, B, 0. For example, hue 100 gives the bytes 100, 0, 0, 0 after the name.
        Dim setup As New List(Of Byte)(Text.Encoding.ASCII.GetBytes("MSCE header"))
        setup.AddRange(Text.Encoding.Unicode.GetBytes("BaseHue" & ChrW(0)))
        setup.AddRange(New Byte() {hue, 0, 0, 0})
        For index As Integer = 0 To colours.Length - 1
            setup.AddRange(Text.Encoding.Unicode.GetBytes(index.ToString() & ChrW(0)))
            setup.AddRange(New Byte() {colours(index).R, colours(index).G, colours(index).B, 0})
        Next
        File.WriteAllBytes(Path.Combine(work, "setup.000"), setup.ToArray())
        ' Both images are blank PNGs sized 24×32 and 14×24, which is enough for the form to load a
        ' background and a menu image.
        Using today As New Bitmap(24, 32), menu As New Bitmap(14, 24)
            today.Save(Path.Combine(work, "today.001"), Imaging.ImageFormat.Png)
            menu.Save(Path.Combine(work, "menu.002"), Imaging.ImageFormat.Png)
        End Using
        Directory.CreateDirectory(folder)
        Dim theme As String = Path.Combine(folder, name)
        ' The theme path is quoted so it may contain spaces. The three part names resolve against
        ' WorkingDirectory.
        Dim gcab As New Diagnostics.ProcessStartInfo("gcab", "-c -z """ & theme & """ setup.000 today.001 menu.002")
        gcab.WorkingDirectory = work
        gcab.UseShellExecute = False
        ' The wait ensures the cabinet exists before a test lists or copies it. The work folder
        ' stays under Root until Dispose.
        Diagnostics.Process.Start(gcab).WaitForExit()
        Return theme
    End Function

    Public Sub Start()
        Form = New Form1()
        Form.Show()
        ' DoEvents lets the form's load handling and any pending messages run, so the list is
        ' filled before a test asserts.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Raises a control's event as the user's action does, through its protected On... method.
    ''' </summary>
    Public Shared Sub Raise(ByVal target As Control, ByVal method As String, ByVal e As EventArgs)
        ' GetMethod with NonPublic and Instance finds the protected On… methods that the control
        ' inherits. Invoking one runs the same handlers as the real user action. A misspelt name
        ' makes GetMethod return Nothing, and the call then throws.
        target.GetType().GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(target, New Object() {e})
    End Sub

    Public Sub Click(ByVal target As Control)
        Raise(target, "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Selects a list item with the mouse; -1 clears the selection.
    ''' </summary>
    Public Sub SelectTheme(ByVal index As Integer)
        ' The selection is cleared first, so exactly one item, or none for -1, is selected when
        ' the left-button mouse-up at (5,5) is raised.
        Form.listpc.SelectedItems.Clear()
        If index >= 0 Then Form.listpc.Items(index).Selected = True
        Raise(Form.listpc, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
    End Sub

    ''' <summary>
    ''' Answers the next dialog that opens by pressing the buttons named, one per dialog, in turn.
    ''' </summary>
    Public Sub Answer(ParamArray ByVal buttons() As String)
        ' Must be called before the action that opens the dialog, because that action blocks until
        ' the dialog closes. The Forms Timer ticks on the UI thread inside the dialog's message
        ' loop and checks every 100 ms for a button whose text matches the head of the queue.
        Dim answers As New Queue(Of String)(buttons)
        Dim ticker As New Timer()
        ticker.Interval = 100
        AddHandler ticker.Tick, Sub()
                                    For Each open As Form In Application.OpenForms
                                        ' The main form is skipped, so only dialogs are searched
                                        ' for the answer.
                                        If open IsNot Form Then
                                            For Each button As Button In FindButtons(open)
                                                ' "&" is removed because it only marks the access
                                                ' key, so "&Yes" matches "Yes".
                                                If button.Text.Replace("&", "") = answers.Peek() Then
                                                    answers.Dequeue()
                                                    ' The ticker stops once the last answer is taken, so
                                                    ' Peek is never called on an empty queue.
                                                    If answers.Count = 0 Then ticker.Stop()
                                                    button.PerformClick()
                                                    ' Clicking closes the dialog and changes
                                                    ' Application.OpenForms, so the loop must not
                                                    ' continue. Only one button is pressed per tick.
                                                    Exit Sub
                                                End If
                                            Next
                                        End If
                                    Next
                                End Sub
        ticker.Start()
    End Sub

    ''' <summary>
    ''' Searches depth-first through nested containers, so buttons inside panels of a dialog are
    ''' found too.
    ''' </summary>
    Private Shared Iterator Function FindButtons(ByVal parent As Control) As IEnumerable(Of Button)
        For Each child As Control In parent.Controls
            If TypeOf child Is Button Then Yield DirectCast(child, Button)
            For Each inner As Button In FindButtons(child)
                Yield inner
            Next
        Next
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Form IsNot Nothing AndAlso Not Form.IsDisposed Then Form.Dispose()
        ' DeleteSetting removes the whole viewer_tester section, and the recursive delete removes
        ' the themes, device and work folders, so the next test starts clean.
        DeleteSetting("viewer_tester")
        Directory.Delete(Root, True)
    End Sub

End Class
