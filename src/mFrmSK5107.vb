' Builds a store-by-item stock-turnover report. On Load it runs common startup, opens or reuses
' the database connection, copies settings into globals, reads the screen definition XML (writing
' a default file when none exists) and creates the empty schemas of gdtbMain, gdtbSub and
' gdtbTotal. Shown wires the events of the shared range form gFrmプリント範囲, sets up its header and
' function keys, shows it modally and closes this form when it returns. A function key reaches
' gFrmプリント範囲_Out, which checks the store and item selection and then calls Fncデータ取得実行. That method
' fills gdtbSub with one cell per store-item pair, adds two weeks of sales and the stock value
' through gFrm集計明細, derives ratios and pivots them into gdtbMain as eight measure rows per item
' with one column per store. Display, immediate print, PDF and CSV all read the sorted gdtbMain,
' and the shared arrays gintTENPO and gintBUMON must be filled before any table rows are built.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Xml.Serialization

Public Class mFrmSK5107

    '共通----------------------------------------------------------------
    Dim mblnDBOpen As Boolean   'データベースオープン（自分）

    '画面定義ファイル----------------------------------------------------
    Private mstr画面定義_File As String = "\INI\SK5107_店別在庫回転表.xml"
    Private mstrXml画面定義_File As String                      'Xml画面定義ファイル
    ''' <summary>
    ''' One encoding object is shared by the reader and the writer, so a definition file written
    ''' with default values is read back with the same Japanese text.
    ''' </summary>
    Private Shift_JIS As System.Text.Encoding = _
          System.Text.Encoding.GetEncoding("Shift_JIS")
    '画面定義データ
    Structure XmlData
        Dim Xml名称 As String
        Dim Xmlタイトル As String
        Dim Xml店舗 As String
        Dim Xml年月 As String
        Dim Xml日付 As String
        Dim Xml大分類 As String
        Dim Xml分類 As String
        Dim Xml部門 As String
        Dim Xml仕入先 As String
        Dim Xmlメーカー As String
        Dim Xml商品 As String
        Dim Xml得意先 As String
        Dim Xml担当者 As String
        Dim Xmlクラス As String
        Dim Xml委託 As String
        Dim Xmlレポート As String
        Dim Xmlレジ As String
        Dim Xml品番 As String
        Dim Xmlカラー As String
        Dim Xmlサイズ As String
        Dim Xml季節 As String
        Dim Xml年月日 As String
        Dim Xml年月日２ As String
        Dim Xml年月日３ As String
        Dim Xml年月日４ As String
        Dim Xmlチェック1 As String
        Dim Xmlチェック2 As String
        Dim Xmlラジオ1 As String
        Dim Xmlラジオ2 As String
        Dim Xmlラジオ3 As String
        Dim Xml帳票ヘッダーA As String
        Dim Xml帳票ヘッダーB As String
        Dim Xml帳票ヘッダーC As String
        Dim Xml帳票ヘッダーD As String
        Dim Xmlプリンター As String
    End Structure
    ''' <summary>
    ''' Replaced as a whole, either by the deserialized file or by the defaults from subXML_NoFile;
    ''' subXml_to_項目Data reads it afterwards.
    ''' </summary>
    Public mXml画面定義 As New XmlData
    ''' <summary>
    ''' Built once per form for the XmlData layout and used both to read the file and to write the
    ''' default one. Renaming a structure member therefore changes the element names the file must
    ''' contain.
    ''' </summary>
    Private serializer As New XmlSerializer(GetType(XmlData))

    '共通＿画面用*************************************************************
    Private mdecRec_Cnt As Decimal               'Record Count
    Private mdecRec_Cnt_M As Decimal               'Record Count  Main
    Private mdecRec_Cnt_T As Decimal               'Record Count  Tran
    Private mTxtBox As NnsTextBox.NnsTextBox
    Private mintTag As Integer                  'Tag
    Private mstrCommand As String
    ''' <summary>
    ''' Event code of the last focus event that passed the display-complete check in gFrmプリント範囲_Got.
    ''' A repeat of the same code is dropped until a different code has arrived.
    ''' </summary>
    Private mintBakGot_e As Integer
    '----
    Private mblnBumonFree_Get As Boolean
    Private mblnMakerFree_Get As Boolean
    Private mblnkisetFree_Get As Boolean
    '共通＿画面用*************************************************************

    Private Sub mFrmSK5107_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed


        ' Session values are copied into the settings object before psb共通終了 runs, so that call
        ' sees the latest staff number, staff level and last CSV folder. Format pads the staff
        ' number to five digits, so 42 becomes "00042".
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        gobjCommDB.psb共通終了() '定型．共通終了
        If mblnDBOpen Then
            ' Only a connection that this form opened is closed.
            gobjCommDB.mcnnMate.Close()                                 'データベース切断（ＯＷＮＥＲ）
        End If

        ' Clearing gobjCommDB is what the Nothing checks in Load and Shown test for, so both
        ' handlers can tell that the form was closed by a screen-definition error.
        gobjCommDB = Nothing
        gobjTenpo = Nothing
        gobjTanto = Nothing
        gobjSystm = Nothing
        gobjSName = Nothing
        gFrmMs_Get = Nothing

        gFrm集計明細 = Nothing
        gFrmプリント範囲 = Nothing
    End Sub

    ''' <summary>
    ''' Order matters here. Common start and the connection come first, then the connection and
    ''' gobjCommDB are shared with every helper object and subform. After that the settings are
    ''' copied, the definition is read, the system master is loaded and the table schemas are
    ''' created.
    ''' </summary>
    Private Sub mFrmSK5107_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        gstrVER = "Ver " & Me.ProductVersion        'バージョン情報の取得
        gstrAPL_PATH = System.Windows.Forms.Application.StartupPath
        gobjCommDB.mstrPATH = gstrAPL_PATH
        If gobjCommDB.pfc共通開始(Nothing) = False Then ' 定型、共通開始
            ' End terminates the application at once, and no Visual Basic code of this form runs
            ' afterwards, including FormClosed.
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If

        ''DBOpen
        If mcnnMate.State = ConnectionState.Closed Then
            If gobjCommDB.pfcDBOpen() = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            Else
                mcnnMate = gobjCommDB.mcnnMate                          '本画面用データベース切断情報

                mblnDBOpen = True
            End If
        Else
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If
        ' Every helper and subform receives the same connection, and several also receive
        ' gobjCommDB. This must happen before any of them queries, and before subXml_画面定義_Read,
        ' whose error path uses gobjCommDB.
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gobjSName.mcnnMate = gobjCommDB.mcnnMate

        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate
        gobjTenpo.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjSName.mobjcommDB = gobjCommDB

        gFrmプリント範囲.gobjCommDB = gobjCommDB

        gobjCommDB.pfcGetSysdate()
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        ' CInt and CLng throw InvalidCastException on a blank or non-numeric setting, so every
        ' numeric entry in the initial settings must hold a number.
        gintIni会社 = CInt(gobjCommDB.Xml初期設定.Xml会社)
        gintIni店舗 = CInt(gobjCommDB.Xml初期設定.Xml店舗)              '初期店舗番号
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称                    '初期名称

        gintIni端末 = CInt(gobjCommDB.Xml初期設定.Xml端末)              '初期端末番号
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称      '初期端末名称
        glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)           '初期担当者番号


        gintInt複数起動 = CInt(gobjCommDB.Xml初期設定.Xml複数起動)      '複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル            '初期オラクルＩＤ

        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH      'ＣＳＶ読込みパス（共通）
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast      'ＣＳＶ読込みパス（共通）
        gintIniCSV_READ_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_READ_Last)

        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH        'ＣＳＶ書出しパス（共通）
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast        'ＣＳＶ書出しパス（共通）
        gintIniCSV_WRITE_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last)
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH    'ＥＸＣＥＬパス（共通）
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH    'ＰＤＦパス（共通）
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH    'ＬＯＧパス（共通）
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG              'ＬＯＧ（"ON","OFF"）

        gintIni端末Level = CInt(gobjCommDB.Xml初期設定.Xml端末Level)            '初期端末Level　初期値=C_Level_30(0:ミニブロック以上はすべてOK)
        gintIni担当Level = CInt(gobjCommDB.Xml初期設定.Xml担当Level)            '初期担当Level　初期値=C_Level_30(0:ミニブロック以上はすべてOK)
        gintIniメンテMode = CInt(gobjCommDB.Xml初期設定.XmlメンテMode)        '初期メンテMode　（gCstrIniTEST_MODE）
        ' CBool accepts "True" or "False" text or a number; "0" gives False and any other number
        ' gives True.
        gblnIni実行chk = CBool(gobjCommDB.Xml初期設定.Xml実行チェック)
        gintIniSuperPassWord = CInt(gobjCommDB.Xml初期設定.XmlSuperPassWord)
        gintIniPrintNo = CInt(gobjCommDB.Xml初期設定.XmlPrintNo)

        gintIni検索 = CInt(gobjCommDB.Xml初期設定.Xml検索)
        gintIni処理店舗 = CInt(gobjCommDB.Xml初期設定.Xml処理店舗)
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター

        gintIni週開始曜日 = CInt(gobjCommDB.Xml初期設定.Xml週開始曜日)
        gintIni下代表示 = CInt(gobjCommDB.Xml初期設定.Xml下代表示)
        gintIniTotalPage = CInt(gobjCommDB.Xml初期設定.XmlTotalPage)

        ' The TotalPage value read just above is overridden here with 1.
        gintIniTotalPage = 1
        ' Command() returns the command-line argument text. It must be stored before
        ' subXml_画面定義_Read, because the definition parser ends by splitting this string into
        ' gudtCommandData.
        mstrCommand = Command()

        Call subXml_画面定義_Read() 'Xml画面定義ファイルの読込み
        If gobjCommDB Is Nothing Then Exit Sub '画面定義エラーで閉じた（FormClosed で解放済み）

        gobjSystm.subシステム_Clear_All()                   'Systemクラス データクリア
        ' The company code goes into slot 0 of the cleared system array before fncシステム_get. gint期首
        ' and gint締日 are read back from the same slot and passed on to the date manager.
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社     '会社コード.NET対応
        gobjSystm.fncシステム_get()
        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME
        gobj日付管理.mint週開始 = gintIni週開始曜日
        gobj日付管理.mint期首 = gint期首
        gobj日付管理.mint締日 = gint締日
        ' Start date and time are rewritten from the local clock as an eight-digit yyyyMMdd and a
        ' six-digit HHmmss integer, replacing the values from pfcGetSysdate.
        ' gFrmプリント範囲_Disp_New_Go later seeds the date manager with this date.
        gintSTART_Date = CInt(Format(Now(), "yyyyMMdd"))
        gintSTART_Time = CInt(Format(Now(), "HHmmss"))
        ' Schemas are built once per Load. Each data run clears only rows, and adding the same
        ' columns a second time would throw DuplicateNameException.
        Call subMainDataTable_Set()
        Call subSubDataTable_Set()
        Call subTotalDataTable_Set()

    End Sub

    ''' <summary>
    ''' Runs after Load has succeeded. Everything the user does afterwards happens inside the modal
    ''' range form, through the handlers wired here.
    ''' </summary>
    Private Sub FrmSK5107_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Dim I As Integer
        If gobjCommDB Is Nothing Then Exit Sub '画面定義エラーで Load 中に閉じた
        ' AddHandler is not paired with RemoveHandler in this class, so this must run once per
        ' form instance; otherwise each event would reach its handler more than once.
        AddHandler gFrmプリント範囲.Frmプリント範囲_ShownGo, AddressOf Me.gFrmプリント範囲_ShownGo
        AddHandler gFrmプリント範囲.Frmプリント範囲_Disp_New_Go, AddressOf Me.gFrmプリント範囲_Disp_New_Go
        AddHandler gFrmプリント範囲.Frmプリント範囲_Out, AddressOf Me.gFrmプリント範囲_Out
        AddHandler gFrmプリント範囲.Frmプリント範囲_TxtIn, AddressOf Me.gFrmプリント範囲_TxtIn
        AddHandler gFrmプリント範囲.Frmプリント範囲_Lost, AddressOf Me.gFrmプリント範囲_Lost
        AddHandler gFrmプリント範囲.Frmプリント範囲_Got, AddressOf Me.gFrmプリント範囲_Got

        AddHandler gFrmプリント範囲.Frmプリント範囲_Txtchg, AddressOf Me.gFrmプリント範囲_TxtChg
        AddHandler gFrmプリント範囲.Frmプリント範囲_Rbn1Chg, AddressOf Me.gFrmプリント範囲_Rbn1Chg
        AddHandler gFrmプリント範囲.Frmプリント範囲_Rbn2Chg, AddressOf Me.gFrmプリント範囲_Rbn2Chg
        AddHandler gFrmプリント範囲.Frmプリント範囲_Rbn3Chg, AddressOf Me.gFrmプリント範囲_Rbn3Chg
        AddHandler gFrmプリント範囲.Frmプリント範囲_Chk1Chg, AddressOf Me.gFrmプリント範囲_Chk1Chg
        AddHandler gFrmプリント範囲.Frmプリント範囲_Chk2chg, AddressOf Me.gFrmプリント範囲_Chk2Chg

        gFrmプリント範囲.mstr画面定義_File = mstr画面定義_File  '画面定義ＸＭＬファイル
        ' After each assignment the range form and the globals refer to the same array object.
        ' Values the range form writes, including the radio defaults set below, can therefore be
        ' read back through the global arrays.
        ReDim gFrmプリント範囲.gudtCommandData(gudtCommandData.Length)     'Commandデーを格納
        gFrmプリント範囲.gudtCommandData = gudtCommandData     'Commandデーを格納
        ReDim gFrmプリント範囲.gudtチェックボックス項目Data(gudtチェックボックス項目Data.Length)     'チェックボックス項目デーを格納
        gFrmプリント範囲.gudtチェックボックス項目Data = gudtチェックボックス項目Data     'チェックボックス項目デーを格納
        ReDim gFrmプリント範囲.gudtラジオボックス項目Data(gudtラジオボックス項目Data.Length)     'ラジオボックス項目デーを格納
        gFrmプリント範囲.gudtラジオボックス項目Data = gudtラジオボックス項目Data     'ラジオボックス項目デーを格納
        ReDim gFrmプリント範囲.gudt項目Data(gudt項目Data.Length)     '項目サイズ（ゼロベース）
        gFrmプリント範囲.gudt項目Data = gudt項目Data     '項目デーを格納

        ' TrimEnd with no argument also removes full-width spaces, so the default title record
        ' yields just 店別在庫回転表. The caption and the CSV and PDF names further strip every
        ' half-width and full-width space inside it.
        gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd()

        gFrmプリント範囲.Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "")
        ''ヘッダー発生・表示
        gFrmプリント範囲.CntHP.mcntHP_Init()
        'タイトル行メッセージ
        gFrmプリント範囲.CntHP.mcntHP_NAME(0) = gHeaderTitle
        'プロジェクト名
        gFrmプリント範囲.CntHP.mcntHP_NAME(1) = gstrName
        'バージョン情報
        gFrmプリント範囲.CntHP.mcntHP_NAME(2) = gstrVER
        '店舗
        gFrmプリント範囲.CntHP.mcntHP_NAME(3) = "店舗番号:"
        ' "####0" prints no leading zeros and still shows zero as "0", so store 7 appears as "7".
        ' The staff number is redrawn further down with "00000".
        gFrmプリント範囲.CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
        '端末
        gFrmプリント範囲.CntHP.mcntHP_NAME(5) = "端末番号:"
        gFrmプリント範囲.CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
        '担当
        gFrmプリント範囲.CntHP.mcntHP_NAME(7) = "担当者:"
        gFrmプリント範囲.CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
        ''''プリンター名
        If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
            gFrmプリント範囲.CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
        End If

        gFrmプリント範囲.CntHP.mcntHP_Disp()

        gFrmプリント範囲.CntFP.mcntFP_Init()

        gFrmプリント範囲.CntFP.mcntFPintF_FUNC(0) = True    'Ｆキー無

        '答　　F1　　　終了
        gFrmプリント範囲.CntFP.mcntFPintF_FUNC(C_F終了) = True
        gFrmプリント範囲.CntFP.mcntFPstrL_NAME(C_F終了) = "F1"
        gFrmプリント範囲.CntFP.mcntFPstrB_NAME(C_F終了) = "終了"
        gFrmプリント範囲.CntFP.mcntFPcolBColor(C_F終了) = System.Drawing.Color.LightCoral
        gFrmプリント範囲.CntFP.mcntFPcolFColor(C_F終了) = System.Drawing.Color.Black

        '答　　F3　　　中止
        gFrmプリント範囲.CntFP.mcntFPintF_FUNC(C_F中止) = False
        gFrmプリント範囲.CntFP.mcntFPstrL_NAME(C_F中止) = "F3"
        gFrmプリント範囲.CntFP.mcntFPstrB_NAME(C_F中止) = "中止"
        gFrmプリント範囲.CntFP.mcntFPcolBColor(C_F中止) = System.Drawing.Color.LightPink
        gFrmプリント範囲.CntFP.mcntFPcolFColor(C_F中止) = System.Drawing.Color.Red

        '答　　F5　　　表示/取消
        gFrmプリント範囲.CntFP.mcntFPintF_FUNC(C_F印刷) = True
        gFrmプリント範囲.CntFP.mcntFPstrL_NAME(C_F印刷) = "F5"
        gFrmプリント範囲.CntFP.mcntFPstrB_NAME(C_F印刷) = "表示"
        gFrmプリント範囲.CntFP.mcntFPcolBColor(C_F印刷) = gcolB表示
        gFrmプリント範囲.CntFP.mcntFPcolFColor(C_F印刷) = gcolF表示

        '答　　F6　印字
        gFrmプリント範囲.CntFP.mcntFPintF_FUNC(C_F即印刷) = True
        gFrmプリント範囲.CntFP.mcntFPstrL_NAME(C_F即印刷) = "F6"
        gFrmプリント範囲.CntFP.mcntFPstrB_NAME(C_F即印刷) = "即印字"
        gFrmプリント範囲.CntFP.mcntFPcolBColor(C_F即印刷) = gcolB即印字
        gFrmプリント範囲.CntFP.mcntFPcolFColor(C_F即印刷) = gcolF即印字

        '答　　F7　ＰＤＦ出力
        gFrmプリント範囲.CntFP.mcntFPintF_FUNC(C_FＰＤＦ) = True
        gFrmプリント範囲.CntFP.mcntFPstrL_NAME(C_FＰＤＦ) = "F7"
        gFrmプリント範囲.CntFP.mcntFPstrB_NAME(C_FＰＤＦ) = "ＰＤＦ"
        gFrmプリント範囲.CntFP.mcntFPcolBColor(C_FＰＤＦ) = gcolBＰＤＦ
        gFrmプリント範囲.CntFP.mcntFPcolFColor(C_FＰＤＦ) = gcolFＰＤＦ

        '答　　F8　ＣＳＶ書出
        gFrmプリント範囲.CntFP.mcntFPintF_FUNC(C_FＣＳＶ) = True
        gFrmプリント範囲.CntFP.mcntFPstrL_NAME(C_FＣＳＶ) = "F8"
        gFrmプリント範囲.CntFP.mcntFPstrB_NAME(C_FＣＳＶ) = "ＣＳＶ"
        gFrmプリント範囲.CntFP.mcntFPcolBColor(C_FＣＳＶ) = gcolBＣＳＶ
        gFrmプリント範囲.CntFP.mcntFPcolFColor(C_FＣＳＶ) = gcolFＣＳＶ


        '答　　F9　　　再分析
        gFrmプリント範囲.CntFP.mcntFPintF_FUNC(9) = False
        gFrmプリント範囲.CntFP.mcntFPstrL_NAME(9) = "F9"
        gFrmプリント範囲.CntFP.mcntFPstrB_NAME(9) = "再分析"
        gFrmプリント範囲.CntFP.mcntFPcolBColor(9) = gcolBＣＳＶ
        gFrmプリント範囲.CntFP.mcntFPcolFColor(9) = gcolFＣＳＶ

        '答　　F12　　　実行
        gFrmプリント範囲.CntFP.mcntFPintF_FUNC(C_F実行) = False
        gFrmプリント範囲.CntFP.mcntFPstrL_NAME(C_F実行) = "F12"
        gFrmプリント範囲.CntFP.mcntFPstrB_NAME(C_F実行) = "実行"
        gFrmプリント範囲.CntFP.mcntFPcolBColor(C_F実行) = System.Drawing.Color.White
        gFrmプリント範囲.CntFP.mcntFPcolFColor(C_F実行) = System.Drawing.Color.Black

        '答　　SF1F担当者
        gFrmプリント範囲.CntFP.mcntFPintF_FUNC(C_F担当) = False
        gFrmプリント範囲.CntFP.mcntFPstrL_NAME(C_F担当) = "F1 "
        gFrmプリント範囲.CntFP.mcntFPstrB_NAME(C_F担当) = "担当者"
        gFrmプリント範囲.CntFP.mcntFPcolBColor(C_F担当) = System.Drawing.Color.LightGray
        gFrmプリント範囲.CntFP.mcntFPcolFColor(C_F担当) = System.Drawing.Color.Black
        '答　　F5　設定
        gFrmプリント範囲.CntFP.mcntFPintF_FUNC(C_F設定) = False
        gFrmプリント範囲.CntFP.mcntFPstrL_NAME(C_F設定) = "F5 "
        gFrmプリント範囲.CntFP.mcntFPstrB_NAME(C_F設定) = "設定"
        gFrmプリント範囲.CntFP.mcntFPcolBColor(C_F設定) = System.Drawing.Color.LightGray
        gFrmプリント範囲.CntFP.mcntFPcolFColor(C_F設定) = System.Drawing.Color.Black

        ' Copies the panel enable flags for keys 1 to 24 into Fkey as the starting state.
        For I = 1 To 24
            gFrmプリント範囲.Fkey(I) = gFrmプリント範囲.CntFP.mcntFPintF_FUNC(I)
        Next

        gFrmプリント範囲.CntFP.cntsubFP_Disp(1)             'ファンクションパネル項目表示
        gFrmプリント範囲.mblnChk_Cancel = False      'Ｃａｎｃｅｌチェックスキップ用
        gFrmプリント範囲.CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
        gFrmプリント範囲.CntHP.mcntHP_Disp()

        ' These Fkey values replace the copied ones. 中止, 担当 and 設定 become enabled although their
        ' panel flags were set False, and 実行 stays disabled. subFkey_Function then applies the
        ' final set.
        gFrmプリント範囲.Fkey(C_F終了) = True
        gFrmプリント範囲.Fkey(C_F中止) = True
        gFrmプリント範囲.Fkey(C_F印刷) = True
        gFrmプリント範囲.Fkey(C_F即印刷) = True
        gFrmプリント範囲.Fkey(C_FＰＤＦ) = True
        gFrmプリント範囲.Fkey(C_FＣＳＶ) = True
        gFrmプリント範囲.Fkey(C_F実行) = False
        gFrmプリント範囲.Fkey(C_F担当) = True
        gFrmプリント範囲.Fkey(C_F設定) = True
        gFrmプリント範囲.subFkey_Function()

        ' Reads the processing type from command data parsed during Load, so it relies on
        ' subXml_to_項目Data having already run.
        Call subCommand_処理()
        ' Default choices are written before the dialog opens, into the same arrays the range form
        ' reads.
        gFrmプリント範囲.gudtラジオボックス項目Data(C_ラジオ1).mblnchkNm1_Chk = True        '表示順位：売上額
        gFrmプリント範囲.gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm3_Chk = True     '対象期間：月間
        gFrmプリント範囲.gudtラジオボックス項目Data(C_ラジオ3).mblnchkNm1_Chk = True    '集計単位：アイテム

        ' Keeps gFrmプリント範囲_Got inert until gFrmプリント範囲_Disp_New_Go reports that the form has been
        ' drawn.
        gbln表示完了 = False
        ' ShowDialog blocks until the range form closes. Closing this form afterwards runs
        ' FormClosed, which saves the settings and releases the shared objects.
        gFrmプリント範囲.ShowDialog()
        Me.Close()

    End Sub

    Private Sub subCommand_処理()
        ' The first command-line field becomes gint処理タイプ. A Nothing or empty value compares equal
        ' to "" and gives 0. Val reads only leading digits, so "3abc" gives 3 and "abc" gives 0.
        If gudtCommandData(1).mstrConnand = "" Then
            gint処理タイプ = 0
        Else
            gint処理タイプ = CInt(Val(gudtCommandData(1).mstrConnand))
        End If

    End Sub

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Builds the full path, then either deserializes and parses the existing file, or writes a
    ''' default file and parses that. Any exception while reading or parsing an existing file shows
    ''' message 90 and closes the form. A malformed record in the file is therefore handled the same
    ''' way as bad XML.
    ''' </summary>
    Private Sub subXml_画面定義_Read()
        Dim rXml画面定義File As StreamReader
        Dim x As Exception

        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
        If File.Exists(mstrXml画面定義_File) = True Then        'Xml画面定義ファイル存在判定
            rXml画面定義File = New StreamReader(mstrXml画面定義_File, Shift_JIS)                'Xml定義ファイルオープン
            Try
                ' Deserialize returns Object, and Option Strict Off lets it convert implicitly to
                ' XmlData.
                mXml画面定義 = serializer.Deserialize(rXml画面定義File)
                rXml画面定義File.Close()

                Call subXml_to_項目Data()           'Xml定義データを項目定義データローダイング

            Catch x
                With gobjCommDB
                    If .FncGET_MSG(90, 90) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                rXml画面定義File.Close()
                ' This close happens while Load is still running. Load checks gobjCommDB right
                ' after this method to find out whether the shared objects were released.
                Me.Close()
            End Try
        Else
            ' Without a file, the defaults are written to disk first, so the next start reads them
            ' from the file. The INI folder must already exist, because StreamWriter does not
            ' create directories and that exception is not caught here.
            Call subXML_NoFile()            'Xml画面定義ファイルが無い時はキューを元に生成
            Call subXml_to_項目Data()           'Xml定義データを項目定義データローダイング

        End If
    End Sub

    ''' <summary>
    ''' Fills every record with default text and writes the structure out. Item records follow the
    ''' legend in Xml名称: elements 1 to 18 are Name, Flag, Key, PosX, PosY, Inde, Tabs, Home, Order,
    ''' Note, NoteContents, ToTxtFlag, InitFrom, InitTo, NnsMaxByte, CopyFlag, Memo1 and Meno2.
    ''' </summary>
    Private Sub subXML_NoFile()
        mXml画面定義.Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
        mXml画面定義.Xmlタイトル = "Dummy,           ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,店別在庫回転表    　　　　　                   ,                  ,"
        ' Flag values pass through unchanged. sub各項目定義変換処理 keeps ToTxtFlag only when Flag parses
        ' to 1, so this store record, with Flag 0010, ends up with ToTxtFlag 0.
        mXml画面定義.Xml店舗 = "Dummy,店舗コード*:   ,0010,003,0220,0110,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
        mXml画面定義.Xml年月 = "Dummy,基準年月*:     ,0000,000,0220,0220,0000,0000,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
        mXml画面定義.Xml日付 = "Dummy,基準日付*:     ,0001,001,0220,0310,0005,0001,0900,00000,0002,日付                  ,000000000,0000000000000,0000088888888,0000000007,00000001,基準日付を設定してください。                                   ,                  ,"
        mXml画面定義.Xml大分類 = "Dummy,大分類*:     ,0000,004,0220,0215,0000,0000,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml分類 = "Dummy,分類*:         ,0000,005,0220,0265,0000,0000,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml部門 = "Dummy,アイテム*:  　 ,0010,006,0220,0160,0002,0001,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,アイテムを設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml仕入先 = "Dummy,仕入先*:     ,0000,007,0220,0386,0000,0000,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
        mXml画面定義.Xmlメーカー = "Dummy,ブランド*: ,0000,008,0220,0210,0000,0000,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,ブランドを設定してください。　０－９９９９９９９９９       ,                  ,"
        mXml画面定義.Xml商品 = "Dummy,商品*:         ,0000,010,0220,0415,0000,0000,0101,00001,0000,商品　　              ,000000001,0000000000000,9999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
        mXml画面定義.Xml得意先 = "Dummy,得意先*:     ,0000,012,0220,0554,0000,0000,0022,00001,0000,得意先　              ,000000001,0000000000000,0000000999999,0000000005,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xml担当者 = "Dummy,担当者*:   　,0000,011,0220,0234,0000,0000,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xmlクラス = "Dummy,クラス*:   　,0000,009,0220,0498,0000,0000,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml委託 = "Dummy,ランク設定 :   ,0000,019,0220,0480,0000,0000,0999,00001,0001,　　                  ,000000001,0000000000070,0000000000090,0000000002,00000000,ＡＢランクの累積構成比を設定してください。　             　　　,                  ,"
        mXml画面定義.Xmlレポート = "Dummy,表示順位 : ,0001,015,0220,0430,0000,0000,0999,00001,0000,レポート　            ,000000000,0000000000099,0000000009999,0000000002,00000001,レポート番号を設定してください。　０－９９９９  　　       ,                  ,"
        mXml画面定義.Xmlレジ = "Dummy,レジ番号 :     ,0000,020,0220,0430,0000,0000,0999,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"
        ' The 品番 record leaves InitFrom blank and holds letters in InitTo. sub各項目定義変換処理 stores
        ' both as strings for C_品番, whereas CLng on them would throw.
        mXml画面定義.Xml品番 = "Dummy,品番*: 　　　　,0000,021,0220,0436,0000,0000,0030,00001,0000,品番番号　            ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"
        mXml画面定義.Xmlカラー = "Dummy,カラー*: 　　,0000,021,0220,0436,0000,0000,1308,00001,0000,カラー　　            ,000000001,0000000000000,0000000000999,0000000003,00000001,カラー番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xmlサイズ = "Dummy,サイズ*: 　　,0000,021,0220,0486,0000,0000,1306,00001,0000,サイズ                ,000000001,0000000000000,0000000000099,0000000003,00000001,サイズ番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        ' Season Flag 0010 parses to 10. That makes sub集計明細_共通項目作成 pass the season list selection
        ' to the collection form instead of a From-To range.
        mXml画面定義.Xml季節 = "Dummy,シーズン*: 　　,0010,021,0220,0210,0003,0001,1303,00001,0000,シーズン              ,000000001,0000000000000,0000000009999,0000000004,00000001,シーズン番号を設定してください。　　　　　　　　　　　　   ,                  ,"
        ' Flag 0001 on 年月日 turns on the date filter in sub集計明細_共通項目作成, unless the From and To
        ' fields span 0 to 99999999.
        mXml画面定義.Xml年月日 = "Dummy,店頭投入日*: ,0001,001,0220,0260,0004,0001,0900,00001,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,仕入対象期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日２ = "Dummy,売上期間*: ,0000,001,0220,0265,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,売上対象期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日３ = "Dummy,年月日３*: ,0000,001,0220,0486,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日４ = "Dummy,年月日４*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        ' Check and radio layout: Flag, group caption, X, Y, width and height, then eight groups
        ' of flag, X, Y and label, making 39 elements from 0 to 38. The trailing comma adds one
        ' more empty element that is not read.
        mXml画面定義.Xmlチェック1 = "Dummy,0,プリント店舗,220,430,590,062,1,152,024,個別店舗,1,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6            ,0,588,014,box7,0,588,014,box8,"
        mXml画面定義.Xmlチェック2 = "Dummy,0,０を印字する,220,500,590,062,1,152,024,数量０を印字する,0,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7,0,588,014,box8,"
        ' The full-width space before Dummy only changes element 0, which the parser skips.
        mXml画面定義.Xmlラジオ1 = "　Dummy,0,表示順　　　,220,470,590,050,1,100,018,売上額  ,1,300,018,売上数  ,0,588,024,仕入数  ,0,040,105,仕入額  ,0,040,130,在庫数　,0,040,155,在庫額　        ,0,040,180,粗利益率,0,040,205,粗利益額,"
        mXml画面定義.Xmlラジオ2 = "　Dummy,0,対象期間    ,220,160,750,050,1,100,018,日 次   ,1,200,018,週 間   ,1,300,018,月 間   ,1,400,018,半 期   ,1,500,018,年 間   ,1,600,018,期 間　　       ,0,040,180,粗利益率,0,040,205,粗利益額,"
        mXml画面定義.Xmlラジオ3 = "　Dummy,0,集計単位    ,220,505,590,050,1,100,018,アイテム,1,300,018,ブランド,0,450,018,月 間   ,0,040,105,仕入額  ,0,040,130,在庫数　,0,040,155,在庫額　        ,0,040,180,粗利益率,0,040,205,粗利益額,"
        ' Elements 1 to 8 of header A label the measure rows KUBN 1 to 8 printed by
        ' fncCSV_Write_Item. Their order must match the values subMain_Update stores: URI_2W,
        ' URI_1W, URI_HI, ROSS, ROSS_HI, KOUSEI_HI, ZAIKO, ZAIKO_KAI.
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,～２Ｗ売上,～１Ｗ売上,前週比,ロス,ロス率,売上構成比,在庫額,在庫回転,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"

        ' Header C elements 1 and 2 become the first two cells of the CSV title row written by
        ' fncCSV_Write_Title.
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,アイテム,項目,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xmlプリンター = ""


        ' The False argument overwrites any existing file instead of appending to it.
        Dim sw As New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)         'Xml定義ファイル作成
        serializer.Serialize(sw, mXml画面定義)
        sw.Close()

    End Sub

    ''' <summary>
    ''' Item indexes 0 to 23 are fixed. Code elsewhere reads them by their names, for example C_季節
    ''' for season and C_年月日 for dates, and 0 carries the report title in Memo1.
    ''' </summary>
    Private Sub subXml_to_項目Data()
        Dim StrField() As String

        ' The title's Home is set here first and then replaced by element 8 of the title record,
        ' which gives 999 for the default 0999.
        gudt項目Data(0).mintHome = 14                   'タイトル行

        ' Split keeps empty elements, so a blank cell still occupies its position and the fixed
        ' element indexes in every parser stay aligned.
        StrField = Split(mXml画面定義.Xmlタイトル, ",")        'タイトル
        Call sub各項目定義変換処理(StrField, 0)

        StrField = Split(mXml画面定義.Xml店舗, ",")        '店舗
        Call sub各項目定義変換処理(StrField, C_店舗)

        StrField = Split(mXml画面定義.Xml年月, ",")        '年月
        Call sub各項目定義変換処理(StrField, C_年月)

        StrField = Split(mXml画面定義.Xml日付, ",")        '日付
        Call sub各項目定義変換処理(StrField, C_日付)

        StrField = Split(mXml画面定義.Xml大分類, ",")        '大分類
        Call sub各項目定義変換処理(StrField, C_大分)

        StrField = Split(mXml画面定義.Xml分類, ",")        '分類
        Call sub各項目定義変換処理(StrField, C_分類)

        StrField = Split(mXml画面定義.Xml部門, ",")        '部門
        Call sub各項目定義変換処理(StrField, C_部門)

        StrField = Split(mXml画面定義.Xml仕入先, ",")        '仕入先
        Call sub各項目定義変換処理(StrField, C_仕入先)

        StrField = Split(mXml画面定義.Xmlメーカー, ",")        'メーカー
        Call sub各項目定義変換処理(StrField, C_メーカー)

        StrField = Split(mXml画面定義.Xml商品, ",")        '商品
        Call sub各項目定義変換処理(StrField, C_商品)

        StrField = Split(mXml画面定義.Xml得意先, ",")        '得意先
        Call sub各項目定義変換処理(StrField, C_得意先)

        StrField = Split(mXml画面定義.Xml担当者, ",")        '担当者
        Call sub各項目定義変換処理(StrField, C_担当者)

        StrField = Split(mXml画面定義.Xmlクラス, ",")        'クラス
        Call sub各項目定義変換処理(StrField, C_クラス)

        StrField = Split(mXml画面定義.Xml委託, ",")        '委託
        Call sub各項目定義変換処理(StrField, C_委託)

        StrField = Split(mXml画面定義.Xmlレポート, ",")        'レポート
        Call sub各項目定義変換処理(StrField, C_レポート)

        StrField = Split(mXml画面定義.Xmlレジ, ",")        'レジ
        Call sub各項目定義変換処理(StrField, C_レジ)

        StrField = Split(mXml画面定義.Xml品番, ",")        '品番
        Call sub各項目定義変換処理(StrField, C_品番)

        StrField = Split(mXml画面定義.Xmlカラー, ",")        'カラー
        Call sub各項目定義変換処理(StrField, C_カラー)

        StrField = Split(mXml画面定義.Xmlサイズ, ",")        'サイズ
        Call sub各項目定義変換処理(StrField, C_サイズ)

        StrField = Split(mXml画面定義.Xml季節, ",")        '季節
        Call sub各項目定義変換処理(StrField, C_季節)

        StrField = Split(mXml画面定義.Xml年月日, ",")        '年月日
        Call sub各項目定義変換処理(StrField, C_年月日)

        StrField = Split(mXml画面定義.Xml年月日２, ",")        '年月日２
        Call sub各項目定義変換処理(StrField, C_年月日２)

        StrField = Split(mXml画面定義.Xml年月日３, ",")        '年月日３
        Call sub各項目定義変換処理(StrField, C_年月日３)

        StrField = Split(mXml画面定義.Xml年月日４, ",")        '年月日４
        Call sub各項目定義変換処理(StrField, C_年月日４)

        ' Check and radio records go into their own arrays at slots C_チェック1, C_チェック2 and C_ラジオ1 to
        ' C_ラジオ3, which Shown later shares with the range form.
        StrField = Split(mXml画面定義.Xmlチェック1, ",")        'チェック1
        Call subチェックボックス定義変換処理(StrField, C_チェック1)

        StrField = Split(mXml画面定義.Xmlチェック2, ",")        'チェック2
        Call subチェックボックス定義変換処理(StrField, C_チェック2)


        StrField = Split(mXml画面定義.Xmlラジオ1, ",")        'ラジオ1
        Call subラジオボックス定義変換処理(StrField, C_ラジオ1)

        StrField = Split(mXml画面定義.Xmlラジオ2, ",")        'ラジオ2
        Call subラジオボックス定義変換処理(StrField, C_ラジオ2)

        StrField = Split(mXml画面定義.Xmlラジオ3, ",")        'ラジオ3
        Call subラジオボックス定義変換処理(StrField, C_ラジオ3)


        ' Header records fill gudt帳票ヘッダー項目Data. fncCSV_Write_Item reads slot C_ヘッダー1 for row
        ' labels, and fncCSV_Write_Title reads slot C_ヘッダー3.
        StrField = Split(mXml画面定義.Xml帳票ヘッダーA, ",")        '帳票ヘッダーA
        Call sub帳票ヘッダー項目定義変換処理(StrField, C_ヘッダー1)

        StrField = Split(mXml画面定義.Xml帳票ヘッダーB, ",")        '帳票ヘッダーB
        Call sub帳票ヘッダー項目定義変換処理(StrField, C_ヘッダー2)

        StrField = Split(mXml画面定義.Xml帳票ヘッダーC, ",")        '帳票ヘッダーC
        Call sub帳票ヘッダー項目定義変換処理(StrField, C_ヘッダー3)

        StrField = Split(mXml画面定義.Xml帳票ヘッダーD, ",")        '帳票ヘッダーD
        Call sub帳票ヘッダー項目定義変換処理(StrField, C_ヘッダー4)

        ' The printer name also goes to the global gstrPrinterNm; Shown separately shows a
        ' non-blank value in header slot 11.
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        ' Splitting an empty command line gives one empty element, so gudtCommandData(1) becomes
        ' "" and subCommand_処理 later sets type 0.
        StrField = Split(mstrCommand, ",")        'コマンド項目
        Call subＣｏｍｍａｎｄ項目定義変換処理(StrField)
    End Sub

    ''' <summary>
    ''' Fields are read at fixed positions. CInt turns padded digits such as "062" into 62, and
    ''' CBool turns "1" into True and "0" into False. Labels are trimmed, but the group caption at
    ''' element 2 keeps its padding.
    ''' </summary>
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, I As Integer)
        gudtチェックボックス項目Data(I).mintFlag = CInt(strData(1))
        gudtチェックボックス項目Data(I).mstrGbxNm = strData(2)
        gudtチェックボックス項目Data(I).mintLocationX = CInt(strData(3))
        gudtチェックボックス項目Data(I).mintLocationY = CInt(strData(4))
        gudtチェックボックス項目Data(I).mintSizeWidth = CInt(strData(5))
        gudtチェックボックス項目Data(I).mintSizeHeight = CInt(strData(6))

        gudtチェックボックス項目Data(I).mblnchkNm1Flag = CBool(strData(7))
        gudtチェックボックス項目Data(I).mintchkNm1_X = CInt(strData(8))
        gudtチェックボックス項目Data(I).mintchkNm1_Y = CInt(strData(9))
        gudtチェックボックス項目Data(I).mstrchkNm1 = strData(10).Trim

        gudtチェックボックス項目Data(I).mblnchkNm2Flag = CBool(strData(11))
        gudtチェックボックス項目Data(I).mintchkNm2_X = CInt(strData(12))
        gudtチェックボックス項目Data(I).mintchkNm2_Y = CInt(strData(13))
        gudtチェックボックス項目Data(I).mstrchkNm2 = strData(14).Trim

        gudtチェックボックス項目Data(I).mblnchkNm3Flag = CBool(strData(15))
        gudtチェックボックス項目Data(I).mintchkNm3_X = CInt(strData(16))
        gudtチェックボックス項目Data(I).mintchkNm3_Y = CInt(strData(17))
        gudtチェックボックス項目Data(I).mstrchkNm3 = strData(18).Trim

        gudtチェックボックス項目Data(I).mblnchkNm4Flag = CBool(strData(19))
        gudtチェックボックス項目Data(I).mintchkNm4_X = CInt(strData(20))
        gudtチェックボックス項目Data(I).mintchkNm4_Y = CInt(strData(21))
        gudtチェックボックス項目Data(I).mstrchkNm4 = strData(22).Trim

        gudtチェックボックス項目Data(I).mblnchkNm5Flag = CBool(strData(23))
        gudtチェックボックス項目Data(I).mintchkNm5_X = CInt(strData(24))
        gudtチェックボックス項目Data(I).mintchkNm5_Y = CInt(strData(25))
        gudtチェックボックス項目Data(I).mstrchkNm5 = strData(26).Trim

        gudtチェックボックス項目Data(I).mblnchkNm6Flag = CBool(strData(27))
        gudtチェックボックス項目Data(I).mintchkNm6_X = CInt(strData(28))
        gudtチェックボックス項目Data(I).mintchkNm6_Y = CInt(strData(29))
        gudtチェックボックス項目Data(I).mstrchkNm6 = strData(30).Trim

        gudtチェックボックス項目Data(I).mblnchkNm7Flag = CBool(strData(31))
        gudtチェックボックス項目Data(I).mintchkNm7_X = CInt(strData(32))
        gudtチェックボックス項目Data(I).mintchkNm7_Y = CInt(strData(33))
        gudtチェックボックス項目Data(I).mstrchkNm7 = strData(34).Trim

        gudtチェックボックス項目Data(I).mblnchkNm8Flag = CBool(strData(35))
        gudtチェックボックス項目Data(I).mintchkNm8_X = CInt(strData(36))
        gudtチェックボックス項目Data(I).mintchkNm8_Y = CInt(strData(37))
        gudtチェックボックス項目Data(I).mstrchkNm8 = strData(38).Trim
    End Sub

    ''' <summary>
    ''' Uses the same element layout and conversions as the check-box parser, writing into the radio
    ''' array instead.
    ''' </summary>
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, I As Integer)
        gudtラジオボックス項目Data(I).mintFlag = CInt(strData(1))
        gudtラジオボックス項目Data(I).mstrGbxNm = strData(2)
        gudtラジオボックス項目Data(I).mintLocationX = CInt(strData(3))
        gudtラジオボックス項目Data(I).mintLocationY = CInt(strData(4))
        gudtラジオボックス項目Data(I).mintSizeWidth = CInt(strData(5))
        gudtラジオボックス項目Data(I).mintSizeHeight = CInt(strData(6))

        gudtラジオボックス項目Data(I).mblnchkNm1Flag = CBool(strData(7))
        gudtラジオボックス項目Data(I).mintchkNm1_X = CInt(strData(8))
        gudtラジオボックス項目Data(I).mintchkNm1_Y = CInt(strData(9))
        gudtラジオボックス項目Data(I).mstrchkNm1 = strData(10).Trim

        gudtラジオボックス項目Data(I).mblnchkNm2Flag = CBool(strData(11))
        gudtラジオボックス項目Data(I).mintchkNm2_X = CInt(strData(12))
        gudtラジオボックス項目Data(I).mintchkNm2_Y = CInt(strData(13))
        gudtラジオボックス項目Data(I).mstrchkNm2 = strData(14).Trim


        gudtラジオボックス項目Data(I).mblnchkNm3Flag = CBool(strData(15))
        gudtラジオボックス項目Data(I).mintchkNm3_X = CInt(strData(16))
        gudtラジオボックス項目Data(I).mintchkNm3_Y = CInt(strData(17))
        gudtラジオボックス項目Data(I).mstrchkNm3 = strData(18).Trim

        gudtラジオボックス項目Data(I).mblnchkNm4Flag = CBool(strData(19))
        gudtラジオボックス項目Data(I).mintchkNm4_X = CInt(strData(20))
        gudtラジオボックス項目Data(I).mintchkNm4_Y = CInt(strData(21))
        gudtラジオボックス項目Data(I).mstrchkNm4 = strData(22).Trim

        gudtラジオボックス項目Data(I).mblnchkNm5Flag = CBool(strData(23))
        gudtラジオボックス項目Data(I).mintchkNm5_X = CInt(strData(24))
        gudtラジオボックス項目Data(I).mintchkNm5_Y = CInt(strData(25))
        gudtラジオボックス項目Data(I).mstrchkNm5 = strData(26).Trim

        gudtラジオボックス項目Data(I).mblnchkNm6Flag = CBool(strData(27))
        gudtラジオボックス項目Data(I).mintchkNm6_X = CInt(strData(28))
        gudtラジオボックス項目Data(I).mintchkNm6_Y = CInt(strData(29))
        gudtラジオボックス項目Data(I).mstrchkNm6 = strData(30).Trim

        gudtラジオボックス項目Data(I).mblnchkNm7Flag = CBool(strData(31))
        gudtラジオボックス項目Data(I).mintchkNm7_X = CInt(strData(32))
        gudtラジオボックス項目Data(I).mintchkNm7_Y = CInt(strData(33))
        gudtラジオボックス項目Data(I).mstrchkNm7 = strData(34).Trim

        gudtラジオボックス項目Data(I).mblnchkNm8Flag = CBool(strData(35))
        gudtラジオボックス項目Data(I).mintchkNm8_X = CInt(strData(36))
        gudtラジオボックス項目Data(I).mintchkNm8_Y = CInt(strData(37))
        gudtラジオボックス項目Data(I).mstrchkNm8 = strData(38).Trim
    End Sub

    ''' <summary>
    ''' Converts one item record into gudt項目Data(I). Name, NoteContents, Memo1 and Memo2 keep their
    ''' padding. Numeric elements go through CInt or CLng, so any non-numeric text there throws.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, I As Integer)
        gudt項目Data(I).mstrName = strData(1)
        gudt項目Data(I).mintFlag = CInt(strData(2))
        gudt項目Data(I).mintKey = CInt(strData(3))
        gudt項目Data(I).mintPosX = CInt(strData(4))
        gudt項目Data(I).mintPosY = CInt(strData(5))
        gudt項目Data(I).mintIndex = CInt(strData(6))
        gudt項目Data(I).mintTabStop = CInt(strData(7))
        gudt項目Data(I).mintHome = CInt(strData(8))
        gudt項目Data(I).mintOrder = CInt(strData(9))
        gudt項目Data(I).mintNoteFlag = CInt(strData(10))
        gudt項目Data(I).mstrNoteContents = strData(11)

        ' For example, 店舗 has Flag 10, so its ToTxtFlag is forced to 0 even though element 12
        ' holds 1; 年月日, with Flag 1, keeps its 1.
        If gudt項目Data(I).mintFlag = 1 Then
            gudt項目Data(I).mintToTxtFlag = CInt(strData(12))
        Else
            gudt項目Data(I).mintToTxtFlag = 0
        End If

        ' Only 品番 keeps its limits as text. Every other record parses them as Long, so the store
        ' record's 0000000099999 becomes 99999.
        If I = C_品番 Then
            gudt項目Data(I).mstrInitFrom = strData(13)
            gudt項目Data(I).mstrInitTo = strData(14).Trim
        Else
            gudt項目Data(I).mlngInitFrom = CLng(strData(13))
            gudt項目Data(I).mlngInitTo = CLng(strData(14))
        End If

        gudt項目Data(I).mintNnsMaxByte = CInt(strData(15))
        gudt項目Data(I).mintCopyFlag = CInt(strData(16))

        gudt項目Data(I).mstrMemo1 = strData(17)
        gudt項目Data(I).mstrMemo2 = strData(18)
    End Sub

    ''' <summary>
    ''' The first five comma fields go to slots 1 to 5 in order. Extra fields are ignored, and when
    ''' there are fewer fields the remaining slots keep what they held before.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)         '['ＣＣｏｍｍａｎｄ項目]をStruct項目に変換処理
        Dim I As Integer

        For I = 0 To strData.GetUpperBound(0)
            Select Case I
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)
            End Select
        Next    'For I = 0 To strData.GetUpperBound(0)

    End Sub

    ''' <summary>
    ''' Copies elements 1 to 30 unchanged, without trimming, into the thirty header names of slot I.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, I As Integer)
        gudt帳票ヘッダー項目Data(I).mstrHeaderNm1 = strData(1)
        gudt帳票ヘッダー項目Data(I).mstrHeaderNm2 = strData(2)
        gudt帳票ヘッダー項目Data(I).mstrHeaderNm3 = strData(3)
        gudt帳票ヘッダー項目Data(I).mstrHeaderNm4 = strData(4)
        gudt帳票ヘッダー項目Data(I).mstrHeaderNm5 = strData(5)
        gudt帳票ヘッダー項目Data(I).mstrHeaderNm6 = strData(6)
        gudt帳票ヘッダー項目Data(I).mstrHeaderNm7 = strData(7)
        gudt帳票ヘッダー項目Data(I).mstrHeaderNm8 = strData(8)

        gudt帳票ヘッダー項目Data(I).mstrHeaderNm9 = strData(9)
        gudt帳票ヘッダー項目Data(I).mstrHeaderNm10 = strData(10)
        gudt帳票ヘッダー項目Data(I).mstrHeaderNm11 = strData(11)
        gudt帳票ヘッダー項目Data(I).mstrHeaderNm12 = strData(12)
        gudt帳票ヘッダー項目Data(I).mstrHeaderNm13 = strData(13)
        gudt帳票ヘッダー項目Data(I).mstrHeaderNm14 = strData(14)
        gudt帳票ヘッダー項目Data(I).mstrHeaderNm15 = strData(15)
        gudt帳票ヘッダー項目Data(I).mstrHeaderNm16 = strData(16)
        gudt帳票ヘッダー項目Data(I).mstrHeaderNm17 = strData(17)

        gudt帳票ヘッダー項目Data(I).mstrHeaderNm18 = strData(18)
        gudt帳票ヘッダー項目Data(I).mstrHeaderNm19 = strData(19)
        gudt帳票ヘッダー項目Data(I).mstrHeaderNm20 = strData(20)
        gudt帳票ヘッダー項目Data(I).mstrHeaderNm21 = strData(21)
        gudt帳票ヘッダー項目Data(I).mstrHeaderNm22 = strData(22)
        gudt帳票ヘッダー項目Data(I).mstrHeaderNm23 = strData(23)
        gudt帳票ヘッダー項目Data(I).mstrHeaderNm24 = strData(24)
        gudt帳票ヘッダー項目Data(I).mstrHeaderNm25 = strData(25)
        gudt帳票ヘッダー項目Data(I).mstrHeaderNm26 = strData(26)

        gudt帳票ヘッダー項目Data(I).mstrHeaderNm27 = strData(27)
        gudt帳票ヘッダー項目Data(I).mstrHeaderNm28 = strData(28)
        gudt帳票ヘッダー項目Data(I).mstrHeaderNm29 = strData(29)
        gudt帳票ヘッダー項目Data(I).mstrHeaderNm30 = strData(30)
    End Sub

    ''' <summary>
    ''' Feeds each row of the collection form's first output table into gdtbSub. intType decides
    ''' which columns are read and what is added: 1 and 2 for the two sales weeks, 3 for stock.
    ''' </summary>
    Private Sub subdtbData_To_dtbSUB_URIAGE(intType As Integer)
        '売上帳票用データ作成
        Dim I, intRow_MAX As Integer

        '個別キーセット
        intRow_MAX = gFrm集計明細.gudtOutTable_1.Rows.Count

        For I = 0 To intRow_MAX - 1
            Call subRowData_Sub_Syori(intType, gFrm集計明細.gudtOutTable_1.Rows(I))
        Next

    End Sub

    ''' <summary>
    ''' Posts one result row into every matching cell of gdtbSub, keyed by store and item. Store
    ''' 99998 and item 9998 receive a row only when its store and item are both selected. Store
    ''' 99999 receives every row of a selected item whatever its store, item 9999 every row of a
    ''' selected store whatever its item, and the cell 99999 × 9999 receives every row. Find returns
    ''' Nothing for combinations FncDataTable_Set never created, and those are skipped.
    ''' </summary>
    Private Sub subRowData_Sub_Syori(intType As Integer, dRow As DataRow)
        '売上帳票用データ作成
        Dim dRowFind As DataRow
        Dim FindArray(1) As Object

        gItemData.intTENPO = CInt(dRow.Item("GTENPO"))      '店舗
        gItemData.intBUMON = CInt(dRow.Item("GBUMON"))      '部門

        ' Type 3 loads only decUKEI, so decURKEI keeps the previous row's value; the type 3 update
        ' reads decUKEI alone.
        Select Case intType
            Case 1, 2
                gItemData.decURKEI = CDec(dRow.Item("URIALL_URKEI"))     '売上金額（税込）
                gItemData.decUKEI = CDec(dRow.Item("URIALL_UKEI"))     '売上金額（税抜）
            Case 3
                ''部門別データ
                gItemData.decUKEI = CDec(dRow.Item("TOT1_UKEI"))     '売上金額（税抜）
        End Select

        FindArray(0) = gItemData.intTENPO
        FindArray(1) = gItemData.intBUMON
        dRowFind = gdtbSub.Rows.Find(FindArray)
        ' The empty Then branch means skip. A found row is the store-item cell itself, and the
        ' three lookups below reach its store total, its item total and their cross total, all of
        ' which exist whenever the pair exists.
        If dRowFind Is Nothing Then
        Else
            Call subsub_Update(intType, dRowFind, dRow)

            ' Each block reloads the keys from the row before overriding one or both of them.
            ' gItemData is shared scratch state, so a key left over from the previous block would
            ' select the wrong cell.
            gItemData.intTENPO = CInt(dRow.Item("GTENPO"))      '店舗
            gItemData.intBUMON = CInt(dRow.Item("GBUMON"))      '部門
            gItemData.intTENPO = 99998  '計
            FindArray(0) = gItemData.intTENPO
            FindArray(1) = gItemData.intBUMON
            dRowFind = gdtbSub.Rows.Find(FindArray)
            If dRowFind Is Nothing Then
            Else
                Call subsub_Update(intType, dRowFind, dRow)
            End If

            gItemData.intTENPO = CInt(dRow.Item("GTENPO"))      '店舗
            gItemData.intBUMON = CInt(dRow.Item("GBUMON"))      '部門
            gItemData.intBUMON = 9998 '計
            FindArray(0) = gItemData.intTENPO
            FindArray(1) = gItemData.intBUMON
            dRowFind = gdtbSub.Rows.Find(FindArray)
            If dRowFind Is Nothing Then
            Else
                Call subsub_Update(intType, dRowFind, dRow)
            End If

            gItemData.intTENPO = CInt(dRow.Item("GTENPO"))      '店舗
            gItemData.intBUMON = CInt(dRow.Item("GBUMON"))      '部門
            gItemData.intTENPO = 99998          '計
            gItemData.intBUMON = 9998           '計
            FindArray(0) = gItemData.intTENPO
            FindArray(1) = gItemData.intBUMON
            dRowFind = gdtbSub.Rows.Find(FindArray)
            If dRowFind Is Nothing Then
            Else
                Call subsub_Update(intType, dRowFind, dRow)
            End If
        End If

        gItemData.intTENPO = CInt(dRow.Item("GTENPO"))         '店舗
        gItemData.intBUMON = CInt(dRow.Item("GBUMON"))      '部門

        ' Example: a selected store 3 with an unselected item 50 has no cell of its own, so the
        ' row reaches only (3, 9999), (99998, 9999) and (99999, 9999).
        If FncBumon_CHK(gItemData.intBUMON) = True Then
            gItemData.intTENPO = 99999 '集計            '店舗
            gItemData.intBUMON = 9998 '計            '店舗
            FindArray(0) = gItemData.intTENPO
            FindArray(1) = gItemData.intBUMON
            dRowFind = gdtbSub.Rows.Find(FindArray)
            If dRowFind Is Nothing Then
            Else
                Call subsub_Update(intType, dRowFind, dRow)
            End If
        End If


        gItemData.intTENPO = CInt(dRow.Item("GTENPO"))      '店舗
        gItemData.intBUMON = CInt(dRow.Item("GBUMON"))      '部門

        If FncTenpo_CHK(gItemData.intTENPO) = True Then
            gItemData.intTENPO = 99998                  '計            '店舗
            gItemData.intBUMON = 9999                  '計            '店舗
            FindArray(0) = gItemData.intTENPO
            FindArray(1) = gItemData.intBUMON
            dRowFind = gdtbSub.Rows.Find(FindArray)
            If dRowFind Is Nothing Then
            Else
                Call subsub_Update(intType, dRowFind, dRow)
            End If
        End If

        gItemData.intTENPO = CInt(dRow.Item("GTENPO"))      '店舗
        gItemData.intBUMON = CInt(dRow.Item("GBUMON"))      '部門
        gItemData.intTENPO = 99999                  '集計            '店舗
        FindArray(0) = gItemData.intTENPO
        FindArray(1) = gItemData.intBUMON
        dRowFind = gdtbSub.Rows.Find(FindArray)
        If dRowFind Is Nothing Then
        Else
            Call subsub_Update(intType, dRowFind, dRow)
        End If

        gItemData.intTENPO = CInt(dRow.Item("GTENPO"))      '店舗
        gItemData.intBUMON = CInt(dRow.Item("GBUMON"))      '部門
        gItemData.intBUMON = 9999 '計
        FindArray(0) = gItemData.intTENPO
        FindArray(1) = gItemData.intBUMON
        dRowFind = gdtbSub.Rows.Find(FindArray)
        If dRowFind Is Nothing Then
        Else
            Call subsub_Update(intType, dRowFind, dRow)
        End If

        gItemData.intTENPO = 99999
        gItemData.intBUMON = 9999
        FindArray(0) = gItemData.intTENPO
        FindArray(1) = gItemData.intBUMON
        dRowFind = gdtbSub.Rows.Find(FindArray)
        If dRowFind Is Nothing Then
        Else
            Call subsub_Update(intType, dRowFind, dRow)
        End If
    End Sub

    ''' <summary>
    ''' Linear search of gintBUMON positions 1 to gintBUMON_MAX, which include the 9998 and 9999
    ''' entries. With MAX 0 the result stays False.
    ''' </summary>
    Private Function FncBumon_CHK(intBUMON As Integer) As Boolean
        Dim I As Integer

        FncBumon_CHK = False
        For I = 1 To gintBUMON_MAX
            If gintBUMON(I) = intBUMON Then
                FncBumon_CHK = True
                Exit For
            End If
        Next I

    End Function

    ''' <summary>
    ''' Same search over gintTENPO, including its 99998 and 99999 entries.
    ''' </summary>
    Private Function FncTenpo_CHK(intTenpo As Integer) As Boolean
        Dim I As Integer

        FncTenpo_CHK = False
        For I = 1 To gintTENPO_MAX
            If gintTENPO(I) = intTenpo Then
                FncTenpo_CHK = True
                Exit For
            End If
        Next I

    End Function

    ''' <summary>
    ''' Adds the amounts loaded in gItemData to one cell. Type 1 adds tax-excluded sales to UKEI_1W,
    ''' tax-included sales to URI_1W, and their difference to ROSS, so 1000 and 1100 add −100. Type
    ''' 2 adds tax-included sales to URI_2W, and type 3 adds decUKEI to ZAIKO. Other types change
    ''' nothing, and sums start from each column's default of 0.
    ''' </summary>
    Private Sub subsub_Update(intType As Integer, RowFind As DataRow, dRow As DataRow)
        Select Case intType
            Case 1
                RowFind.Item("UKEI_1W") = CDec(RowFind.Item("UKEI_1W")) + gItemData.decUKEI
                RowFind.Item("URI_1W") = CDec(RowFind.Item("URI_1W")) + gItemData.decURKEI
                'ROSS
                RowFind.Item("ROSS") = CDec(RowFind.Item("ROSS")) + (gItemData.decUKEI - gItemData.decURKEI)

            Case 2
                RowFind.Item("URI_2W") = CDec(RowFind.Item("URI_2W")) + gItemData.decURKEI
            Case 3
                RowFind.Item("ZAIKO") = CDec(RowFind.Item("ZAIKO")) + gItemData.decUKEI
        End Select

    End Sub

    ''' <summary>
    ''' Creates every store × item cell of gdtbSub, total codes included, and eight measure rows per
    ''' item in gdtbMain, skipping item 9999. For example, two stores and three items give
    ''' gintTENPO_MAX 4 and gintBUMON_MAX 5, which means 20 cells and 32 measure rows. The tables
    ''' must be empty first, because a repeated key throws ConstraintException. The result is always
    ''' True.
    ''' </summary>
    Private Function FncDataTable_Set() As Boolean
        Dim I, J As Integer
        Dim dRow, dRowMain As DataRow
        FncDataTable_Set = True
        For J = 1 To gintTENPO_MAX
            For I = 1 To gintBUMON_MAX
                dRow = gdtbSub.NewRow()
                dRow.Item("TENPO") = gintTENPO(J)
                dRow.Item("BUMON") = gintBUMON(I)
                gdtbSub.Rows.Add(dRow)
            Next
        Next

        For I = 1 To gintBUMON_MAX
            If gintBUMON(I) <> 9999 Then
                For J = 1 To 8
                    dRowMain = gdtbMain.NewRow()

                    dRowMain.Item("BUMON") = gintBUMON(I)
                    dRowMain.Item("KUBN") = J
                    gdtbMain.Rows.Add(dRowMain)
                Next
            End If
        Next
    End Function

    ''' <summary>
    ''' Finds or creates the (store, 9998) and (store, 9999) cells for gItemData.intTENPO and adds
    ''' decURKEI to their URI_1W through subTotal_UpDate. A new row is updated before it is added.
    ''' </summary>
    Private Sub subRowData_total_Syori()
        '売上帳票小計用データ作成
        Dim dRow As DataRow
        Dim FindArray(1) As Object
        '集計
        gItemData.intBUMON = 9998
        FindArray(0) = gItemData.intTENPO
        FindArray(1) = gItemData.intBUMON
        dRow = gdtbSub.Rows.Find(FindArray)
        If dRow Is Nothing Then
            dRow = gdtbSub.NewRow()
            dRow.Item("TENPO") = gItemData.intTENPO
            dRow.Item("BUMON") = gItemData.intBUMON
            Call subTotal_UpDate(dRow)
            gdtbSub.Rows.Add(dRow)
        Else
            Call subTotal_UpDate(dRow)
        End If

        gItemData.intBUMON = 9999
        FindArray(0) = gItemData.intTENPO
        FindArray(1) = gItemData.intBUMON
        dRow = gdtbSub.Rows.Find(FindArray)
        If dRow Is Nothing Then
            dRow = gdtbSub.NewRow()
            dRow.Item("TENPO") = gItemData.intTENPO
            dRow.Item("BUMON") = gItemData.intBUMON
            Call subTotal_UpDate(dRow)
            gdtbSub.Rows.Add(dRow)
        Else
            Call subTotal_UpDate(dRow)
        End If
    End Sub

    Private Sub subTotal_UpDate(RowFind As DataRow)
        'URI_1W
        RowFind.Item("URI_1W") = CDec(RowFind.Item("URI_1W")) + gItemData.decURKEI
    End Sub

    ''' <summary>
    ''' Resets the collection parameters, asks for sales between gintS_Date and gintE_Date, limits
    ''' parameter 3 to 0–299 and shows gFrm集計明細 modally; any rows it returns are posted with
    ''' intType. The result is True even when the dialog is cancelled or returns nothing, so the
    ''' caller's chain continues with the cells at their previous sums.
    ''' </summary>
    Private Function FncUriage_Get(intType As Integer) As Boolean
        FncUriage_Get = True
        Call gFrm集計明細.subPara_new()

        gFrm集計明細.gintDataTableNo = 1
        gFrm集計明細.gintBaraType = 0
        gFrm集計明細.gblnFrmDisp = True
        gFrm集計明細.gintTanaDate = 0
        ' Both the sales and the stock requests get the common season and date filters through
        ' this one call.
        Call sub集計明細_共通項目作成()
        ' Hint slot 4 receives optimizer hint text in Oracle comment syntax; the sales and stock
        ' requests use the same text.
        gFrm集計明細.gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_3) */ "
        gFrm集計明細.gPara基本(3).intGroup = 0
        gFrm集計明細.gPara基本(6).intGroup = 1
        'データ取得
        gFrm集計明細.gPara基本(1).blnWhereFlag = True
        gFrm集計明細.gPara基本(1).lngFrom = gintS_Date
        gFrm集計明細.gPara基本(1).lngTo = gintE_Date
        gFrm集計明細.gPara基本(3).blnWhereFlag = True
        gFrm集計明細.gPara基本(3).lngFrom = 0
        gFrm集計明細.gPara基本(3).lngTo = 299

        gFrm集計明細.gPara取得(51).blnGetFlag = True
        gFrm集計明細.gPara明細(3).blnGetFlag = True
        gFrm集計明細.gPara明細(4).blnGetFlag = True

        gFrm集計明細.ShowDialog()

        If gFrm集計明細.gblnCancel Then
        Else
            If gFrm集計明細.gudtOutTable_1.Rows.Count = 0 Then
            Else
                Call subdtbData_To_dtbSUB_URIAGE(intType)
            End If
        End If

    End Function

    ''' <summary>
    ''' Asks for stock figures at the base date typed in txt日付From. Removing the slashes turns
    ''' yyyy/MM/dd text into a yyyyMMdd integer, and CInt throws on a blank or non-date field. The
    ''' date goes into parameter 1 with its where flag off. Acquisition items 1 and 7 to 11 are
    ''' requested with intTotal41 set to 1, except item 11, which gets −1. Rows are posted as type 3
    ''' into ZAIKO.
    ''' </summary>
    Private Function FncZaiko_Get(intType As Integer) As Boolean
        Dim intDate As Integer
        intDate = CInt(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))
        FncZaiko_Get = True
        Call gFrm集計明細.subPara_new()

        gFrm集計明細.gintDataTableNo = 1
        gFrm集計明細.gintBaraType = 0
        gFrm集計明細.gblnFrmDisp = True
        gFrm集計明細.gintTanaDate = 0
        Call sub集計明細_共通項目作成()
        gFrm集計明細.gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_3) */ "
        gFrm集計明細.gPara基本(3).intGroup = 0
        gFrm集計明細.gPara基本(6).intGroup = 1

        gFrm集計明細.gPara基本(1).blnWhereFlag = False
        gFrm集計明細.gPara基本(1).lngFrom = intDate
        gFrm集計明細.gPara基本(1).lngTo = intDate
        gFrm集計明細.gPara基本(3).blnWhereFlag = True
        gFrm集計明細.gPara基本(3).lngFrom = 0
        gFrm集計明細.gPara基本(3).lngTo = 299

        gFrm集計明細.gPara取得(41).blnGetFlag = True        '棚卸日（最新）

        gFrm集計明細.gPara取得(1).blnGetFlag = True
        gFrm集計明細.gPara取得(1).intTotal41 = 1
        gFrm集計明細.gPara取得(7).blnGetFlag = True
        gFrm集計明細.gPara取得(7).intTotal41 = 1
        gFrm集計明細.gPara取得(8).blnGetFlag = True
        gFrm集計明細.gPara取得(8).intTotal41 = 1
        gFrm集計明細.gPara取得(9).blnGetFlag = True
        gFrm集計明細.gPara取得(9).intTotal41 = 1
        gFrm集計明細.gPara取得(10).blnGetFlag = True
        gFrm集計明細.gPara取得(10).intTotal41 = 1
        gFrm集計明細.gPara取得(11).blnGetFlag = True
        gFrm集計明細.gPara取得(11).intTotal41 = -1

        gFrm集計明細.gPara明細(3).blnGetFlag = True
        gFrm集計明細.ShowDialog()

        If gFrm集計明細.gblnCancel Then
        Else
            If gFrm集計明細.gudtOutTable_1.Rows.Count = 0 Then
            Else
                Call subdtbData_To_dtbSUB_URIAGE(intType)
            End If
        End If

    End Function

    ''' <summary>
    ''' Makes two passes over gdtbSub. The first copies URI_1W of every 9998 and 9999 cell into
    ''' gdtbTotal. The second derives each cell's ratios, rounding them to two places through Format
    ''' "0.00" and CDec. Each ratio stays at 0 unless both of its operands are positive. Always
    ''' returns True.
    ''' </summary>
    Private Function Fnc内部計算() As Boolean
        Dim decTERI As Decimal
        Dim decUri1W As Decimal
        Dim decUri2w As Decimal
        Dim decRoss As Decimal
        Dim decUriAll As Decimal
        Dim decZaiko As Decimal

        Dim intTENPO, intBUMON, I As Integer
        Dim RowKey(1) As Object
        Dim dRow, dRowTotal As DataRow
        Fnc内部計算 = True

        For I = 0 To gdtbSub.Rows.Count - 1
            dRow = gdtbSub.Rows(I)
            intTENPO = dRow.Item("TENPO")
            intBUMON = dRow.Item("BUMON")
            decUri1W = dRow.Item("URI_1W")
            If intBUMON = 9998 Or intBUMON = 9999 Then
                RowKey(0) = intTENPO
                RowKey(1) = intBUMON
                dRowTotal = gdtbTotal.Rows.Find(RowKey)
                If dRowTotal Is Nothing Then
                    dRowTotal = gdtbTotal.NewRow()
                    dRowTotal.Item("TENPO") = intTENPO
                    dRowTotal.Item("BUMON") = intBUMON
                    dRowTotal.Item("URI_1W") = decUri1W
                    gdtbTotal.Rows.Add(dRowTotal)
                Else
                    dRowTotal.Item("URI_1W") = decUri1W
                End If
            End If
        Next

        For I = 0 To gdtbSub.Rows.Count - 1
            dRow = gdtbSub.Rows(I)
            intTENPO = dRow.Item("TENPO")
            intBUMON = dRow.Item("BUMON")
            decUri1W = dRow.Item("URI_1W")      '１W売上
            decUriAll = dRow.Item("UKEI_1W")
            decUri2w = dRow.Item("URI_2W")
            decRoss = dRow.Item("ROSS")         'ロス
            decZaiko = dRow.Item("ZAIKO")       '在庫額


            ' Example: URI_1W 1200 and URI_2W 1000 give URI_HI 120.00. A negative ROSS gives no
            ' ROSS_HI, because only positive values are divided.
            If decUri1W > 0 And decUri2w > 0 Then
                dRow.Item("URI_HI") = CDec(Format(decUri1W / decUri2w * 100, "0.00"))
            End If
            If decRoss > 0 And decUriAll > 0 Then
                dRow.Item("ROSS_HI") = CDec(Format(decRoss / decUriAll * 100, "0.00"))
            End If
            If decZaiko > 0 And decUriAll > 0 Then
                ' ZAIKO_KAI is ZAIKO divided by last week's tax-excluded sales, times 7; for
                ' example, 35000 over 10000 gives 24.50.
                dRow.Item("ZAIKO_KAI") = CDec(Format(decZaiko / decUriAll * 7, "0.00"))
            End If

            ' Sales share divides an item cell by its store's 9998 total and a 9998 cell by the
            ' store's 9999 total, so 300 of 1200 gives 25.00. 9999 cells keep 0.
            If intBUMON < 9998 Then
                RowKey(0) = intTENPO
                RowKey(1) = 9998
                dRowTotal = gdtbTotal.Rows.Find(RowKey)
                If dRowTotal Is Nothing Then
                Else
                    decTERI = dRowTotal.Item("URI_1W")
                    If decUri1W > 0 And decTERI > 0 Then
                        dRow.Item("KOUSEI_HI") = CDec(Format(decUri1W / decTERI * 100, "0.00"))
                    End If
                End If
            ElseIf intBUMON = 9998 Then
                RowKey(0) = intTENPO
                RowKey(1) = 9999
                dRowTotal = gdtbTotal.Rows.Find(RowKey)
                If dRowTotal Is Nothing Then
                Else
                    decTERI = dRowTotal.Item("URI_1W")
                    If decUri1W > 0 And decTERI > 0 Then
                        dRow.Item("KOUSEI_HI") = CDec(Format(decUri1W / decTERI * 100, "0.00"))
                    End If
                End If
            End If

        Next
    End Function

    ''' <summary>
    ''' Runs the collection as eight progress steps on a bar of nine, each step only when the
    ''' previous one returned True. The steps are: clear and rebuild the tables, sales of the week
    ''' around the base date, stock at that date, sales of the week before, ratios, the pivot into
    ''' gdtbMain, and a sort. The return value is the last step's result. An empty gdtbMain also
    ''' shows message 15 and resets the progress bar.
    ''' </summary>
    Private Function Fncデータ取得実行() As Boolean
        Dim strSort As String
        Dim dtbWork As DataTable
        Dim dvwMain As DataView
        Dim drvMain As DataRowView
        Dim dtSDate As Date

        With gobjCommDB
            If .FncGET_MSG(37, 37) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        'プログレスバー初期化
        'Max.数
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = 9 'プェ＾ズ数
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 1 '位置（１スタート）
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
        gFrmプリント範囲.CntFP.mcntFPstrMsg = "データ集計中です。"
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        gFrmプリント範囲.CntFP.Refresh()

        ' Clear drops rows but keeps the columns and primary keys created in Load, so
        ' FncDataTable_Set can rebuild on every run.
        gdtbMain.Clear()        'データあれば削除
        gdtbSub.Clear()        'データあれば削除
        gdtbTotal.Clear()        'データあれば削除
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 2 '位置（１スタート）
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
        gFrmプリント範囲.CntFP.Refresh()


        Fncデータ取得実行 = FncDataTable_Set()
        ' Date manager settings are restored before each run, because gFrmプリント範囲_Disp_New_Go and
        ' earlier runs change its start and end dates.
        gobj日付管理.mint週開始 = gintIni週開始曜日
        gobj日付管理.mint期首 = gint期首
        gobj日付管理.mint締日 = gint締日

        If Fncデータ取得実行 Then
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 3 '位置（１スタート）
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            gFrmプリント範囲.CntFP.Refresh()
            gintInS_Date = CInt(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))

            ' Start and end are both set to the base date. After the two range calls, mintStart週日付
            ' and mintEnd週日付 become the query window for the type 1 sales.
            gobj日付管理.mintStartDate = gintInS_Date
            gobj日付管理.mintEndDate = gintInS_Date
            gobj日付管理.Fnc日付範囲取得()
            gobj日付管理.Fnc年月範囲取得()

            gintS_Date = gobj日付管理.mintStart週日付       'DBデータ検索用
            gintE_Date = gobj日付管理.mintEnd週日付         'DBデータ検索用
            Fncデータ取得実行 = FncUriage_Get(1)
        End If

        If Fncデータ取得実行 Then
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 4 '位置（１スタート）
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            gFrmプリント範囲.CntFP.Refresh()
            Fncデータ取得実行 = FncZaiko_Get(3)
        End If

        If Fncデータ取得実行 Then
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 5 '位置（１スタート）
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            gFrmプリント範囲.CntFP.Refresh()

            gintInS_Date = CInt(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))
            ' The base date is formatted as 0000/00/00 text for CDate and moved back seven days,
            ' so the same range calls give the previous week. For example, day 03 of a month
            ' becomes day 24 to 27 of the month before, depending on that month's length.
            dtSDate = CDate(Format(gintInS_Date, "0000/00/00"))
            gintInS_Date = CInt(Format(dtSDate.AddDays(-7), "yyyyMMdd"))
            gobj日付管理.mintStartDate = gintInS_Date
            gobj日付管理.mintEndDate = gintInS_Date

            gobj日付管理.Fnc日付範囲取得()
            gobj日付管理.Fnc年月範囲取得()
            gintS_Date = gobj日付管理.mintStart週日付       'DBデータ検索用
            gintE_Date = gobj日付管理.mintEnd週日付         'DBデータ検索用
            Fncデータ取得実行 = FncUriage_Get(2)

        End If


        If Fncデータ取得実行 Then
            '内部計算
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 6 '位置（１スタート）
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            gFrmプリント範囲.CntFP.Refresh()

            Fncデータ取得実行 = Fnc内部計算()
        End If

        'データセット
        If Fncデータ取得実行 Then
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 7 '位置（１スタート）
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            gFrmプリント範囲.CntFP.Refresh()

            Fncデータ取得実行 = FncDataTable_SubToMain()
        End If


        If Fncデータ取得実行 Then
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 8 '位置（１スタート）
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            gFrmプリント範囲.CntFP.Refresh()

            ' The DataView sorts by item, then measure, and rows are imported in that order into a
            ' clone that keeps the schema and key. gdtbMain is then replaced by the clone.
            ' Printing and CSV therefore read items in code order, with each item's measures 1 to
            ' 8 together and the 9998 total rows after item codes below 9998.
            strSort = "BUMON , KUBN "

            dvwMain = gdtbMain.DefaultView
            dtbWork = gdtbMain.Clone

            dvwMain.Sort = strSort
            For Each drvMain In dvwMain
                dtbWork.ImportRow(drvMain.Row)
            Next

            gdtbMain.Clear()        'データあれば削除
            gdtbMain = dtbWork
        End If


        ' A failed step ends the method here, skipping the no-data check and the message reset.
        If Fncデータ取得実行 = False Then
            Exit Function
        End If
        gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        gFrmプリント範囲.CntFP.Refresh()
        'データ該当なしエラー
        mdecRec_Cnt = gdtbMain.Rows.Count
        If mdecRec_Cnt = 0 Then       'データが取得出来なかったら終了
            With gobjCommDB
                If .FncGET_MSG(15, 15) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0 '位置（１スタート）
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            gFrmプリント範囲.CntFP.Refresh()

        End If
    End Function

    Public Sub gFrmプリント範囲_TxtIn(e As Integer)
    End Sub
    ''' <summary>
    ''' Each time the range form is shown, the header title is redrawn and the cursor starts in the
    ''' store From field.
    ''' </summary>
    Public Sub gFrmプリント範囲_ShownGo()


        gFrmプリント範囲.CntHP.mcntHP_NAME(0) = gHeaderTitle
        gFrmプリント範囲.CntHP.mcntHP_Disp()
        gFrmプリント範囲.txt店舗From.Focus()

    End Sub
    ''' <summary>
    ''' Marks display as complete, which enables gFrmプリント範囲_Got, and seeds the date manager with the
    ''' start date. With gintIni処理店舗 99999 and a store item whose Flag is 1, the cursor goes to the
    ''' store field. Otherwise the date field gets focus and the store free selection opens, which
    ''' is the path the default store Flag 10 takes. Any other processing store moves focus to the
    ''' item field.
    ''' </summary>
    Public Sub gFrmプリント範囲_Disp_New_Go()

        gbln表示完了 = True
        With gobj日付管理
            .mintStartDate = gintSTART_Date
            .mintEndDate = gintSTART_Date
            .Fnc日付範囲取得()
            .Fnc年月範囲取得()
        End With

        If gintIni処理店舗 = 99999 Then
            If gFrmプリント範囲.gudt項目Data(C_店舗).mintFlag = 1 Then       '店舗項目あり
                gFrmプリント範囲.txt店舗From.Focus()
            Else
                gFrmプリント範囲.txt年月日From.Focus()
                gFrmプリント範囲.Sub店舗自由選択()
            End If
        Else
            gFrmプリント範囲.txt部門From.Focus()
        End If

    End Sub

    Public Sub gFrmプリント範囲_TxtChg(e As Integer)
    End Sub
    Public Sub gFrmプリント範囲_Lost(e As Integer)
        If ModSK5107_Main.gFrmプリント範囲 Is Nothing Then          '添字がNothingになる時があるため、回避
            Exit Sub
        End If


        ' The cancel-skip flag is one-shot: it is cleared on every lost-focus event, whichever
        ' branch runs.
        If gFrmプリント範囲.mblnChk_Cancel = True Then
            gFrmプリント範囲.mblnChk_Cancel = False     'Ｃａｎｃｅｌチェックスキップ用
        Else
            Select Case e
                Case 1
                Case 2
                Case 3
                Case 4
            End Select
        End If
        gFrmプリント範囲.mblnChk_Cancel = False     'Ｃａｎｃｅｌチェックスキップ用

    End Sub
    Public Sub gFrmプリント範囲_Rbn1Chg(e As Integer)
        Select Case e
            Case 1          '売上額
            Case 2          '売上数
            Case 3          '入荷数
            Case 4          '入荷額
            Case 5          '在庫
        End Select


    End Sub
    Public Sub gFrmプリント範囲_Rbn2Chg(e As Integer)
        Select Case e
            Case 1          '日
            Case 2          '週
            Case 3          '月
            Case 4          '半
            Case 5          '年
        End Select

    End Sub
    Public Sub gFrmプリント範囲_Rbn3Chg(e As Integer)
        Select Case e
            Case 1          'アイテム
            Case 2          'ブランド
            Case 3          '月間
            Case 4
            Case 5
        End Select

    End Sub
    Public Sub gFrmプリント範囲_Chk1Chg(e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub

    Public Sub gFrmプリント範囲_Chk2Chg(e As Integer)
        Select Case e
            Case 1      '０を印字する
            Case 2      '数量０を印字する
            Case 3
            Case 4
            Case 5
        End Select

    End Sub
    ''' <summary>
    ''' Opens each free-selection list the first time focus reaches its field: code 102 for items,
    ''' 104 for makers and 105 for seasons. Entering 102 twice in a row stops at the repeat check.
    ''' Leaving for 104 and returning to 102 passes that check, but mblnBumonFree_Get prevents a
    ''' second load.
    ''' </summary>
    Public Sub gFrmプリント範囲_Got(e As Integer)

        If gbln表示完了 = False Then Exit Sub

        If mintBakGot_e = e Then
            Exit Sub
        Else
            mintBakGot_e = e
        End If

        Select Case e
            Case 102
                If mblnBumonFree_Get Then Exit Sub
                Call gFrmプリント範囲.Sub部門自由選択()
                mblnBumonFree_Get = True
            Case 104
                If mblnMakerFree_Get Then Exit Sub
                Call gFrmプリント範囲.Subメーカー自由選択()
                mblnMakerFree_Get = True
            Case 105
                If mblnkisetFree_Get Then Exit Sub
                Call gFrmプリント範囲.Sub季節自由選択()
                mblnkisetFree_Get = True
        End Select

    End Sub

    ''' <summary>
    ''' Asks gobjCommDB for a target file, then writes the title, heading and data lines. Status 0
    ''' continues; 1, 2 and any other value show messages 21, 22 and 20 on the panel. The folder is
    ''' the last one used when gintIniCSV_WRITE_Last is 1 and the default CSV folder otherwise. The
    ''' file name is the title without spaces, plus "_", gstrPGMID and ".csv".
    ''' </summary>
    Private Sub subＣＳＶ書出処理()

        Dim State As Integer

        With gobjCommDB
            If .FncGET_MSG(26, 26) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"
        If gintIniCSV_WRITE_Last = 1 Then            '1：最終選択フォルダ
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"
        gobjCommDB.pfcCSV_Write_Main()
        State = gobjCommDB.mintCSV_Write_Status      '書出フラグ

        If State = 0 Then   '書出でＯＫ
            If fncCSV_Write_Head() Then
                If fncCSV_Write_Item() Then
                    With gobjCommDB
                        If .FncGET_MSG(27, 27) = True Then
                            gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                        End If
                    End With
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                    ' The chosen folder is remembered only after a fully successful write, and
                    ' FormClosed saves it into the settings as the last CSV folder.
                    gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path       '書出し場所
                End If
            End If
        Else                '書出中止
            If State = 1 Then                     '読込中止
                With gobjCommDB
                    If .FncGET_MSG(21, 21) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            ElseIf State = 2 Then                    'filename無し

                With gobjCommDB
                    If .FncGET_MSG(22, 22) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Else

                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End If

        End If


    End Sub

    ''' <summary>
    ''' The first line holds the space-stripped title followed by the program ID in brackets. This
    ''' write passes False as the second argument of pfcCSV_Write_Item, and every later write in
    ''' this class passes True. A failed write shows message 20 and returns False.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean
        Dim strWork As String

        '１行目出力（プログラムＩＤ、日付等）
        strWork = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strWork) = True Then
            '２行目以降出力（ヘッダータイトル名、項目名）
            If fncCSV_Write_Title() Then
                Return True
            Else
                Return False
            End If
        Else

            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            Return False

        End If
    End Function

    ''' <summary>
    ''' With the default header C this line reads "アイテム,項目,", the two leading cells above the item
    ''' and label columns.
    ''' </summary>
    Private Function fncCSV_Write_Title() As Boolean
        Dim strWork As String

        strWork = ""

        With gudt帳票ヘッダー項目Data(C_ヘッダー3)
            strWork = strWork & .mstrHeaderNm1 & ","
            strWork = strWork & .mstrHeaderNm2 & ","
        End With

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strWork) = True Then

            Return True
        Else

            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            Return False

        End If
    End Function


    ''' <summary>
    ''' Writes a store-name row, then one line per gdtbMain row. Each line holds the item name (on
    ''' the item's first measure row only), the header A label for its KUBN, and one formatted value
    ''' per store position. Store positions map to TENPO01 to TENPO12, which covers the ceiling of
    ''' ten stores plus the two totals. A failure on the name row leaves through Exit Function with
    ''' the default result False.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean
        Dim intI, intJ, intKUBN, intMAX As Integer
        Dim strWork1 As String
        Dim dRow As DataRow

        strWork1 = ""
        intMAX = gdtbMain.Rows.Count
        intI = 0
        intJ = 0
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = intMAX
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

        ' Two empty cells line the store names up over the value columns, after the item and label
        ' cells.
        strWork1 = strWork1 & ",,"
        For intI = 1 To gintTENPO_MAX
            strWork1 = strWork1 & gFncTenpo_Nm_Get(gintTENPO(intI)) & ","
        Next

        If FncCSV_Write(strWork1) = True Then
        Else
            Exit Function
        End If

        For intI = 0 To intMAX - 1
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intI + 1
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            strWork1 = ""
            dRow = gdtbMain.Rows(intI)
            intKUBN = CInt(dRow.Item("KUBN"))

            '部門
            If intKUBN = 1 Then
                strWork1 = strWork1 & gFncBumon_NM_Get(CInt(dRow.Item("BUMON"))) & ","        '部門・委託名称
            Else
                strWork1 = strWork1 & ","
            End If

            With gudt帳票ヘッダー項目Data(C_ヘッダー1)
                Select Case intKUBN
                    Case 1
                        strWork1 = strWork1 & .mstrHeaderNm1 & ","        '項目名称
                    Case 2
                        strWork1 = strWork1 & .mstrHeaderNm2 & ","        '項目名称
                    Case 3
                        strWork1 = strWork1 & .mstrHeaderNm3 & ","        '項目名称
                    Case 4
                        strWork1 = strWork1 & .mstrHeaderNm4 & ","        '項目名称
                    Case 5
                        strWork1 = strWork1 & .mstrHeaderNm5 & ","        '項目名称
                    Case 6
                        strWork1 = strWork1 & .mstrHeaderNm6 & ","        '項目名称
                    Case 7
                        strWork1 = strWork1 & .mstrHeaderNm7 & ","        '項目名称
                    Case 8
                        strWork1 = strWork1 & .mstrHeaderNm8 & ","        '項目名称

                End Select

            End With

            For intJ = 1 To gintTENPO_MAX
                Select Case intJ
                    Case 1
                        strWork1 = strWork1 & FncITEM_Data_Set(intKUBN, CDec(dRow.Item("TENPO01"))) & ","
                    Case 2
                        strWork1 = strWork1 & FncITEM_Data_Set(intKUBN, CDec(dRow.Item("TENPO02"))) & ","
                    Case 3
                        strWork1 = strWork1 & FncITEM_Data_Set(intKUBN, CDec(dRow.Item("TENPO03"))) & ","
                    Case 4
                        strWork1 = strWork1 & FncITEM_Data_Set(intKUBN, CDec(dRow.Item("TENPO04"))) & ","
                    Case 5
                        strWork1 = strWork1 & FncITEM_Data_Set(intKUBN, CDec(dRow.Item("TENPO05"))) & ","
                    Case 6
                        strWork1 = strWork1 & FncITEM_Data_Set(intKUBN, CDec(dRow.Item("TENPO06"))) & ","
                    Case 7
                        strWork1 = strWork1 & FncITEM_Data_Set(intKUBN, CDec(dRow.Item("TENPO07"))) & ","
                    Case 8
                        strWork1 = strWork1 & FncITEM_Data_Set(intKUBN, CDec(dRow.Item("TENPO08"))) & ","
                    Case 9
                        strWork1 = strWork1 & FncITEM_Data_Set(intKUBN, CDec(dRow.Item("TENPO09"))) & ","
                    Case 10
                        strWork1 = strWork1 & FncITEM_Data_Set(intKUBN, CDec(dRow.Item("TENPO10"))) & ","
                    Case 11
                        strWork1 = strWork1 & FncITEM_Data_Set(intKUBN, CDec(dRow.Item("TENPO11"))) & ","
                    Case 12
                        strWork1 = strWork1 & FncITEM_Data_Set(intKUBN, CDec(dRow.Item("TENPO12"))) & ","
                End Select
            Next
            If FncCSV_Write(strWork1) = True Then
            Else
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Formats by measure row. Rows 1, 2, 4 and 7 become whole numbers, so 1234.5 gives "1235".
    ''' Rows 3, 5 and 6 get two decimals plus "%", so 120 gives "120.00%". Row 8 gets two decimals,
    ''' and any other KUBN yields "".
    ''' </summary>
    Private Function FncITEM_Data_Set(intKUBN As Integer, Data As Decimal) As String
        Dim strWork As String
        strWork = ""
        Select Case intKUBN
            Case 1, 2, 4, 7      '数量
                strWork = Format(Data, "0")
            Case 3, 5, 6
                strWork = Format(Data, "0.00") & "%"
            Case 8
                strWork = Format(Data, "0.00")
        End Select
        Return strWork
    End Function

    ''' <summary>
    ''' Writes one line. A failure shows message 20 in a box and returns False, and the callers stop
    ''' at the first failure.
    ''' </summary>
    Private Function FncCSV_Write(strData As String) As Boolean
        FncCSV_Write = True
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) Then
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            Return False
        End If
    End Function

    ''' <summary>
    ''' Twelve store columns, TENPO01 to TENPO12, match the twelve gintTENPO positions. Every value
    ''' column defaults to 0, so a store with no data prints 0.
    ''' </summary>
    Private Sub subMainDataTable_Set()

        Dim dColumn() As DataColumn
        ReDim dColumn(1)

        gdtbMain.Clear()
        dColumn(0) = gdtbMain.Columns.Add("BUMON", GetType(Integer))       '部門
        gdtbMain.Columns("BUMON").DefaultValue = 0
        dColumn(1) = gdtbMain.Columns.Add("KUBN", GetType(Integer))       '区分
        gdtbMain.Columns("KUBN").DefaultValue = 0
        ' The key (BUMON, KUBN) is what FncDataTable_SubToMain finds rows by.
        gdtbMain.PrimaryKey = dColumn

        gdtbMain.Columns.Add("TENPO01", GetType(Decimal))               '店舗１
        gdtbMain.Columns("TENPO01").DefaultValue = 0
        gdtbMain.Columns.Add("TENPO02", GetType(Decimal))               '店舗２
        gdtbMain.Columns("TENPO02").DefaultValue = 0
        gdtbMain.Columns.Add("TENPO03", GetType(Decimal))               '店舗３
        gdtbMain.Columns("TENPO03").DefaultValue = 0
        gdtbMain.Columns.Add("TENPO04", GetType(Decimal))               '店舗４
        gdtbMain.Columns("TENPO04").DefaultValue = 0
        gdtbMain.Columns.Add("TENPO05", GetType(Decimal))               '店舗5
        gdtbMain.Columns("TENPO05").DefaultValue = 0
        gdtbMain.Columns.Add("TENPO06", GetType(Decimal))               '店舗６
        gdtbMain.Columns("TENPO06").DefaultValue = 0
        gdtbMain.Columns.Add("TENPO07", GetType(Decimal))               '店舗７
        gdtbMain.Columns("TENPO07").DefaultValue = 0
        gdtbMain.Columns.Add("TENPO08", GetType(Decimal))               '店舗８
        gdtbMain.Columns("TENPO08").DefaultValue = 0
        gdtbMain.Columns.Add("TENPO09", GetType(Decimal))               '店舗９
        gdtbMain.Columns("TENPO09").DefaultValue = 0
        gdtbMain.Columns.Add("TENPO10", GetType(Decimal))               '店舗１０
        gdtbMain.Columns("TENPO10").DefaultValue = 0
        gdtbMain.Columns.Add("TENPO11", GetType(Decimal))               '店舗１１
        gdtbMain.Columns("TENPO11").DefaultValue = 0
        gdtbMain.Columns.Add("TENPO12", GetType(Decimal))               '店舗１２
        gdtbMain.Columns("TENPO12").DefaultValue = 0

    End Sub

    ''' <summary>
    ''' One row per store × item cell, keyed by (TENPO, BUMON). Amounts are summed into these
    ''' columns and the ratio columns are derived from them. All of them default to 0, so additions
    ''' never meet DBNull.
    ''' </summary>
    Private Sub subSubDataTable_Set()

        Dim dColumn() As DataColumn
        ReDim dColumn(1)

        gdtbSub.Clear()

        dColumn(0) = gdtbSub.Columns.Add("TENPO", GetType(Integer))       '店舗
        gdtbSub.Columns("TENPO").DefaultValue = 0
        dColumn(1) = gdtbSub.Columns.Add("BUMON", GetType(Integer))       '部門
        gdtbSub.Columns("BUMON").DefaultValue = 0
        gdtbSub.PrimaryKey = dColumn

        gdtbSub.Columns.Add("URI_2W", GetType(Decimal))               '２Ｗ前売上
        gdtbSub.Columns("URI_2W").DefaultValue = 0
        gdtbSub.Columns.Add("URI_1W", GetType(Decimal))               '１Ｗ前売上
        gdtbSub.Columns("URI_1W").DefaultValue = 0
        gdtbSub.Columns.Add("UKEI_1W", GetType(Decimal))               '１Ｗ前売上（税抜）
        gdtbSub.Columns("UKEI_1W").DefaultValue = 0
        gdtbSub.Columns.Add("URI_HI", GetType(Decimal))               '前週比
        gdtbSub.Columns("URI_HI").DefaultValue = 0
        gdtbSub.Columns.Add("KOUSEI_HI", GetType(Decimal))               '売上構成比
        gdtbSub.Columns("KOUSEI_HI").DefaultValue = 0
        gdtbSub.Columns.Add("ROSS", GetType(Decimal))               'ロス
        gdtbSub.Columns("ROSS").DefaultValue = 0
        gdtbSub.Columns.Add("ROSS_HI", GetType(Decimal))               'ロス率
        gdtbSub.Columns("ROSS_HI").DefaultValue = 0
        gdtbSub.Columns.Add("ZAIKO", GetType(Decimal))               '在庫額
        gdtbSub.Columns("ZAIKO").DefaultValue = 0
        gdtbSub.Columns.Add("ZAIKO_KAI", GetType(Decimal))               '在庫回転
        gdtbSub.Columns("ZAIKO_KAI").DefaultValue = 0

    End Sub

    ''' <summary>
    ''' Holds URI_1W of each store's 9998 and 9999 cells for the sales-share lookups in Fnc内部計算.
    ''' </summary>
    Private Sub subTotalDataTable_Set()

        Dim dColumn() As DataColumn
        ReDim dColumn(1)

        gdtbTotal.Clear()

        dColumn(0) = gdtbTotal.Columns.Add("TENPO", GetType(Integer))       '店舗
        gdtbTotal.Columns("TENPO").DefaultValue = 0
        dColumn(1) = gdtbTotal.Columns.Add("BUMON", GetType(Integer))       '部門
        gdtbTotal.Columns("BUMON").DefaultValue = 0
        gdtbTotal.PrimaryKey = dColumn

        gdtbTotal.Columns.Add("URI_1W", GetType(Decimal))               '１Ｗ前売上
        gdtbTotal.Columns("URI_1W").DefaultValue = 0

    End Sub

    ''' <summary>
    ''' Pivots gdtbSub into gdtbMain. Each cell's store becomes column TENPOnn, where nn is the
    ''' store's position in gintTENPO, and the cell's eight values are written into the (item, 1–8)
    ''' rows. For example, with store 15 at position 2, cell (15, 300) fills TENPO02 of rows (300,
    ''' 1) to (300, 8). Item 9999 has no measure rows, so Find returns Nothing and those cells are
    ''' skipped. Always returns True.
    ''' </summary>
    Private Function FncDataTable_SubToMain() As Boolean
        Dim I, J, intBUMON, intTENPO, intTENPO_POSI As Integer
        Dim RowKey(1) As Object
        Dim dRow, dRowMain As DataRow
        Dim strTenpo As String
        FncDataTable_SubToMain = True

        For I = 0 To gdtbSub.Rows.Count - 1
            dRow = gdtbSub.Rows(I)
            intTENPO = dRow.Item("TENPO")
            intBUMON = dRow.Item("BUMON")
            intTENPO_POSI = FncTenpoPositionGet(intTENPO)
            strTenpo = "TENPO" & Format(intTENPO_POSI, "00")
            For J = 1 To 8
                RowKey(0) = intBUMON
                RowKey(1) = J
                dRowMain = gdtbMain.Rows.Find(RowKey)
                If dRowMain Is Nothing Then
                Else
                    Call subMain_Update(J, dRowMain, dRow, strTenpo)
                End If
            Next
        Next

    End Function

    ''' <summary>
    ''' Maps measure row numbers to gdtbSub columns: 1 URI_2W, 2 URI_1W, 3 URI_HI, 4 ROSS, 5
    ''' ROSS_HI, 6 KOUSEI_HI, 7 ZAIKO, 8 ZAIKO_KAI. This order must match the labels in header A.
    ''' </summary>
    Private Sub subMain_Update(intJ As Integer, rowFind As DataRow, Row As DataRow, strTenpo As String)

        Select Case intJ
            Case 1
                rowFind(strTenpo) = CDec(Row.Item("URI_2W"))
            Case 2
                rowFind(strTenpo) = CDec(Row.Item("URI_1W"))
            Case 3
                rowFind(strTenpo) = CDec(Row.Item("URI_HI"))
            Case 4
                rowFind(strTenpo) = CDec(Row.Item("ROSS"))
            Case 5
                rowFind(strTenpo) = CDec(Row.Item("ROSS_HI"))
            Case 6
                rowFind(strTenpo) = CDec(Row.Item("KOUSEI_HI"))
            Case 7
                rowFind(strTenpo) = CDec(Row.Item("ZAIKO"))
            Case 8
                rowFind(strTenpo) = CDec(Row.Item("ZAIKO_KAI"))

        End Select

    End Sub

    ''' <summary>
    ''' Returns the 1-based position of the store code in gintTENPO, or 0 when the code is absent.
    ''' The 99998 and 99999 entries occupy the last two positions.
    ''' </summary>
    Private Function FncTenpoPositionGet(intTenpo As Integer) As Integer
        Dim I As Integer
        FncTenpoPositionGet = 0
        For I = 1 To gintTENPO_MAX  '店舗数は10でOK一応全件検索
            If gintTENPO(I) = intTenpo Then
                FncTenpoPositionGet = I
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' Handles the function key passed in e. Every output key runs the same chain: the condition
    ''' check, the full collection, a no-data message when gdtbMain is empty, and then the output.
    ''' gintPrintType is set to 1 for display, 2 for immediate print or 3 for PDF before the print
    ''' form is shown.
    ''' </summary>
    Private Sub gFrmプリント範囲_Out(e As Integer)

        Dim cntPDF As Integer

        Dim gWk印刷frm As New mFrmRptPrint

        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(0) = 20 'プェ＾ズ数
            .CntFP.mcntFPintPbar(1) = 0 '位置（１スタート）
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)
        End With
        Select Case e
            Case C_F設定     '設定
                Dim fSet As FrmSK5107_設定
                fSet = New FrmSK5107_設定

                fSet.ShowDialog()
                fSet = Nothing
                gFrmプリント範囲.CntFP.cntsubFP_Disp(1) 'ファンクションパネル項目表示
            Case C_F終了      '終了
                ' The staff number entered on the range form is copied back first, so FormClosed
                ' stores it in the settings.
                glngIni担当者 = gFrmプリント範囲.glngIni担当者
                gFrmプリント範囲.Close()
                Me.Close()
            Case C_F印刷      '表示
                If fnc実行条件チェック() Then
                    If Fncデータ取得実行() Then
                        If gdtbMain.Rows.Count = 0 Then
                            If gobjCommDB.FncGET_MSG(15, 15) = True Then
                                MsgBox(gobjCommDB.mstrMsg_1)
                            End If
                        Else
                            gintPrintType = 1
                            Call gWk印刷frm.ShowDialog()     ' Filenameが取れない
                            gWk印刷frm.Dispose()
                            gWk印刷frm = Nothing
                        End If
                    End If
                End If

            Case C_F即印刷      '印字
                If fnc実行条件チェック() Then
                    If Fncデータ取得実行() Then
                        If gdtbMain.Rows.Count = 0 Then
                            If gobjCommDB.FncGET_MSG(15, 15) = True Then
                                MsgBox(gobjCommDB.mstrMsg_1)
                            End If
                        Else


                            gintPrintType = 2
                            '4)コメント
                            With gobjCommDB
                                If .FncGET_MSG(24, 24) = True Then
                                    ModSK5107_Main.gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                            gFrmプリント範囲.CntFP.Refresh()

                            Call gWk印刷frm.ShowDialog()     ' Filenameが取れない
                            gWk印刷frm.Dispose()
                            gWk印刷frm = Nothing
                            With gobjCommDB
                                If .FncGET_MSG(25, 25) = True Then
                                    ModSK5107_Main.gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                        End If
                    End If
                End If

            Case C_FＰＤＦ      'PDF出力
                If fnc実行条件チェック() Then
                    If Fncデータ取得実行() Then
                        If gdtbMain.Rows.Count = 0 Then
                            If gobjCommDB.FncGET_MSG(15, 15) = True Then
                                MsgBox(gobjCommDB.mstrMsg_1)
                            End If
                        Else

                            With gobjCommDB
                                If .FncGET_MSG(28, 28) = True Then
                                    ModSK5107_Main.gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With
                            ModSK5107_Main.gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                            ' The PDF file choice uses the same gobjCommDB selection fields as
                            ' CSV, and the print form opens only when that choice returns status
                            ' 0.
                            cntPDF = subPDFFile_Out()
                            If cntPDF = 0 Then
                                gintPrintType = 3
                                Call gWk印刷frm.ShowDialog()     ' Filenameが取れない
                                gWk印刷frm.Dispose()
                                gWk印刷frm = Nothing
                            End If

                        End If
                    Else
                        With gobjCommDB
                            ModSK5107_Main.gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
                        End With
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                    End If
                End If

            Case C_FＣＳＶ      'ＣＳＶ出力
                If fnc実行条件チェック() Then
                    If Fncデータ取得実行() Then
                        If gdtbMain.Rows.Count = 0 Then
                            If gobjCommDB.FncGET_MSG(15, 15) = True Then
                                MsgBox(gobjCommDB.mstrMsg_1)
                            End If
                        Else
                            Call subＣＳＶ書出処理()


                            With gFrmプリント範囲
                                .CntFP.mcntFPstrMsg = ""
                                .CntFP.cntsubFP_Disp(5)
                            End With

                        End If
                    End If
                End If
        End Select

    End Sub


    ''' <summary>
    ''' Refuses to run while the range form reports an input error, showing message 17 on the panel;
    ''' otherwise the store and item selection checks decide.
    ''' </summary>
    Private Function fnc実行条件チェック() As Boolean

        fnc実行条件チェック = True

        If gFrmプリント範囲.mblnERR_On Then
            With gobjCommDB
                If .FncGET_MSG(17, 17) = True Then
                    ModSK5107_Main.gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            fnc実行条件チェック = False
        Else
            If FncTENPO_BUMON_CHECK() Then
            Else
                fnc実行条件チェック = False
            End If
        End If

    End Function

    ''' <summary>
    ''' Rebuilds gintTENPO and gintBUMON from the selection forms, 1-based with index 0 not used,
    ''' and appends the total codes. For example, selecting stores 12 and 15 gives 12, 15, 99998,
    ''' 99999 and gintTENPO_MAX 4; selecting none gives MAX 2, which the check rejects. The item
    ''' list is checked only when the store list has passed.
    ''' </summary>
    Private Function FncTENPO_BUMON_CHECK() As Boolean
        Dim intLoop1, intCNT As Integer

        FncTENPO_BUMON_CHECK = True
        intCNT = 0
        ' Indices 1 to 12 hold up to 10 stores plus 99998 and 99999, matching the twelve TENPO
        ' columns of gdtbMain. Items have no limit: every listed item plus 9998 and 9999 fits.
        ReDim gintTENPO(12)
        ' Two extra slots leave room for 9998 and 9999 even when every listed item is selected.
        ReDim gintBUMON(gFrmプリント範囲.gFrm部門選択.mintBumon_Max + 2)

        intCNT = 0
        For intLoop1 = 0 To gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max - 1
            If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intLoop1).blnTSEL = True Then
                intCNT = intCNT + 1
                ' The 11th selected store ends the check before it is stored.
                If intCNT > 10 Then
                    MsgBox("対象店舗は最大１０店舗です。")
                    FncTENPO_BUMON_CHECK = False
                    Exit Function
                End If
                gintTENPO(intCNT) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intLoop1).intCd
            End If
        Next
        gintTENPO(intCNT + 1) = 99998 'gint計
        gintTENPO(intCNT + 2) = 99999 'gint集計
        gintTENPO_MAX = intCNT + 2
        If gintTENPO_MAX < 3 Then
            MsgBox("店舗が設定されていません。")
            FncTENPO_BUMON_CHECK = False
        End If

        If FncTENPO_BUMON_CHECK Then
            intCNT = 0
            For intLoop1 = 0 To gFrmプリント範囲.gFrm部門選択.mintBumon_Max - 1
                If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intLoop1).blnBSEL = True Then
                    intCNT = intCNT + 1
                    gintBUMON(intCNT) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intLoop1).intCd
                End If
            Next
            gintBUMON(intCNT + 1) = 9998 'gint計
            gintBUMON(intCNT + 2) = 9999 'gint集計
            gintBUMON_MAX = intCNT + 2
            If gintBUMON_MAX < 3 Then
                MsgBox("部門が設定されていません。")
                FncTENPO_BUMON_CHECK = False
            End If
        End If

    End Function

    ''' <summary>
    ''' Adds the filters shared by the sales and stock requests. Season Flag 0 adds nothing, and
    ''' Flag 10 or 11 hands over the list selection. Any other Flag uses the From and To fields,
    ''' unless they span 0 to 999 or more; when ToTxtFlag is not 1, the From value is used for both
    ''' limits. The date filter applies when 年月日 has Flag 1 and the range is narrower than 0 to
    ''' 99999999. CLng throws on a blank field.
    ''' </summary>
    Private Sub sub集計明細_共通項目作成()
        Dim endDate, StartDate As Long

        If gudt項目Data(C_季節).mintFlag = 0 Then
        Else
            If gudt項目Data(C_季節).mintFlag = 10 Or gudt項目Data(C_季節).mintFlag = 11 Then
                Call sub季節_範囲_To_集計()
            Else
                If CLng(gFrmプリント範囲.txt季節From.Text) = 0 And CLng(gFrmプリント範囲.txt季節To.Text) >= 999 Then
                Else
                    gFrm集計明細.gPara基本(29).blnWhereFlag = True
                    If gudt項目Data(C_季節).mintToTxtFlag = 1 Then
                        gFrm集計明細.gPara基本(29).lngFrom = CLng(gFrmプリント範囲.txt季節From.Text)
                        gFrm集計明細.gPara基本(29).lngTo = CLng(gFrmプリント範囲.txt季節To.Text)
                    Else
                        gFrm集計明細.gPara基本(29).lngFrom = CLng(gFrmプリント範囲.txt季節From.Text)
                        gFrm集計明細.gPara基本(29).lngTo = CLng(gFrmプリント範囲.txt季節From.Text)
                    End If
                End If
            End If
        End If
        StartDate = CLng(Replace(gFrmプリント範囲.txt年月日From.Text, "/", ""))
        endDate = CLng(Replace(gFrmプリント範囲.txt年月日To.Text, "/", ""))
        If gudt項目Data(C_年月日).mintFlag = 1 Then       '日付項目あり
            If StartDate = 0 And endDate >= 99999999 Then
            Else
                gFrm集計明細.gPara基本(35).blnWhereFlag = True
                gFrm集計明細.gPara基本(35).lngFrom = StartDate
                gFrm集計明細.gPara基本(35).lngTo = endDate
            End If
        End If

    End Sub

    ''' <summary>
    ''' Copies the selected store codes, in list order, into the collection form's free-selection
    ''' array and sets its count and flags. For example, selections at list positions 0 and 3 give a
    ''' two-element array and mintTENPO_Free_MAX 2. ReDim to −1 empties the array first.
    ''' </summary>
    Private Sub sub店舗_範囲_To_集計()
        Dim I, intCNT, intBujyoMAX As Integer

        intBujyoMAX = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max       '条件0=全件
        intCNT = -1
        gFrm集計明細.gPara基本(oraindex集計項目.intTENPO_intTENPO_CD).blnWhereFlag = True
        ReDim gFrm集計明細.mudtTENPO_SET(-1)
        gFrm集計明細.mintTENPO_Free_MAX = 0
        gFrm集計明細.mblnTenpoFree = True
        For I = 0 To intBujyoMAX - 1
            If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(I).blnTSEL Then
                intCNT = intCNT + 1
                gFrm集計明細.mintTENPO_Free_MAX = intCNT + 1
                ReDim Preserve gFrm集計明細.mudtTENPO_SET(intCNT)
                gFrm集計明細.mudtTENPO_SET(intCNT) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(I).intCd
            End If
        Next I

    End Sub

    ''' <summary>
    ''' Same copy as the store version, applied to the item selection.
    ''' </summary>
    Private Sub sub部門_範囲_To_集計()
        Dim I, intCNT, intBujyoMAX As Integer

        intBujyoMAX = gFrmプリント範囲.gFrm部門選択.mintBumon_Max       '条件0=全件
        intCNT = -1
        gFrm集計明細.gPara基本(oraindex集計項目.intBUMON_BUMON_CD).blnWhereFlag = True
        ReDim gFrm集計明細.mudtBUMON_SET(-1)
        gFrm集計明細.mintBUMON_Free_MAX = 0
        gFrm集計明細.mblnBumonFree = True
        For I = 0 To intBujyoMAX - 1
            If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(I).blnBSEL Then
                intCNT = intCNT + 1
                gFrm集計明細.mintBUMON_Free_MAX = intCNT + 1
                ReDim Preserve gFrm集計明細.mudtBUMON_SET(intCNT)
                gFrm集計明細.mudtBUMON_SET(intCNT) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(I).intCd
            End If
        Next I

    End Sub

    ''' <summary>
    ''' Same copy as the store version, applied to the supplier selection.
    ''' </summary>
    Private Sub sub仕入先_範囲_To_集計()
        Dim I, intCNT, intBujyoMAX As Integer

        intBujyoMAX = gFrmプリント範囲.gFrm仕入選択.mintSiire_Max       '条件0=全件
        intCNT = -1
        gFrm集計明細.gPara基本(oraindex集計項目.intSIIRE_SIIRE_CD).blnWhereFlag = True
        ReDim gFrm集計明細.mudtSIIRE_SET(-1)
        gFrm集計明細.mintSIIRE_Free_MAX = 0
        gFrm集計明細.mblnSiireFree = True
        For I = 0 To intBujyoMAX - 1
            If gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(I).blnSEL Then
                intCNT = intCNT + 1
                gFrm集計明細.mintSIIRE_Free_MAX = intCNT + 1
                ReDim Preserve gFrm集計明細.mudtSIIRE_SET(intCNT)
                gFrm集計明細.mudtSIIRE_SET(intCNT) = gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(I).intCd
            End If
        Next I

    End Sub

    ''' <summary>
    ''' Same copy as the store version, applied to the maker selection.
    ''' </summary>
    Private Sub subメーカー_範囲_To_集計()
        Dim I, intCNT, intBujyoMAX As Integer

        intBujyoMAX = gFrmプリント範囲.gFrmメーカー選択.mintmaker_Max       '条件0=全件
        intCNT = -1
        gFrm集計明細.gPara基本(oraindex集計項目.intMAKER_MAKER_CD).blnWhereFlag = True
        ReDim gFrm集計明細.mudtMAKER_SET(-1)
        gFrm集計明細.mintMAKER_Free_MAX = 0
        gFrm集計明細.mblnMakerFree = True
        For I = 0 To intBujyoMAX - 1
            If gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(I).blnSEL Then
                intCNT = intCNT + 1
                gFrm集計明細.mintMAKER_Free_MAX = intCNT + 1
                ReDim Preserve gFrm集計明細.mudtMAKER_SET(intCNT)
                gFrm集計明細.mudtMAKER_SET(intCNT) = gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(I).intCd
            End If
        Next I

    End Sub
    ''' <summary>
    ''' Same copy for the season selection; sub集計明細_共通項目作成 calls it when the season Flag is 10 or
    ''' 11.
    ''' </summary>
    Private Sub sub季節_範囲_To_集計()
        Dim I, intCNT, intBujyoMAX As Integer

        intBujyoMAX = gFrmプリント範囲.gFrm季節選択.mintKisetu_Max
        intCNT = -1
        gFrm集計明細.gPara基本(oraindex集計項目.int季節コード_SEASON_CD).blnWhereFlag = True
        ReDim gFrm集計明細.mudtKISETU_SET(-1)
        gFrm集計明細.mintKISETU_Free_MAX = 0
        gFrm集計明細.mblnKisetuFree = True
        For I = 0 To intBujyoMAX - 1
            If gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(I).blnSEL Then
                intCNT = intCNT + 1
                gFrm集計明細.mintKISETU_Free_MAX = intCNT + 1
                ReDim Preserve gFrm集計明細.mudtKISETU_SET(intCNT)
                gFrm集計明細.mudtKISETU_SET(intCNT) = gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(I).intCd
            End If
        Next I

    End Sub

    ''' <summary>
    ''' Lets the user pick the PDF file through the same gobjCommDB selection used for CSV, always
    ''' starting in the PDF folder, and returns the selection status. Status 0 shows message 29; 1,
    ''' 2 and any other value show messages 22, 23 and 20, which differ from the CSV numbers for the
    ''' same states.
    ''' </summary>
    Private Function subPDFFile_Out() As Integer

        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"
        gobjCommDB.pfcCSV_Write_Main()
        Dim State As Integer = gobjCommDB.mintCSV_Write_Status      '書出フラグ

        If State = 0 Then   '書出でＯＫ

            With gobjCommDB
                If .FncGET_MSG(29, 29) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        Else                '書出中止
            If State = 1 Then                     '読込中止
                With gobjCommDB
                    If .FncGET_MSG(22, 22) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            ElseIf State = 2 Then                    'filename無し

                With gobjCommDB
                    If .FncGET_MSG(23, 23) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            End If
        End If

        Return State

    End Function


End Class
