''' <summary>
''' 帳票出力画面。gintPrintType 1=プレビュー（F1 終了まで表示） 2=即印字（gstrPrinterNm） 3=ＰＤＦ出力
''' （gobjCommDB.mstrCSV_Write_File_Name）。帳票はデータ作成後、この画面の表示時に作成する。
''' </summary>
Public Class mFrmRptPrint

    ''' <summary>
    ''' Adds the shared function panel gcntFP to this form, enables only its F1 exit key and
    ''' subscribes to its clicks; FormClosed undoes both.
    ''' </summary>
    Private Sub mFrmRptPrint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both full-width and half-width spaces are stripped from the header title, so "帳票 出力"
        ' becomes "帳票出力" after the program ID.
        Me.Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "")
        Me.Controls.Add(gcntFP)
        gcntFP.mcntFP_Init()
        gcntFP.mcntFPintF_FUNC(C_F終了) = True
        gcntFP.mcntFPstrL_NAME(C_F終了) = "F1"
        gcntFP.mcntFPstrB_NAME(C_F終了) = "終了"
        gcntFP.mcntFPcolBColor(C_F終了) = System.Drawing.Color.LightCoral
        gcntFP.mcntFPcolFColor(C_F終了) = System.Drawing.Color.Black
        gcntFP.cntsubFP_Disp(1)
        AddHandler gcntFP.FkeyClick, AddressOf gcntFP_FkeyClick
    End Sub

    Private Sub mFrmRptPrint_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim rpt As New RptSK5107_Out
        gcntFP.mcntFPstrMsg = "帳票作成中です。"
        gcntFP.cntsubFP_Disp(5)
        ' Refresh paints the message before rpt.Run occupies the UI thread while the report is
        ' built.
        Me.Refresh()
        rpt.Run()
        gcntFP.mcntFPstrMsg = ""
        gcntFP.cntsubFP_Disp(5)

        ' Any other gintPrintType value leaves the viewer empty and the form open until F1.
        Select Case gintPrintType
            Case 1      '表示
                Viewer1.Document = rpt.Document
            Case 2      '即印字
                rpt.Document.Print(gstrPrinterNm)
                ' Closing here also runs FormClosed, which detaches the shared panel.
                Me.Close()
            Case 3      'ＰＤＦ
                Dim pdf As New DataDynamics.ActiveReports.Export.Pdf.PdfExport
                pdf.Export(rpt.Document, gobjCommDB.mstrCSV_Write_File_Name)
                Me.Close()
        End Select
    End Sub

    Private Sub gcntFP_FkeyClick(ByVal intKey As Integer)
        If intKey = C_F終了 Then Me.Close()
    End Sub

    Private Sub mFrmRptPrint_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' The physical F1 key closes the form just like the panel's F1 button.
        If e.KeyCode = Keys.F1 Then Me.Close()
    End Sub

    ''' <summary>共通のファンクションパネルは次の画面でも使うので、破棄される前に外す。</summary>
    Private Sub mFrmRptPrint_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Detaching stops later panel clicks from calling into this closed form.
        RemoveHandler gcntFP.FkeyClick, AddressOf gcntFP_FkeyClick
        Me.Controls.Remove(gcntFP)
    End Sub
End Class
