Namespace NnsTextBox
    ''' <summary>
    ''' 条件入力用テキストボックス（プリント範囲の txt…From / txt…To）。通常の TextBox と同じ。
    ''' </summary>
    Public Class NnsTextBox
        Inherits TextBox
    End Class
End Namespace
