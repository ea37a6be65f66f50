''' <summary>
''' Walks the range screen through one session in a child process: store selection at startup,
''' header and key labels, the item list opened by focusing selection button 6, date validation,
''' cancel and a staff change. Before the run, the parent sets the staff code in the copied common
''' settings file to 42, which the header must show as 00042. After the run, the file must hold
''' 00007, the code entered in the staff dialog. Each step waits for the frontmost form, so every
''' action has to leave the expected screen showing.
''' </summary>
Public Class 範囲画面Tests

    <Fact>
    Public Sub 範囲画面のヘッダーとキーと一覧と入力チェックと中止と担当者()
        Dim r As New 起動()
        ' Written unpadded; the header expects it padded to five digits.
        r.置換("INI/NNS_MATE_初期設定.xml", "<Xml担当者>00001</Xml担当者>", "<Xml担当者>42</Xml担当者>")
        r.実行("範囲画面Tests.範囲画面操作")
        Assert.Contains("<Xml担当者>00007</Xml担当者>", File.ReadAllText(r.ファイル("INI/NNS_MATE_初期設定.xml"), 起動.Shift_JIS))
    End Sub

    Public Shared Sub 範囲画面操作(op As 操作)
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrm店舗選択)(),
                Sub()
                    Dim frm = 操作.範囲画面
                    Assert.Equal("店別在庫回転表", frm.CntHP.lblTitle.Text)
                    Assert.Equal("NNS_MATE  Ver 1.0.0.0    店舗番号:99999  端末番号:1  担当者:00042  ", frm.CntHP.lblInfo.Text)
                    Assert.Equal({"00001 本店", "00002 駅前店", "00003 郊外店"}, gFrmプリント範囲.gFrm店舗選択.clb一覧.Items.Cast(Of String).ToArray)
                    操作.選択(1, 2)
                End Sub)
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(),
                Sub()
                    ' Only visible, enabled buttons are listed, with line breaks in their labels
                    ' turned into spaces.
                    Dim btn = 操作.範囲画面.CntFP.Controls.OfType(Of Button).Where(Function(b) b.Visible AndAlso b.Enabled).Select(Function(b) b.Text.Replace(vbCrLf, " "))
                    Assert.Equal({"F1 終了", "F3 中止", "F5 表示", "F6 即印字", "F7 ＰＤＦ", "F8 ＣＳＶ", "F1  担当者", "F5  設定"}, btn.ToArray)
                    操作.選択ボタン(6).Focus()
                End Sub)
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrm部門選択)(),
                Sub()
                    Assert.Equal(3, gFrmプリント範囲.gFrm部門選択.mintBumon_Max)
                    操作.選択(10)
                End Sub)
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(),
                Sub()
                    ' After item 10 is chosen, the button label reports the number of chosen
                    ' items.
                    Assert.Equal("自由選択（1件）", 操作.選択ボタン(6).Text)
                    操作.範囲画面.txtレポートFrom.Focus()
                    操作.選択ボタン(6).Focus()              '２回目は読込まない（一覧は開かない）
                End Sub)
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(),
                Sub()
                    操作.入力(操作.範囲画面.txt日付From, "2026/13/45")
                    操作.選択ボタン(6).Focus()
                    ' Month 13 and day 45 set the error flag once focus leaves the date box.
                    Assert.True(操作.範囲画面.mblnERR_On)
                    操作.キー(5)
                    ' With the flag set, the key tagged 5 only puts this text on the message line.
                    Assert.Equal("入力に誤りがあります。確認してください。", 操作.メッセージ行())
                    操作.キー(3)
                End Sub)
        ' After the key tagged 3, the store list opens again, the date is reset, no store is
        ' flagged and the report field is back to 99.
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrm店舗選択)(),
                Sub()
                    Assert.Equal("0000/00/00", 操作.範囲画面.txt日付From.Text)
                    Assert.DoesNotContain(gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET, Function(t) t.blnTSEL)
                    Assert.Equal("99", 操作.範囲画面.txtレポートFrom.Text)
                    操作.選択(3)
                End Sub)
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(), Sub() 操作.キー(13))
        ' The staff dialog is found by a control named txt入力 on the frontmost form.
        op.手順(Function() 操作.最前面().Controls.ContainsKey("txt入力"),
                Sub()
                    ' The dialog starts with the current code, unpadded.
                    Assert.Equal("42", 操作.最前面().Controls("txt入力").Text)
                    操作.最前面().Controls("txt入力").Text = "7"
                    操作.最前面().AcceptButton.PerformClick()
                End Sub)
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(),
                Sub()
                    Assert.EndsWith("担当者:00007  ", 操作.範囲画面.CntHP.lblInfo.Text)
                    操作.キー(1)
                End Sub)
    End Sub
End Class
