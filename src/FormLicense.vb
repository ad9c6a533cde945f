''' <summary>
''' Collects a license key and birth date into My.Settings. OK sets all four values and Cancel
''' clears only the key. Neither button calls Save, so these values are only changed in memory here.
''' </summary>
Public Class FormLicense

#Region "イベント"

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Try
            ' NinsyouCheck がキーと生年月日を読む
            My.Settings.Code = TextBoxKey.Text
            My.Settings.birthdayYear = CInt(NumericUpDownYear.Value)
            My.Settings.birthdayMonth = CInt(NumericUpDownMonth.Value)
            My.Settings.birthdayDay = CInt(NumericUpDownDay.Value)
            Me.Close()
        Catch ex As Exception
            DebugUtil.CatchException(ex)
        End Try
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ' 空のキーは、キー入力をせずキャンセルしたことを Ninsyou2 に伝える
        My.Settings.Code = String.Empty
        Me.Close()
    End Sub

#End Region

End Class
