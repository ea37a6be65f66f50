' Stand-in for the suite's system class clsSYSTM: reads the company's system row
' (fiscal first month, closing day) from the system table.
Imports System.Data.OracleClient

Namespace clsSYSTM

    Public Class mclsSYSTM
        Public Structure SYSTM項目
            Dim mintKAISYA As Integer      '会社コード
            Dim mintHAJIME As Integer      '期首月
            Dim mintSIME As Integer        '締日
        End Structure
        Public mudtSYSTM(0) As SYSTM項目
        Public mcnnMate As OracleConnection

        Public Sub subシステム_Clear_All()
            mudtSYSTM(0) = New SYSTM項目
        End Sub

        Public Function fncシステム_get() As Boolean
            Dim dtb As New DataTable
            Dim cmd As New OracleCommand("SELECT hajime, sime FROM systm WHERE kaisya_cd = @kaisya", mcnnMate)
            cmd.AddParameter("kaisya", mudtSYSTM(0).mintKAISYA)
            If New OracleDataAdapter(cmd).Fill(dtb) = 0 Then Return False
            mudtSYSTM(0).mintHAJIME = CInt(dtb.Rows(0)("hajime"))
            mudtSYSTM(0).mintSIME = CInt(dtb.Rows(0)("sime"))
            Return True
        End Function
    End Class
End Namespace
