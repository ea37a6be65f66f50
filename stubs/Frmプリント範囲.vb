' Stand-in for the suite's range-entry screen Frmプリント範囲.mFrmプリント範囲: lays out the fields that
' the screen definition switches on, checks the input, runs the function keys and the free-selection
' lists (store, item, supplier, brand, season), and raises the events that the program handles.
Imports System.Reflection
Imports System.Data.OracleClient

Namespace Frmプリント範囲

    Public Class mFrmプリント範囲
        Inherits Form

        Public Structure Command項目
            Dim mstrConnand As String
        End Structure

        Public Structure チェックボックス項目
            Dim mintFlag As Integer
            Dim mstrGbxNm As String
            Dim mintLocationX As Integer
            Dim mintLocationY As Integer
            Dim mintSizeWidth As Integer
            Dim mintSizeHeight As Integer
            Dim mblnchkNm1Flag, mblnchkNm2Flag, mblnchkNm3Flag, mblnchkNm4Flag As Boolean
            Dim mblnchkNm5Flag, mblnchkNm6Flag, mblnchkNm7Flag, mblnchkNm8Flag As Boolean
            Dim mintchkNm1_X, mintchkNm2_X, mintchkNm3_X, mintchkNm4_X As Integer
            Dim mintchkNm5_X, mintchkNm6_X, mintchkNm7_X, mintchkNm8_X As Integer
            Dim mintchkNm1_Y, mintchkNm2_Y, mintchkNm3_Y, mintchkNm4_Y As Integer
            Dim mintchkNm5_Y, mintchkNm6_Y, mintchkNm7_Y, mintchkNm8_Y As Integer
            Dim mstrchkNm1, mstrchkNm2, mstrchkNm3, mstrchkNm4 As String
            Dim mstrchkNm5, mstrchkNm6, mstrchkNm7, mstrchkNm8 As String
            Dim mblnchkNm1_Chk, mblnchkNm2_Chk, mblnchkNm3_Chk, mblnchkNm4_Chk As Boolean
            Dim mblnchkNm5_Chk, mblnchkNm6_Chk, mblnchkNm7_Chk, mblnchkNm8_Chk As Boolean
        End Structure

        Public Structure 項目
            Dim mstrName As String
            Dim mintFlag As Integer         '0=非表示 1=入力 10,11=自由選択
            Dim mintKey As Integer
            Dim mintPosX As Integer
            Dim mintPosY As Integer
            Dim mintIndex As Integer
            Dim mintTabStop As Integer
            Dim mintHome As Integer
            Dim mintOrder As Integer
            Dim mintNoteFlag As Integer     '2=日付
            Dim mstrNoteContents As String
            Dim mintToTxtFlag As Integer
            Dim mstrInitFrom As String
            Dim mstrInitTo As String
            Dim mlngInitFrom As Long
            Dim mlngInitTo As Long
            Dim mintNnsMaxByte As Integer
            Dim mintCopyFlag As Integer
            Dim mstrMemo1 As String
            Dim mstrMemo2 As String
        End Structure

        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Disp_New_Go()
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
        Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        Public Event Frmプリント範囲_Got(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)

        Public gudtCommandData() As Command項目
        Public gudtチェックボックス項目Data() As チェックボックス項目
        Public gudtラジオボックス項目Data() As チェックボックス項目
        Public gudt項目Data() As 項目
        Public mstr画面定義_File As String
        Public mcnnMate As OracleConnection
        Public gobjCommDB As clsCommDB.mclsCommDB
        Public glngIni担当者 As Long
        Public mblnERR_On As Boolean
        Public mblnChk_Cancel As Boolean
        Public Fkey(24) As Boolean
        Public gdtbTenpo As New DataTable
        Public gdtbBumon As New DataTable

        Public CntHP As New cntHeaderPanel.cntHeaderPanel
        Public CntFP As New cntFkeyPanel.cntFkeyPanel
        Public lbl年月 As New Label

        Public gFrm店舗選択 As New mFrm店舗選択
        Public gFrm部門選択 As New mFrm部門選択
        Public gFrm仕入選択 As New mFrm仕入選択
        Public gFrmメーカー選択 As New mFrmメーカー選択
        Public gFrm季節選択 As New mFrm季節選択

        Public txt店舗From, txt店舗To, txt年月From, txt年月To, txt日付From, txt日付To As NnsTextBox.NnsTextBox
        Public txt大分類From, txt大分類To, txt分類From, txt分類To, txt部門From, txt部門To As NnsTextBox.NnsTextBox
        Public txt仕入先From, txt仕入先To, txtメーカーFrom, txtメーカーTo, txt商品From, txt商品To As NnsTextBox.NnsTextBox
        Public txt得意先From, txt得意先To, txt担当者From, txt担当者To, txtクラスFrom, txtクラスTo As NnsTextBox.NnsTextBox
        Public txt委託From, txt委託To, txtレポートFrom, txtレポートTo, txtレジFrom, txtレジTo As NnsTextBox.NnsTextBox
        Public txt品番From, txt品番To, txtカラーFrom, txtカラーTo, txtサイズFrom, txtサイズTo As NnsTextBox.NnsTextBox
        Public txt季節From, txt季節To, txt年月日From, txt年月日To, txt年月日２From, txt年月日２To As NnsTextBox.NnsTextBox
        Public txt年月日３From, txt年月日３To, txt年月日４From, txt年月日４To As NnsTextBox.NnsTextBox

        Private Shared mstr項目名() As String = {"", "店舗", "年月", "日付", "大分類", "分類", "部門", "仕入先", "メーカー", "商品", _
            "得意先", "担当者", "クラス", "委託", "レポート", "レジ", "品番", "カラー", "サイズ", "季節", "年月日", "年月日２", "年月日３", "年月日４"}
        Private mtxtFrom(23), mtxtTo(23) As NnsTextBox.NnsTextBox
        Private mlbl項目(23) As Label
        Private mbtn選択(23) As Button
        Private mstrInitFrom(23), mstrInitTo(23) As String

        Public Sub New()
            Me.Size = New Size(820, 640)
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.KeyPreview = True
            Me.Controls.Add(CntHP)
            Me.Controls.Add(CntFP)
            AddHandler CntFP.FkeyClick, AddressOf subFkey_Go
            lbl年月.Visible = False
            For I As Integer = 1 To 23
                mtxtFrom(I) = fnc項目作成(I, "From")
                mtxtTo(I) = fnc項目作成(I, "To")
                mlbl項目(I) = New Label With {.Visible = False, .AutoSize = True}
                mbtn選択(I) = New Button With {.Visible = False, .Tag = I, .Width = 160}
                AddHandler mbtn選択(I).Enter, AddressOf sub選択_Enter
                AddHandler mbtn選択(I).Click, AddressOf sub選択_Click
                Me.Controls.AddRange(New Control() {mlbl項目(I), mtxtFrom(I), mtxtTo(I), mbtn選択(I)})
            Next
        End Sub

        Private Function fnc項目作成(intI As Integer, strFromTo As String) As NnsTextBox.NnsTextBox
            Dim txt As New NnsTextBox.NnsTextBox With {.Visible = False, .Tag = intI, .Width = 100}
            Me.GetType.GetField("txt" & mstr項目名(intI) & strFromTo).SetValue(Me, txt)
            AddHandler txt.Enter, Sub(s, e) sub項目_Got(intI)
            AddHandler txt.Leave, Sub(s, e) sub項目_Lost(intI)
            AddHandler txt.TextChanged, Sub(s, e) RaiseEvent Frmプリント範囲_Txtchg(intI)
            AddHandler txt.KeyDown, AddressOf subTxt_KeyDown
            Return txt
        End Function

        Protected Overrides Sub OnLoad(e As EventArgs)
            glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
            subマスタ取得(gdtbTenpo, "SELECT tenpo_cd AS cd, tenpo_nm AS nm FROM tenpom ORDER BY tenpo_cd")
            subマスタ取得(gdtbBumon, "SELECT bumon_cd AS cd, bumon_nm AS nm FROM bumonm ORDER BY bumon_cd")
            For I As Integer = 1 To 23
                sub項目配置(I)
            Next
            subグループ配置(gudtチェックボックス項目Data, 1, GetType(CheckBox))
            subグループ配置(gudtチェックボックス項目Data, 2, GetType(CheckBox))
            For I As Integer = 1 To 3
                subグループ配置(gudtラジオボックス項目Data, I, GetType(RadioButton))
            Next
            MyBase.OnLoad(e)
        End Sub

        Protected Overrides Sub OnShown(e As EventArgs)
            MyBase.OnShown(e)
            subエラーチェック()
            RaiseEvent Frmプリント範囲_ShownGo()
            RaiseEvent Frmプリント範囲_Disp_New_Go()
        End Sub

        Private Sub subマスタ取得(dtb As DataTable, strSQL As String)
            dtb.Clear()
            Dim cmd As New OracleCommand(strSQL, mcnnMate)
            Call New OracleDataAdapter(cmd).Fill(dtb)
            dtb.PrimaryKey = New DataColumn() {dtb.Columns("CD")}
        End Sub

        Private Sub sub項目配置(intI As Integer)
            Dim udt As 項目 = gudt項目Data(intI)
            If intI = 16 Then
                mstrInitFrom(intI) = udt.mstrInitFrom.Trim
                mstrInitTo(intI) = udt.mstrInitTo.Trim
            Else
                mstrInitFrom(intI) = fnc表示値(intI, udt.mlngInitFrom)
                mstrInitTo(intI) = fnc表示値(intI, udt.mlngInitTo)
            End If
            Select Case udt.mintFlag
                Case 1
                    mlbl項目(intI).Text = udt.mstrName
                    mlbl項目(intI).Location = New Point(20, udt.mintPosY + 3)
                    mlbl項目(intI).Visible = True
                    mtxtFrom(intI).Location = New Point(udt.mintPosX, udt.mintPosY)
                    mtxtFrom(intI).TabIndex = udt.mintIndex
                    mtxtFrom(intI).Visible = True
                    If udt.mintToTxtFlag = 1 Then
                        mtxtTo(intI).Location = New Point(udt.mintPosX + 130, udt.mintPosY)
                        mtxtTo(intI).TabIndex = udt.mintIndex
                        mtxtTo(intI).Visible = True
                    End If
                    If intI = 2 Then lbl年月.Visible = True
                Case 10, 11
                    mlbl項目(intI).Text = udt.mstrName
                    mlbl項目(intI).Location = New Point(20, udt.mintPosY + 3)
                    mlbl項目(intI).Visible = True
                    mbtn選択(intI).Location = New Point(udt.mintPosX, udt.mintPosY - 3)
                    mbtn選択(intI).TabIndex = udt.mintIndex
                    mbtn選択(intI).Text = "自由選択"
                    mbtn選択(intI).Visible = True
            End Select
            mtxtFrom(intI).Text = mstrInitFrom(intI)
            mtxtTo(intI).Text = mstrInitTo(intI)
        End Sub

        ''' <summary>日付項目は yyyy/MM/dd（0=0000/00/00、上限=9999/99/99）。</summary>
        Private Function fnc表示値(intI As Integer, lngValue As Long) As String
            If gudt項目Data(intI).mintNoteFlag <> 2 Then Return CStr(lngValue)
            If lngValue = 0 Then Return "0000/00/00"
            If lngValue >= 99999999 Then Return "9999/99/99"
            Return Format(lngValue, "0000/00/00")
        End Function

        Private Sub subグループ配置(udtData() As チェックボックス項目, intI As Integer, typControl As Type)
            If udtData(intI).mintFlag <> 1 Then Exit Sub
            Dim gbx As New GroupBox
            gbx.Text = udtData(intI).mstrGbxNm
            gbx.SetBounds(udtData(intI).mintLocationX, udtData(intI).mintLocationY, udtData(intI).mintSizeWidth, udtData(intI).mintSizeHeight)
            For N As Integer = 1 To 8
                If fnc項目値(udtData, intI, "mblnchkNm" & N & "Flag") Then
                    Dim chk As ButtonBase = Activator.CreateInstance(typControl)
                    chk.Text = fnc項目値(udtData, intI, "mstrchkNm" & N)
                    chk.AutoSize = True
                    chk.Location = New Point(fnc項目値(udtData, intI, "mintchkNm" & N & "_X"), fnc項目値(udtData, intI, "mintchkNm" & N & "_Y"))
                    CallByName(chk, "Checked", CallType.Let, fnc項目値(udtData, intI, "mblnchkNm" & N & "_Chk"))
                    Dim intN As Integer = N
                    typControl.GetEvent("CheckedChanged").AddEventHandler(chk, New EventHandler(Sub(s, e) subグループ変更(udtData, intI, intN, s.Checked, typControl)))
                    gbx.Controls.Add(chk)
                End If
            Next
            Me.Controls.Add(gbx)
        End Sub

        Private Function fnc項目値(udtData() As チェックボックス項目, intI As Integer, strName As String) As Object
            Return GetType(チェックボックス項目).GetField(strName).GetValue(udtData(intI))
        End Function

        Private Sub subグループ変更(udtData() As チェックボックス項目, intI As Integer, intN As Integer, blnChk As Boolean, typControl As Type)
            Dim objData As Object = udtData(intI)
            GetType(チェックボックス項目).GetField("mblnchkNm" & intN & "_Chk").SetValue(objData, blnChk)
            udtData(intI) = objData
            If typControl Is GetType(RadioButton) Then
                If Not blnChk Then Exit Sub
                Select Case intI
                    Case 1 : RaiseEvent Frmプリント範囲_Rbn1Chg(intN)
                    Case 2 : RaiseEvent Frmプリント範囲_Rbn2Chg(intN)
                    Case 3 : RaiseEvent Frmプリント範囲_Rbn3Chg(intN)
                End Select
            ElseIf intI = 1 Then
                RaiseEvent Frmプリント範囲_Chk1Chg(intN)
            Else
                RaiseEvent Frmプリント範囲_Chk2chg(intN)
            End If
        End Sub

        Private Sub sub項目_Got(intI As Integer)
            CntFP.mcntFPstrMsg = gudt項目Data(intI).mstrMemo1
            CntFP.cntsubFP_Disp(5)
            RaiseEvent Frmプリント範囲_Got(intI)
        End Sub

        Private Sub sub項目_Lost(intI As Integer)
            If gudt項目Data(intI).mintNoteFlag = 2 Then
                For Each txt As TextBox In {mtxtFrom(intI), mtxtTo(intI)}
                    Dim strValue As String = txt.Text.Replace("/", "")
                    If strValue.Length = 8 AndAlso IsNumeric(strValue) Then txt.Text = Format(CLng(strValue), "0000/00/00")
                Next
            End If
            subエラーチェック()
            RaiseEvent Frmプリント範囲_Lost(intI)
        End Sub

        Private Sub subTxt_KeyDown(sender As Object, e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then
                RaiseEvent Frmプリント範囲_TxtIn(CInt(CType(sender, Control).Tag))
                Me.SelectNextControl(sender, True, True, True, True)
                e.Handled = True
            End If
        End Sub

        ''' <summary>表示中の項目を全てチェックし、mblnERR_On を設定する。</summary>
        Public Sub subエラーチェック()
            mblnERR_On = False
            For I As Integer = 1 To 23
                If gudt項目Data(I).mintFlag = 1 AndAlso Not fnc項目チェック(I) Then
                    mblnERR_On = True
                    CntFP.mcntFPstrMsg = gudt項目Data(I).mstrMemo1
                    CntFP.cntsubFP_Disp(5)
                    Exit Sub
                End If
            Next
        End Sub

        Private Function fnc項目チェック(intI As Integer) As Boolean
            Dim blnTo As Boolean = gudt項目Data(intI).mintToTxtFlag = 1
            Dim strFrom As String = mtxtFrom(intI).Text.Replace("/", "").Trim
            Dim strTo As String = mtxtTo(intI).Text.Replace("/", "").Trim
            If intI = 16 Then Return Not blnTo OrElse strFrom <= strTo
            If Not IsNumeric(strFrom) OrElse (blnTo AndAlso Not IsNumeric(strTo)) Then Return False
            If gudt項目Data(intI).mintNoteFlag = 2 Then
                If Not fnc日付チェック(strFrom, blnTo) Then Return False
                If blnTo AndAlso Not fnc日付チェック(strTo, blnTo) Then Return False
            End If
            Return Not blnTo OrElse CDec(strFrom) <= CDec(strTo)
        End Function

        Private Function fnc日付チェック(strValue As String, blnOpenEnd As Boolean) As Boolean
            If strValue = "00000000" Or strValue = "99999999" Then Return blnOpenEnd
            Return strValue.Length = 8 AndAlso IsDate(Format(CLng(strValue), "0000/00/00"))
        End Function

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
                subFkey_Go(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
                e.Handled = True
            End If
            MyBase.OnKeyDown(e)
        End Sub

        ''' <summary>Fkey() をファンクションパネルに反映する。</summary>
        Public Sub subFkey_Function()
            For I As Integer = 1 To 24
                CntFP.mcntFPintF_FUNC(I) = Fkey(I)
            Next
            CntFP.cntsubFP_Disp(1)
        End Sub

        Public Sub subFkey_Go(intKey As Integer)
            If Not Fkey(intKey) Then Exit Sub
            Select Case intKey
                Case 3      '中止
                    mblnChk_Cancel = True
                    For I As Integer = 1 To 23
                        mtxtFrom(I).Text = mstrInitFrom(I)
                        mtxtTo(I).Text = mstrInitTo(I)
                    Next
                    For Each frm As mFrm選択 In {gFrm店舗選択, gFrm部門選択, gFrm仕入選択, gFrmメーカー選択, gFrm季節選択}
                        frm.sub選択クリア()
                    Next
                    sub選択件数表示()
                    subエラーチェック()
                    RaiseEvent Frmプリント範囲_Disp_New_Go()
                Case 13     '担当者
                    Dim strTanto As String = mFrm選択.fnc入力("担当者", "担当者番号を入力してください。", CStr(glngIni担当者))
                    If IsNumeric(strTanto) Then
                        glngIni担当者 = CLng(strTanto)
                        CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
                        CntHP.mcntHP_Disp()
                    End If
            End Select
            RaiseEvent Frmプリント範囲_Out(intKey)
        End Sub

        '自由選択------------------------------------------------------------
        Private Shared mint選択項目() As Integer = {0, 1, 6, 7, 8, 19}
        Private mbln選択表示 As Boolean     'クリックで入った時、Got で表示済みなら Click では表示しない
        Private mint表示回数 As Integer

        Private Sub sub選択_Enter(sender As Object, e As EventArgs)
            Dim intI As Integer = CInt(CType(sender, Control).Tag)
            Dim blnMouse As Boolean = Control.MouseButtons <> MouseButtons.None
            Dim int表示回数 As Integer = mint表示回数
            CntFP.mcntFPstrMsg = gudt項目Data(intI).mstrMemo1
            CntFP.cntsubFP_Disp(5)
            RaiseEvent Frmプリント範囲_Got(100 + Array.IndexOf(mint選択項目, intI))
            mbln選択表示 = blnMouse And mint表示回数 <> int表示回数
        End Sub

        Private Sub sub選択_Click(sender As Object, e As EventArgs)
            If mbln選択表示 Then
                mbln選択表示 = False
                Exit Sub
            End If
            Select Case CInt(CType(sender, Control).Tag)
                Case 1 : Sub店舗自由選択()
                Case 6 : Sub部門自由選択()
                Case 8 : Subメーカー自由選択()
                Case 19 : Sub季節自由選択()
            End Select
        End Sub

        Public Sub Sub店舗自由選択()
            sub自由選択(gFrm店舗選択, gdtbTenpo)
        End Sub

        Public Sub Sub部門自由選択()
            sub自由選択(gFrm部門選択, gdtbBumon)
        End Sub

        Public Sub Subメーカー自由選択()
            Dim dtb As New DataTable
            If Not gFrmメーカー選択.mbln読込済 Then subマスタ取得(dtb, "SELECT maker_cd AS cd, maker_nm AS nm FROM makerm ORDER BY maker_cd")
            sub自由選択(gFrmメーカー選択, dtb)
        End Sub

        Public Sub Sub季節自由選択()
            Dim dtb As New DataTable
            If Not gFrm季節選択.mbln読込済 Then subマスタ取得(dtb, "SELECT season_cd AS cd, season_nm AS nm FROM seasonm ORDER BY season_cd")
            sub自由選択(gFrm季節選択, dtb)
        End Sub

        Private Sub sub自由選択(frm As mFrm選択, dtb As DataTable)
            If Not frm.mbln読込済 Then frm.sub一覧設定(dtb)
            mint表示回数 += 1
            frm.ShowDialog(Me)
            sub選択件数表示()
        End Sub

        Private Sub sub選択件数表示()
            Dim frm() As mFrm選択 = {Nothing, gFrm店舗選択, gFrm部門選択, gFrm仕入選択, gFrmメーカー選択, gFrm季節選択}
            For I As Integer = 1 To 5
                Dim btn As Button = mbtn選択(mint選択項目(I))
                btn.Text = "自由選択" & If(frm(I).fnc選択件数() > 0, "（" & frm(I).fnc選択件数() & "件）", "")
            Next
        End Sub
    End Class
End Namespace
