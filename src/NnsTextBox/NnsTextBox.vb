Namespace NnsTextBox
    ''' <summary>入力範囲つきテキストボックス (NnsMaxValue が 0 以外のとき範囲チェック)</summary>
    Public Class NnsTextBox
        Inherits TextBox
        Public NnsMinValue As Long
        ''' <summary>
        ''' Inclusive bounds. NnsMsg is shown when the range check fails.
        ''' </summary>
        Public NnsMaxValue As Long
        Public NnsMsg As String = ""
    End Class
End Namespace
