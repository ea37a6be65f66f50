''' <summary>
''' Holds the program-wide state for the program named in gstrPGMID as public module fields that any
''' code can read or overwrite: settings values, function-key and range-item constants, shared form
''' and data-access objects, DataTables and running totals. Every field declared As New is created
''' once, when the module is first used, and that same instance is then shared by every caller.
''' Range items follow a numbering rule: base item n (1 to 23) has its From slot at 2n−1 and its To
''' slot at 2n. The two name-lookup functions turn store and department codes into display names.
''' They answer reserved total codes directly and look up everything else in the range form's
''' tables.
''' </summary>
Module ModSK5107_Main
	Public gstrName As String = "NNS_MATE"
	Public gstrVER As String = ""
	Public gstrPGMID As String = "SK5107"
#Region "パブリック変数定義"

    ''' <summary>
    ''' The gxxIni fields have no initial value, so until something assigns them Integers and Longs
    ''' read 0, Strings read Nothing and the Boolean reads False.
    ''' </summary>
    Public gintIni会社 As Integer
	Public gintIni店舗 As Integer
    Public gstrIni名称 As String
	Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintInt複数起動 As Integer

    Public gstrIniオラクル As String

    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer

    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer

    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String

    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    Public gintIni下代表示 As Integer   '0=なし¨0以外=あり
    Public gintIniTotalPage As Integer  '0=なし¨0以外=あり

    '========================================================================================
    '　共通宣言
    '========================================================================================
    Public Const C_F終了 As Integer = 1             'F1
    ''' <summary>
    ''' Each value equals its function-key number; keys 2, 4, 9 to 11 and 14 to 16 have no constant
    ''' here.
    ''' </summary>
    Public Const C_F中止 As Integer = 3             'F3
    Public Const C_F印刷 As Integer = 5             'F5
    Public Const C_F即印刷 As Integer = 6           'F6
    Public Const C_FＰＤＦ As Integer = 7           'F7
    Public Const C_FＣＳＶ As Integer = 8           'F8
    Public Const C_F実行 As Integer = 12            'F12
    Public Const C_F担当 As Integer = 13            'F13
    Public Const C_F設定 As Integer = 17            'F17

    ''' <summary>
    ''' Colours pair by suffix: each gcolB value is a paler tint of the gcolF value with the same
    ''' suffix, e.g. 表示 is (40,255,40) against (190,255,190).
    ''' </summary>
    Public gcolF表示 As Color = Color.FromArgb(40, 255, 40)
    Public gcolF即印字 As Color = Color.FromArgb(255, 130, 0)
    Public gcolFＰＤＦ As Color = Color.FromArgb(255, 0, 130)
    Public gcolFＣＳＶ As Color = Color.FromArgb(0, 130, 255)
    Public gcolB表示 As Color = Color.FromArgb(190, 255, 190)
    Public gcolB即印字 As Color = Color.FromArgb(255, 255, 190)
    Public gcolBＰＤＦ As Color = Color.FromArgb(255, 190, 255)
    Public gcolBＣＳＶ As Color = Color.FromArgb(190, 255, 255)
    Public mblnFromTo As Boolean

    '------------------------------------------
    Public Const C_基本 As Integer = 0
    Public Const C_バラ As Integer = 1
    '------------------------------------------
    ' CheckBoxMode
    Public Const C_チェック1 As Integer = 1
    Public Const C_チェック2 As Integer = 2

    'RadionButton
    Public Const C_ラジオ1 As Integer = 1    '項目ＯＮ
    Public Const C_ラジオ2 As Integer = 2
    Public Const C_ラジオ3 As Integer = 3
    'ファンクションキーパネル
    Public gcntFP As New cntFkeyPanel.cntFkeyPanel
    'ヘッダーTitle
    Public Const C_ヘッダー1 As Integer = 1
    Public Const C_ヘッダー2 As Integer = 2
    Public Const C_ヘッダー3 As Integer = 3
    Public Const C_ヘッダー4 As Integer = 4

    Public gHeaderTitle As String

    Public gintRbnFlag As Integer
    Public gstrPrinterNm As String
    Public gHandle As IntPtr
    Public gintRbn1_Type As Integer
    Public gintRbn2_Type As Integer
    Public gintRbn3_Type As Integer
    Public gintRbnFlag1 As Integer
    Public gintRbnFlag2 As Integer
    Public gintRbnFlag3 As Integer
    Public gintRbnFlag4 As Integer
    Public gintRbnFlag5 As Integer
    Public gintRbnFlag6 As Integer
    Public gintRbnFlag7 As Integer
    Public gintRbnFlag8 As Integer

    ''' <summary>
    ''' Base item numbers 1 to 23 drive the From/To pairs below; C_担当者変更 (91) stands outside that
    ''' run, has no F or T partner and is above the upper bound 23 of gudt項目Data.
    ''' </summary>
    Public Const C_店舗 As Integer = 1
    Public Const C_年月 As Integer = 2
    Public Const C_日付 As Integer = 3
    Public Const C_大分 As Integer = 4
    Public Const C_分類 As Integer = 5
    Public Const C_部門 As Integer = 6
    Public Const C_仕入先 As Integer = 7
    Public Const C_メーカー As Integer = 8
    Public Const C_商品 As Integer = 9
    Public Const C_得意先 As Integer = 10
    Public Const C_担当者 As Integer = 11
    Public Const C_担当者変更 As Integer = 91
    Public Const C_クラス As Integer = 12

    Public Const C_委託 As Integer = 13
    Public Const C_レポート As Integer = 14
    Public Const C_レジ As Integer = 15
    Public Const C_品番 As Integer = 16
    Public Const C_カラー As Integer = 17
    Public Const C_サイズ As Integer = 18

    Public Const C_季節 As Integer = 19

    Public Const C_年月日 As Integer = 20
    Public Const C_年月日２ As Integer = 21
    Public Const C_年月日３ As Integer = 22
    Public Const C_年月日４ As Integer = 23

    '-------------- 元売上集計表TOP
    Public Const C_店舗F As Integer = 1
    ''' <summary>
    ''' From slot = 2 × base − 1: C_年月 is 2, so C_年月F is 3; C_年月日４ is 23, so C_年月日４F is 45.
    ''' </summary>
    Public Const C_年月F As Integer = 3
    Public Const C_日付F As Integer = 5
    Public Const C_大分F As Integer = 7
    Public Const C_分類F As Integer = 9
    Public Const C_部門F As Integer = 11
    Public Const C_仕入先F As Integer = 13
    Public Const C_メーカーF As Integer = 15
    Public Const C_商品F As Integer = 17
    Public Const C_得意先F As Integer = 19
    Public Const C_担当者F As Integer = 21
    Public Const C_クラスF As Integer = 23
    Public Const C_委託F As Integer = 25
    Public Const C_レポートF As Integer = 27
    Public Const C_レジF As Integer = 29

    Public Const C_品番F As Integer = 31
    Public Const C_カラーF As Integer = 33
    Public Const C_サイズF As Integer = 35
    Public Const C_季節F As Integer = 37
    Public Const C_年月日F As Integer = 39
    Public Const C_年月日２F As Integer = 41
    Public Const C_年月日３F As Integer = 43
    Public Const C_年月日４F As Integer = 45
    '-------------- 元売上集計表TO
    Public Const C_店舗T As Integer = 2
    ''' <summary>
    ''' To slot = 2 × base, always its From slot plus one: C_年月T is 4 and the highest, C_年月日４T, is
    ''' 46.
    ''' </summary>
    Public Const C_年月T As Integer = 4
    Public Const C_日付T As Integer = 6
    Public Const C_大分T As Integer = 8
    Public Const C_分類T As Integer = 10
    Public Const C_部門T As Integer = 12
    Public Const C_仕入先T As Integer = 14
    Public Const C_メーカーT As Integer = 16
    Public Const C_商品T As Integer = 18
    Public Const C_得意先T As Integer = 20
    Public Const C_担当者T As Integer = 22
    Public Const C_クラスT As Integer = 24
    Public Const C_委託T As Integer = 26
    Public Const C_レポートT As Integer = 28
    Public Const C_レジT As Integer = 30

    Public Const C_品番T As Integer = 32
    Public Const C_カラーT As Integer = 34
    Public Const C_サイズT As Integer = 36
    Public Const C_季節T As Integer = 38
    Public Const C_年月日T As Integer = 40
    Public Const C_年月日２T As Integer = 42
    Public Const C_年月日３T As Integer = 44
    Public Const C_年月日４T As Integer = 46

    ''' <summary>
    ''' One range row with its bounds kept as text in strFrom and strTo; being a Structure, it is
    ''' copied whole on assignment.
    ''' </summary>
    Public Structure FromToData
        Dim strName As String
        Dim strFrom As String
        Dim strTo As String
        Dim intToFlag As Integer
    End Structure

    ''' <summary>
    ''' VB array bounds are upper indices, so gPara基本明細(20) has 21 elements (0 to 20) and
    ''' gpara取得明細(50) has 51; the element types come from the Frm集計明細 form class.
    ''' </summary>
    Public gPara基本明細(20) As Frm集計明細.mFrm集計明細.基本項目
    Public gpara明細明細(12) As Frm集計明細.mFrm集計明細.明細項目
    Public gpara取得明細(50) As Frm集計明細.mFrm集計明細.取得項目
    Public gparaソート明細(5) As Frm集計明細.mFrm集計明細.ソート項目

    Public gudtCommandData(5) As Frmプリント範囲.mFrmプリント範囲.Command項目
    ''' <summary>
    ''' Bound 4 gives indices 0 to 4, so C_ヘッダー1 to C_ヘッダー4 index it directly and slot 0 is left
    ''' over.
    ''' </summary>
    Public gudt帳票ヘッダー項目Data(4) As 帳票ヘッダー項目
    Public gudtチェックボックス項目Data(2) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目
    Public gudtラジオボックス項目Data(3) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目
    ''' <summary>
    ''' Bound 23 gives indices 0 to 23, so the base item constants 1 to 23 index this array
    ''' directly.
    ''' </summary>
    Public gudt項目Data(23) As Frmプリント範囲.mFrmプリント範囲.項目
    'データセット

    'ＤＢ用
    Public mcnnMate As New System.Data.OracleClient.OracleConnection

    ''' <summary>
    ''' Each object here and below is a single shared instance, built when the module initialises,
    ''' so settings made through it by one caller are seen by every other.
    ''' </summary>
    Public gobjCommDB As New clsCommDB.mclsCommDB
    Public gobjTenpo As New clsTENPO.mclsTENPO
    Public gobjSystm As New clsSYSTM.mclsSYSTM
    Public gobjTanto As New clsTANTO.mclsTANTO
    Public gobjSName As New clsSNAME.mclsSNAME

    Public gobjPassWord As New cls共通.mFrmPassWord
    Public gobj日付管理 As New cls共通.mCls日付管理

    Public gFrmMs_Get As New frmMASTER_GET.mfrmMASTER_GET
    Public gFrm集計明細 As New Frm集計明細.mFrm集計明細
    Public gFrmプリント範囲 As New Frmプリント範囲.mFrmプリント範囲
    ''' <summary>
    ''' g日付管理 and gobj日付管理 are two separate instances of the same class, so state set on one is not
    ''' visible through the other.
    ''' </summary>
    Public g日付管理 As New cls共通.mCls日付管理

    Public gstrTENPO As String
    Public gstrKISETU As String
    Public GstrSSDate As String

    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
    Public gint期首 As Integer
    Public gint締日 As Integer
    Public gbln表示完了 As Boolean

    ''' <summary>
    ''' These tables start empty with no columns; the name-lookup functions below read
    ''' gFrmプリント範囲.gdtbTenpo and gdtbBumon, not the module-level tables of the same names.
    ''' </summary>
    Public gdtbMain As New System.Data.DataTable
    Public gdtbSub As New System.Data.DataTable
    Public gdtbTotal As New System.Data.DataTable
    Public gdtbTenpo As New System.Data.DataTable
    Public gdtbBumon As New System.Data.DataTable
    Public gdtbMaker As New System.Data.DataTable
    Public gdtbClass As New System.Data.DataTable
    Public gdtbSiire As New System.Data.DataTable
    Public gdtbTanto As New System.Data.DataTable
    Public gdtbSname As New System.Data.DataTable
    Public gdtbcolor As New System.Data.DataTable
    Public gdtbsize As New System.Data.DataTable
    Public gdtbKikak As New System.Data.DataTable

    Public gItemData As UriData
    ''' <summary>
    ''' One sales row keyed by store and department code with three Decimal amounts; as a value
    ''' type, gItemData is copied, not shared, when assigned elsewhere.
    ''' </summary>
    Public Structure UriData
        Dim intTENPO As Integer
        Dim intBUMON As Integer
        Dim decURKEI As Decimal
        Dim decUKEI As Decimal
        Dim decNEBK As Decimal
    End Structure

    Public gintPrintType As Integer
    'アイテム・店舗・年月ＣＭ選択エリア
    Public gblnItemTenpo As Boolean
    Public gblnAllTenpo As Boolean

    Public gintInS_Date As Integer
    Public gintInE_Date As Integer
    Public gintS_Date As Integer
    Public gintE_Date As Integer
    Public gintMax As Integer

    Public gintTS_Date As Integer
    Public gintTE_Date As Integer

    ''' <summary>
    ''' Each array holds up to 101 codes (indices 0 to 100); the count in use is kept apart in
    ''' gintBUMON_MAX and gintTENPO_MAX.
    ''' </summary>
    Public gintBUMON(100) As Integer
    Public gintTENPO(100) As Integer

    Public gintBUMON_MAX As Integer
    Public gintTENPO_MAX As Integer

    Public gint処理タイプ As Integer
    Public bln処理 As Boolean

    Public gdecTS_Kosu As Decimal
    Public gdecTS_Dkei As Decimal
    Public gdecTS_Ukei As Decimal

    Public gdecTU_Kosu As Decimal
    Public gdecTU_Dkei As Decimal
    Public gdecTU_URkei As Decimal

    Public gdecTZ_Kosu As Decimal
    Public gdecTZ_Dkei As Decimal
    Public gdecTZ_Ukei As Decimal

    Public gdecTA_kin As Decimal
    Public gdecTA_ritu As Decimal

    Public gstrNameT As String
    Public gstrNameY As String

    Public gintRank_A As Integer
    Public gintRank_B As Integer

    Public gdecUkeiT As Decimal
    Public gdecSoriT As Decimal

    Public gstrAPL_PATH As String

#End Region

    ''' <summary>
    ''' Returns "" by default, so a code with no matching row yields an empty name rather than an
    ''' error; gFncTenpo_Nm_Get(99999) gives "全店合計" without touching any table.
    ''' </summary>
    Public Function gFncTenpo_Nm_Get(ByVal intCd As Integer) As String
        gFncTenpo_Nm_Get = ""
        Dim objKEY(0) As Object
        Dim objRow As DataRow
        ' The reserved codes 99998 and 99999 are tested before any lookup, so they never reach the
        ' table even if rows with those codes exist.
        Select Case intCd
            Case 99998
                gFncTenpo_Nm_Get = "店舗小計"
            Case 99999
                gFncTenpo_Nm_Get = "全店合計"
            Case Else
                objKEY(0) = intCd
                ' DataRowCollection.Find needs the table's PrimaryKey to be set; the one-element
                ' key array matches a single key column holding the store code.
                objRow = gFrmプリント範囲.gdtbTenpo.Rows.Find(objKEY)
                If objRow Is Nothing Then Exit Function
                gFncTenpo_Nm_Get = CStr(objRow("NM"))
        End Select
    End Function
    ''' <summary>
    ''' Same pattern as the store lookup, but the reserved codes are four digits (9998, 9999), so a
    ''' store total code such as 99999 passed here falls through to the table lookup instead.
    ''' </summary>
    Public Function gFncBumon_NM_Get(ByVal intCd As Integer) As String
        gFncBumon_NM_Get = ""
        Dim objKEY(0) As Object
        Dim objRow As DataRow
        Select Case intCd
            Case 9998
                gFncBumon_NM_Get = "アイテム小計"
            Case 9999
                gFncBumon_NM_Get = "アイテム合計"
            Case Else
                objKEY(0) = intCd
                ' Unknown department codes leave the result at "", exactly as for stores.
                objRow = gFrmプリント範囲.gdtbBumon.Rows.Find(objKEY)
                If objRow Is Nothing Then Exit Function
                gFncBumon_NM_Get = CStr(objRow("NM"))
        End Select
    End Function

    ''' <summary>
    ''' Holds up to 30 header captions for one report header row; gudt帳票ヘッダー項目Data keeps five of
    ''' these.
    ''' </summary>
    Public Structure 帳票ヘッダー項目
        Public mstrHeaderNm1 As String
        Public mstrHeaderNm2 As String
        Public mstrHeaderNm3 As String
        Public mstrHeaderNm4 As String
        Public mstrHeaderNm5 As String
        Public mstrHeaderNm6 As String
        Public mstrHeaderNm7 As String
        Public mstrHeaderNm8 As String
        Public mstrHeaderNm9 As String
        Public mstrHeaderNm10 As String
        Public mstrHeaderNm11 As String
        Public mstrHeaderNm12 As String
        Public mstrHeaderNm13 As String
        Public mstrHeaderNm14 As String
        Public mstrHeaderNm15 As String
        Public mstrHeaderNm16 As String
        Public mstrHeaderNm17 As String
        Public mstrHeaderNm18 As String
        Public mstrHeaderNm19 As String
        Public mstrHeaderNm20 As String

        Public mstrHeaderNm21 As String
        Public mstrHeaderNm22 As String
        Public mstrHeaderNm23 As String
        Public mstrHeaderNm24 As String
        Public mstrHeaderNm25 As String
        Public mstrHeaderNm26 As String
        Public mstrHeaderNm27 As String
        Public mstrHeaderNm28 As String
        Public mstrHeaderNm29 As String
        Public mstrHeaderNm30 As String

    End Structure

    ''' <summary>
    ''' Bound 16 gives 17 slots (0 to 16); the counter and flag arrays share the same index range,
    ''' so index i in one lines up with index i in the other.
    ''' </summary>
    Public gintZone_Count(16) As Integer    'カウンター
    Public gblnZone_Flag(16) As Boolean     'フラグ

    ''' <summary>
    ''' Each array has 7 elements (0 to 6), and the two arrays line up index by index.
    ''' </summary>
    Public gdecUkeiS(6) As Decimal
    Public gdecSoriS(6) As Decimal

End Module
