' Stand-in for the suite's aggregation form Frm集計明細.mFrm集計明細: builds one SELECT over the
' sales/stock table URTZM from its parameter arrays, runs it on the connection and returns the
' rows in gudtOutTable_1.
Imports System.Data.OracleClient

''' <summary>基本項目の添字</summary>
Public Enum oraindex集計項目
    intTENPO_intTENPO_CD = 3
    intBUMON_BUMON_CD = 6
    intSIIRE_SIIRE_CD = 7
    intMAKER_MAKER_CD = 8
    int季節コード_SEASON_CD = 29
End Enum

Namespace Frm集計明細

    Public Class mFrm集計明細
        Inherits Form

        Public Structure 基本項目
            Dim intGroup As Integer         '-1=集計しない 0以上=集計順
            Dim blnWhereFlag As Boolean
            Dim lngFrom As Long
            Dim lngTo As Long
        End Structure
        Public Structure 取得項目
            Dim blnGetFlag As Boolean
            Dim intTotal41 As Integer       '0=単独項目 1,-1=TOT1に加減
        End Structure
        Public Structure 明細項目
            Dim blnGetFlag As Boolean
        End Structure
        Public Structure ソート項目
            Dim intSort As Integer
        End Structure
        Public Structure ヒント項目
            Dim strHinto As String
        End Structure

        Public gcnnMate As OracleConnection
        Public gintDataTableNo As Integer
        Public gintBaraType As Integer
        Public gblnFrmDisp As Boolean
        Public gintTanaDate As Integer
        Public gblnCancel As Boolean
        Public gPara基本(40) As 基本項目
        Public gPara取得(60) As 取得項目
        Public gPara明細(12) As 明細項目
        Public gParaヒント(9) As ヒント項目
        Public gudtOutTable_1 As New DataTable

        Public mblnTenpoFree, mblnBumonFree, mblnSiireFree, mblnMakerFree, mblnKisetuFree As Boolean
        Public mudtTENPO_SET(), mudtBUMON_SET(), mudtSIIRE_SET(), mudtMAKER_SET(), mudtKISETU_SET() As Integer
        Public mintTENPO_Free_MAX, mintBUMON_Free_MAX, mintSIIRE_Free_MAX, mintMAKER_Free_MAX, mintKISETU_Free_MAX As Integer

        '基本項目：添字→列名・出力名
        Private Shared mstr基本列 As New Dictionary(Of Integer, String) From {{1, "hizuke"}, {3, "tenpo_cd"}, {6, "bumon_cd"}, _
            {7, "siire_cd"}, {8, "maker_cd"}, {29, "season_cd"}, {35, "店頭投入日"}}
        Private Shared mstr基本名 As New Dictionary(Of Integer, String) From {{1, "HIZUKE"}, {3, "TENPO"}, {6, "BUMON"}, _
            {7, "SIIRE"}, {8, "MAKER"}, {29, "SEASON"}, {35, "TOUNYU"}}
        Private Shared mstr明細列() As String = {"", "", "", "ukei", "urkei"}

        Public Sub New()
            Me.Text = "集計中"
            Me.Size = New Size(300, 100)
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.Controls.Add(New Label With {.Text = "データ集計中です。", .AutoSize = True, .Location = New Point(20, 20)})
            subPara_new()
        End Sub

        Public Sub subPara_new()
            gintDataTableNo = 0
            gintBaraType = 0
            gblnFrmDisp = False
            gintTanaDate = 0
            ReDim gPara基本(40), gPara取得(60), gPara明細(12), gParaヒント(9)
            For I As Integer = 0 To 40
                gPara基本(I).intGroup = -1
            Next
            mblnTenpoFree = False : mblnBumonFree = False : mblnSiireFree = False : mblnMakerFree = False : mblnKisetuFree = False
            mudtTENPO_SET = {} : mudtBUMON_SET = {} : mudtSIIRE_SET = {} : mudtMAKER_SET = {} : mudtKISETU_SET = {}
            mintTENPO_Free_MAX = 0 : mintBUMON_Free_MAX = 0 : mintSIIRE_Free_MAX = 0 : mintMAKER_Free_MAX = 0 : mintKISETU_Free_MAX = 0
        End Sub

        Protected Overrides Sub OnVisibleChanged(e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Me.Visible Then Me.BeginInvoke(New MethodInvoker(AddressOf sub集計))
        End Sub

        Private Sub sub集計()
            Me.Refresh()
            gblnCancel = False
            Try
                gudtOutTable_1 = New DataTable
                Call New OracleDataAdapter(fncSQL作成()).Fill(gudtOutTable_1)
            Catch ex As Exception
                gblnCancel = True
                MsgBox("集計できませんでした。" & vbCrLf & ex.Message)
            End Try
            Me.Close()
        End Sub

        ''' <summary>パラメータ配列から SELECT を作成する（値はパラメータ）。</summary>
        Public Function fncSQL作成() As OracleCommand
            Dim lstSelect As New List(Of String), lstGroup As New List(Of String), lstWhere As New List(Of String)
            Dim lstKBN As New List(Of Integer), lstPlus As New List(Of Integer), lstMinus As New List(Of Integer)
            Dim lstParam As New List(Of Object)
            Dim I As Integer

            For Each intIdx As Integer In mstr基本列.Keys.OrderBy(Function(K) gPara基本(K).intGroup)
                Dim strCol As String = "u." & mstr基本列(intIdx)
                If gPara基本(intIdx).intGroup >= 0 Then
                    lstSelect.Add(strCol & " AS G" & mstr基本名(intIdx))
                    lstGroup.Add(strCol)
                End If
                If gPara基本(intIdx).blnWhereFlag Then
                    Dim intFree() As Integer = fnc自由選択(intIdx)
                    If intFree Is Nothing Then
                        lstParam.Add(gPara基本(intIdx).lngFrom)
                        lstParam.Add(gPara基本(intIdx).lngTo)
                        lstWhere.Add(strCol & " BETWEEN @p" & lstParam.Count - 1 & " AND @p" & lstParam.Count)
                    ElseIf intFree.Length > 0 Then
                        lstParam.Add(intFree)
                        lstWhere.Add(strCol & " = ANY(@p" & lstParam.Count & ")")
                    End If
                End If
            Next

            For I = 1 To 60
                If I <> 41 AndAlso gPara取得(I).blnGetFlag Then
                    lstKBN.Add(I)
                    Select Case gPara取得(I).intTotal41
                        Case 0
                            For M As Integer = 3 To 4
                                If gPara明細(M).blnGetFlag Then
                                    lstSelect.Add("SUM(CASE WHEN u.kbn = " & I & " THEN u." & mstr明細列(M) & " ELSE 0 END) AS " & fnc取得名(I) & "_" & mstr明細列(M).ToUpper)
                                End If
                            Next
                        Case 1 : lstPlus.Add(I)
                        Case -1 : lstMinus.Add(I)
                    End Select
                End If
            Next
            If lstPlus.Count + lstMinus.Count > 0 Then
                For M As Integer = 3 To 4
                    If gPara明細(M).blnGetFlag Then
                        lstSelect.Add("SUM(CASE WHEN u.kbn IN (" & String.Join(",", lstPlus.Concat({0})) & ") THEN u." & mstr明細列(M) & _
                            " WHEN u.kbn IN (" & String.Join(",", lstMinus.Concat({0})) & ") THEN -u." & mstr明細列(M) & " ELSE 0 END) AS TOT1_" & mstr明細列(M).ToUpper)
                    End If
                Next
            End If
            lstWhere.Add("u.kbn IN (" & String.Join(",", lstKBN.Concat({0})) & ")")

            If gPara取得(41).blnGetFlag Then          '棚卸日（最新）
                lstParam.Add(gPara基本(1).lngTo)
                lstWhere.Add("u.hizuke <= @p" & lstParam.Count)
                If gintTanaDate > 0 Then
                    lstParam.Add(gintTanaDate)
                    lstWhere.Add("u.hizuke >= @p" & lstParam.Count)
                Else
                    lstWhere.Add("u.hizuke >= (SELECT MAX(t.hizuke) FROM urtzm t WHERE t.kbn = 1 AND t.tenpo_cd = u.tenpo_cd AND t.hizuke <= @p" & lstParam.Count & ")")
                End If
            End If

            Dim strSQL As String = "SELECT " & gParaヒント(4).strHinto & " " & String.Join(", ", lstSelect) & " FROM urtzm u WHERE " & String.Join(" AND ", lstWhere)
            If lstGroup.Count > 0 Then strSQL &= " GROUP BY " & String.Join(", ", lstGroup) & " ORDER BY " & String.Join(", ", lstGroup)
            Dim cmd As New OracleCommand(strSQL, gcnnMate)
            For I = 1 To lstParam.Count
                cmd.AddParameter("p" & I, lstParam(I - 1))
            Next
            Return cmd
        End Function

        ''' <summary>自由選択リスト（使わない時は Nothing）</summary>
        Private Function fnc自由選択(intIdx As Integer) As Integer()
            Select Case intIdx
                Case 3 : If mblnTenpoFree Then Return mudtTENPO_SET
                Case 6 : If mblnBumonFree Then Return mudtBUMON_SET
                Case 7 : If mblnSiireFree Then Return mudtSIIRE_SET
                Case 8 : If mblnMakerFree Then Return mudtMAKER_SET
                Case 29 : If mblnKisetuFree Then Return mudtKISETU_SET
            End Select
            Return Nothing
        End Function

        Private Function fnc取得名(intI As Integer) As String
            If intI = 51 Then Return "URIALL"
            Return "GET" & Format(intI, "00")
        End Function
    End Class
End Namespace
