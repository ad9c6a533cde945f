''' <summary>
''' Empties a folder recursively. Subfolders are emptied depth-first and then removed, then the
''' files directly inside are deleted. Errors on single entries are ignored, and basePath itself is
''' kept.
''' </summary>
Class FileUtil
    ''' <summary>
    ''' 指定されたフォルダ以下を全部削除
    ''' </summary>
    ''' <param name="basePath"></param>
    ''' <remarks></remarks>
    Friend Shared Sub DeleteFile(ByVal basePath As String)
        If String.IsNullOrEmpty(basePath) Then Exit Sub

        Dim dirs As String() = System.IO.Directory.GetDirectories(basePath)
        Dim files As String()

        For Each dir As String In dirs
            Try
                DeleteFile(dir)
                ' A non-recursive Delete needs an empty folder, so the recursive call must come
                ' first.
                System.IO.Directory.Delete(dir)
            Catch ex As Exception
            End Try
        Next

        files = System.IO.Directory.GetFiles(basePath)

        For Each file As String In files
            Try
                System.IO.File.Delete(file)
            Catch ex As Exception
            End Try
        Next
    End Sub
End Class
