' Prints a list in which each row of gdtbMain becomes one detail line: a caption chosen by the
' row's KUBN, an optional department name, and up to twelve store columns. The page header repeats
' the search conditions and radio choices. The constructor loads the layout and binds every
' control by its position. DataInitialize then fills the header labels from gFrmプリント範囲 and other
' shared settings, declares the unbound fields and resets the department counter. FetchData reads
' one gdtbMain row per call through mintI, picks a caption and a number format by KUBN, and
' reports progress through gcntFP. Detail_Format then shades each line from the department count
' that FetchData keeps.
Option Explicit On
Imports System.Windows.Forms
Imports System.Data
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document


''' <summary>
''' Each instance makes one pass over gdtbMain, because mintI is never set back to 0. Running the
''' same instance again would reach EOF on the first fetch, so each print needs a new instance.
''' </summary>
Public Class RptSK5107_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' Index of the next gdtbMain row to fetch. After each fetch it also equals the number of rows
    ''' handed to the report so far, which is the value passed to the progress counter.
    ''' </summary>
    Private mintI As Integer = 0
    ''' <summary>
    ''' Department counter behind the alternating shading in Detail_Format. DataInitialize sets it
    ''' to 0 and FetchData raises it on each KUBN 1 row, so this starting 1 is replaced before any
    ''' line is formatted.
    ''' </summary>
    Private mintBumon_Cnt As Integer = 1
    ''' <summary>
    ''' Field initializers run inside the constructor, before InitializeReport, so this row total is
    ''' read once when the instance is built. gdtbMain must already hold its final rows at that
    ''' point, and rows added later are never fetched. With 0 rows the first FetchData call ends the
    ''' report.
    ''' </summary>
    Private mintDetailMax As Integer = gdtbMain.Rows.Count
    ''' <summary>
    ''' Current gdtbMain row, kept between fetches. The formatting helpers receive it as a parameter
    ''' of the same name.
    ''' </summary>
    Private Row_M As DataRow   'データロウクラス
    Private intKUBN As Integer

    ''' <summary>
    ''' The sections are declared WithEvents so that assigning them in InitializeReport hooks their
    ''' Handles clauses. Detail_Format fires only because Detail is assigned there, and any new
    ''' section handler needs the same assignment.
    ''' </summary>
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader = Nothing
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail = Nothing
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter = Nothing
    ''' <summary>
    ''' The control fields below are filled by position in the loaded layout, not by name. lbl1 to
    ''' lbl10, with their From, To and kara labels, form ten condition slots filled by Sub検索条件設定.
    ''' lbl11 to lbl13 show radio choices, lblH01 to lblH12 are the store column headers, and
    ''' lblTENPO01 to lblTENPO12 are the matching detail columns.
    ''' </summary>
    Private TextBox As DataDynamics.ActiveReports.TextBox
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private lblPGID As DataDynamics.ActiveReports.Label
    Private lblVER As DataDynamics.ActiveReports.Label
    Private lblSEQ As DataDynamics.ActiveReports.Label
    Private txtPGMID As DataDynamics.ActiveReports.TextBox
    Private txtVER As DataDynamics.ActiveReports.TextBox
    Private txtSEQ As DataDynamics.ActiveReports.TextBox
    Private txtPage As DataDynamics.ActiveReports.TextBox
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    Private lblPagekara As DataDynamics.ActiveReports.Label
    Private lblPage As DataDynamics.ActiveReports.Label
    Private lbl1 As DataDynamics.ActiveReports.Label
    Private lbl2 As DataDynamics.ActiveReports.Label
    Private lbl3 As DataDynamics.ActiveReports.Label
    Private lbl4 As DataDynamics.ActiveReports.Label
    Private lbl5 As DataDynamics.ActiveReports.Label
    Private lbl6 As DataDynamics.ActiveReports.Label
    Private lbl1kara As DataDynamics.ActiveReports.Label
    Private lbl2kara As DataDynamics.ActiveReports.Label
    Private lbl4kara As DataDynamics.ActiveReports.Label
    Private lbl3kara As DataDynamics.ActiveReports.Label
    Private lbl1from As DataDynamics.ActiveReports.Label
    Private lbl1To As DataDynamics.ActiveReports.Label
    Private lbl2From As DataDynamics.ActiveReports.Label
    Private lbl2To As DataDynamics.ActiveReports.Label
    Private lbl3From As DataDynamics.ActiveReports.Label
    Private lbl4From As DataDynamics.ActiveReports.Label
    Private lbl3To As DataDynamics.ActiveReports.Label
    Private lbl4To As DataDynamics.ActiveReports.Label
    Private lbl5kara As DataDynamics.ActiveReports.Label
    Private lbl6kara As DataDynamics.ActiveReports.Label
    Private lbl5From As DataDynamics.ActiveReports.Label
    Private lbl6From As DataDynamics.ActiveReports.Label
    Private lbl5To As DataDynamics.ActiveReports.Label
    Private lbl6To As DataDynamics.ActiveReports.Label
    Private lbl7 As DataDynamics.ActiveReports.Label
    Private lbl8 As DataDynamics.ActiveReports.Label
    Private lbl7kara As DataDynamics.ActiveReports.Label
    Private lbl8kara As DataDynamics.ActiveReports.Label
    Private lbl7From As DataDynamics.ActiveReports.Label
    Private lbl8From As DataDynamics.ActiveReports.Label
    Private lbl7To As DataDynamics.ActiveReports.Label
    Private lbl8To As DataDynamics.ActiveReports.Label
    Private lbl10 As DataDynamics.ActiveReports.Label
    Private lbl9 As DataDynamics.ActiveReports.Label
    Private lbl10kara As DataDynamics.ActiveReports.Label
    Private lbl10From As DataDynamics.ActiveReports.Label
    Private lbl9From As DataDynamics.ActiveReports.Label
    Private lbl10To As DataDynamics.ActiveReports.Label
    Private lbl9To As DataDynamics.ActiveReports.Label
    Private lbl9kara As DataDynamics.ActiveReports.Label
    Private Line1 As DataDynamics.ActiveReports.Line
    Private lbl12 As DataDynamics.ActiveReports.Label
    Private lbl11 As DataDynamics.ActiveReports.Label
    Private lbl13 As DataDynamics.ActiveReports.Label
    Private Line As DataDynamics.ActiveReports.Line
    Private lblH12 As DataDynamics.ActiveReports.Label
    Private lblH11 As DataDynamics.ActiveReports.Label
    Private lblH10 As DataDynamics.ActiveReports.Label
    Private lblH09 As DataDynamics.ActiveReports.Label
    Private lblH08 As DataDynamics.ActiveReports.Label
    Private lblH07 As DataDynamics.ActiveReports.Label
    Private lblH06 As DataDynamics.ActiveReports.Label
    Private lblH05 As DataDynamics.ActiveReports.Label
    Private lblH04 As DataDynamics.ActiveReports.Label
    Private lblH03 As DataDynamics.ActiveReports.Label
    Private lblH02 As DataDynamics.ActiveReports.Label
    Private lblH01 As DataDynamics.ActiveReports.Label
    Private lblTENPO12 As DataDynamics.ActiveReports.Label
    Private lblTENPO11 As DataDynamics.ActiveReports.Label
    Private lblTENPO10 As DataDynamics.ActiveReports.Label
    Private lblTENPO09 As DataDynamics.ActiveReports.Label
    Private lblTENPO08 As DataDynamics.ActiveReports.Label
    Private lblTENPO07 As DataDynamics.ActiveReports.Label
    Private lblTENPO06 As DataDynamics.ActiveReports.Label
    Private lblTENPO05 As DataDynamics.ActiveReports.Label
    Private lblTENPO04 As DataDynamics.ActiveReports.Label
    Private lblTENPO03 As DataDynamics.ActiveReports.Label
    Private lblTENPO02 As DataDynamics.ActiveReports.Label
    Private lblTENPO01 As DataDynamics.ActiveReports.Label
    Private lblKUBN As DataDynamics.ActiveReports.Label
    Private lblBUMON As DataDynamics.ActiveReports.Label
    Private LinDetail As DataDynamics.ActiveReports.Line

    Public Sub New()
        MyBase.New()
        ' Loading the layout in the constructor means every control field is set before the report
        ' raises DataInitialize, which reads and changes those controls.
        InitializeReport()
    End Sub

    ''' <summary>
    ''' Runs once, before the first fetch. The header labels are filled from shared settings first.
    ''' The unbound field names are declared next, and values are written to Fields only after their
    ''' names have been added.
    ''' </summary>
    Private Sub RptSK5107_Out_DataInitialize(ByVal sender As Object, ByVal eArgs As System.EventArgs) Handles MyBase.DataInitialize
        ' When gintIniTotalPage is 1, the current-page box and its separator are hidden and
        ' lblPage moves to 9.66. txtTotalPage is made a running summary over the whole report. Any
        ' other value leaves the page settings as the layout has them.
        If gintIniTotalPage = 1 Then
            lblPage.Left = 9.66
            txtTotalPage.SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.All
            txtPage.Visible = False
            lblPagekara.Visible = False
        End If
        ' Sets the condition, radio and store-column labels and shows or hides the twelve store
        ' columns. These are control properties set once here, so they hold for every page and
        ' every detail line.
        sub検索条件設定処理()


        ' FetchData fills KUBN, BUMON and the twelve TENPO fields for each row. TITLE through
        ' HDATE are written once below and are not touched again.
        Fields.Add("TITLE")
        Fields.Add("PGMID")
        Fields.Add("VER")
        Fields.Add("SEQ")
        Fields.Add("HDATE")
        Fields.Add("BUMON")
        Fields.Add("KUBN")
        Fields.Add("TENPO01")
        Fields.Add("TENPO02")
        Fields.Add("TENPO03")
        Fields.Add("TENPO04")
        Fields.Add("TENPO05")
        Fields.Add("TENPO06")
        Fields.Add("TENPO07")
        Fields.Add("TENPO08")
        Fields.Add("TENPO09")
        Fields.Add("TENPO10")
        Fields.Add("TENPO11")
        Fields.Add("TENPO12")

        ' The count starts at 0 so that the first KUBN 1 row raises it to 1. Any rows that come
        ' before that row are formatted with 0, which is even, so they get WhiteSmoke.
        mintBumon_Cnt = 0

        '帳票タイトルの設定
        Fields("TITLE").Value = gHeaderTitle           '帳票タイトル(表題)
        '会社コード・プログラムID・バージョン
        Fields("PGMID").Value = gstrPGMID
        Fields("VER").Value = gstrVER
        '印字通番・印字日付
        Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")
        ' The date and time are taken once, when DataInitialize runs, so the stamp shows when
        ' printing started rather than when each page was laid out.
        Fields("HDATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")

        '未出力数をセット()
        gcntFP.mcntFPintPbar(0) = mintDetailMax

    End Sub

    ''' <summary>
    ''' The report calls this once per record. Returning with EOF False hands the current Fields
    ''' values to one detail line, and EOF True ends the data. With 3 rows, the calls see mintI as
    ''' 0, 1 and 2 and print each row; the fourth call sees 3, which is greater than 2, and ends the
    ''' report.
    ''' </summary>
    Private Sub RptSK5107_Out_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles MyBase.FetchData
        If mintI > mintDetailMax - 1 Then
            eArgs.EOF = True
            Exit Sub
        End If

        ' Rows are read in gdtbMain's own order, with no sorting here. The department shading
        ' assumes that each department's rows follow its KUBN 1 row in that table.
        Row_M = gdtbMain.Rows(mintI)
        ' CInt throws on a DBNull or non-numeric KUBN, which stops the report partway through.
        intKUBN = CInt(Row_M.Item("KUBN"))

        ' The line is hidden again for every row so that it shows only under KUBN 8 rows. Without
        ' this reset it would stay visible on every row after the first KUBN 8 row.
        LinDetail.Visible = False
        ' Every caption comes from 帳票ヘッダーA, mstrHeaderNm1 to mstrHeaderNm8.
        Select Case intKUBN
            ' Only KUBN 1 carries a department name and starts a new shaded band. The Select has
            ' no Case Else, so a KUBN outside 1 to 8 leaves the KUBN, BUMON and TENPO fields as
            ' the previous fetch set them, and the line still prints.
            Case 1
                Fields("KUBN").Value = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm1
                ' BUMON is converted with CInt before the name lookup, so a DBNull or non-numeric
                ' department code throws here.
                Fields("BUMON").Value = gFncBumon_NM_Get(CInt(Row_M.Item("BUMON")))
                SubKingaku_Set(Row_M)
                ' The count rises after the fields are set but before Detail_Format runs for this
                ' line, so a department's first line already gets the department's new shade.
                mintBumon_Cnt = mintBumon_Cnt + 1
            ' KUBN 2 to 8 rows print a caption only, with BUMON blank, and keep the shade of the
            ' department above them.
            Case 2
                Fields("KUBN").Value = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm2
                Fields("BUMON").Value = ""
                SubKingaku_Set(Row_M)
            ' KUBN 3, 5 and 6 use the percentage format, which blanks zero or less. KUBN 1, 2, 4
            ' and 7 print whole amounts, and KUBN 8 prints two decimals.
            Case 3
                Fields("KUBN").Value = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm3
                Fields("BUMON").Value = ""
                SubHi_Set(Row_M)
            Case 4
                Fields("KUBN").Value = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm4
                Fields("BUMON").Value = ""
                SubKingaku_Set(Row_M)
            Case 5
                Fields("KUBN").Value = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm5
                Fields("BUMON").Value = ""
                SubHi_Set(Row_M)
            Case 6
                Fields("KUBN").Value = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm6
                Fields("BUMON").Value = ""
                SubHi_Set(Row_M)
            Case 7
                Fields("KUBN").Value = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm7
                Fields("BUMON").Value = ""
                SubKingaku_Set(Row_M)
            Case 8
                Fields("KUBN").Value = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm8
                Fields("BUMON").Value = ""
                SubKaiten_Set(Row_M)
                ' KUBN 8 is the only kind of row that shows the detail separator line.
                LinDetail.Visible = True
        End Select

        ' mintI is advanced only after the row's fields are set, so the progress value equals the
        ' rows fetched so far. After the first row it is 1, and after the last it equals
        ' mintDetailMax, the total that DataInitialize stored in slot 0.
        mintI = mintI + 1
        gcntFP.mcntFPintPbar(1) = mintI
        ' The progress display is refreshed once per detail line, so its cost grows with the row
        ' count.
        gcntFP.cntsubFP_Disp(6)

        eArgs.EOF = False
    End Sub
    ''' <summary>
    ''' Writes all twelve TENPO values as whole numbers with thousands separators, whatever
    ''' gintTENPO_MAX is. Hidden columns are still converted with CDec, so every TENPO column must
    ''' hold a number even when it is not shown. For example, 1234567.8 becomes 1,234,568 and -1500
    ''' becomes -1,500.
    ''' </summary>
    Private Sub SubKingaku_Set(ByVal Row_M As DataRow)

        '金額の時の処理
        Fields("TENPO01").Value = Format(CDec(Row_M.Item("TENPO01")), "#,##0")
        Fields("TENPO02").Value = Format(CDec(Row_M.Item("TENPO02")), "#,##0")
        Fields("TENPO03").Value = Format(CDec(Row_M.Item("TENPO03")), "#,##0")
        Fields("TENPO04").Value = Format(CDec(Row_M.Item("TENPO04")), "#,##0")
        Fields("TENPO05").Value = Format(CDec(Row_M.Item("TENPO05")), "#,##0")
        Fields("TENPO06").Value = Format(CDec(Row_M.Item("TENPO06")), "#,##0")
        Fields("TENPO07").Value = Format(CDec(Row_M.Item("TENPO07")), "#,##0")
        Fields("TENPO08").Value = Format(CDec(Row_M.Item("TENPO08")), "#,##0")
        Fields("TENPO09").Value = Format(CDec(Row_M.Item("TENPO09")), "#,##0")
        Fields("TENPO10").Value = Format(CDec(Row_M.Item("TENPO10")), "#,##0")
        Fields("TENPO11").Value = Format(CDec(Row_M.Item("TENPO11")), "#,##0")
        Fields("TENPO12").Value = Format(CDec(Row_M.Item("TENPO12")), "#,##0")

    End Sub
    ''' <summary>
    ''' Prints each TENPO value as stored, with two decimals and a percent sign added and no
    ''' scaling: 12.3 prints as 12.30% and 0.5 as 0.50%. Zero and negative values print blank, so on
    ''' the page a negative rate looks the same as zero. All twelve columns are converted, shown or
    ''' not.
    ''' </summary>
    Private Sub SubHi_Set(ByVal Row_M As DataRow)

        '率の時の処理
        If CDec(Row_M.Item("TENPO01")) <= 0 Then
            ' The test uses the decimal value before rounding, so a stored 0.001 is above 0 and
            ' prints as 0.00% instead of blank.
            Fields("TENPO01").Value = ""
        Else
            Fields("TENPO01").Value = Format(CDec(Row_M.Item("TENPO01")), "0.00") & "%"
        End If
        If CDec(Row_M.Item("TENPO02")) <= 0 Then
            Fields("TENPO02").Value = ""
        Else
            Fields("TENPO02").Value = Format(CDec(Row_M.Item("TENPO02")), "0.00") & "%"
        End If
        If CDec(Row_M.Item("TENPO03")) <= 0 Then
            Fields("TENPO03").Value = ""
        Else
            Fields("TENPO03").Value = Format(CDec(Row_M.Item("TENPO03")), "0.00") & "%"
        End If
        If CDec(Row_M.Item("TENPO04")) <= 0 Then
            Fields("TENPO04").Value = ""
        Else
            Fields("TENPO04").Value = Format(CDec(Row_M.Item("TENPO04")), "0.00") & "%"
        End If
        If CDec(Row_M.Item("TENPO05")) <= 0 Then
            Fields("TENPO05").Value = ""
        Else
            Fields("TENPO05").Value = Format(CDec(Row_M.Item("TENPO05")), "0.00") & "%"
        End If
        If CDec(Row_M.Item("TENPO06")) <= 0 Then
            Fields("TENPO06").Value = ""
        Else
            Fields("TENPO06").Value = Format(CDec(Row_M.Item("TENPO06")), "0.00") & "%"
        End If
        If CDec(Row_M.Item("TENPO07")) <= 0 Then
            Fields("TENPO07").Value = ""
        Else
            Fields("TENPO07").Value = Format(CDec(Row_M.Item("TENPO07")), "0.00") & "%"
        End If
        If CDec(Row_M.Item("TENPO08")) <= 0 Then
            Fields("TENPO08").Value = ""
        Else
            Fields("TENPO08").Value = Format(CDec(Row_M.Item("TENPO08")), "0.00") & "%"
        End If
        If CDec(Row_M.Item("TENPO09")) <= 0 Then
            Fields("TENPO09").Value = ""
        Else
            Fields("TENPO09").Value = Format(CDec(Row_M.Item("TENPO09")), "0.00") & "%"
        End If
        If CDec(Row_M.Item("TENPO10")) <= 0 Then
            Fields("TENPO10").Value = ""
        Else
            Fields("TENPO10").Value = Format(CDec(Row_M.Item("TENPO10")), "0.00") & "%"
        End If
        If CDec(Row_M.Item("TENPO11")) <= 0 Then
            Fields("TENPO11").Value = ""
        Else
            Fields("TENPO11").Value = Format(CDec(Row_M.Item("TENPO11")), "0.00") & "%"
        End If
        If CDec(Row_M.Item("TENPO12")) <= 0 Then
            Fields("TENPO12").Value = ""
        Else
            Fields("TENPO12").Value = Format(CDec(Row_M.Item("TENPO12")), "0.00") & "%"
        End If

    End Sub
    ''' <summary>
    ''' Uses two decimals with no blanking and no group separator. For example, 0 prints as 0.00,
    ''' 3.456 as 3.46 and 12345.6 as 12345.60, whereas the rate format blanks zero.
    ''' </summary>
    Private Sub SubKaiten_Set(ByVal Row_M As DataRow)

        '回数の時の処理
        Fields("TENPO01").Value = Format(CDec(Row_M.Item("TENPO01")), "0.00")
        Fields("TENPO02").Value = Format(CDec(Row_M.Item("TENPO02")), "0.00")
        Fields("TENPO03").Value = Format(CDec(Row_M.Item("TENPO03")), "0.00")
        Fields("TENPO04").Value = Format(CDec(Row_M.Item("TENPO04")), "0.00")
        Fields("TENPO05").Value = Format(CDec(Row_M.Item("TENPO05")), "0.00")
        Fields("TENPO06").Value = Format(CDec(Row_M.Item("TENPO06")), "0.00")
        Fields("TENPO07").Value = Format(CDec(Row_M.Item("TENPO07")), "0.00")
        Fields("TENPO08").Value = Format(CDec(Row_M.Item("TENPO08")), "0.00")
        Fields("TENPO09").Value = Format(CDec(Row_M.Item("TENPO09")), "0.00")
        Fields("TENPO10").Value = Format(CDec(Row_M.Item("TENPO10")), "0.00")
        Fields("TENPO11").Value = Format(CDec(Row_M.Item("TENPO11")), "0.00")
        Fields("TENPO12").Value = Format(CDec(Row_M.Item("TENPO12")), "0.00")

    End Sub

    ''' <summary>
    ''' Runs after FetchData for each line, so it sees the counter already raised by a KUBN 1 row.
    ''' The count changes only on KUBN 1, so every line of one department shares one shade.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal eArgs As System.EventArgs) Handles Detail.Format

        ' The count is of departments, not lines. The first department has 1 and prints White, the
        ' second has 2 and prints WhiteSmoke, and so on.
        If (mintBumon_Cnt Mod 2) = 0 Then
            Detail.BackColor = System.Drawing.Color.WhiteSmoke
        Else
            Detail.BackColor = System.Drawing.Color.White
        End If

    End Sub
    ''' <summary>
    ''' Loads the layout from the resource SK5107.RptSK5107_Out.rpx in this type's assembly. It then
    ''' binds each field to a control by the control's index within its section.
    ''' </summary>
    Public Sub InitializeReport()
        ' This must run before the lookups below, which read the sections and controls that the
        ' layout creates.
        Me.LoadLayout(Me.GetType, "SK5107.RptSK5107_Out.rpx")
        ' Sections are found by name, so renaming a section in the layout breaks these lookups.
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        ' Controls are taken by their position in the header's control list. Adding, deleting or
        ' reordering header controls in the layout shifts every later index. A type mismatch
        ' throws InvalidCastException, while a same-type shift silently binds the wrong label.
        Me.TextBox = CType(Me.PageHeader.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.lblDATE = CType(Me.PageHeader.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblPGID = CType(Me.PageHeader.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblVER = CType(Me.PageHeader.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblSEQ = CType(Me.PageHeader.Controls(4), DataDynamics.ActiveReports.Label)
        Me.txtPGMID = CType(Me.PageHeader.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtVER = CType(Me.PageHeader.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtSEQ = CType(Me.PageHeader.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtPage = CType(Me.PageHeader.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtTotalPage = CType(Me.PageHeader.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.lblPagekara = CType(Me.PageHeader.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblPage = CType(Me.PageHeader.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lbl1 = CType(Me.PageHeader.Controls(12), DataDynamics.ActiveReports.Label)
        Me.lbl2 = CType(Me.PageHeader.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lbl3 = CType(Me.PageHeader.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lbl4 = CType(Me.PageHeader.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lbl5 = CType(Me.PageHeader.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lbl6 = CType(Me.PageHeader.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lbl1kara = CType(Me.PageHeader.Controls(18), DataDynamics.ActiveReports.Label)
        Me.lbl2kara = CType(Me.PageHeader.Controls(19), DataDynamics.ActiveReports.Label)
        Me.lbl4kara = CType(Me.PageHeader.Controls(20), DataDynamics.ActiveReports.Label)
        Me.lbl3kara = CType(Me.PageHeader.Controls(21), DataDynamics.ActiveReports.Label)
        Me.lbl1from = CType(Me.PageHeader.Controls(22), DataDynamics.ActiveReports.Label)
        Me.lbl1To = CType(Me.PageHeader.Controls(23), DataDynamics.ActiveReports.Label)
        Me.lbl2From = CType(Me.PageHeader.Controls(24), DataDynamics.ActiveReports.Label)
        Me.lbl2To = CType(Me.PageHeader.Controls(25), DataDynamics.ActiveReports.Label)
        Me.lbl3From = CType(Me.PageHeader.Controls(26), DataDynamics.ActiveReports.Label)
        Me.lbl4From = CType(Me.PageHeader.Controls(27), DataDynamics.ActiveReports.Label)
        Me.lbl3To = CType(Me.PageHeader.Controls(28), DataDynamics.ActiveReports.Label)
        Me.lbl4To = CType(Me.PageHeader.Controls(29), DataDynamics.ActiveReports.Label)
        Me.lbl5kara = CType(Me.PageHeader.Controls(30), DataDynamics.ActiveReports.Label)
        Me.lbl6kara = CType(Me.PageHeader.Controls(31), DataDynamics.ActiveReports.Label)
        Me.lbl5From = CType(Me.PageHeader.Controls(32), DataDynamics.ActiveReports.Label)
        Me.lbl6From = CType(Me.PageHeader.Controls(33), DataDynamics.ActiveReports.Label)
        Me.lbl5To = CType(Me.PageHeader.Controls(34), DataDynamics.ActiveReports.Label)
        Me.lbl6To = CType(Me.PageHeader.Controls(35), DataDynamics.ActiveReports.Label)
        Me.lbl7 = CType(Me.PageHeader.Controls(36), DataDynamics.ActiveReports.Label)
        Me.lbl8 = CType(Me.PageHeader.Controls(37), DataDynamics.ActiveReports.Label)
        Me.lbl7kara = CType(Me.PageHeader.Controls(38), DataDynamics.ActiveReports.Label)
        Me.lbl8kara = CType(Me.PageHeader.Controls(39), DataDynamics.ActiveReports.Label)
        Me.lbl7From = CType(Me.PageHeader.Controls(40), DataDynamics.ActiveReports.Label)
        Me.lbl8From = CType(Me.PageHeader.Controls(41), DataDynamics.ActiveReports.Label)
        Me.lbl7To = CType(Me.PageHeader.Controls(42), DataDynamics.ActiveReports.Label)
        Me.lbl8To = CType(Me.PageHeader.Controls(43), DataDynamics.ActiveReports.Label)
        Me.lbl10 = CType(Me.PageHeader.Controls(44), DataDynamics.ActiveReports.Label)
        Me.lbl9 = CType(Me.PageHeader.Controls(45), DataDynamics.ActiveReports.Label)
        Me.lbl10kara = CType(Me.PageHeader.Controls(46), DataDynamics.ActiveReports.Label)
        Me.lbl10From = CType(Me.PageHeader.Controls(47), DataDynamics.ActiveReports.Label)
        Me.lbl9From = CType(Me.PageHeader.Controls(48), DataDynamics.ActiveReports.Label)
        Me.lbl10To = CType(Me.PageHeader.Controls(49), DataDynamics.ActiveReports.Label)
        Me.lbl9To = CType(Me.PageHeader.Controls(50), DataDynamics.ActiveReports.Label)
        Me.lbl9kara = CType(Me.PageHeader.Controls(51), DataDynamics.ActiveReports.Label)
        Me.Line1 = CType(Me.PageHeader.Controls(52), DataDynamics.ActiveReports.Line)
        Me.lbl12 = CType(Me.PageHeader.Controls(53), DataDynamics.ActiveReports.Label)
        Me.lbl11 = CType(Me.PageHeader.Controls(54), DataDynamics.ActiveReports.Label)
        Me.lbl13 = CType(Me.PageHeader.Controls(55), DataDynamics.ActiveReports.Label)
        Me.Line = CType(Me.PageHeader.Controls(56), DataDynamics.ActiveReports.Line)
        Me.lblH12 = CType(Me.PageHeader.Controls(57), DataDynamics.ActiveReports.Label)
        Me.lblH11 = CType(Me.PageHeader.Controls(58), DataDynamics.ActiveReports.Label)
        Me.lblH10 = CType(Me.PageHeader.Controls(59), DataDynamics.ActiveReports.Label)
        Me.lblH09 = CType(Me.PageHeader.Controls(60), DataDynamics.ActiveReports.Label)
        Me.lblH08 = CType(Me.PageHeader.Controls(61), DataDynamics.ActiveReports.Label)
        Me.lblH07 = CType(Me.PageHeader.Controls(62), DataDynamics.ActiveReports.Label)
        Me.lblH06 = CType(Me.PageHeader.Controls(63), DataDynamics.ActiveReports.Label)
        Me.lblH05 = CType(Me.PageHeader.Controls(64), DataDynamics.ActiveReports.Label)
        Me.lblH04 = CType(Me.PageHeader.Controls(65), DataDynamics.ActiveReports.Label)
        Me.lblH03 = CType(Me.PageHeader.Controls(66), DataDynamics.ActiveReports.Label)
        Me.lblH02 = CType(Me.PageHeader.Controls(67), DataDynamics.ActiveReports.Label)
        Me.lblH01 = CType(Me.PageHeader.Controls(68), DataDynamics.ActiveReports.Label)
        ' Detail controls are stored in reverse order: index 0 is lblTENPO12 and index 11 is
        ' lblTENPO01. The caption, department and separator line follow at 12 to 14.
        Me.lblTENPO12 = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.Label)
        Me.lblTENPO11 = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblTENPO10 = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblTENPO09 = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblTENPO08 = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblTENPO07 = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblTENPO06 = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblTENPO05 = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblTENPO04 = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lblTENPO03 = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lblTENPO02 = CType(Me.Detail.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblTENPO01 = CType(Me.Detail.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lblKUBN = CType(Me.Detail.Controls(12), DataDynamics.ActiveReports.Label)
        Me.lblBUMON = CType(Me.Detail.Controls(13), DataDynamics.ActiveReports.Label)
        Me.LinDetail = CType(Me.Detail.Controls(14), DataDynamics.ActiveReports.Line)
    End Sub

    ''' <summary>
    ''' Builds a table of condition rows from the print-range settings and sorts it by POSY, so the
    ''' slots follow item position. It then fills the ten condition slots, the three radio labels
    ''' and the store column headers. DataInitialize calls it after the layout is loaded, so all
    ''' these controls exist.
    ''' </summary>
    Private Sub sub検索条件設定処理()

        ' 抽出条件設定
        Dim dtbTitle_1 As DataTable = New DataTable()
        Dim dtbTitle_2 As DataTable
        Dim dv As DataView
        Dim drv As DataRowView
        ' Sorting is ascending by POSY. Rows with POSY 30, 10 and 20 fill slots 1, 2 and 3 in the
        ' order 10, 20, 30.
        Dim strSort As String = " POSY "
        Dim intTitleLine As Integer
        Dim i As Integer
        Dim intMax As Integer

        ' Gives the empty table its five columns and their defaults. NewRow then starts each row
        ' with empty strings and TOFLAG 0, and that default is what hides the range end when a
        ' case never sets it.
        subdtbTitle_New_Set(dtbTitle_1)


        ' Starts at -1 so that after n rows are added it holds n - 1, the last valid row index
        ' passed on to Sub検索条件設定. With no rows it stays -1, and no slot is filled.
        intTitleLine = -1
        Sub検索条件格納(dtbTitle_1, intTitleLine)
        'ソート条件を適用した新しいDataViewオブジェクトを取得する
        dv = dtbTitle_1.DefaultView
        'DataTableのレイアウトはそのままで
        'データのみソートした、新DataTable作成の準備
        dtbTitle_2 = dtbTitle_1.Clone()
        ' The sorted rows are copied into a clone with the same columns, so that Sub検索条件設定 can
        ' index Rows in sorted order. ImportRow carries each value across, including a TOFLAG left
        ' at its default.
        dv.Sort = strSort
        For Each drv In dv
            dtbTitle_2.ImportRow(drv.Row)
        Next
        ' The unsorted rows are dropped and the variable now refers to the sorted copy. Both
        ' tables hold the same number of rows, so intMax still matches.
        dtbTitle_1.Clear()
        dtbTitle_1 = dtbTitle_2
        intMax = intTitleLine
        ' Slots are only filled and made visible. Slots with no row keep whatever visibility and
        ' text the layout gives them.
        Sub検索条件設定(dtbTitle_1, intMax)
        dtbTitle_1 = Nothing

        Dim j As Integer
        'ラジオボタン
        j = C_ラジオ2
        ' Each radio label is shown only when its item flag is 1. C_ラジオ2 fills lbl11, C_ラジオ1 fills
        ' lbl12 and C_ラジオ3 fills lbl13, so the order on the page differs from the order of the
        ' constants.
        If gudtラジオボックス項目Data(j).mintFlag = 1 Then
            lbl11.Visible = True
            ' The selected type, 1 to 8, picks mstrchkNm1 to mstrchkNm8, joined to the group name
            ' by two spaces: group A with choice B gives 'A  B'. A type outside 1 to 8 leaves the
            ' label visible with the layout's text.
            Select Case gintRbn2_Type
                Case 1
                    lbl11.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm1
                Case 2
                    lbl11.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm2
                Case 3
                    lbl11.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm3
                Case 4
                    lbl11.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm4
                Case 5
                    lbl11.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm5
                Case 6
                    lbl11.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm6
                Case 7
                    lbl11.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm7
                Case 8
                    lbl11.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm8
            End Select
        End If
        ' Same pattern for the item at C_ラジオ1, driven by gintRbn1_Type and shown in lbl12.
        j = C_ラジオ1
        If gudtラジオボックス項目Data(j).mintFlag = 1 Then
            lbl12.Visible = True
            Select Case gintRbn1_Type
                Case 1
                    lbl12.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm1
                Case 2
                    lbl12.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm2
                Case 3
                    lbl12.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm3
                Case 4
                    lbl12.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm4
                Case 5
                    lbl12.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm5
                Case 6
                    lbl12.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm6
                Case 7
                    lbl12.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm7
                Case 8
                    lbl12.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm8
            End Select
        End If
        ' Same pattern for the item at C_ラジオ3, driven by gintRbn3_Type and shown in lbl13.
        j = C_ラジオ3
        If gudtラジオボックス項目Data(j).mintFlag = 1 Then
            lbl13.Visible = True
            Select Case gintRbn3_Type
                Case 1
                    lbl13.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm1
                Case 2
                    lbl13.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm2
                Case 3
                    lbl13.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm3
                Case 4
                    lbl13.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm4
                Case 5
                    lbl13.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm5
                Case 6
                    lbl13.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm6
                Case 7
                    lbl13.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm7
                Case 8
                    lbl13.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm8
            End Select
        End If
        ' All twelve header and detail columns are hidden first, and the loop then shows only the
        ' first gintTENPO_MAX pairs. With a value of 3, columns 1 to 3 show and 4 to 12 stay
        ' hidden. These properties are set before any row is fetched, so the choice holds for the
        ' whole report.
        lblH01.Visible = False
        lblH02.Visible = False
        lblH03.Visible = False
        lblH04.Visible = False
        lblH05.Visible = False
        lblH06.Visible = False
        lblH07.Visible = False
        lblH08.Visible = False
        lblH09.Visible = False
        lblH10.Visible = False
        lblH11.Visible = False
        lblH12.Visible = False
        lblTENPO01.Visible = False
        lblTENPO02.Visible = False
        lblTENPO03.Visible = False
        lblTENPO04.Visible = False
        lblTENPO05.Visible = False
        lblTENPO06.Visible = False
        lblTENPO07.Visible = False
        lblTENPO08.Visible = False
        lblTENPO09.Visible = False
        lblTENPO10.Visible = False
        lblTENPO11.Visible = False
        lblTENPO12.Visible = False
        ' Values above 12 match no case, so at most twelve columns ever show. A value of 0 or less
        ' runs no pass and leaves every column hidden.
        For i = 1 To gintTENPO_MAX
            Select Case i
                Case 1
                    lblH01.Visible = True
                    lblTENPO01.Visible = True
                    ' The header text is the name returned for the code at gintTENPO(i), so the
                    ' column order follows gintTENPO from index 1 upward.
                    lblH01.Text = gFncTenpo_Nm_Get(gintTENPO(i))
                Case 2
                    lblH02.Visible = True
                    lblTENPO02.Visible = True
                    lblH02.Text = gFncTenpo_Nm_Get(gintTENPO(i))
                Case 3
                    lblH03.Visible = True
                    lblTENPO03.Visible = True
                    lblH03.Text = gFncTenpo_Nm_Get(gintTENPO(i))
                Case 4
                    lblH04.Visible = True
                    lblTENPO04.Visible = True
                    lblH04.Text = gFncTenpo_Nm_Get(gintTENPO(i))
                Case 5
                    lblH05.Visible = True
                    lblTENPO05.Visible = True
                    lblH05.Text = gFncTenpo_Nm_Get(gintTENPO(i))
                Case 6
                    lblH06.Visible = True
                    lblTENPO06.Visible = True
                    lblH06.Text = gFncTenpo_Nm_Get(gintTENPO(i))
                Case 7
                    lblH07.Visible = True
                    lblTENPO07.Visible = True
                    lblH07.Text = gFncTenpo_Nm_Get(gintTENPO(i))
                Case 8
                    lblH08.Visible = True
                    lblTENPO08.Visible = True
                    lblH08.Text = gFncTenpo_Nm_Get(gintTENPO(i))
                Case 9
                    lblH09.Visible = True
                    lblTENPO09.Visible = True
                    lblH09.Text = gFncTenpo_Nm_Get(gintTENPO(i))
                Case 10
                    lblH10.Visible = True
                    lblTENPO10.Visible = True
                    lblH10.Text = gFncTenpo_Nm_Get(gintTENPO(i))
                Case 11
                    lblH11.Visible = True
                    lblTENPO11.Visible = True
                    lblH11.Text = gFncTenpo_Nm_Get(gintTENPO(i))
                Case 12
                    lblH12.Visible = True
                    lblTENPO12.Visible = True
                    lblH12.Text = gFncTenpo_Nm_Get(gintTENPO(i))
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Adds the five condition columns and their defaults. The parameter is ByRef, but the method
    ''' only changes the table it receives. Calling it twice on the same table would fail, because
    ''' Columns.Add rejects a name that already exists.
    ''' </summary>
    Private Sub subdtbTitle_New_Set(ByRef dtbtitle As DataTable)

        dtbtitle.Clear()
        'カラムヘッダ設定
        dtbtitle.Columns.Add("NAME", GetType(String))
        dtbtitle.Columns.Add("POSY", GetType(Integer))
        dtbtitle.Columns.Add("FROM", GetType(String))
        dtbtitle.Columns.Add("To", GetType(String))
        dtbtitle.Columns.Add("TOFLAG", GetType(Integer))
        'カラムデフォルト値設定
        dtbtitle.Columns("NAME").DefaultValue = ""
        dtbtitle.Columns("POSY").DefaultValue = 0
        dtbtitle.Columns("FROM").DefaultValue = ""
        dtbtitle.Columns("To").DefaultValue = ""
        dtbtitle.Columns("TOFLAG").DefaultValue = 0
    End Sub
    ''' <summary>
    ''' Adds one row per active print-range item, in loop order, and raises intJ once per row so the
    ''' caller ends up with the last index. Each row holds the item's name with asterisks removed,
    ''' its POSY and the range texts. The range end and TOFLAG are set only where the item shows an
    ''' end value.
    ''' </summary>
    Private Sub Sub検索条件格納(ByRef dtbTitle As DataTable, ByRef intJ As Integer)


        Dim dtbrow As DataRow
        Dim i As Integer
        Dim mFrmプリント範囲 As Frmプリント範囲.mFrmプリント範囲


        ' Item flags, names and positions are read through this local, while the range texts are
        ' read directly from the text boxes on gFrmプリント範囲.
        mFrmプリント範囲 = gFrmプリント範囲

        ' Every index from C_店舗 to C_年月日４ is tried, and an index that matches no item constant
        ' adds nothing. Rows are added in this index order, and only the later POSY sort decides
        ' their slot.
        For i = C_店舗 To C_年月日４
            Select Case i
                Case C_店舗

                    ' The store row is added when its flag is 1, or when gintIni処理店舗 is anything
                    ' other than 99999. The end text and TOFLAG are filled only when it is 99999;
                    ' otherwise TOFLAG keeps its default of 0 and only the start text prints.
                    If (mFrmプリント範囲.gudt項目Data(i).mintFlag = 1) Or Not (gintIni処理店舗 = 99999) Then

                        intJ = intJ + 1
                        dtbrow = dtbTitle.NewRow

                        dtbrow("POSY") = mFrmプリント範囲.gudt項目Data(i).mintPosY
                        ' Asterisks are removed from the item name, so '*Store' prints as 'Store'.
                        dtbrow("NAME") = Replace(mFrmプリント範囲.gudt項目Data(i).mstrName, "*", "")
                        dtbrow("FROM") = gFrmプリント範囲.txt店舗From.Text

                        If gintIni処理店舗 = 99999 Then
                            dtbrow("TO") = gFrmプリント範囲.txt店舗To.Text
                            dtbrow("TOFLAG") = mFrmプリント範囲.gudt項目Data(i).mintToTxtFlag
                        End If
                        dtbTitle.Rows.Add(dtbrow)
                    End If
                    ' Flag 10 or 11 adds a row holding a fixed text in place of a range. This item can
                    ' therefore add two rows when its store row was also added above.
                    If (mFrmプリント範囲.gudt項目Data(i).mintFlag = 10) Or (mFrmプリント範囲.gudt項目Data(i).mintFlag = 11) Then
                        intJ = intJ + 1
                        dtbrow = dtbTitle.NewRow

                        dtbrow("POSY") = mFrmプリント範囲.gudt項目Data(i).mintPosY
                        dtbrow("NAME") = Replace(mFrmプリント範囲.gudt項目Data(i).mstrName, "*", "")
                        dtbrow("FROM") = "自由選択"
                        dtbrow("TO") = ""

                        ' With TOFLAG 0, Sub検索条件設定 shows only the name and this fixed text, with
                        ' no separator and no end label.
                        dtbrow("TOFLAG") = 0
                        dtbTitle.Rows.Add(dtbrow)

                    End If
                Case C_年月
                    ' The year-month row depends on whether lbl年月 is visible, not on the item flag
                    ' that the other cases test.
                    If gFrmプリント範囲.lbl年月.Visible Then

                        intJ = intJ + 1
                        dtbrow = dtbTitle.NewRow

                        dtbrow("POSY") = mFrmプリント範囲.gudt項目Data(i).mintPosY
                        dtbrow("NAME") = Replace(mFrmプリント範囲.gudt項目Data(i).mstrName, "*", "")
                        dtbrow("FROM") = gFrmプリント範囲.txt年月From.Text
                        dtbrow("TO") = gFrmプリント範囲.txt年月To.Text

                        dtbrow("TOFLAG") = mFrmプリント範囲.gudt項目Data(i).mintToTxtFlag

                        dtbTitle.Rows.Add(dtbrow)

                    End If
                Case C_日付
                    If mFrmプリント範囲.gudt項目Data(i).mintFlag = 1 Then

                        intJ = intJ + 1
                        dtbrow = dtbTitle.NewRow

                        dtbrow("POSY") = mFrmプリント範囲.gudt項目Data(i).mintPosY
                        dtbrow("NAME") = Replace(mFrmプリント範囲.gudt項目Data(i).mstrName, "*", "")
                        dtbrow("FROM") = gFrmプリント範囲.txt日付From.Text
                        ' The end date and TOFLAG are filled only when txt日付To is visible.
                        ' Otherwise TOFLAG stays 0 and only the start date prints.
                        If gFrmプリント範囲.txt日付To.Visible = True Then
                            dtbrow("TO") = gFrmプリント範囲.txt日付To.Text
                            dtbrow("TOFLAG") = mFrmプリント範囲.gudt項目Data(i).mintToTxtFlag
                        End If

                        dtbTitle.Rows.Add(dtbrow)

                    End If
                Case C_大分
                    If mFrmプリント範囲.gudt項目Data(i).mintFlag = 1 Then

                        intJ = intJ + 1
                        dtbrow = dtbTitle.NewRow

                        dtbrow("POSY") = mFrmプリント範囲.gudt項目Data(i).mintPosY
                        dtbrow("NAME") = Replace(mFrmプリント範囲.gudt項目Data(i).mstrName, "*", "")
                        dtbrow("FROM") = gFrmプリント範囲.txt大分類From.Text
                        dtbrow("TO") = gFrmプリント範囲.txt大分類To.Text

                        dtbrow("TOFLAG") = mFrmプリント範囲.gudt項目Data(i).mintToTxtFlag

                        dtbTitle.Rows.Add(dtbrow)

                    End If
                Case C_分類
                    If mFrmプリント範囲.gudt項目Data(i).mintFlag = 1 Then

                        intJ = intJ + 1
                        dtbrow = dtbTitle.NewRow

                        dtbrow("POSY") = mFrmプリント範囲.gudt項目Data(i).mintPosY
                        dtbrow("NAME") = Replace(mFrmプリント範囲.gudt項目Data(i).mstrName, "*", "")
                        dtbrow("FROM") = gFrmプリント範囲.txt分類From.Text
                        dtbrow("TO") = gFrmプリント範囲.txt分類To.Text

                        dtbrow("TOFLAG") = mFrmプリント範囲.gudt項目Data(i).mintToTxtFlag

                        dtbTitle.Rows.Add(dtbrow)

                    End If
                Case C_部門
                    If mFrmプリント範囲.gudt項目Data(i).mintFlag = 1 Then

                        intJ = intJ + 1
                        dtbrow = dtbTitle.NewRow

                        dtbrow("POSY") = mFrmプリント範囲.gudt項目Data(i).mintPosY
                        dtbrow("NAME") = Replace(mFrmプリント範囲.gudt項目Data(i).mstrName, "*", "")
                        dtbrow("FROM") = gFrmプリント範囲.txt部門From.Text
                        dtbrow("TO") = gFrmプリント範囲.txt部門To.Text

                        dtbrow("TOFLAG") = mFrmプリント範囲.gudt項目Data(i).mintToTxtFlag

                        dtbTitle.Rows.Add(dtbrow)

                    End If
                    ' As with the store item, flag 10 or 11 adds the fixed-text row. Here the two
                    ' tests exclude each other, since one needs flag 1 and the other 10 or 11, so
                    ' this item adds at most one row.
                    If (mFrmプリント範囲.gudt項目Data(i).mintFlag = 10) Or (mFrmプリント範囲.gudt項目Data(i).mintFlag = 11) Then
                        intJ = intJ + 1
                        dtbrow = dtbTitle.NewRow

                        dtbrow("POSY") = mFrmプリント範囲.gudt項目Data(i).mintPosY
                        dtbrow("NAME") = Replace(mFrmプリント範囲.gudt項目Data(i).mstrName, "*", "")
                        dtbrow("FROM") = "自由選択"
                        dtbrow("TO") = ""

                        dtbrow("TOFLAG") = 0
                        dtbTitle.Rows.Add(dtbrow)

                    End If
                ' Same two-block pattern as C_部門: one range row for flag 1, or one fixed-text row
                ' for flag 10 or 11.
                Case C_仕入先
                    If mFrmプリント範囲.gudt項目Data(i).mintFlag = 1 Then

                        intJ = intJ + 1
                        dtbrow = dtbTitle.NewRow

                        dtbrow("POSY") = mFrmプリント範囲.gudt項目Data(i).mintPosY
                        dtbrow("NAME") = Replace(mFrmプリント範囲.gudt項目Data(i).mstrName, "*", "")
                        dtbrow("FROM") = gFrmプリント範囲.txt仕入先From.Text
                        dtbrow("TO") = gFrmプリント範囲.txt仕入先To.Text

                        dtbrow("TOFLAG") = mFrmプリント範囲.gudt項目Data(i).mintToTxtFlag

                        dtbTitle.Rows.Add(dtbrow)

                    End If
                    If (mFrmプリント範囲.gudt項目Data(i).mintFlag = 10) Or (mFrmプリント範囲.gudt項目Data(i).mintFlag = 11) Then
                        intJ = intJ + 1
                        dtbrow = dtbTitle.NewRow

                        dtbrow("POSY") = mFrmプリント範囲.gudt項目Data(i).mintPosY
                        dtbrow("NAME") = Replace(mFrmプリント範囲.gudt項目Data(i).mstrName, "*", "")
                        dtbrow("FROM") = "自由選択"
                        dtbrow("TO") = ""

                        dtbrow("TOFLAG") = 0
                        dtbTitle.Rows.Add(dtbrow)

                    End If
                ' Same two-block pattern again, so this item also adds at most one row.
                Case C_メーカー
                    If mFrmプリント範囲.gudt項目Data(i).mintFlag = 1 Then

                        intJ = intJ + 1
                        dtbrow = dtbTitle.NewRow

                        dtbrow("POSY") = mFrmプリント範囲.gudt項目Data(i).mintPosY
                        dtbrow("NAME") = Replace(mFrmプリント範囲.gudt項目Data(i).mstrName, "*", "")
                        dtbrow("FROM") = gFrmプリント範囲.txtメーカーFrom.Text
                        dtbrow("TO") = gFrmプリント範囲.txtメーカーTo.Text

                        dtbrow("TOFLAG") = mFrmプリント範囲.gudt項目Data(i).mintToTxtFlag

                        dtbTitle.Rows.Add(dtbrow)

                    End If
                    If (mFrmプリント範囲.gudt項目Data(i).mintFlag = 10) Or (mFrmプリント範囲.gudt項目Data(i).mintFlag = 11) Then
                        intJ = intJ + 1
                        dtbrow = dtbTitle.NewRow

                        dtbrow("POSY") = mFrmプリント範囲.gudt項目Data(i).mintPosY
                        dtbrow("NAME") = Replace(mFrmプリント範囲.gudt項目Data(i).mstrName, "*", "")
                        dtbrow("FROM") = "自由選択"
                        dtbrow("TO") = ""

                        dtbrow("TOFLAG") = 0
                        dtbTitle.Rows.Add(dtbrow)

                    End If
                ' From C_商品 through C_年月日４, an item adds a row only for flag 1. The exception is
                ' C_季節, which also adds the fixed-text row for flag 10 or 11.
                Case C_商品
                    If mFrmプリント範囲.gudt項目Data(i).mintFlag = 1 Then

                        intJ = intJ + 1
                        dtbrow = dtbTitle.NewRow

                        dtbrow("POSY") = mFrmプリント範囲.gudt項目Data(i).mintPosY
                        dtbrow("NAME") = Replace(mFrmプリント範囲.gudt項目Data(i).mstrName, "*", "")
                        dtbrow("FROM") = gFrmプリント範囲.txt商品From.Text
                        dtbrow("TO") = gFrmプリント範囲.txt商品To.Text

                        dtbrow("TOFLAG") = mFrmプリント範囲.gudt項目Data(i).mintToTxtFlag

                        dtbTitle.Rows.Add(dtbrow)

                    End If
                Case C_得意先
                    If mFrmプリント範囲.gudt項目Data(i).mintFlag = 1 Then

                        intJ = intJ + 1
                        dtbrow = dtbTitle.NewRow

                        dtbrow("POSY") = mFrmプリント範囲.gudt項目Data(i).mintPosY
                        dtbrow("NAME") = Replace(mFrmプリント範囲.gudt項目Data(i).mstrName, "*", "")
                        dtbrow("FROM") = gFrmプリント範囲.txt得意先From.Text
                        dtbrow("TO") = gFrmプリント範囲.txt得意先To.Text

                        dtbrow("TOFLAG") = mFrmプリント範囲.gudt項目Data(i).mintToTxtFlag

                        dtbTitle.Rows.Add(dtbrow)

                    End If
                Case C_担当者
                    If mFrmプリント範囲.gudt項目Data(i).mintFlag = 1 Then

                        intJ = intJ + 1
                        dtbrow = dtbTitle.NewRow

                        dtbrow("POSY") = mFrmプリント範囲.gudt項目Data(i).mintPosY
                        dtbrow("NAME") = Replace(mFrmプリント範囲.gudt項目Data(i).mstrName, "*", "")
                        dtbrow("FROM") = gFrmプリント範囲.txt担当者From.Text
                        dtbrow("TO") = gFrmプリント範囲.txt担当者To.Text

                        dtbrow("TOFLAG") = mFrmプリント範囲.gudt項目Data(i).mintToTxtFlag

                        dtbTitle.Rows.Add(dtbrow)

                    End If
                Case C_クラス
                    If mFrmプリント範囲.gudt項目Data(i).mintFlag = 1 Then

                        intJ = intJ + 1
                        dtbrow = dtbTitle.NewRow

                        dtbrow("POSY") = mFrmプリント範囲.gudt項目Data(i).mintPosY
                        dtbrow("NAME") = Replace(mFrmプリント範囲.gudt項目Data(i).mstrName, "*", "")
                        dtbrow("FROM") = gFrmプリント範囲.txtクラスFrom.Text
                        dtbrow("TO") = gFrmプリント範囲.txtクラスTo.Text

                        dtbrow("TOFLAG") = mFrmプリント範囲.gudt項目Data(i).mintToTxtFlag

                        dtbTitle.Rows.Add(dtbrow)

                    End If
                Case C_委託
                    If mFrmプリント範囲.gudt項目Data(i).mintFlag = 1 Then

                        intJ = intJ + 1
                        dtbrow = dtbTitle.NewRow

                        dtbrow("POSY") = mFrmプリント範囲.gudt項目Data(i).mintPosY
                        dtbrow("NAME") = Replace(mFrmプリント範囲.gudt項目Data(i).mstrName, "*", "")
                        dtbrow("FROM") = gFrmプリント範囲.txt委託From.Text

                        dtbrow("TO") = gFrmプリント範囲.txt委託To.Text

                        dtbrow("TOFLAG") = mFrmプリント範囲.gudt項目Data(i).mintToTxtFlag

                        dtbTitle.Rows.Add(dtbrow)

                    End If
                Case C_レポート
                    If mFrmプリント範囲.gudt項目Data(i).mintFlag = 1 Then

                        intJ = intJ + 1
                        dtbrow = dtbTitle.NewRow

                        dtbrow("POSY") = mFrmプリント範囲.gudt項目Data(i).mintPosY
                        dtbrow("NAME") = Replace(mFrmプリント範囲.gudt項目Data(i).mstrName, "*", "")

                        dtbrow("FROM") = gFrmプリント範囲.txtレポートFrom.Text
                        dtbrow("TO") = gFrmプリント範囲.txtレポートTo.Text

                        dtbrow("TOFLAG") = mFrmプリント範囲.gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(dtbrow)


                    End If
                Case C_レジ
                    If mFrmプリント範囲.gudt項目Data(i).mintFlag = 1 Then

                        intJ = intJ + 1
                        dtbrow = dtbTitle.NewRow

                        dtbrow("POSY") = mFrmプリント範囲.gudt項目Data(i).mintPosY
                        dtbrow("NAME") = Replace(mFrmプリント範囲.gudt項目Data(i).mstrName, "*", "")
                        dtbrow("FROM") = gFrmプリント範囲.txtレジFrom.Text

                        dtbrow("TO") = gFrmプリント範囲.txtレジTo.Text

                        dtbrow("TOFLAG") = mFrmプリント範囲.gudt項目Data(i).mintToTxtFlag

                        dtbTitle.Rows.Add(dtbrow)

                    End If
                Case C_品番
                    If mFrmプリント範囲.gudt項目Data(i).mintFlag = 1 Then

                        intJ = intJ + 1
                        dtbrow = dtbTitle.NewRow

                        dtbrow("POSY") = mFrmプリント範囲.gudt項目Data(i).mintPosY
                        dtbrow("NAME") = Replace(mFrmプリント範囲.gudt項目Data(i).mstrName, "*", "")
                        dtbrow("FROM") = gFrmプリント範囲.txt品番From.Text
                        dtbrow("TO") = gFrmプリント範囲.txt品番to.Text
                        dtbrow("TOFLAG") = mFrmプリント範囲.gudt項目Data(i).mintToTxtFlag

                        dtbTitle.Rows.Add(dtbrow)

                    End If
                Case C_カラー
                    If mFrmプリント範囲.gudt項目Data(i).mintFlag = 1 Then

                        intJ = intJ + 1
                        dtbrow = dtbTitle.NewRow

                        dtbrow("POSY") = mFrmプリント範囲.gudt項目Data(i).mintPosY
                        dtbrow("NAME") = Replace(mFrmプリント範囲.gudt項目Data(i).mstrName, "*", "")
                        dtbrow("FROM") = gFrmプリント範囲.txtカラーFrom.Text
                        dtbrow("TO") = gFrmプリント範囲.txtカラーTo.Text

                        dtbrow("TOFLAG") = mFrmプリント範囲.gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(dtbrow)

                    End If
                Case C_サイズ
                    If mFrmプリント範囲.gudt項目Data(i).mintFlag = 1 Then

                        intJ = intJ + 1
                        dtbrow = dtbTitle.NewRow

                        dtbrow("POSY") = mFrmプリント範囲.gudt項目Data(i).mintPosY
                        dtbrow("NAME") = Replace(mFrmプリント範囲.gudt項目Data(i).mstrName, "*", "")
                        dtbrow("FROM") = gFrmプリント範囲.txtサイズFrom.Text

                        dtbrow("TO") = gFrmプリント範囲.txtサイズTo.Text

                        dtbrow("TOFLAG") = mFrmプリント範囲.gudt項目Data(i).mintToTxtFlag

                        dtbTitle.Rows.Add(dtbrow)

                    End If
                Case C_季節
                    If mFrmプリント範囲.gudt項目Data(i).mintFlag = 1 Then

                        intJ = intJ + 1
                        dtbrow = dtbTitle.NewRow

                        dtbrow("POSY") = mFrmプリント範囲.gudt項目Data(i).mintPosY
                        dtbrow("NAME") = Replace(mFrmプリント範囲.gudt項目Data(i).mstrName, "*", "")
                        dtbrow("FROM") = gFrmプリント範囲.txt季節From.Text

                        dtbrow("TO") = gFrmプリント範囲.txt季節To.Text

                        dtbrow("TOFLAG") = mFrmプリント範囲.gudt項目Data(i).mintToTxtFlag

                        dtbTitle.Rows.Add(dtbrow)

                    End If

                    ' C_季節 is the last item in the loop that adds the fixed-text row for flag 10
                    ' or 11.
                    If (mFrmプリント範囲.gudt項目Data(i).mintFlag = 10) Or (mFrmプリント範囲.gudt項目Data(i).mintFlag = 11) Then
                        intJ = intJ + 1
                        dtbrow = dtbTitle.NewRow

                        dtbrow("POSY") = mFrmプリント範囲.gudt項目Data(i).mintPosY
                        dtbrow("NAME") = Replace(mFrmプリント範囲.gudt項目Data(i).mstrName, "*", "")
                        dtbrow("FROM") = "自由選択"
                        dtbrow("TO") = ""

                        dtbrow("TOFLAG") = 0
                        dtbTitle.Rows.Add(dtbrow)

                    End If
                ' C_年月日 through C_年月日４ each read their own From and To boxes and add one row, only
                ' when their flag is 1.
                Case C_年月日
                    If mFrmプリント範囲.gudt項目Data(i).mintFlag = 1 Then

                        intJ = intJ + 1
                        dtbrow = dtbTitle.NewRow

                        dtbrow("POSY") = mFrmプリント範囲.gudt項目Data(i).mintPosY
                        dtbrow("NAME") = Replace(mFrmプリント範囲.gudt項目Data(i).mstrName, "*", "")
                        dtbrow("FROM") = gFrmプリント範囲.txt年月日From.Text
                        dtbrow("TO") = gFrmプリント範囲.txt年月日To.Text

                        dtbrow("TOFLAG") = mFrmプリント範囲.gudt項目Data(i).mintToTxtFlag

                        dtbTitle.Rows.Add(dtbrow)

                    End If
                Case C_年月日２
                    If mFrmプリント範囲.gudt項目Data(i).mintFlag = 1 Then

                        intJ = intJ + 1
                        dtbrow = dtbTitle.NewRow

                        dtbrow("POSY") = mFrmプリント範囲.gudt項目Data(i).mintPosY
                        dtbrow("NAME") = Replace(mFrmプリント範囲.gudt項目Data(i).mstrName, "*", "")
                        dtbrow("FROM") = gFrmプリント範囲.txt年月日２From.Text
                        dtbrow("TO") = gFrmプリント範囲.txt年月日２To.Text

                        dtbrow("TOFLAG") = mFrmプリント範囲.gudt項目Data(i).mintToTxtFlag

                        dtbTitle.Rows.Add(dtbrow)

                    End If
                Case C_年月日３
                    If mFrmプリント範囲.gudt項目Data(i).mintFlag = 1 Then

                        intJ = intJ + 1
                        dtbrow = dtbTitle.NewRow

                        dtbrow("POSY") = mFrmプリント範囲.gudt項目Data(i).mintPosY
                        dtbrow("NAME") = Replace(mFrmプリント範囲.gudt項目Data(i).mstrName, "*", "")
                        dtbrow("FROM") = gFrmプリント範囲.txt年月日３From.Text
                        dtbrow("TO") = gFrmプリント範囲.txt年月日３To.Text

                        dtbrow("TOFLAG") = mFrmプリント範囲.gudt項目Data(i).mintToTxtFlag

                        dtbTitle.Rows.Add(dtbrow)

                    End If
                ' This is the last item in the loop range, so an item constant beyond C_年月日４ would
                ' never be reached by the For.
                Case C_年月日４
                    If mFrmプリント範囲.gudt項目Data(i).mintFlag = 1 Then

                        intJ = intJ + 1
                        dtbrow = dtbTitle.NewRow

                        dtbrow("POSY") = mFrmプリント範囲.gudt項目Data(i).mintPosY
                        dtbrow("NAME") = Replace(mFrmプリント範囲.gudt項目Data(i).mstrName, "*", "")
                        dtbrow("FROM") = gFrmプリント範囲.txt年月日４From.Text
                        dtbrow("TO") = gFrmプリント範囲.txt年月日４To.Text

                        dtbrow("TOFLAG") = mFrmプリント範囲.gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(dtbrow)

                    End If
            End Select
        Next


    End Sub

    ''' <summary>
    ''' Copies sorted rows 0 to intmax into the ten header slots, so row 0 goes to lbl1 and row 9 to
    ''' lbl10. Rows 10 and later are read but match no case, so an eleventh condition does not
    ''' appear on the page. intmax must not exceed the table's last index, because Rows(i) is read
    ''' before the Select.
    ''' </summary>
    Private Sub Sub検索条件設定(ByVal dtbTitle As DataTable, ByVal intmax As Integer)

        Dim drowT As DataRow
        Dim i As Integer

        For i = 0 To intmax
            drowT = dtbTitle.Rows(i)
            Select Case i
                Case 0
                    ' The separator and end label appear only when TOFLAG is 1. Any other value,
                    ' including the default 0, shows just the name and the start text.
                    If CInt(drowT("TOFLAG")) = 1 Then
                        lbl1kara.Visible = True
                        lbl1To.Visible = True
                        lbl1To.Text = CStr(drowT("TO"))
                    End If
                    ' Slot labels are made visible here but never hidden, so a slot with no row
                    ' keeps the visibility it has in the layout.
                    lbl1.Visible = True
                    lbl1from.Visible = True
                    lbl1.Text = CStr(drowT("NAME"))
                    lbl1from.Text = CStr(drowT("FROM"))
                Case 1
                    If CInt(drowT("TOFLAG")) = 1 Then
                        lbl2kara.Visible = True
                        lbl2To.Visible = True
                        lbl2To.Text = CStr(drowT("TO"))
                    End If
                    lbl2.Visible = True
                    lbl2From.Visible = True
                    lbl2.Text = CStr(drowT("NAME"))
                    lbl2From.Text = CStr(drowT("FROM"))
                Case 2
                    If CInt(drowT("TOFLAG")) = 1 Then
                        lbl3kara.Visible = True
                        lbl3To.Visible = True
                        lbl3To.Text = CStr(drowT("TO"))
                    End If
                    lbl3.Visible = True
                    lbl3From.Visible = True
                    lbl3.Text = CStr(drowT("NAME"))
                    lbl3From.Text = CStr(drowT("FROM"))
                Case 3
                    If CInt(drowT("TOFLAG")) = 1 Then
                        lbl4kara.Visible = True
                        lbl4To.Visible = True
                        lbl4To.Text = CStr(drowT("TO"))
                    End If
                    lbl4.Visible = True
                    lbl4From.Visible = True
                    lbl4.Text = CStr(drowT("NAME"))
                    lbl4From.Text = CStr(drowT("FROM"))
                Case 4
                    If CInt(drowT("TOFLAG")) = 1 Then
                        lbl5kara.Visible = True
                        lbl5To.Visible = True
                        lbl5To.Text = CStr(drowT("TO"))
                    End If
                    lbl5.Visible = True
                    lbl5From.Visible = True
                    lbl5.Text = CStr(drowT("NAME"))
                    lbl5From.Text = CStr(drowT("FROM"))
                Case 5
                    If CInt(drowT("TOFLAG")) = 1 Then
                        lbl6kara.Visible = True
                        lbl6To.Visible = True
                        lbl6To.Text = CStr(drowT("TO"))
                    End If
                    lbl6.Visible = True
                    lbl6From.Visible = True
                    lbl6.Text = CStr(drowT("NAME"))
                    lbl6From.Text = CStr(drowT("FROM"))
                Case 6
                    If CInt(drowT("TOFLAG")) = 1 Then
                        lbl7kara.Visible = True
                        lbl7To.Visible = True
                        lbl7To.Text = CStr(drowT("TO"))
                    End If
                    lbl7.Visible = True
                    lbl7From.Visible = True
                    lbl7.Text = CStr(drowT("NAME"))
                    lbl7From.Text = CStr(drowT("FROM"))
                Case 7
                    If CInt(drowT("TOFLAG")) = 1 Then
                        lbl8kara.Visible = True
                        lbl8To.Visible = True
                        lbl8To.Text = CStr(drowT("TO"))
                    End If
                    lbl8.Visible = True
                    lbl8From.Visible = True
                    lbl8.Text = CStr(drowT("NAME"))
                    lbl8From.Text = CStr(drowT("FROM"))
                Case 8
                    If CInt(drowT("TOFLAG")) = 1 Then
                        lbl9kara.Visible = True
                        lbl9To.Visible = True
                        lbl9To.Text = CStr(drowT("TO"))
                    End If
                    lbl9.Visible = True
                    lbl9From.Visible = True
                    lbl9.Text = CStr(drowT("NAME"))
                    lbl9From.Text = CStr(drowT("FROM"))
                ' This is the tenth and last condition slot; lbl11 is used for a radio choice, not
                ' for a condition.
                Case 9
                    If CInt(drowT("TOFLAG")) = 1 Then
                        lbl10kara.Visible = True
                        lbl10To.Visible = True
                        lbl10To.Text = CStr(drowT("TO"))
                    End If
                    lbl10.Visible = True
                    lbl10From.Visible = True
                    lbl10.Text = CStr(drowT("NAME"))
                    lbl10From.Text = CStr(drowT("FROM"))
            End Select
        Next
    End Sub
End Class
