''' <summary>
''' Lets the user record a global hotkey made of one letter A–Z plus one or more of Shift, Ctrl and
''' Alt, writing the result into Form1's shortcut_key text, Label3, hotkey_tokushu modifier flags
''' and hotkey_general key. Each key press in TextBox1 first releases Form1's registered hotkey,
''' then define_shortcut_key reads the combination, using key_hanbetu to accept only letter keys.
''' settei_ok carries the outcome of the last key-down to the key-up handler, which clears the
''' shortcut when no valid combination was formed. Closing the dialog, by OK or by the close button,
''' registers whatever Form1 then holds, with ok_oshita keeping that to one registration per close.
''' </summary>
Public Class Form3

    ''' <summary>
    ''' Set to 1 by a key-down that forms a modifier-plus-letter combination and to 0 by one with
    ''' modifiers but no letter. It starts at 0, so on a new instance a key-up before any accepted
    ''' combination clears the shortcut.
    ''' </summary>
    Public settei_ok = 0
    ' True from the click on OK until the dialog has closed.
    Private ok_oshita As Boolean = False

    Private Sub TextBox1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown

        ' The current hotkey is released before any key is read and is registered again when the
        ' dialog closes, by OK or otherwise.
        Form1.UnregisterHotKey(Form1.Handle, Form1.hotkeyID)
        define_shortcut_key(e)

    End Sub

    Private Sub TextBox1_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyUp

        ' settei_ok stays 1 after an accepted combination, so its key-up keeps the shortcut. A
        ' later press with modifiers but no letter sets it to 0, and the next key-up clears the
        ' shortcut to "設定なし", with no modifier flags and no key.
        If settei_ok = 0 Then

            TextBox1.Text = "設定なし"
            Form1.shortcut_key = "設定なし"
            Form1.Label3.Text = "設定なし"
            Form1.hotkey_tokushu = 0
            Form1.hotkey_general = Keys.None

        End If

    End Sub
    ''' <summary>
    ''' Each branch compares e.Modifiers by equality, so only the exact modifier set matches:
    ''' Ctrl+Shift+A goes to the Shift-or-Control branch, not the Shift branch. A key pressed with
    ''' no modifier matches no branch and leaves settei_ok and Form1 unchanged. The flag values are
    ''' Alt 1, Ctrl 2 and Shift 4, the RegisterHotKey modifier bits, so combinations add up:
    ''' Shift+Ctrl is 6, and all three is 7.
    ''' </summary>
    Sub define_shortcut_key(e As System.Windows.Forms.KeyEventArgs)

        ' シフトキーの左右を区別せず
        If e.Modifiers = System.Windows.Forms.Keys.Shift Then

            '「Shift キーが押された」
            If key_hanbetu(e) <> "" Then


                Form1.shortcut_key = "Shift + " & key_hanbetu(e)

                TextBox1.Text = Form1.shortcut_key

                Form1.Label3.Text = Form1.shortcut_key

                settei_ok = 1

                Form1.hotkey_tokushu = 4
                ' key_hanbetu returns the Keys member name itself, so Parse maps it straight back:
                ' "Q" becomes Keys.Q.
                Form1.hotkey_general = CType(System.[Enum].Parse(GetType(Keys), key_hanbetu(e)), Keys)

            Else

                ' Reached when only modifier keys are down, for example Shift alone, whose KeyCode
                ' is ShiftKey.
                settei_ok = 0

            End If


        ElseIf e.Modifiers = System.Windows.Forms.Keys.Control Then

            '「Control キーが押された」
            If key_hanbetu(e) <> "" Then

                Form1.shortcut_key = "Ctrl + " & key_hanbetu(e)


                TextBox1.Text = Form1.shortcut_key
                Form1.Label3.Text = Form1.shortcut_key

                settei_ok = 1

                Form1.hotkey_tokushu = 2
                Form1.hotkey_general = CType(System.[Enum].Parse(GetType(Keys), key_hanbetu(e)), Keys)

            Else

                settei_ok = 0

            End If


        ElseIf e.Modifiers = System.Windows.Forms.Keys.Alt Then

            If key_hanbetu(e) <> "" Then

                Form1.shortcut_key = "Alt + " & key_hanbetu(e)

                TextBox1.Text = Form1.shortcut_key

                Form1.Label3.Text = Form1.shortcut_key

                settei_ok = 1

                Form1.hotkey_tokushu = 1
                Form1.hotkey_general = CType(System.[Enum].Parse(GetType(Keys), key_hanbetu(e)), Keys)

            Else

                settei_ok = 0

            End If

        ElseIf e.Modifiers = (System.Windows.Forms.Keys.Shift Or Keys.Control) Then

            If key_hanbetu(e) <> "" Then

                Form1.shortcut_key = "Shift + Ctrl + " & key_hanbetu(e)


                TextBox1.Text = Form1.shortcut_key
                Form1.Label3.Text = Form1.shortcut_key

                settei_ok = 1

                Form1.hotkey_tokushu = 6
                Form1.hotkey_general = CType(System.[Enum].Parse(GetType(Keys), key_hanbetu(e)), Keys)

            Else

                settei_ok = 0

            End If


        ElseIf e.Modifiers = (System.Windows.Forms.Keys.Shift Or Keys.Alt) Then

            If key_hanbetu(e) <> "" Then


                Form1.shortcut_key = "Shift + Alt + " & key_hanbetu(e)

                TextBox1.Text = Form1.shortcut_key

                Form1.Label3.Text = Form1.shortcut_key

                settei_ok = 1

                Form1.hotkey_tokushu = 5
                Form1.hotkey_general = CType(System.[Enum].Parse(GetType(Keys), key_hanbetu(e)), Keys)

            Else

                settei_ok = 0

            End If


        ElseIf e.Modifiers = (System.Windows.Forms.Keys.Control Or Keys.Alt) Then

            If key_hanbetu(e) <> "" Then


                Form1.shortcut_key = "Ctrl + Alt + " & key_hanbetu(e)

                TextBox1.Text = Form1.shortcut_key

                Form1.Label3.Text = Form1.shortcut_key

                settei_ok = 1

                Form1.hotkey_tokushu = 3
                Form1.hotkey_general = CType(System.[Enum].Parse(GetType(Keys), key_hanbetu(e)), Keys)

            Else

                settei_ok = 0

            End If


        ElseIf e.Modifiers = (System.Windows.Forms.Keys.Shift Or Keys.Control Or Keys.Alt) Then

            If key_hanbetu(e) <> "" Then


                Form1.shortcut_key = "Shift + Ctrl + Alt + " & key_hanbetu(e)

                TextBox1.Text = Form1.shortcut_key

                Form1.Label3.Text = Form1.shortcut_key

                settei_ok = 1

                Form1.hotkey_tokushu = 7
                Form1.hotkey_general = CType(System.[Enum].Parse(GetType(Keys), key_hanbetu(e)), Keys)

            Else

                settei_ok = 0

            End If


        End If


    End Sub

    ''' <summary>
    ''' Only the letters A to Z give a name. Digits, function keys and the modifier keys themselves
    ''' return an empty string, which define_shortcut_key treats as no letter pressed yet.
    ''' </summary>
    Public Function key_hanbetu(e As System.Windows.Forms.KeyEventArgs) As String

        Select Case (e.KeyCode)

            Case Keys.A
                Return "A"
            Case Keys.B
                Return "B"
            Case Keys.C
                Return "C"
            Case Keys.D
                Return "D"
            Case Keys.E
                Return "E"
            Case Keys.F
                Return "F"
            Case Keys.G
                Return "G"
            Case Keys.H
                Return "H"
            Case Keys.I
                Return "I"
            Case Keys.J
                Return "J"
            Case Keys.K
                Return "K"
            Case Keys.L
                Return "L"
            Case Keys.M
                Return "M"
            Case Keys.N
                Return "N"
            Case Keys.O
                Return "O"
            Case Keys.P
                Return "P"
            Case Keys.Q
                Return "Q"
            Case Keys.R
                Return "R"
            Case Keys.S
                Return "S"
            Case Keys.T
                Return "T"
            Case Keys.U
                Return "U"
            Case Keys.V
                Return "V"
            Case Keys.W
                Return "W"
            Case Keys.X
                Return "X"
            Case Keys.Y
                Return "Y"
            Case Keys.Z
                Return "Z"


            Case Else
                Return ""

        End Select

    End Function

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' Registers the modifier flags and key gathered in Form1 during the dialog. Setting
        ' ok_oshita afterwards stops FormClosed, which runs during Close, from registering a
        ' second time.
        Form1.RegisterHotKey(Form1.Handle, Form1.hotkeyID, Form1.hotkey_tokushu, Form1.hotkey_general)

        ok_oshita = True
        Me.Close()


    End Sub

    ' Closed without OK (the title bar's close button): register what Form1 now holds, as OK does.
    Private Sub Form3_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Without this, a dialog closed by the title bar would leave the hotkey unregistered,
        ' because every key press in TextBox1 released it.
        If Not ok_oshita Then
            Form1.RegisterHotKey(Form1.Handle, Form1.hotkeyID, Form1.hotkey_tokushu, Form1.hotkey_general)
        End If
        ' Reset so that, if this same instance is shown again and then closed without OK, the
        ' hotkey is still registered.
        ok_oshita = False

    End Sub

    Private Sub Form3_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown

        ' Shows the stored shortcut text on opening, so the box reflects Form1 before any key is
        ' pressed.
        TextBox1.Text = Form1.shortcut_key

    End Sub

End Class
