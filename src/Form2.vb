''' <summary>
''' Edits the saved list of target URLs, one per line. Each time the form becomes visible it reloads
''' My.Settings.targetUrl into the text box. OK writes the lines back and saves the settings before
''' closing. Cancel closes without writing, so the next showing discards anything typed.
''' </summary>
Public Class Form2

#Region "イベント"

    Private Sub Form2_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.VisibleChanged
        Try
            ' 既定のインスタンスを使い回すため、表示のたびに保存済みのURL一覧を読み込む
            If Me.Visible Then
                TextBox1.Text = My.Settings.targetUrl
            End If
        Catch ex As Exception
            DebugUtil.CatchException(ex)
        End Try
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Try
            ' ReadUrlList は CRLF で分けるので、テキストボックスの改行にかかわらず CRLF でつなぐ
            My.Settings.targetUrl = String.Join(vbCrLf, TextBox1.Lines)
            My.Settings.Save()
            Me.Close()
        Catch ex As Exception
            DebugUtil.CatchException(ex)
        End Try
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

#End Region

End Class
