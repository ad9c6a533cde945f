''' <summary>
''' Diagnostic helpers that write to text files in the current directory. DebugWriter appends one
''' line per call. If that write fails, the error goes to CatchException. CatchException skips
''' ObjectDisposedException, logs a timestamp and the full exception text when the DebugMode setting
''' is on, and shows the message in a warning box.
''' </summary>
Class DebugUtil
    ''' <summary>
    ''' デバッグ出力する
    ''' </summary>
    ''' <param name="str"></param>
    ''' <remarks></remarks>
    Friend Shared Sub DebugWriter(ByVal str As String)
        Dim w As System.IO.StreamWriter = Nothing
        Try
            w = System.IO.File.AppendText("debug_zzz.txt")
            w.WriteLine(str)
            w.Flush()
        Catch ex As Exception
            CatchException(ex)
        Finally
            ' If AppendText threw, w is still Nothing, so this check keeps Finally from failing
            ' again.
            If w IsNot Nothing Then
                w.Close()
                w.Dispose()
                w = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 例外をキャッチする
    ''' </summary>
    ''' <param name="ex"></param>
    ''' <remarks></remarks>
    Friend Shared Sub CatchException(ByVal ex As Exception)
        Dim w As System.IO.StreamWriter = Nothing
        Try
            ' The exact type is compared, so subclasses of ObjectDisposedException are still
            ' logged and shown.
            If ex.GetType().Equals(GetType(System.ObjectDisposedException)) Then Exit Sub
            If My.Settings.DebugMode Then
                w = System.IO.File.AppendText("debug.txt")
                w.WriteLine(System.DateTime.Now.ToString())
                w.WriteLine(ex.ToString())
                w.Flush()
            End If
            MessageBox.Show(ex.Message, "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Catch ex2 As Exception
            ' If logging or the first message box fails, the second error is shown only while the
            ' default Form1 instance is not disposed.
            If Not Form1.IsDisposed Then
                MessageBox.Show(ex2.Message, "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Finally
            If w IsNot Nothing Then
                w.Close()
                w.Dispose()
                w = Nothing
            End If
        End Try
    End Sub
End Class
