''' <summary>
''' Form1 is the main window: its button opens Form3 as a modal dialog, and its public fields hold
''' the chosen capture shortcut as a modifier-flag sum, a key and display text, which the tests show
''' Form3 filling in. WndProc watches for WM_HOTKEY carrying hotkeyID. On that message it saves a
''' PNG of the whole primary screen into the program's startup folder, named by the current time to
''' the millisecond.
''' </summary>
Public Class Form1

    ' Windows' user32 hotkey calls. fsModifiers: Alt = 1, Ctrl = 2, Shift = 4, added up.
    Declare Function RegisterHotKey Lib "user32" (ByVal hWnd As IntPtr, ByVal id As Integer, ByVal fsModifiers As Integer, ByVal vk As Integer) As Integer
    Declare Function UnregisterHotKey Lib "user32" (ByVal hWnd As IntPtr, ByVal id As Integer) As Integer

    Const WM_HOTKEY As Integer = &H312

    Public hotkeyID As Integer = 1
    ''' <summary>
    ''' Sum of the Alt/Ctrl/Shift flags above, 0 when none; Shift + Ctrl gives 4 + 2 = 6.
    ''' </summary>
    Public hotkey_tokushu As Integer = 0
    Public hotkey_general As Keys = Keys.None
    ''' <summary>
    ''' Text for the shortcut; "設定なし" is the value when no shortcut is set.
    ''' </summary>
    Public shortcut_key As String = "設定なし"

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click

        Form3.ShowDialog()

    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        ' 撮影ショートカットキーが押されたら、画面全体を PNG で保存する
        If m.Msg = WM_HOTKEY AndAlso m.WParam.ToInt32() = hotkeyID Then

            Dim bounds As Rectangle = Screen.PrimaryScreen.Bounds
            ' Only the primary screen is captured; other monitors are left out.
            Using bmp As New Bitmap(bounds.Width, bounds.Height)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.CopyFromScreen(bounds.Location, Point.Empty, bounds.Size)
                End Using
                bmp.Save(System.IO.Path.Combine(Application.StartupPath, Now.ToString("yyyyMMdd_HHmmss_fff") & ".png"), System.Drawing.Imaging.ImageFormat.Png)
            End Using

        End If

        ' Every message still reaches the base handler, including a handled hotkey.
        MyBase.WndProc(m)

    End Sub

End Class
