Public Class Form1

    ' Windows' user32 hotkey calls. fsModifiers: Alt = 1, Ctrl = 2, Shift = 4, added up.
    Declare Function RegisterHotKey Lib "user32" (ByVal hWnd As IntPtr, ByVal id As Integer, ByVal fsModifiers As Integer, ByVal vk As Integer) As Integer
    Declare Function UnregisterHotKey Lib "user32" (ByVal hWnd As IntPtr, ByVal id As Integer) As Integer

    Public hotkeyID As Integer = 1
    Public hotkey_tokushu As Integer = 0
    Public hotkey_general As Keys = Keys.None
    Public shortcut_key As String = "設定なし"

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click

        Form3.ShowDialog()

    End Sub

End Class
