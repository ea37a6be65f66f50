''' <summary>
''' Checks startup: common settings, the database connection and system values are read, and the
''' screen definition file is written with defaults when absent. The second Fact uses one work
''' folder for three runs: create the definition, edit its title and see it on screen, then
''' overwrite it with broken XML and expect an error message box. The last Fact calls the name
''' lookups directly in the test process.
''' </summary>
Public Class 起動Tests
    ''' <summary>
    ''' Path relative to the work folder; 設定Tests uses it too.
    ''' </summary>
    Public Const 定義 As String = "INI/SK5107_店別在庫回転表.xml"

    <Fact>
    Public Sub 起動で共通設定と接続とシステムを読み定義ファイルを既定値で書く()
        Dim r As New 起動()
        r.実行("起動Tests.起動操作")
        Dim strDef As String = File.ReadAllText(r.ファイル(定義), 起動.Shift_JIS)
        ' The default title record ends with the report name.
        Assert.Contains("<Xmlタイトル>Dummy,           ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,店別在庫回転表", strDef)
        Assert.Contains("<Xml帳票ヘッダーA>Dummy,～２Ｗ売上,～１Ｗ売上,前週比,ロス,ロス率,売上構成比,在庫額,在庫回転,", strDef)
    End Sub

    Public Shared Sub 起動操作(op As 操作)
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrm店舗選択)(),
                Sub()
                    Assert.Equal(3, gint期首)
                    Assert.Equal(20, gint締日)
                    Assert.Equal(ConnectionState.Open, gobjCommDB.mcnnMate.State)
                    ' One connection object is expected to be shared by the detail form and the
                    ' range screen.
                    Assert.Same(gobjCommDB.mcnnMate, gFrm集計明細.gcnnMate)
                    Assert.Same(gobjCommDB.mcnnMate, 操作.範囲画面.mcnnMate)
                    Assert.Equal("店別在庫回転表", gHeaderTitle)
                    操作.選択(1)
                End Sub)
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(), Sub() 操作.キー(1))
    End Sub

    <Fact>
    Public Sub 定義ファイルがあれば読み編集が効き壊れていればメッセージ90で閉じる()
        Dim r As New 起動()
        r.実行("起動Tests.起動操作")
        ' The search text includes a trailing space, and 置換 fails the test if that exact text is
        ' absent.
        r.置換(定義, ",店別在庫回転表 ", ",在庫回転テスト表 ")
        r.実行("起動Tests.題名確認操作")

        File.WriteAllText(r.ファイル(定義), "<XmlData><Xml店舗>壊れた定義", 起動.Shift_JIS)
        r.実行("起動Tests.壊れた定義操作")
    End Sub

    Public Shared Sub 題名確認操作(op As 操作)
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrm店舗選択)(), Sub() 操作.選択(1))
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(),
                Sub()
                    Assert.Equal("在庫回転テスト表", 操作.範囲画面.CntHP.lblTitle.Text)
                    ' The window caption is SK5107 followed by the title.
                    Assert.Equal("SK5107在庫回転テスト表", 操作.範囲画面.Text)
                    操作.キー(1)
                End Sub)
    End Sub

    Public Shared Sub 壊れた定義操作(op As 操作)
        op.手順(Function() 操作.メッセージ() IsNot Nothing,
                Sub()
                    ' The program shows this message instead of the store list; closing it is the
                    ' script's last step.
                    Assert.Equal("画面定義ファイルに誤りがあります。終了します。", 操作.メッセージ())
                    操作.最前面().Close()
                End Sub)
    End Sub

    <Fact>
    Public Sub 合計コードの名称()
        ' The two highest store codes and item codes give fixed subtotal and total names.
        Assert.Equal("店舗小計", gFncTenpo_Nm_Get(99998))
        Assert.Equal("全店合計", gFncTenpo_Nm_Get(99999))
        Assert.Equal("アイテム小計", gFncBumon_NM_Get(9998))
        Assert.Equal("アイテム合計", gFncBumon_NM_Get(9999))
    End Sub
End Class
