''' <summary>
''' Makes the user wait. Showing the form starts Timer1, user attempts to close are cancelled while
''' it runs, and the first Tick stops it and closes the form.
''' </summary>
Public Class FormLicenseSleep

#Region "イベント"

    Private Sub FormLicenseSleep_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.VisibleChanged
        ' 表示のたびに待ち時間を数え始める
        If Me.Visible Then
            Timer1.Start()
        End If
    End Sub

    Private Sub FormLicenseSleep_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' 待ち時間が終わるまでは閉じさせない
        If Timer1.Enabled AndAlso e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        ' Stopping first is required, because a Close called from code also reports UserClosing
        ' and would otherwise be cancelled by FormClosing.
        Timer1.Stop()
        Me.Close()
    End Sub

#End Region

End Class
