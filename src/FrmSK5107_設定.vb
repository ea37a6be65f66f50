Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' 設定画面。この帳票のプリンター（画面定義の Xmlプリンター、空白は既定のプリンター）を選択する。
''' OK で実行中の画面定義と gstrPrinterNm に反映し、画面定義ファイルを書き直す。
''' </summary>
Public Class FrmSK5107_設定

    Private Sub FrmSK5107_設定_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmbプリンター.Items.Add("")
        For Each strPrinter As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            cmbプリンター.Items.Add(strPrinter)
        Next
        ' Appends the current printer when it is not installed, so a saved name still shows and
        ' stays selected instead of leaving the box with no selection.
        If Not cmbプリンター.Items.Contains(gstrPrinterNm) Then cmbプリンター.Items.Add(gstrPrinterNm)
        cmbプリンター.SelectedItem = gstrPrinterNm
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        ' Both the global and the screen definition get the choice, so the next Load preselects
        ' the same printer that the rewritten file holds.
        gstrPrinterNm = CStr(cmbプリンター.SelectedItem)
        mFrmSK5107.mXml画面定義.Xmlプリンター = gstrPrinterNm
        ' False overwrites the whole definition file rather than appending, and it is written in
        ' Shift_JIS.
        Dim sw As New StreamWriter(gstrAPL_PATH & gFrmプリント範囲.mstr画面定義_File, False, Shift_JIS)         'Xml定義ファイル更新
        Dim serializer As New XmlSerializer(GetType(mFrmSK5107.XmlData))
        serializer.Serialize(sw, mFrmSK5107.mXml画面定義)
        sw.Close()
    End Sub
End Class
