''' <summary>
''' Checks the printer setting screen opened by the key tagged 17. Cancel leaves the definition
''' file's printer element empty and gstrPrinterNm blank, while OK with PDF stores it. Both runs
''' share one work folder, so the second start reads the file the first wrote and must show PDF at
''' the end of the header.
''' </summary>
Public Class 設定Tests

    <Fact>
    Public Sub SF5でプリンターを選ぶと定義ファイルに書かれ次の起動で表示される()
        Dim r = 集計Tests.データ準備()
        r.実行("設定Tests.設定操作")
        Assert.Contains("<Xmlプリンター>PDF</Xmlプリンター>", File.ReadAllText(r.ファイル(起動Tests.定義), 起動.Shift_JIS))
        r.実行("設定Tests.次の起動操作")
    End Sub

    Public Shared Sub 設定操作(op As 操作)
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrm店舗選択)(), Sub() 操作.選択(1))
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(), Sub() 操作.キー(17))
        op.手順(Function() 操作.表示中(Of FrmSK5107_設定)(),
                Sub()
                    Dim frm = CType(操作.最前面(), FrmSK5107_設定)
                    ' An empty selection means no printer is set yet.
                    Assert.Equal("", frm.cmbプリンター.SelectedItem)
                    Assert.Contains("PDF", frm.cmbプリンター.Items.Cast(Of String))
                    frm.cmbプリンター.SelectedItem = "PDF"
                    frm.btnCancel.PerformClick()
                End Sub)
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(),
                Sub()
                    ' Reads the definition file in the child's folder; the printer element is
                    ' still empty after cancel.
                    Assert.Contains("<Xmlプリンター />", File.ReadAllText(Path.Combine(Application.StartupPath, 起動Tests.定義), 起動.Shift_JIS))
                    Assert.Equal("", gstrPrinterNm)
                    操作.キー(17)
                End Sub)
        op.手順(Function() 操作.表示中(Of FrmSK5107_設定)(),
                Sub()
                    Dim frm = CType(操作.最前面(), FrmSK5107_設定)
                    frm.cmbプリンター.SelectedItem = "PDF"
                    frm.btnOK.PerformClick()
                End Sub)
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(),
                Sub()
                    Assert.Equal("PDF", gstrPrinterNm)
                    操作.キー(1)
                End Sub)
    End Sub

    Public Shared Sub 次の起動操作(op As 操作)
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrm店舗選択)(), Sub() 操作.選択(1))
        op.手順(Function() 操作.表示中(Of Frmプリント範囲.mFrmプリント範囲)(),
                Sub()
                    Assert.EndsWith("担当者:00001  PDF", 操作.範囲画面.CntHP.lblInfo.Text)
                    ' The printer name is loaded from the definition file at startup, without
                    ' opening the setting screen.
                    Assert.Equal("PDF", gstrPrinterNm)
                    操作.キー(1)
                End Sub)
    End Sub
End Class
