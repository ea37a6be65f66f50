Namespace My

    Partial Friend Class MyApplication

        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.SK5107.My.MyProject.Forms.mFrmSK5107
            AddHandler Me.MainForm.FormClosed, AddressOf MainForm_FormClosed
        End Sub

        ''' <summary>
        ''' 主画面は範囲画面（モーダル）の中で閉じる。Mono では終了通知が閉じた主画面宛てになり外側の
        ''' ループに届かないので、主画面を外し、外側のループが終わるまで終了を通知する。
        ''' </summary>
        Private Sub MainForm_FormClosed(ByVal sender As Object, ByVal e As System.EventArgs)
            Me.ApplicationContext.MainForm = Nothing
            Dim tmr As New System.Windows.Forms.Timer With {.Interval = 100, .Enabled = True}
            AddHandler tmr.Tick, Sub() System.Windows.Forms.Application.ExitThread()
        End Sub
    End Class
End Namespace
