' Stand-ins for the suite's screen controls: cntFkeyPanel.cntFkeyPanel (function-key panel with a
' message line and a progress bar), cntHeaderPanel.cntHeaderPanel (the range screen's header) and
' NnsTextBox.NnsTextBox (the suite's text box).
Namespace cntFkeyPanel

    Public Class cntFkeyPanel
        Inherits UserControl

        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String
        Public mcntFPintPbar(1) As Integer
        Public Event FkeyClick(ByVal intKey As Integer)

        Private mbtnKey(24) As Button
        Public lblMsg As New Label
        Public pbr As New ProgressBar

        Public Sub New()
            Me.Height = 100
            Me.Dock = DockStyle.Bottom
            lblMsg.SetBounds(4, 4, 560, 20)
            lblMsg.ForeColor = Color.Blue
            pbr.SetBounds(570, 4, 220, 18)
            Me.Controls.Add(lblMsg)
            Me.Controls.Add(pbr)
            For I As Integer = 1 To 24
                Dim btn As New Button
                btn.Tag = I
                btn.TabStop = False
                btn.SetBounds(4 + ((I - 1) Mod 12) * 66, 28 + ((I - 1) \ 12) * 36, 64, 34)
                AddHandler btn.Click, Sub(s, e) RaiseEvent FkeyClick(CInt(CType(s, Button).Tag))
                mbtnKey(I) = btn
                Me.Controls.Add(btn)
            Next
            mcntFP_Init()
        End Sub

        Public Sub mcntFP_Init()
            For I As Integer = 0 To 24
                mcntFPintF_FUNC(I) = False
                mcntFPstrL_NAME(I) = ""
                mcntFPstrB_NAME(I) = ""
                mcntFPcolBColor(I) = SystemColors.Control
                mcntFPcolFColor(I) = SystemColors.ControlText
            Next
            mcntFPstrMsg = ""
        End Sub

        ''' <summary>1=キー表示 5=メッセージ表示 6=プログレスバー表示</summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1
                    For I As Integer = 1 To 24
                        mbtnKey(I).Text = mcntFPstrL_NAME(I) & vbCrLf & mcntFPstrB_NAME(I)
                        mbtnKey(I).BackColor = mcntFPcolBColor(I)
                        mbtnKey(I).ForeColor = mcntFPcolFColor(I)
                        mbtnKey(I).Enabled = mcntFPintF_FUNC(I)
                        mbtnKey(I).Visible = mcntFPstrB_NAME(I) <> ""
                    Next
                Case 5
                    lblMsg.Text = mcntFPstrMsg
                Case 6
                    pbr.Maximum = Math.Max(mcntFPintPbar(0), 1)
                    pbr.Value = Math.Min(Math.Max(mcntFPintPbar(1), 0), pbr.Maximum)
            End Select
        End Sub
    End Class
End Namespace

Namespace cntHeaderPanel

    Public Class cntHeaderPanel
        Inherits UserControl

        ''' <summary>0=タイトル 1=プロジェクト 2=バージョン 3-8=店舗・端末・担当者 11=プリンター</summary>
        Public mcntHP_NAME(11) As String
        Public lblTitle As New Label
        Public lblInfo As New Label

        Public Sub New()
            Me.Height = 64
            Me.Dock = DockStyle.Top
            lblTitle.SetBounds(4, 4, 780, 28)
            lblTitle.Font = New Font(Me.Font.FontFamily, 14, FontStyle.Bold)
            lblTitle.TextAlign = ContentAlignment.MiddleCenter
            lblInfo.SetBounds(4, 36, 780, 20)
            Me.Controls.Add(lblTitle)
            Me.Controls.Add(lblInfo)
            mcntHP_Init()
        End Sub

        Public Sub mcntHP_Init()
            For I As Integer = 0 To 11
                mcntHP_NAME(I) = ""
            Next
        End Sub

        Public Sub mcntHP_Disp()
            lblTitle.Text = mcntHP_NAME(0)
            lblInfo.Text = mcntHP_NAME(1) & "  " & mcntHP_NAME(2) & "    " & _
                mcntHP_NAME(3) & mcntHP_NAME(4) & "  " & mcntHP_NAME(5) & mcntHP_NAME(6) & "  " & _
                mcntHP_NAME(7) & mcntHP_NAME(8) & "  " & mcntHP_NAME(11)
        End Sub
    End Class
End Namespace

Namespace NnsTextBox
    Public Class NnsTextBox
        Inherits TextBox
    End Class
End Namespace
