' テスト用：SK5107 を別プロセスで My.Application どおりに起動し、画面を手順どおりに操作する。
Imports System.Reflection
Imports Npgsql

''' <summary>子プロセスで動く操作役。タイマーで手順を順に実行する（モーダル画面の中でも動く）。</summary>
Public Class 操作

    ''' <summary>
    ''' First failure text, kept once set; Main writes it in place of the completion word.
    ''' </summary>
    Public mstr失敗 As String
    ''' <summary>
    ''' Pending steps in order, each a readiness condition and the action run once it returns True.
    ''' </summary>
    Private mque手順 As New Queue(Of KeyValuePair(Of Func(Of Boolean), Action))
    Private WithEvents tmr As Timer
    ''' <summary>
    ''' Set 60 seconds after 開始; once passed, the tick fails the run listing the visible screens.
    ''' </summary>
    Private mdt期限 As Date
    ''' <summary>
    ''' Created on the UI thread only so BeginInvoke can queue actions on the message loop.
    ''' </summary>
    Private mctl As New Control
    ''' <summary>
    ''' True from dequeuing a step until its action starts, so a tick in between can't start the
    ''' next step.
    ''' </summary>
    Private mbln待ち As Boolean
    ''' <summary>
    ''' Shared so the shared 表示中 can see it.
    ''' </summary>
    Private Shared mint実行中 As Integer      '実行中（モーダル画面の中を含む）の動作の数

    ''' <summary>子プロセスの入口：操作を仕込んでから SK5107 の Main を呼ぶ。</summary>
    <STAThread>
    Public Shared Sub Main(strArgs() As String)
        ' Steps are queued and the timer started before the program's entry point runs, so the
        ' program's own message loop drives the timer.
        Dim op As New 操作
        op.開始(strArgs(0))
        Try
            ' Reflection wraps any exception from the entry point in TargetInvocationException.
            GetType(mFrmSK5107).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})
        Catch ex As TargetInvocationException
            ' A failure already recorded by sub失敗 wins over the exception from the program.
            op.mstr失敗 = If(op.mstr失敗, ex.InnerException.GetType.FullName & " " & ex.InnerException.Message & vbCrLf & ex.InnerException.StackTrace)
        End Try
        ' The parent only checks that this output ends with 完了, so leftover steps or failure text
        ' fail its assert and become its message.
        Console.Write(If(op.mstr失敗, If(op.mque手順.Count > 0, "残り手順 " & op.mque手順.Count, "完了")))
    End Sub

    Public Sub 開始(strMethod As String)
        ' An unhandled exception on the UI thread ends the run through sub失敗.
        AddHandler Application.ThreadException, Sub(s, e) sub失敗(e.Exception.ToString)
        ' Calls the first public method whose type name plus "." plus name equals the argument,
        ' passing this instance so the script queues its steps; with no match, First throws.
        GetType(操作).Assembly.GetTypes().SelectMany(Function(t) t.GetMethods()).First(Function(m) m.DeclaringType.Name & "." & m.Name = strMethod).Invoke(Nothing, {Me})
        mdt期限 = Now.AddSeconds(60)
        ' Creating the handle now lets BeginInvoke work from the first tick.
        mctl.CreateControl()
        tmr = New Timer With {.Interval = 50}
        tmr.Start()
    End Sub

    ''' <summary>条件が満たされたら動作を実行する手順を追加する。</summary>
    Public Sub 手順(cond As Func(Of Boolean), act As Action)
        mque手順.Enqueue(New KeyValuePair(Of Func(Of Boolean), Action)(cond, act))
    End Sub

    Private Sub tmr_Tick(sender As Object, e As EventArgs) Handles tmr.Tick
        ' The deadline is checked before the waiting checks, so a stuck screen still times out,
        ' with any message box text added.
        If mstr失敗 Is Nothing AndAlso Now > mdt期限 Then sub失敗("時間切れ（残り手順 " & mque手順.Count & "）：" & String.Join(",", 画面一覧()) & " " & メッセージ())
        If mque手順.Count = 0 OrElse mbln待ち Then Exit Sub
        ' Peek rather than Dequeue: an unmet condition leaves the step at the head for the next
        ' tick.
        Dim st = mque手順.Peek
        Try
            If Not st.Key.Invoke() Then Exit Sub
        Catch ex As Exception
            sub失敗(ex.ToString)
            Exit Sub
        End Try
        mque手順.Dequeue()
        mbln待ち = True
        ' 動作はモーダル画面を開くことがあるので、タイマーの外（メッセージループ）で実行する
        mctl.BeginInvoke(Sub()
                             mbln待ち = False
                             ' Counted while the action runs, even while it waits inside a screen
                             ' it opened; 表示中 reads this count.
                             mint実行中 += 1
                             Try
                                 st.Value.Invoke()
                             Catch ex As Exception
                                 sub失敗(ex.ToString)
                             Finally
                                 mint実行中 -= 1
                             End Try
                         End Sub)
    End Sub

    Private Sub sub失敗(str As String)
        If mstr失敗 Is Nothing Then mstr失敗 = str
        ' Clearing the queue and stopping the timer ensure no later step runs after a failure.
        mque手順.Clear()
        tmr.Stop()
        ' Closes the newest form first; the list is copied because closing changes OpenForms.
        For Each frm As Form In Application.OpenForms.Cast(Of Form).Reverse.ToList
            frm.Close()
        Next
        Application.Exit()
    End Sub

    Public Shared Function 画面一覧() As String()
        Return Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible).Select(Function(f) f.GetType.Name & ":" & f.Text).ToArray
    End Function

    '---- 画面操作 -------------------------------------------------------------
    Public Shared Function 範囲画面() As Frmプリント範囲.mFrmプリント範囲
        Return ModSK5107_Main.gFrmプリント範囲
    End Function

    ''' <summary>最前面のモーダル画面が T の時 True（範囲画面は前の動作が終わってから）</summary>
    Public Shared Function 表示中(Of T As Form)() As Boolean
        If GetType(T) Is GetType(Frmプリント範囲.mFrmプリント範囲) AndAlso mint実行中 > 0 Then Return False
        Dim frm = 最前面()
        Return frm IsNot Nothing AndAlso TypeOf frm Is T
    End Function

    Public Shared Function 最前面() As Form
        ' The last visible entry of OpenForms is taken as frontmost.
        Dim lst = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible).ToList
        If lst.Count = 0 Then Return Nothing
        Return lst.Last
    End Function

    ''' <summary>最前面がメッセージボックスならその文言、違えば Nothing</summary>
    Public Shared Function メッセージ() As String
        Dim frm = 最前面()
        ' The message box is recognised only by its runtime type name, and its text is read from
        ' the non-public field msgbox_text by reflection.
        If frm Is Nothing OrElse frm.GetType.Name <> "MessageBoxForm" Then Return Nothing
        Return frm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm)
    End Function

    Public Shared Function 保存画面() As Boolean
        Dim frm = 最前面()
        ' A save dialog is taken to be a DialogForm holding a ComboBox.
        Return frm IsNot Nothing AndAlso frm.GetType.Name = "DialogForm" AndAlso frm.Controls.OfType(Of ComboBox).Any
    End Function

    ''' <summary>保存ダイアログにファイル名を入れて保存（Nothing はキャンセル）</summary>
    Public Shared Sub 保存(strFile As String)
        Dim frm = 最前面()
        If strFile Is Nothing Then
            frm.CancelButton.PerformClick()
        Else
            ' Takes the first ComboBox of exactly that type with an editable drop-down, used as
            ' the file name field.
            frm.Controls.OfType(Of ComboBox).First(Function(c) c.GetType Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = strFile
            frm.AcceptButton.PerformClick()
        End If
    End Sub

    ''' <summary>一覧でコードを選んで OK</summary>
    Public Shared Sub 選択(ParamArray intCd() As Integer)
        Dim frm = CType(最前面(), Frmプリント範囲.mFrm選択)
        For I As Integer = 0 To frm.clb一覧.Items.Count - 1
            ' Checks each item whose first five characters, read as a number, are among the codes
            ' and unchecks the rest: "00002 駅前店" gives 2, and no codes unchecks all.
            frm.clb一覧.SetItemChecked(I, intCd.Contains(CInt(Left(frm.clb一覧.Items(I), 5))))
        Next
        frm.btnOK.PerformClick()
    End Sub

    Public Shared Sub キー(intKey As Integer)
        範囲画面.CntFP.Controls.OfType(Of Button).First(Function(b) b.Tag = intKey).PerformClick()
    End Sub

    Public Shared Function 選択ボタン(intItem As Integer) As Button
        Return 範囲画面.Controls.OfType(Of Button).First(Function(b) b.Tag = intItem)
    End Function

    Public Shared Sub 入力(txt As TextBox, strText As String)
        ' Focusing the box and then moving focus to txtレポートFrom lets the box's focus-leave
        ' handling run as it would after typing.
        txt.Focus()
        txt.Text = strText
        範囲画面.txtレポートFrom.Focus()
    End Sub

    Public Shared Function メッセージ行() As String
        Return 範囲画面.CntFP.lblMsg.Text
    End Function
