''' <summary>
''' ログに書き込むメッセージの種類
''' </summary>
Public Enum RTEnum
    msgMSG          '通常メッセージ
    msgERR          'エラーメッセージ
End Enum

''' <summary>
''' ログ表示用リッチテキストボックス
''' </summary>
Public Class extRichTextBox
    Inherits RichTextBox

    ''' <summary>
    ''' ログに1行追加する。エラーは赤字で表示し、最新行が見えるようにスクロールする。
    ''' </summary>
    Public Sub addtxt(ByVal argText As String, ByVal argKind As RTEnum)
        '末尾にカーソルを移動
        Me.SelectionStart = Me.TextLength
        Me.SelectionLength = 0

        'エラーは赤字
        If argKind = RTEnum.msgERR Then
            Me.SelectionColor = Color.Red
        Else
            Me.SelectionColor = Me.ForeColor
        End If

        Me.AppendText(argText & vbLf)

        '最新行を表示
        Me.ScrollToCaret()
    End Sub

End Class
