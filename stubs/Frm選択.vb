' Stand-ins for the suite's free-selection lists of the range screen (store, item, supplier, brand,
' season): a check list of code and name from the master, in code order; OK keeps the ticks.
Namespace Frmプリント範囲

    Public Class mFrm選択
        Inherits Form

        Public mbln読込済 As Boolean
        Protected mintCd() As Integer = {}
        Protected mblnSel() As Boolean = {}
        Public clb一覧 As New CheckedListBox
        Public btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        Public btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel}

        Public Sub New()
            Me.Size = New Size(360, 460)
            Me.StartPosition = FormStartPosition.CenterParent
            clb一覧.SetBounds(8, 8, 330, 360)
            clb一覧.CheckOnClick = True
            btnOK.SetBounds(150, 380, 90, 30)
            btnCancel.SetBounds(246, 380, 90, 30)
            Me.Controls.AddRange(New Control() {clb一覧, btnOK, btnCancel})
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
        End Sub

        Public Sub sub一覧設定(dtb As DataTable)
            Dim intMax As Integer = dtb.Rows.Count
            ReDim mintCd(intMax - 1)
            ReDim mblnSel(intMax - 1)
            clb一覧.Items.Clear()
            For I As Integer = 0 To intMax - 1
                mintCd(I) = CInt(dtb.Rows(I)("CD"))
                clb一覧.Items.Add(Format(mintCd(I), "00000") & " " & CStr(dtb.Rows(I)("NM")))
            Next
            mbln読込済 = True
            sub結果設定()
        End Sub

        Protected Overrides Sub OnVisibleChanged(e As EventArgs)
            If Me.Visible Then
                For I As Integer = 0 To mblnSel.Length - 1
                    clb一覧.SetItemChecked(I, mblnSel(I))
                Next
            End If
            MyBase.OnVisibleChanged(e)
        End Sub

        Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
            If Me.DialogResult = DialogResult.OK Then
                For I As Integer = 0 To mblnSel.Length - 1
                    mblnSel(I) = clb一覧.GetItemChecked(I)
                Next
                sub結果設定()
            End If
            MyBase.OnFormClosed(e)
        End Sub

        Public Sub sub選択クリア()
            ReDim mblnSel(mintCd.Length - 1)
            sub結果設定()
        End Sub

        Public Function fnc選択件数() As Integer
            Return Array.FindAll(mblnSel, Function(bln) bln).Length
        End Function

        Protected Overridable Sub sub結果設定()
        End Sub

        Protected Function fnc選択配列() As SEL_SET()
            Dim udt(mintCd.Length - 1) As SEL_SET
            For I As Integer = 0 To mintCd.Length - 1
                udt(I).intCd = mintCd(I)
                udt(I).blnSEL = mblnSel(I)
            Next
            Return udt
        End Function

        ''' <summary>番号入力ダイアログ。キャンセル時は ""。</summary>
        Public Shared Function fnc入力(strTitle As String, strMsg As String, strValue As String) As String
            Using frm As New Form With {.Text = strTitle, .Size = New Size(320, 150), .StartPosition = FormStartPosition.CenterParent}
                Dim txt As New TextBox With {.Text = strValue, .Name = "txt入力"}
                Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
                txt.SetBounds(10, 34, 280, 20)
                btnOK.SetBounds(200, 66, 90, 28)
                frm.Controls.AddRange(New Control() {New Label With {.Text = strMsg, .AutoSize = True, .Location = New Point(10, 10)}, txt, btnOK})
                frm.AcceptButton = btnOK
                If frm.ShowDialog() = DialogResult.OK Then Return txt.Text
                Return ""
            End Using
        End Function
    End Class

    Public Class mFrm店舗選択
        Inherits mFrm選択
        Public Structure TENPO_SET
            Dim intCd As Integer
            Dim blnTSEL As Boolean
        End Structure
        Public mintTenpo_Max As Integer
        Public mudtTENPO_SET() As TENPO_SET = {}

        Protected Overrides Sub sub結果設定()
            mintTenpo_Max = mintCd.Length
            ReDim mudtTENPO_SET(mintTenpo_Max - 1)
            For I As Integer = 0 To mintTenpo_Max - 1
                mudtTENPO_SET(I).intCd = mintCd(I)
                mudtTENPO_SET(I).blnTSEL = mblnSel(I)
            Next
        End Sub
    End Class

    Public Class mFrm部門選択
        Inherits mFrm選択
        Public Structure BUMON_SET
            Dim intCd As Integer
            Dim blnBSEL As Boolean
        End Structure
        Public mintBumon_Max As Integer
        Public mudtBUMON_SET() As BUMON_SET = {}

        Protected Overrides Sub sub結果設定()
            mintBumon_Max = mintCd.Length
            ReDim mudtBUMON_SET(mintBumon_Max - 1)
            For I As Integer = 0 To mintBumon_Max - 1
                mudtBUMON_SET(I).intCd = mintCd(I)
                mudtBUMON_SET(I).blnBSEL = mblnSel(I)
            Next
        End Sub
    End Class

    Public Structure SEL_SET
        Dim intCd As Integer
        Dim blnSEL As Boolean
    End Structure

    Public Class mFrm仕入選択
        Inherits mFrm選択
        Public mintSiire_Max As Integer
        Public mudtSiire_SET() As SEL_SET = {}
    End Class

    Public Class mFrmメーカー選択
        Inherits mFrm選択
        Public mintmaker_Max As Integer
        Public mudtmaker_SET() As SEL_SET = {}

        Protected Overrides Sub sub結果設定()
            mintmaker_Max = mintCd.Length
            mudtmaker_SET = fnc選択配列()
        End Sub
    End Class

    Public Class mFrm季節選択
        Inherits mFrm選択
        Public mintKisetu_Max As Integer
        Public mudtKISETU_SET() As SEL_SET = {}

        Protected Overrides Sub sub結果設定()
            mintKisetu_Max = mintCd.Length
            mudtKISETU_SET = fnc選択配列()
        End Sub
    End Class
End Namespace