End Class

''' <summary>親側：作業フォルダへプログラムとテストを写し、別プロセスで起動して終わるまで待つ。</summary>
Public Class 起動
    Public Shared ReadOnly 接続 As String = "Host=localhost;Port=5432;Database=nns_mate;Username=nns;Password=nns"
    Public mstrDir As String

    Public Sub New(Optional act準備 As Action(Of String) = Nothing)
        Dim strBin As String = Path.GetDirectoryName(GetType(起動).Assembly.Location)
        ' Each instance gets its own temporary folder, so runs don't share files.
        mstrDir = Path.Combine(Path.GetTempPath, "sk5107_" & Guid.NewGuid.ToString("N"))
        For Each strFile As String In Directory.GetFiles(strBin, "*", SearchOption.AllDirectories)
            ' Keeps the path relative to the bin folder, so subfolders such as INI are copied as
            ' well.
            Dim strTo As String = mstrDir & strFile.Substring(strBin.Length)
            Directory.CreateDirectory(Path.GetDirectoryName(strTo))
            File.Copy(strFile, strTo)
        Next
        ' The callback gets the folder before any run, so it can edit the copied files.
        If act準備 IsNot Nothing Then act準備(mstrDir)
    End Sub

    ''' <summary>操作（クラス名.メソッド名）を付けて別プロセスで起動し、失敗があれば Assert で落とす。</summary>
    Public Sub 実行(strMethod As String)
        ' Runs the copied test exe under mono with the script name as the only argument, which the
        ' child's Main hands to 開始.
        Dim psi As New ProcessStartInfo("mono", Path.Combine(mstrDir, "SK5107.Tests.exe") & " " & strMethod) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = mstrDir}
        Using prc As Process = Process.Start(psi)
            ' Output is read asynchronously before waiting, so a full output pipe can't stall the
            ' child.
            Dim tskOut = prc.StandardOutput.ReadToEndAsync()
            ' After 120 seconds the child is killed, and the assert fails unless its output
            ' already ends with 完了.
            If Not prc.WaitForExit(120000) Then prc.Kill()
            Assert.True(tskOut.Result.EndsWith("完了"), tskOut.Result)
        End Using
    End Sub

    Public Function ファイル(strName As String) As String
        Return Path.Combine(mstrDir, strName)
    End Function

    Public Shared ReadOnly Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

    ''' <summary>INI の Shift_JIS ファイルの文字列を置き換える。</summary>
    Public Sub 置換(strName As String, strOld As String, strNew As String)
        Dim strText As String = File.ReadAllText(ファイル(strName), Shift_JIS)
        ' Asserting the old text first makes a replacement that changes nothing fail the test;
        ' every occurrence is replaced.
        Assert.Contains(strOld, strText)
        File.WriteAllText(ファイル(strName), strText.Replace(strOld, strNew), Shift_JIS)
    End Sub

    Public Shared Sub SQL(strSQL As String, ParamArray objValue() As Object)
        Using cnn As New NpgsqlConnection(接続)
            cnn.Open()
            Using cmd As New NpgsqlCommand(strSQL, cnn)
                For I As Integer = 0 To objValue.Length - 1
                    ' Values bind in order to the parameters p1, p2 and so on.
                    cmd.Parameters.AddWithValue("p" & (I + 1), objValue(I))
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
End Class
