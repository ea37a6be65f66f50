''' <summary>
''' Runs each report key end to end in a child process: every Fact seeds the database and a work
''' folder through 集計Tests.データ準備, then starts the program with the matching script, named as
''' "class.method". The scripts run in the child, so their asserts fail the run only through the
''' failure text that 起動.実行 checks. Each script enters the common conditions with 集計Tests.条件入力,
''' presses the key under test and ends by pressing the button tagged 1.
''' </summary>
Public Class 帳票Tests

    <Fact>
    Public Sub F5で帳票をプレビューする()
        Dim r = 集計Tests.データ準備()
        ' The text must equal the declaring type name, a dot and the method name, since 操作.開始
        ' finds the script by that string.
        r.実行("帳票Tests.F5操作")
    End Sub

    Public Shared Sub F5操作(op As 操作)
        集計Tests.条件入力(op)
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(), Sub() 操作.キー(5))
        ' Waiting for children inside the preview's first control means the page is in place
        ' before it is inspected.
        op.手順(Function() 操作.表示中(Of mFrmRptPrint)() AndAlso 操作.最前面().Controls(0).Controls.Count > 0,
                Sub()
                    Dim frm = 操作.最前面()
                    Assert.Equal(1, frm.Controls(0).Controls.OfType(Of PictureBox).Count)
                    ' プレビューと同じ帳票を作り、各明細行の表示内容を確かめる
                    Dim rpt As New RptSK5107_Out
                    Dim dtl As DataDynamics.ActiveReports.Detail = rpt.Sections("Detail")
                    Dim lstRow As New List(Of String)
                    ' On each detail format, six detail controls are joined with "|" in the listed
                    ' order, hidden ones as "-", giving one string per printed row.
                    AddHandler dtl.Format, Sub() lstRow.Add(String.Join("|", {13, 12, 11, 10, 9, 8}.Select(Function(I) If(dtl.Controls(I).Visible, dtl.Controls(I).Text, "-"))))
                    rpt.Run()
                    Dim hdr = rpt.Sections("PageHeader").Controls
                    Assert.Equal("店別在庫回転表", hdr(0).Text)
                    ' With two stores chosen, the two store names, the store subtotal and the
                    ' all-store total show and the fifth slot is hidden.
                    Assert.Equal({"本店", "駅前店", "店舗小計", "全店合計", "-"}, {68, 67, 66, 65, 64}.Select(Function(I) If(hdr(I).Visible, hdr(I).Text, "-")))
                    ' Three groups of eight rows: row 0 starts シャツ, row 8 パンツ and row 16 the item
                    ' subtotal.
                    Assert.Equal(24, lstRow.Count)
                    Assert.Equal("シャツ|～２Ｗ売上|22,000|17,600|39,600|39,600", lstRow(0))
                    ' Only a group's first row carries its name; an empty cell is a visible blank
                    ' control, unlike "-" for a hidden one.
                    Assert.Equal("|前週比|150.00%|55.68%|108.08%|119.19%", lstRow(2))
                    Assert.Equal("|ロス率||2.00%||", lstRow(4))
                    Assert.Equal("|在庫回転|24.50|28.00|25.38|27.84", lstRow(7))
                    Assert.Equal("パンツ|～２Ｗ売上|0|0|0|0", lstRow(8))
                    Assert.Equal("アイテム小計|～２Ｗ売上|22,000|17,600|39,600|39,600", lstRow(16))
                    frm.Close()
                End Sub)
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(), Sub() 操作.キー(1))
    End Sub

    <Fact>
    Public Sub F7でＰＤＦを書き中止なら書かない()
        Dim r = 集計Tests.データ準備()
        r.実行("帳票Tests.F7操作")
        ' ASCII is enough here because only the leading signature is checked.
        Dim strPDF As String = File.ReadAllText(r.ファイル("回転表.pdf"), System.Text.Encoding.ASCII)
        Assert.StartsWith("%PDF", strPDF)
        ' A single PDF shows that the second save, cancelled in the dialog, wrote nothing.
        Assert.Single(Directory.GetFiles(r.mstrDir, "*.pdf", SearchOption.TopDirectoryOnly))
    End Sub

    Public Shared Sub F7操作(op As 操作)
        集計Tests.条件入力(op)
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(), Sub() 操作.キー(7))
        ' The child runs the copied exe, so Application.StartupPath is the work folder the parent
        ' reads.
        op.手順(AddressOf 操作.保存画面, Sub() 操作.保存(Path.Combine(Application.StartupPath, "回転表.pdf")))
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(), Sub() 操作.キー(7))
        op.手順(AddressOf 操作.保存画面, Sub() 操作.保存(Nothing))
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(), Sub() 操作.キー(1))
    End Sub

    <Fact>
    Public Sub F6で既定のプリンターに印字する()
        Dim r = 集計Tests.データ準備()
        Dim strOut As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")      'cups-pdf の出力先
        Directory.CreateDirectory(strOut)
        ' The count is taken before the run so older files in the folder don't matter.
        Dim intMae As Integer = Directory.GetFiles(strOut).Length
        r.実行("帳票Tests.F6操作")
        ' Polls up to 60 times at 500 ms, about 30 seconds, until a new file appears.
        For I As Integer = 1 To 60
            If Directory.GetFiles(strOut).Length > intMae Then Exit For
            Threading.Thread.Sleep(500)
        Next
        ' Exactly one new file, so a duplicate job also fails.
        Assert.Equal(intMae + 1, Directory.GetFiles(strOut).Length)
    End Sub

    Public Shared Sub F6操作(op As 操作)
        集計Tests.条件入力(op)
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(), Sub() 操作.キー(6))
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(), Sub() 操作.キー(1))
    End Sub
End Class
