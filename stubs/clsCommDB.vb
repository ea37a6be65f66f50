' Stand-in for the suite's common class clsCommDB: the common settings file (INI\NNS_MATE_初期設定.xml),
' the database connection, the server date, the message table, the save dialog and the CSV/PDF line writer.
Imports System.IO
Imports System.Xml.Serialization
Imports System.Data.OracleClient

Namespace clsCommDB

    Public Class mclsCommDB
        '共通設定データ
        Public Structure XmlData
            Dim Xml会社 As String
            Dim Xml店舗 As String
            Dim Xml名称 As String
            Dim Xml端末 As String
            Dim Xml端末名称 As String
            Dim Xml担当者 As String
            Dim Xml複数起動 As String
            Dim Xmlオラクル As String
            Dim XmlCSV_READ_PATH As String
            Dim XmlCSV_READ_PATHLast As String
            Dim XmlCSV_READ_Last As String
            Dim XmlCSV_WRITE_PATH As String
            Dim XmlCSV_WRITE_PATHLast As String
            Dim XmlCSV_WRITE_Last As String
            Dim XmlEXCEL_PATH As String
            Dim XmlPDF_PATH As String
            Dim XmlLOG_PATH As String
            Dim XmlLOG As String
            Dim Xml端末Level As String
            Dim Xml担当Level As String
            Dim XmlメンテMode As String
            Dim Xml実行チェック As String
            Dim XmlSuperPassWord As String
            Dim XmlPrintNo As String
            Dim Xml検索 As String
            Dim Xml処理店舗 As String
            Dim Xmlプリンター As String
            Dim Xml週開始曜日 As String
            Dim Xml下代表示 As String
            Dim XmlTotalPage As String
        End Structure
        Public Xml初期設定 As New XmlData
        Private serializer As New XmlSerializer(GetType(XmlData))
        Private mstr初期設定_File As String = "\INI\NNS_MATE_初期設定.xml"
        Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        Public mstrPATH As String
        Public mcnnMate As New OracleConnection
        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mstrMsg_1 As String
        Public mintPrintSEQ_999 As Integer

        'ＣＳＶ・ＰＤＦ書出し
        Public mstrCSV_Write_Title As String
        Public mstrCSV_Write_Path As String
        Public mstrCSV_Write_Name As String
        Public mstrCSV_Write_Filter As String
        Public mstrCSV_Write_Filter_Chk As String
        Public mstrCSV_Write_File_Name As String
        Public mintCSV_Write_Status As Integer

        ''' <summary>共通設定ファイルを読込む。読めない時は False。</summary>
        Public Function pfc共通開始(ByVal objForm As Object) As Boolean
            Try
                Using sr As New StreamReader(mstrPATH & mstr初期設定_File, Shift_JIS)
                    Xml初期設定 = serializer.Deserialize(sr)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Function pfcDBOpen() As Boolean
            Try
                mcnnMate.ConnectionString = Xml初期設定.Xmlオラクル
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Sub pfcGetSysdate()
            Dim strNow As String
            strNow = New OracleCommand("SELECT to_char(localtimestamp, 'YYYYMMDDHH24MISS')", mcnnMate).ExecuteScalar()
            mintSYSDATE = CInt(strNow.Substring(0, 8))
            mintSYSDATE_Time = CInt(strNow.Substring(8))
        End Sub

        ''' <summary>メッセージマスタから mstrMsg_1 を取得する。</summary>
        Public Function FncGET_MSG(ByVal intMsg1 As Integer, ByVal intMsg2 As Integer) As Boolean
            Dim cmd As New OracleCommand("SELECT msg FROM msgm WHERE msg_cd1 = @cd1 AND msg_cd2 = @cd2", mcnnMate)
            cmd.AddParameter("cd1", intMsg1)
            cmd.AddParameter("cd2", intMsg2)
            Dim objMsg As Object = cmd.ExecuteScalar()
            If objMsg Is Nothing Then Return False
            mstrMsg_1 = CStr(objMsg)
            Return True
        End Function

        Public Sub psb共通終了()
            Using sw As New StreamWriter(mstrPATH & mstr初期設定_File, False, Shift_JIS)
                serializer.Serialize(sw, Xml初期設定)
            End Using
        End Sub

        ''' <summary>
        ''' 保存ダイアログ。mintCSV_Write_Status 0=選択 1=中止 2=ファイル名無し 9=その他エラー
        ''' </summary>
        Public Sub pfcCSV_Write_Main()
            Try
                Using dlg As New SaveFileDialog
                    dlg.Title = mstrCSV_Write_Title
                    dlg.InitialDirectory = mstrCSV_Write_Path
                    dlg.FileName = mstrCSV_Write_Name
                    dlg.Filter = mstrCSV_Write_Filter
                    If dlg.ShowDialog() <> DialogResult.OK Then
                        mintCSV_Write_Status = 1
                    ElseIf Path.GetFileName(dlg.FileName) = "" Then
                        mintCSV_Write_Status = 2
                    Else
                        mstrCSV_Write_File_Name = dlg.FileName
                        If Not mstrCSV_Write_File_Name.ToUpper.EndsWith(mstrCSV_Write_Filter_Chk.ToUpper) Then
                            mstrCSV_Write_File_Name = mstrCSV_Write_File_Name & mstrCSV_Write_Filter_Chk
                        End If
                        mstrCSV_Write_Path = Path.GetDirectoryName(mstrCSV_Write_File_Name)
                        mintCSV_Write_Status = 0
                    End If
                End Using
            Catch ex As Exception
                mintCSV_Write_Status = 9
            End Try
        End Sub

        ''' <summary>False=新規（文字列そのまま）、True=追加（１行）。Shift_JIS。</summary>
        Public Function pfcCSV_Write_Item(ByVal strID As String, ByVal blnAppend As Boolean, ByVal strData As String) As Boolean
            Try
                Using sw As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, Shift_JIS)
                    sw.Write(strData & If(blnAppend, vbCrLf, ""))
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class
End Namespace
