''' <summary>
''' Shows TargetShowText, which callers set (the manual or a page's HTML), in a text box that is
''' refilled each time the form is shown.
''' </summary>
Public Class FormHelp

#Region "クラス変数"
    ''' <summary>
    ''' 表示する文字列（取扱説明書またはページのHTML）
    ''' </summary>
    Public TargetShowText As String = ""
#End Region

#Region "イベント"

    Private Sub FormHelp_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.VisibleChanged
        Try
            ' 既定のインスタンスを使い回すため、表示のたびに表示する文字列を入れ直す
            ' (LF だけの改行も行を分けて表示されるよう CRLF にそろえる)
            If Me.Visible Then
                ' Collapsing CRLF to LF first keeps existing pairs from becoming CR CR LF; for
                ' example a CRLF b LF c becomes a CRLF b CRLF c.
                TextBox1.Text = TargetShowText.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
                ' Puts the caret at the start with nothing selected.
                TextBox1.Select(0, 0)
            End If
        Catch ex As Exception
            DebugUtil.CatchException(ex)
        End Try
    End Sub

#End Region

End Class
