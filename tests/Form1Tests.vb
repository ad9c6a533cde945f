' Windows Forms は並行して動かすと画面を開けないことがあるので、テストは一つずつ動かす
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Form1 の各ジョブを、プログラムと同じく既定のインスタンスとボタンから動かすテスト
''' </summary>
Public Class Form1Tests

    ''' <summary>
    ''' This URL parses as a URI, and tests append text to it to get a second, distinct address.
    ''' </summary>
    Private Const GOOD_URL As String = "http://localhost/"

    ''' <summary>
    ''' 既定のインスタンスを作り直して Form1 を起動する（Load で認証と起動処理が走る）
    ''' </summary>
    Private Shared Function StartForm1(ByVal targetUrl As String) As Global.ShowHtmlTool.Form1
        ' Clearing the default instances makes the next access build fresh forms, so text typed
        ' into Form2 or FormHelp's TargetShowText does not carry over from an earlier test.
        MyProject.Forms.Form1 = Nothing
        MyProject.Forms.Form2 = Nothing
        MyProject.Forms.FormHelp = Nothing
        ' The URL list is set before Show so that the form sees it from its first Load onward.
        MySettings.Default.targetUrl = targetUrl
        Dim f = MyProject.Forms.Form1
        f.Show()
        Return f
    End Function

    ''' <summary>
    ''' action の間に開いたモーダル画面の文言を集める。メッセージボックスは閉じ、ほかの画面は answer に渡す
    ''' </summary>
    Private Shared Function Dialogs(ByVal action As Action, Optional ByVal answer As Action(Of Form) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        ' A Windows Forms timer ticks through the message loop, so it still fires every 200 ms
        ' while action is blocked inside a modal ShowDialog or MessageBox loop.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.Modal AndAlso f.Visible Then
                                       ' Mono の MessageBox は本文を msgbox_text に持つ
                                       Dim body = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                       ' A form that has the msgbox_text field is treated as a
                                       ' message box and its body is recorded. Any other form
                                       ' records its caption, which is how the help test gets the
                                       ' help window's title.
                                       seen.Add(If(body Is Nothing, f.Text, CStr(body.GetValue(f))))
                                       ' Message boxes are closed, and so are other forms when no
                                       ' answer is given. answer must close its form itself, or
                                       ' the next tick calls it again on the same form.
                                       If body Is Nothing AndAlso answer IsNot Nothing Then answer(f) Else f.Close()
                                       ' Only one modal form is handled per tick, so nested
                                       ' dialogs are reached on later ticks.
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            action()
        Finally
            ' Disposing in Finally stops the polling even when action throws, so no timer runs
            ' into the next test.
            t.Dispose()
        End Try
        Return seen
    End Function

    <Fact>
    Public Sub StartShowsTitleButtonsAndClearsLaunchCounter()
        ' A non-empty KKType lets the test show that start-up clears and saves it, since Reload
        ' rereads the stored value.
        MySettings.Default.KKType = "x"
        Dim f = StartForm1("")
        Assert.Equal("ShowHtmlTool", f.Text)
        Assert.Equal({"実行/再開", "一時中止", "設定変更", "ヘルプ"}, {f.Button1.Text, f.Button2.Text, f.Button3.Text, f.Button4.Text})
        Assert.True(f.Button1.Enabled)
        Assert.False(f.Button2.Enabled)
        MySettings.Default.Reload()
        Assert.Equal("", MySettings.Default.KKType)
        ' At a form height of 500 the test expects Panel1 to be 435, which is 65 less.
        f.Height = 500
        Assert.Equal(435, f.Panel1.Height)
    End Sub

    <Fact>
    Public Sub SettingsScreenStoresUrlsWithCrLfAndCancelKeepsThem()
        Dim f = StartForm1("")
        Dim shown As String() = Nothing
        ' The first pass types LF-separated URLs and presses OK, and Form2 stores them joined with
        ' CRLF.
        Dialogs(AddressOf f.Button3.PerformClick, Sub(d)
                                                      Dim s = DirectCast(d, Global.ShowHtmlTool.Form2)
                                                      s.TextBox1.Text = "http://a/" & vbLf & "http://b/"
                                                      s.ButtonOK.PerformClick()
                                                  End Sub)
        Assert.Equal("http://a/" & vbCrLf & "http://b/", MySettings.Default.targetUrl)
        ' The second pass records what the reused Form2 shows, then edits and cancels. Reload then
        ' proves that the cancelled text was never saved.
        Dialogs(AddressOf f.Button3.PerformClick, Sub(d)
                                                      Dim s = DirectCast(d, Global.ShowHtmlTool.Form2)
                                                      shown = s.TextBox1.Lines
                                                      s.TextBox1.Text = "http://c/"
                                                      s.ButtonCancel.PerformClick()
                                                  End Sub)
        Assert.Equal({"http://a/", "http://b/"}, shown)
        MySettings.Default.Reload()
        Assert.Equal("http://a/" & vbCrLf & "http://b/", MySettings.Default.targetUrl)
    End Sub

    <Fact>
    Public Sub HelpShowsManualAndThenNewText()
        Dim f = StartForm1("")
        Dim texts As New List(Of String)
        Dim read As Action(Of Form) = Sub(d)
                                          Dim h = DirectCast(d, Global.ShowHtmlTool.FormHelp)
                                          Assert.True(h.TextBox1.ReadOnly)
                                          texts.Add(h.TextBox1.Text)
                                          h.Close()
                                      End Sub
        Dim titles = Dialogs(AddressOf f.Button4.PerformClick, read)
        ' FormHelp's default instance survives after the help button's dialog closes. Setting new
        ' text and reopening it shows that the text is refilled on every showing.
        MyProject.Forms.FormHelp.TargetShowText = "<p>page</p>"
        Dialogs(Sub() MyProject.Forms.FormHelp.ShowDialog(), read)
        Assert.Equal({"取扱説明書"}, titles)
        ' Line breaks are stripped on both sides, because FormHelp turns the resource's LF breaks
        ' into CRLF.
        Assert.Equal(Resources.ReadMe.Replace(vbLf, ""), texts(0).Replace(vbCrLf, ""))
        Assert.Equal("<p>page</p>", texts(1))
    End Sub

    <Fact>
    Public Sub RunTitlesWindowAndSwitchesButtons()
        ' Two valid URLs should raise no dialog, and the caption shows the position as
        ' current/total, here 1 of 2.
        Dim f = StartForm1(GOOD_URL & vbCrLf & GOOD_URL & "b")
        Assert.Empty(Dialogs(AddressOf f.Button1.PerformClick))
        Assert.Equal("ShowHtmlTool [ 1/2 ]", f.Text)
        Assert.False(f.Button1.Enabled)
        Assert.True(f.Button2.Enabled)
    End Sub

    <Fact>
    Public Sub RunErrorPaths()
        ' URL がない
        Dim f = StartForm1(" ")
        ' A list holding only a space counts as no URL. It gives one message and leaves the
        ' buttons in their idle state.
        Assert.Equal({"URLが入力されていません。設定画面からURLを入力してください。"}, Dialogs(AddressOf f.Button1.PerformClick))
        Assert.True(f.Button1.Enabled)
        Assert.False(f.Button2.Enabled)
        ' URI でない行は警告して次の行へ
        f = StartForm1("not a uri" & vbCrLf & GOOD_URL)
        Assert.Equal(1, Dialogs(AddressOf f.Button1.PerformClick).Count)
        Assert.Equal("ShowHtmlTool [ 2/2 ]", f.Text)
        ' 最後の行の後は終了
        f = StartForm1("not a uri")
        Dim messages = Dialogs(AddressOf f.Button1.PerformClick)
        Assert.Equal(2, messages.Count)
        Assert.Equal("処理が終了しました。", messages(1))
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub StopResetsButtons()
        Dim f = StartForm1(GOOD_URL)
        ' Stopping after a run returns the buttons to the same state as at start-up.
        f.Button1.PerformClick()
        f.Button2.PerformClick()
        Assert.True(f.Button1.Enabled)
        Assert.False(f.Button2.Enabled)
    End Sub

    <Fact>
    Public Sub SlashAStartsProcessingAtLaunch()
        ' /a の起動はプロセスで行う。設定は一時フォルダに分け、DebugMode の記録で処理が始まったことを見る
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(dir)
        For Each name In {"ShowHtmlTool.exe", "Microsoft.mshtml.dll"}
            IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name), IO.Path.Combine(dir, name))
        Next
        ' The config sets only the application-scoped DebugMode to True, and every other setting
        ' keeps its default.
        IO.File.WriteAllText(IO.Path.Combine(dir, "ShowHtmlTool.exe.config"),
            "<configuration><configSections><sectionGroup name=""applicationSettings"" type=""System.Configuration.ApplicationSettingsGroup, System"">" &
            "<section name=""ShowHtmlTool.My.MySettings"" type=""System.Configuration.ClientSettingsSection, System"" /></sectionGroup></configSections>" &
            "<applicationSettings><ShowHtmlTool.My.MySettings><setting name=""DebugMode"" serializeAs=""String""><value>True</value></setting>" &
            "</ShowHtmlTool.My.MySettings></applicationSettings></configuration>")
        Dim launch = Function(waitFor As Func(Of Boolean)) As Boolean
                         Dim info As New ProcessStartInfo("mono", "ShowHtmlTool.exe /a") With {.WorkingDirectory = dir, .UseShellExecute = False}
                         ' XDG_DATA_HOME moves Mono's per-user settings storage into the temp
                         ' folder, which is why user.config is searched for under dir.
                         info.EnvironmentVariables("XDG_DATA_HOME") = IO.Path.Combine(dir, "data")
                         Using p = Process.Start(info)
                             ' Each launch polls the condition every 200 ms for up to 30 seconds,
                             ' then kills the process and returns the condition's final state.
                             Dim limit = Date.Now.AddSeconds(30)
                             Do Until waitFor() OrElse Date.Now > limit
                                 Threading.Thread.Sleep(200)
                             Loop
                             p.Kill()
                             p.WaitForExit()
                         End Using
                         Return waitFor()
                     End Function
        Dim userConfig = Function() IO.Directory.GetFiles(dir, "user.config", IO.SearchOption.AllDirectories).FirstOrDefault()
        Dim config = Function() If(userConfig() Is Nothing, "", IO.File.ReadAllText(userConfig()))
        ' 1回目の起動で Ninsyou2 が保存した user.config に、URI でない行を入れる
        Assert.True(launch(Function() config().Contains("</configuration>")))
        ' Inserting targetUrl into that file gives the second run a line that is not a URI.
        IO.File.WriteAllText(userConfig(), config().Replace("</ShowHtmlTool.My.MySettings>",
            "<setting name=""targetUrl"" serializeAs=""String""><value>not a uri</value></setting></ShowHtmlTool.My.MySettings>"))
        ' 2回目はボタンを押さずに処理が始まり、その行の例外が記録される。書き終わるまで待ってから止める
        Dim log = IO.Path.Combine(dir, "debug.txt")
        Assert.True(launch(Function() IO.File.Exists(log) AndAlso IO.File.ReadAllText(log).Contains("UriFormatException")))
    End Sub

    <Fact>
    Public Sub ClosingSavesSettings()
        Dim f = StartForm1("")
        ' targetUrl changes here without Save, so after Reload the value survives only if closing
        ' the form saved the settings.
        MySettings.Default.targetUrl = GOOD_URL & "saved"
        f.Close()
        MySettings.Default.Reload()
        Assert.Equal(GOOD_URL & "saved", MySettings.Default.targetUrl)
    End Sub

    <Fact>
    Public Sub DebugModeLogsException()
        Dim f = StartForm1("not a uri")
        ' Deleting any earlier debug.txt in the working directory means the log read afterwards
        ' comes from this run.
        IO.File.Delete("debug.txt")
        ' DebugMode is an application-scoped setting, so it is written through the indexer. It is
        ' reset in Finally so that later tests do not log.
        MySettings.Default("DebugMode") = True
        Try
            Dialogs(AddressOf f.Button1.PerformClick)
        Finally
            MySettings.Default("DebugMode") = False
        End Try
        Dim log = IO.File.ReadAllText("debug.txt")
        Assert.Contains("UriFormatException", log)
        ' The log is also expected to contain the current year.
        Assert.Contains(Date.Now.Year.ToString(), log)
    End Sub

End Class
