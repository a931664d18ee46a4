Imports System.Reflection

' Form1 and Form3 are the program's default instances (My.Forms), as Form3's own code reaches them.
Public Class FormTests

    ' Each test starts from new forms.
    Public Sub New()
        ' Clearing the default instances makes My.Forms build fresh forms on next access, so no
        ' field or text values carry over from an earlier test.
        TouLoveCap.My.MyProject.Forms.Form1 = Nothing
        TouLoveCap.My.MyProject.Forms.Form3 = Nothing
    End Sub

    Private Shared ReadOnly Property Main As Form1
        Get
            Return TouLoveCap.My.MyProject.Forms.Form1
        End Get
    End Property

    ' Opens Form3 and sends key-down then key-up of each combination to its text box.
    Private Shared Function OpenAndPress(ParamArray combinations As Keys()) As Form3
        ' Show rather than ShowDialog keeps the test running; DoEvents lets the form process its
        ' pending load and show messages before keys arrive.
        Dim dialog As Form3 = TouLoveCap.My.MyProject.Forms.Form3
        dialog.Show()
        Application.DoEvents()
        For Each combination In combinations
            Dim e As New KeyEventArgs(combination)
            For Each handler In {"OnKeyDown", "OnKeyUp"}
                ' OnKeyDown and OnKeyUp are protected, so reflection calls them on TextBox1 to
                ' raise its key events without a real keyboard, passing the same KeyEventArgs to
                ' both.
                GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dialog.TextBox1, {e})
            Next
        Next
        Return dialog
    End Function

    ' The user32 stand-in prints each hotkey call to standard error: this returns what an action printed.
    Declare Function dup Lib "libc" (ByVal fd As Integer) As Integer
    Declare Function dup2 Lib "libc" (ByVal oldfd As Integer, ByVal newfd As Integer) As Integer
    Declare Function creat Lib "libc" (ByVal path As String, ByVal mode As Integer) As Integer
    Declare Function close Lib "libc" (ByVal fd As Integer) As Integer

    ''' <summary>
    ''' Runs the action with file descriptor 2 pointed at a temporary file, then restores it and
    ''' returns what was written.
    ''' </summary>
    Private Shared Function HotkeyCalls(action As Action) As String
        Dim log = IO.Path.GetTempFileName()
        ' Keeps a copy of the real standard error so it can be put back afterwards.
        Dim stderr = dup(2)
        ' Mode 600 gives the owner read and write access.
        Dim file = creat(log, &O600)
        dup2(file, 2)
        ' Descriptor 2 now refers to the file, so the extra descriptor is no longer needed.
        close(file)
        Try
            action()
        Finally
            ' Restored in Finally so standard error comes back even if the action throws.
            dup2(stderr, 2)
            close(stderr)
        End Try
        Dim calls = IO.File.ReadAllText(log)
        IO.File.Delete(log)
        Return calls
    End Function

    <Fact>
    Public Sub MainFormShowsNoShortcutAndItsButtonOpensTheDialog()
        Main.Show()
        Assert.Equal("設定なし", Main.Label3.Text)
        Dim dialogText As String = Nothing
        Dim dialog As Form3 = TouLoveCap.My.MyProject.Forms.Form3
        ' PerformClick opens the dialog with ShowDialog, which blocks, so the text is read and the
        ' dialog closed from Shown to let the click return.
        AddHandler dialog.Shown, Sub()
                                     dialogText = dialog.TextBox1.Text
                                     dialog.Close()
                                 End Sub
        Main.Button1.PerformClick()
        Assert.Equal("設定なし", dialogText)
    End Sub

    <Fact>
    Public Sub PressedCombinationBecomesTheShortcutAndOkClosesTheDialog()
        Dim dialog = OpenAndPress(Keys.A Or Keys.Shift Or Keys.Control)
        Assert.Equal("Shift + Ctrl + A", dialog.TextBox1.Text)
        Assert.Equal("Shift + Ctrl + A", Main.Label3.Text)
        Assert.Equal("Shift + Ctrl + A", Main.shortcut_key)
        ' Shift (4) plus Ctrl (2).
        Assert.Equal(6, Main.hotkey_tokushu)
        Assert.Equal(Keys.A, Main.hotkey_general)
        dialog.Button1.PerformClick()
        Assert.False(dialog.Visible)

        ' Opened from the main window twice, closed by OK and then by the title bar's close button instead of
        ' OK: the shown shortcut is registered each time.
        Dim closings As New Queue(Of Action)({Sub() dialog.Button1.PerformClick(), Sub() dialog.Close()})
        Dim calls = ""
        dialog = TouLoveCap.My.MyProject.Forms.Form3
        Dim pressAndClose = Sub()
                                OpenAndPress(Keys.Q Or Keys.Control)
                                closings.Dequeue()()
                            End Sub
        ' This runs inside each ShowDialog once the dialog appears, recording the hotkey calls
        ' made while the keys are pressed and the dialog closes.
        AddHandler dialog.VisibleChanged, Sub() If dialog.Visible Then calls &= HotkeyCalls(pressAndClose)
        Main.Show()
        Main.Button1.PerformClick()
        Main.Button1.PerformClick()
        ' Each closing should unregister id 1, then register Ctrl (2) with Keys.Q, whose value is
        ' 81.
        Dim registered = "UnregisterHotKey id=1" & vbLf & "RegisterHotKey id=1 modifiers=2 key=81" & vbLf
        Assert.Equal(registered & registered, calls)
    End Sub

    <Fact>
    Public Sub ModifierSetsGiveTheirTextAndFlags()
        ' Each tuple holds a modifier set, its expected text prefix and flag sum; the text always
        ' orders Shift, Ctrl, Alt, and Ctrl + Alt gives 2 + 1 = 3.
        Dim sets = {(Keys.Alt, "Alt + ", 1), (Keys.Control, "Ctrl + ", 2), (Keys.Shift, "Shift + ", 4),
                    (Keys.Control Or Keys.Alt, "Ctrl + Alt + ", 3), (Keys.Shift Or Keys.Alt, "Shift + Alt + ", 5),
                    (Keys.Shift Or Keys.Control, "Shift + Ctrl + ", 6), (Keys.Shift Or Keys.Control Or Keys.Alt, "Shift + Ctrl + Alt + ", 7)}
        For Each s In sets
            Dim dialog = OpenAndPress(Keys.Z Or s.Item1)
            Assert.Equal(s.Item2 & "Z", Main.shortcut_key)
            Assert.Equal(s.Item3, Main.hotkey_tokushu)
            Assert.Equal(Keys.Z, Main.hotkey_general)
            dialog.Close()
        Next
    End Sub

    <Fact>
    Public Sub ModifiersAloneClearTheShortcutAndALetterAloneChangesNothing()
        ' B pressed with no modifier afterwards leaves the Ctrl + Q shortcut in place.
        Dim dialog = OpenAndPress(Keys.Q Or Keys.Control, Keys.B)
        Assert.Equal("Ctrl + Q", dialog.TextBox1.Text)
        Assert.Equal("Ctrl + Q", Main.Label3.Text)
        Assert.Equal(2, Main.hotkey_tokushu)
        Assert.Equal(Keys.Q, Main.hotkey_general)
        dialog.Close()

        ' ShiftKey is itself a modifier key, so this press leaves no ordinary key and the shortcut
        ' is reset to none.
        dialog = OpenAndPress(Keys.ShiftKey Or Keys.Shift Or Keys.Control)
        Assert.Equal("設定なし", dialog.TextBox1.Text)
        Assert.Equal("設定なし", Main.Label3.Text)
        Assert.Equal("設定なし", Main.shortcut_key)
        Assert.Equal(0, Main.hotkey_tokushu)
        Assert.Equal(Keys.None, Main.hotkey_general)
        dialog.Close()
    End Sub

    <Fact>
    Public Sub HotkeyMessageSavesOneScreenCapture()
        Dim folder = Application.StartupPath
        Dim before = IO.Directory.GetFiles(folder, "*.png")
        Dim wndProc = GetType(Form1).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance)
        Main.Show()
        ' The first message carries a non-matching id and must be ignored, so exactly one file is
        ' expected.
        For Each id In {Main.hotkeyID + 1, Main.hotkeyID}
            wndProc.Invoke(Main, {Message.Create(Main.Handle, &H312, New IntPtr(id), IntPtr.Zero)})
        Next
        ' Except drops PNGs that already existed, leaving only files saved by this test.
        Dim saved = IO.Directory.GetFiles(folder, "*.png").Except(before).ToArray()
        Try
            Assert.Single(saved)
            Using shot = Drawing.Image.FromFile(saved(0))
                Assert.Equal(Screen.PrimaryScreen.Bounds.Size, shot.Size)
            End Using
        Finally
            ' Deleted in Finally so a failed assertion leaves no capture behind.
            For Each file In saved
                IO.File.Delete(file)
            Next
        End Try
    End Sub

End Class
