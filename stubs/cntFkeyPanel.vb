' Stand-in for the suite's function-key panel control cntFkeyPanel (cntFkeyPanel.cntFkeyPanel), which cannot be
' had here: the keys F1-F12 and Shift+F1-F12 as buttons, a message line and a progress bar.
Namespace cntFkeyPanel

    ''' <summary>
    ''' ファンクションキーパネル
    ''' </summary>
    Public Class cntFkeyPanel
        Inherits UserControl

        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""
        Public mcntFPintPbar(1) As Integer

        ''' <summary>
        ''' キーがクリックされた（1-24）
        ''' </summary>
        Public Event cntFP_Click(ByVal intKey As Integer)

        Private mbtnKey(24) As Button
        Private mlblMsg As New Label
        Private mpgbBar As New ProgressBar

        Public Sub New()
            Dim intI As Integer
            Me.Height = 100
            For intI = 1 To 24
                mbtnKey(intI) = New Button
                mbtnKey(intI).Tag = intI
                mbtnKey(intI).TabStop = False
                mbtnKey(intI).SetBounds(4 + ((intI - 1) Mod 12) * 83, 26 + ((intI - 1) \ 12) * 36, 80, 34)
                AddHandler mbtnKey(intI).Click, AddressOf subKey_Click
                Me.Controls.Add(mbtnKey(intI))
            Next
            mlblMsg.SetBounds(4, 2, 790, 22)
            mpgbBar.SetBounds(800, 4, 196, 18)
            Me.Controls.Add(mlblMsg)
            Me.Controls.Add(mpgbBar)
            mcntFP_Init()
        End Sub

        ''' <summary>
        ''' 初期化：キーをすべて空・無効に
        ''' </summary>
        Public Sub mcntFP_Init()
            Dim intI As Integer
            For intI = 0 To 24
                mcntFPintF_FUNC(intI) = False
                mcntFPstrL_NAME(intI) = ""
                mcntFPstrB_NAME(intI) = ""
                mcntFPcolBColor(intI) = SystemColors.Control
                mcntFPcolFColor(intI) = SystemColors.ControlText
            Next
            mcntFPstrMsg = ""
            cntsubFP_Disp(1)
        End Sub

        ''' <summary>
        ''' 表示（1:キー 5:メッセージ 6:プログレスバー）
        ''' </summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Dim intI As Integer
            Select Case intMode
                Case 1
                    For intI = 1 To 24
                        With mbtnKey(intI)
                            .Text = mcntFPstrL_NAME(intI) & vbCrLf & mcntFPstrB_NAME(intI)
                            .BackColor = mcntFPcolBColor(intI)
                            .ForeColor = mcntFPcolFColor(intI)
                            .Enabled = mcntFPintF_FUNC(intI)
                            .Visible = intI <= 12 OrElse mcntFPstrB_NAME(intI) <> ""
                        End With
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                Case 6
                    mpgbBar.Maximum = Math.Max(mcntFPintPbar(0), 0)
                    mpgbBar.Value = Math.Min(Math.Max(mcntFPintPbar(1), 0), mpgbBar.Maximum)
            End Select
        End Sub

        Private Sub subKey_Click(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent cntFP_Click(CInt(CType(sender, Button).Tag))
        End Sub

    End Class

End Namespace
