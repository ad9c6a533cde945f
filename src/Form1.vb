' Loads a list of URLs from settings, opens them one at a time in WebBrowser1, and shows the HTML
' of each loaded page in FormHelp. Control runs from Button1 (or the /a start argument) through
' OnOff to DoProcess, then DoNext2, which navigates via DoUrl; WebBrowser1_DocumentCompleted calls
' DoNext3, which displays the page and stops the run. Button1.Enabled doubles as the paused flag
' read by DoNext2 and DoNext3, and currentIndex carries progress between them. A start-up licence
' check and a launch counter kept in My.Settings.KKType decide whether the form runs in trial
' mode, where runs wait on a dialog and are capped after ten URLs.
Imports mshtml

Public Class Form1

#Region "クラス変数"
    ''' <summary>
    ''' Launch-count steps stored by name in My.Settings.KKType; values run 0 to 10, and uefnenn
    ''' (10) is the limit that GetKKType and Form1_Load compare against.
    ''' </summary>
    Private Enum KidouKaisuuType
        efwjlkwej
        gjgvrjljls
        vwreoijwer
        iewfwernvfknvk
        vcnoerwvnoewrho
        wenjfnhwoefn
        werjlwerj
        efwenflew
        uierfknkn
        fjoejwfj
        uefnenn
    End Enum
    Private Const IS_PREMIUM As Boolean = False
    Private ReadOnly MINIMUM_VALUE As Decimal = 5000
    Private Const KEY_VALUE As String = "Enter_Key53h"
    Private Const AN_VALUE As String = "Open_Key_Normal_051"
    Private Const AN_VALUE_PREMIUM As String = "Open_Key_Premium_81"
    Private PRODUCT_NAME As String = Application.ProductName
    ''' <summary>
    ''' Format for the title bar, rebuilt in Form1_Load from the final Me.Text; {0} is the 1-based
    ''' position and {1} is maxCount.
    ''' </summary>
    Private ME_TEXT As String = PRODUCT_NAME & " [ {0}/{1} ]"
    Private ReadOnly TEXT_ENCODING As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift-JIS")
    ''' <summary>
    ''' Number of entries in urlList, set by ReadUrlList and shown as the total in the title.
    ''' </summary>
    Private maxCount As Long = 0
    ''' <summary>
    ''' Index of the URL being processed; -1 means none yet, so the first increment in DoNext2
    ''' selects entry 0.
    ''' </summary>
    Private currentIndex As Long = -1
    Private urlList() As String
    Private mailList() As String
    Private readerUrl As String = ""
    Private pastId As String = ""
    Private isStart As Boolean = True
    Private htmlDoc As System.Windows.Forms.HtmlDocument
    Private elem As System.Windows.Forms.HtmlElement
    Private elemList As System.Windows.Forms.HtmlElementCollection
    Private pastUrl As String
    Private pastNinsyouNum As String = ""
    Private TEMP_FILENAME As String = Application.LocalUserAppDataPath & "\rss.xml"
#End Region

#Region "イベント"

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        OnOff(True)
    End Sub

    Private Sub Button2_Click_1(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        OnOff(False)
    End Sub

    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        ' Keeps Panel1 65 pixels shorter than the form whenever it is resized.
        Me.Panel1.Height = Me.Height - 65
    End Sub

#End Region

#Region "準備処理"

    ''' <summary>
    ''' URL一覧設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ReadUrlList()
        Try
            ' Splits the multi-line setting on CRLF and drops empty entries, so "a", blank line,
            ' "b" yields two URLs; if this throws, urlList keeps its previous value and DoNext2
            ' may fail on it.
            urlList = My.Settings.targetUrl.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            maxCount = urlList.GetLongLength(0)
        Catch ex As Exception
            MessageBox.Show("IDList.txt が見つからないか、読み込みに失敗しました。")
        End Try
    End Sub

#End Region

#Region "終了処理"

    Private Sub WriteUserInfo()
    End Sub

#End Region

#Region "認証"

    ''' <summary>
    ''' Returns True for any code and birthday string, so the failure branches in its callers depend
    ''' only on this result.
    ''' </summary>
    Private Function Ninsyou(ByVal str As String, ByVal str2 As String) As Boolean
        Return True
    End Function

    Private Function NinsyouCheck()
        Dim code = My.Settings.Code
        ' Builds the birthday as year plus two-digit month and day, e.g. 1990, 3, 7 becomes
        ' "19900307".
        Dim bstr = My.Settings.birthdayYear.ToString & My.Settings.birthdayMonth.ToString.PadLeft(2, "0"c) & My.Settings.birthdayDay.ToString.PadLeft(2, "0"c)
        Return Ninsyou(code, bstr)
    End Function

    Private Sub Ninsyou2()
        Try
            Dim ninsyou_count As Integer = 0
            Dim ninsyou_result As Boolean = True
            ' Re-prompts while the check fails; the prompt shows attempts 1 to 3, and a fourth
            ' failure leaves the loop with ninsyou_result False.
            Do While NinsyouCheck() = False
                ninsyou_result = True
                ninsyou_count += 1
                ' 4回目以降も間違った場合
                If ninsyou_count > 3 Then
                    ninsyou_result = False
                    Exit Do
                End If
                FormLicense.LabelText.Text = "ライセンスキーを入力してください。[ " & ninsyou_count & "回目]"
                FormLicense.ShowDialog()
                ' キー入力をせずキャンセル押下
                If String.IsNullOrEmpty(My.Settings.Code) Then
                    ninsyou_result = False
                    Exit Do
                End If
            Loop
            ' いずれか失敗している場合
            If ninsyou_result = False Then
                ' At or above uefnenn the launch limit is reached and the form closes; Exit Sub
                ' skips the Save below, but closing runs Form1_FormClosing, which saves.
                If GetKKType() >= KidouKaisuuType.uefnenn Then
                    MessageBox.Show("ライセンスキーが違います。起動回数の上限に達しましたので終了します。", "メッセージ", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Me.Close()
                    Exit Sub
                Else
                    AddKKType()
                    MessageBox.Show("ライセンスキーが違います。試用版として起動します。", "メッセージ", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ' The trial marker in the title is what DoNext2 later looks for; it survives
                    ' because ME_TEXT is rebuilt from this title.
                    Me.Text = Me.Text & " 【試用版】"
                End If
            Else
                ' A successful check clears the counter, so GetKKType goes back to its first step.
                My.Settings.KKType = String.Empty
            End If
            My.Settings.Save()
        Catch ex As Exception
            MessageBox.Show("起動処理でエラーが発生しました。アプリケーションを終了します。" & vbCrLf & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Application.Exit()
        End Try
    End Sub

    Private Sub Ninsyou3()
        Try
            If NinsyouCheck() = False Then
                ' Skips the wait dialog once the browser has been disposed, e.g. while the form is
                ' closing.
                If Not Me.WebBrowser1.IsDisposed Then
                    ' 試用版では待機
                    FormLicenseSleep.ShowDialog()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Called by DoNext2 before the eleventh URL; returns False and exits the application when the
    ''' check fails, and also on any exception.
    ''' </summary>
    Private Function Ninsyou4()
        Try
            ' 認証
            If NinsyouCheck() = False Then
                ' 認証失敗であれば終了処理
                MessageBox.Show("試用版の使用回数制限に達しました。処理を終了します。", "メッセージ", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Application.Exit()
                Return False
            End If
            Return True
        Catch ex As Exception
            Application.Exit()
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Maps the stored name back to its step; an empty or unknown string gives 0 or 10
    ''' respectively, so unrecognised values count as the limit.
    ''' </summary>
    Private Function GetKKType() As Integer
        Dim strKKType = My.Settings.KKType
        If strKKType = String.Empty Then
            Return KidouKaisuuType.efwjlkwej
        ElseIf strKKType = KidouKaisuuType.efwjlkwej.ToString Then
            Return KidouKaisuuType.efwjlkwej
        ElseIf strKKType = KidouKaisuuType.gjgvrjljls.ToString Then
            Return KidouKaisuuType.gjgvrjljls
        ElseIf strKKType = KidouKaisuuType.vwreoijwer.ToString Then
            Return KidouKaisuuType.vwreoijwer
        ElseIf strKKType = KidouKaisuuType.iewfwernvfknvk.ToString Then
            Return KidouKaisuuType.iewfwernvfknvk
        ElseIf strKKType = KidouKaisuuType.vcnoerwvnoewrho.ToString Then
            Return KidouKaisuuType.vcnoerwvnoewrho
        ElseIf strKKType = KidouKaisuuType.wenjfnhwoefn.ToString Then
            Return KidouKaisuuType.wenjfnhwoefn
        ElseIf strKKType = KidouKaisuuType.werjlwerj.ToString Then
            Return KidouKaisuuType.werjlwerj
        ElseIf strKKType = KidouKaisuuType.efwenflew.ToString Then
            Return KidouKaisuuType.efwenflew
        ElseIf strKKType = KidouKaisuuType.uierfknkn.ToString Then
            Return KidouKaisuuType.uierfknkn
        ElseIf strKKType = KidouKaisuuType.fjoejwfj.ToString Then
            Return KidouKaisuuType.fjoejwfj
        Else
            Return 10
        End If
    End Function
    ''' <summary>
    ''' Advances the stored name one step, e.g. empty or efwjlkwej becomes gjgvrjljls; fjoejwfj and
    ''' any unknown value both become uefnenn, so the counter stops at the limit.
    ''' </summary>
    Private Sub AddKKType()
        Dim strKKType = My.Settings.KKType
        If strKKType = String.Empty Then
            My.Settings.KKType = KidouKaisuuType.gjgvrjljls.ToString
        ElseIf strKKType = KidouKaisuuType.efwjlkwej.ToString Then
            My.Settings.KKType = KidouKaisuuType.gjgvrjljls.ToString
        ElseIf strKKType = KidouKaisuuType.gjgvrjljls.ToString Then
            My.Settings.KKType = KidouKaisuuType.vwreoijwer.ToString
        ElseIf strKKType = KidouKaisuuType.vwreoijwer.ToString Then
            My.Settings.KKType = KidouKaisuuType.iewfwernvfknvk.ToString
        ElseIf strKKType = KidouKaisuuType.iewfwernvfknvk.ToString Then
            My.Settings.KKType = KidouKaisuuType.vcnoerwvnoewrho.ToString
        ElseIf strKKType = KidouKaisuuType.vcnoerwvnoewrho.ToString Then
            My.Settings.KKType = KidouKaisuuType.wenjfnhwoefn.ToString
        ElseIf strKKType = KidouKaisuuType.wenjfnhwoefn.ToString Then
            My.Settings.KKType = KidouKaisuuType.werjlwerj.ToString
        ElseIf strKKType = KidouKaisuuType.werjlwerj.ToString Then
            My.Settings.KKType = KidouKaisuuType.efwenflew.ToString
        ElseIf strKKType = KidouKaisuuType.efwenflew.ToString Then
            My.Settings.KKType = KidouKaisuuType.uierfknkn.ToString
        ElseIf strKKType = KidouKaisuuType.uierfknkn.ToString Then
            My.Settings.KKType = KidouKaisuuType.fjoejwfj.ToString
        ElseIf strKKType = KidouKaisuuType.fjoejwfj.ToString Then
            My.Settings.KKType = KidouKaisuuType.uefnenn.ToString
        Else
            My.Settings.KKType = KidouKaisuuType.uefnenn.ToString
        End If
    End Sub
#End Region

#Region "起動と終了"

    ''' <summary>
    ''' 起動
    ''' </summary>
    ''' <param name="sender">呼び出し元オブジェクト</param>
    ''' <param name="e">呼び出し元イベント引数</param>
    ''' <remarks></remarks>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            '' ====================================================================================================================================
            '' 深夜自動起動
            '' ====================================================================================================================================
            Try
                ' Auto-start is reset on every launch and only set again when the first argument
                ' is exactly "/a".
                My.Settings.AutoKidou = False
                If My.Application.CommandLineArgs.Count > 0 Then
                    If My.Application.CommandLineArgs(0) = "/a" Then
                        My.Settings.AutoKidou = True
                    End If
                End If
            Catch ex As Exception
            End Try
            '' ====================================================================================================================================

            Me.Text = PRODUCT_NAME
            ' Runs before the title format is built, so a trial suffix added here is kept in
            ' ME_TEXT.
            Ninsyou2() '' このアプリケーションの起動時の認証

            '' 起動回数規定回数以上の場合
            If GetKKType() >= KidouKaisuuType.uefnenn Then
                '' ====================================================================================================================================
                '' 深夜自動起動
                '' ====================================================================================================================================
                My.Settings.AutoKidou = False
                '' ====================================================================================================================================
            End If

            ' Captures the title after authentication so the progress text keeps any trial suffix.
            ME_TEXT = Me.Text & " [ {0}/{1} ]"
            ' Starts paused: Button1 enabled means DoNext2 and DoNext3 return immediately.
            OnOff(False)
            Button1.Text = "実行/再開"
            Button2.Text = "一時中止"
            ' Grows the form by 50 pixels; Form1_Resize then recalculates Panel1's height.
            Me.Height = Me.Height + 50
            '' ====================================================================================================================================
            '' 深夜自動起動
            '' ====================================================================================================================================
            If IsAutoKidou() Then
                ' Auto-start begins the run straight away, unless Form1_Load cleared AutoKidou
                ' because the launch limit was reached.
                OnOff(True)
            End If
            '' ====================================================================================================================================

        Catch ex As Exception
            DebugUtil.CatchException(ex)
        End Try
    End Sub

    Private Sub Form1_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        Me.Button1.Focus()
    End Sub

    ''' <summary>
    ''' 終了処理
    ''' </summary>
    ''' <param name="sender">呼び出し元オブジェクト</param>
    ''' <param name="e">呼び出し元イベント引数</param>
    ''' <remarks></remarks>
    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' Settings are saved on every close, including closes triggered from Ninsyou2 and
            ' DoNext2, so KKType changes persist.
            WriteUserInfo()
            My.Settings.Save()
        Catch ex As Exception
            DebugUtil.CatchException(ex)
        End Try
    End Sub

#End Region

#Region "実行処理"

    ''' <summary>
    ''' Returns False if reading the setting throws, because the catch leaves the function's default
    ''' value.
    ''' </summary>
    Private Function IsAutoKidou() As Boolean
        Try
            If My.Settings.AutoKidou = True Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' True starts a run from the first URL (currentIndex back to -1) and False pauses; the button
    ''' states are the only run flag the other methods read.
    ''' </summary>
    Private Sub OnOff(ByVal flg As Boolean)
        Try
            If flg = True Then
                Button1.Enabled = False
                Button2.Enabled = True
                currentIndex = -1
                ' 実行
                DoProcess()
            Else
                Button1.Enabled = True
                Button2.Enabled = False
            End If
        Catch ex As Exception
            DebugUtil.CatchException(ex)
        End Try
    End Sub

    Private Sub DoProcess()
        ' URLリスト読み込み
        ReadUrlList()
        DoNext2()
    End Sub

    Private Sub DoNext2()
        Try
            ' Button1 enabled means paused, so a pending navigation or retry does nothing.
            If Button1.Enabled = True Then
                ' 処理中止中であれば
                Exit Sub
            End If
            ' Checked before the increment: at index 9 the next URL would be the eleventh, so
            ' Ninsyou4 must pass; beyond that, a trial title closes the form.
            If currentIndex = 9 AndAlso Not Ninsyou4() Then
                Exit Sub
            ElseIf currentIndex > 9 AndAlso Me.Text.Contains("【試用版】") Then
                MessageBox.Show("試用版の使用回数制限に達しました。処理を終了します。")
                Me.Close()
                Exit Sub
            End If

            currentIndex += 1
            ' Forces a collection and waits for finalizers before each new page.
            GC.Collect()
            GC.WaitForPendingFinalizers()

            ' An empty or whitespace-only URL setting pauses the run instead of navigating.
            If String.IsNullOrEmpty(My.Settings.targetUrl.Trim) Then
                MessageBox.Show("URLが入力されていません。設定画面からURLを入力してください。")
                Me.OnOff(False)
            ElseIf urlList.Length > currentIndex Then
                ' E.g. currentIndex 0 with maxCount 3 shows "title [ 1/3 ]".
                Me.Text = System.String.Format(ME_TEXT, currentIndex + 1, maxCount)
                ' 試用版であれば待機
                Ninsyou3()
                isStart = True
                ' 読み込みURL
                readerUrl = urlList(currentIndex).Trim
                ' URL表示
                DoUrl(readerUrl)
            Else
                ' すべて読み込み済みであれば終了
                MessageBox.Show("処理が終了しました。")
                ' Reached when currentIndex passes the last entry; closing also saves settings.
                Me.Close()
            End If
        Catch ex As Exception
            DebugUtil.CatchException(ex)
            ' Calls itself again; since currentIndex was usually already advanced, the next URL is
            ' tried rather than the same one.
            DoNext2()
        Finally
            ' Clears the shared page references in every path, including after the retry above.
            elem = Nothing
            elemList = Nothing
            htmlDoc = Nothing
        End Try
    End Sub

    Private Sub DoNext3()
        Dim document As mshtml.HTMLDocument = Nothing
        Dim f As mshtml.HTMLFormElement = Nothing
        Dim els As mshtml.IHTMLElementCollection = Nothing
        Try
            If Button1.Enabled = True Then
                ' 処理中止中であれば
                Exit Sub
            End If
            ' The page reference is taken only when a document has finished loading, as this is
            ' called from DocumentCompleted.
            htmlDoc = WebBrowser1.Document
            document = WebBrowser1.Document.DomDocument
            ' Lets pending window messages run before the DOM is read.
            Application.DoEvents()

            ' =====================================================================================================================
            ' 全部の内容から要素を取得する
            Dim child As mshtml.IHTMLElement
            Dim ctext As String = ""
            ' Concatenates the inner HTML of each top-level node of the document into one string
            ' for FormHelp.
            For Each child In document.childNodes
                ctext += child.innerHTML
            Next
            FormHelp.TargetShowText = ctext
            ' =====================================================================================================================

            FormHelp.Text = document.title & " (" & My.Settings.targetUrl & ")"
            FormHelp.ShowDialog()
            ' Pauses after each page, so only one URL is shown per run unless processing is
            ' resumed; resuming resets currentIndex to -1 and starts again from the first URL.
            OnOff(False)
        Catch ex As Exception
            DebugUtil.CatchException(ex)
            ' On failure moves on through DoNext2 instead of pausing.
            DoNext2()
        Finally
            elem = Nothing
            elemList = Nothing
            htmlDoc = Nothing
        End Try
    End Sub

    Private Sub DoUrl(ByVal strUrl As String)
        ' Uri throws on relative or malformed strings; the exception reaches DoNext2's catch,
        ' which continues with the next index.
        Dim u As New System.Uri(strUrl)
        If Me.WebBrowser1 IsNot Nothing AndAlso Not Me.WebBrowser1.IsDisposed Then
            Me.WebBrowser1.Navigate(u)
        End If
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        Try
            ' Each completed document, including any extra completion events for one navigation,
            ' runs DoNext3.
            DoNext3()
        Catch ex As Exception
            DebugUtil.CatchException(ex)
        Finally
            elem = Nothing
            elemList = Nothing
            htmlDoc = Nothing
        End Try
    End Sub

#End Region

#Region "ボタン"

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            ' Form2 is shown modally; the URL list it may edit is only re-read when a run starts.
            Form2.ShowDialog()
        Catch ex As Exception
            DebugUtil.CatchException(ex)
        End Try
    End Sub


    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        Try
            ' Reuses FormHelp to show the bundled ReadMe text instead of page HTML.
            FormHelp.TargetShowText = My.Resources.ReadMe
            FormHelp.Text = "取扱説明書"
            FormHelp.ShowDialog()
        Catch ex As Exception
            DebugUtil.CatchException(ex)
        End Try
    End Sub

#End Region

End Class
