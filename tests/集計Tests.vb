''' <summary>
''' Holds shared setup for the output tests and checks CSV output and input errors. データ準備 copies the
''' program into a work folder and runs the copied データ.sql against the database. 条件入力 queues the
''' common choice of stores 1 and 2, items 10 and 20 and a base date, which 帳票Tests also uses. The
''' CSV scripts save through the save dialog into the child's start folder, and the files are read
''' as Shift_JIS. The error test adds stores and items for one run and removes them even if the run
''' fails.
''' </summary>
Public Class 集計Tests

    ''' <summary>テストデータを入れ、作業フォルダを用意する。</summary>
    Public Shared Function データ準備(Optional act準備 As Action(Of String) = Nothing) As 起動
        Dim r As New 起動(act準備)
        起動.SQL(File.ReadAllText(r.ファイル("データ.sql")))
        Return r
    End Function

    Public Shared Function ＣＳＶ(r As 起動, strName As String) As String
        Return File.ReadAllText(r.ファイル(strName), 起動.Shift_JIS)
    End Function

    ''' <summary>店舗 1,2・アイテム 10,20 を選び、基準日付を入れる。</summary>
    Public Shared Sub 条件入力(op As 操作)
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrm店舗選択)(), Sub() 操作.選択(1, 2))
        ' Focusing selection button 6 opens the item list that the next step waits for.
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(), Sub() 操作.選択ボタン(6).Focus())
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrm部門選択)(), Sub() 操作.選択(10, 20))
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(), Sub() 操作.入力(操作.範囲画面.txt日付From, "20261202"))
    End Sub

    <Fact>
    Public Sub F8で店別在庫回転表のＣＳＶを書く()
        Dim r = データ準備()
        r.実行("集計Tests.F8操作")
        ' Line endings in the expected file are turned from LF into CRLF to match the written CSV.
        Assert.Equal(File.ReadAllText(r.ファイル("期待.csv")).Replace(vbLf, vbCrLf), ＣＳＶ(r, "回転表.csv"))
    End Sub

    Public Shared Sub F8操作(op As 操作)
        条件入力(op)
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(), Sub() 操作.キー(8))
        op.手順(AddressOf 操作.保存画面, Sub() 操作.保存(Path.Combine(Application.StartupPath, "回転表.csv")))
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(),
                Sub()
                    ' The folder chosen in the save dialog is remembered.
                    Assert.Equal(Application.StartupPath, gstrIniCSV_WRITE_PATHLast)
                    操作.キー(1)
                End Sub)
    End Sub

    <Fact>
    Public Sub 季節の自由選択と店頭投入日の範囲で絞り込む()
        Dim r = データ準備()
        r.実行("集計Tests.絞込操作")
        Dim str季節 As String = ＣＳＶ(r, "季節.csv")
        Assert.Contains(",～１Ｗ売上,0,0,0,0," & vbCrLf, str季節)
        ' One item has 5500 in the first store and in both totals; another row is all zero.
        Assert.Contains(",～１Ｗ売上,5500,0,5500,5500," & vbCrLf, str季節)
        Assert.Contains(",在庫額,0,0,0,0," & vbCrLf, str季節)
        ' Season 2 and the October launch date range must give the same CSV.
        Assert.Equal(str季節, ＣＳＶ(r, "投入日.csv"))
    End Sub

    Public Shared Sub 絞込操作(op As 操作)
        条件入力(op)
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(), Sub() 操作.選択ボタン(19).Focus())
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrm季節選択)(), Sub() 操作.選択(2))
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(), Sub() 操作.キー(8))
        op.手順(AddressOf 操作.保存画面, Sub() 操作.保存(Path.Combine(Application.StartupPath, "季節.csv")))
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(), Sub() 操作.選択ボタン(19).PerformClick())
        ' Selecting nothing clears the season filter before the date range is tried.
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrm季節選択)(), Sub() 操作.選択())
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(),
                Sub()
                    操作.入力(操作.範囲画面.txt年月日From, "20261001")
                    操作.入力(操作.範囲画面.txt年月日To, "20261031")
                    操作.キー(8)
                End Sub)
        op.手順(AddressOf 操作.保存画面, Sub() 操作.保存(Path.Combine(Application.StartupPath, "投入日.csv")))
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(), Sub() 操作.キー(1))
    End Sub

    <Fact>
    Public Sub 店舗なし_十一店舗_アイテムなし_百アイテム保存中止()
        Dim r = データ準備()
        Try
            起動.SQL("INSERT INTO tenpom SELECT g, '店' || g FROM generate_series(4, 11) g")
            起動.SQL("INSERT INTO bumonm SELECT g, 'アイテム' || g FROM generate_series(100, 198) g")
            r.実行("集計Tests.エラー操作")
        Finally
            起動.SQL("DELETE FROM tenpom WHERE tenpo_cd BETWEEN 4 AND 11")
            起動.SQL("DELETE FROM bumonm WHERE bumon_cd BETWEEN 100 AND 198")
        End Try
        ' Only the seeded 期待.csv remains, so every attempt was refused or cancelled.
        Assert.Equal({"期待.csv"}, Directory.GetFiles(r.mstrDir, "*.csv").Select(AddressOf Path.GetFileName))
    End Sub

    Public Shared Sub メッセージ確認(op As 操作, strMsg As String)
        op.手順(Function() 操作.メッセージ() IsNot Nothing,
                Sub()
                    Assert.Equal(strMsg, 操作.メッセージ())
                    操作.最前面().Close()
                End Sub)
    End Sub

    Public Shared Sub エラー操作(op As 操作)
        ' Selecting nothing leaves no store chosen.
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrm店舗選択)(), Sub() 操作.選択())
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(),
                Sub()
                    操作.入力(操作.範囲画面.txt日付From, "20261202")
                    操作.キー(8)
                End Sub)
        メッセージ確認(op, "店舗が設定されていません。")
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(), Sub() 操作.選択ボタン(1).PerformClick())
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrm店舗選択)(), Sub() 操作.選択(1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11))
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(), Sub() 操作.キー(8))
        メッセージ確認(op, "対象店舗は最大１０店舗です。")
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(), Sub() 操作.選択ボタン(1).PerformClick())
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrm店舗選択)(), Sub() 操作.選択(1))
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(), Sub() 操作.キー(8))
        メッセージ確認(op, "部門が設定されていません。")
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(), Sub() 操作.選択ボタン(6).PerformClick())
        ' The 99 new codes plus 10 make 100 items; no error is expected, and the save dialog
        ' opens.
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrm部門選択)(), Sub() 操作.選択(Enumerable.Range(100, 99).Append(10).ToArray))
        Dim lstMsg As New List(Of String)
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(),
                Sub()
                    ' The message line may be overwritten before the check, so every change is
                    ' collected.
                    AddHandler 操作.範囲画面.CntFP.lblMsg.TextChanged, Sub() lstMsg.Add(操作.メッセージ行())
                    操作.キー(8)
                End Sub)
        op.手順(AddressOf 操作.保存画面, Sub() 操作.保存(Nothing))
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(),
                Sub()
                    Assert.Contains("ＣＳＶ書出しを中止しました。", lstMsg)
                    操作.キー(1)
                End Sub)
    End Sub
End Class
