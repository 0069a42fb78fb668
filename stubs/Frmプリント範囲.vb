' Stand-in for the suite's range dialog Frmプリント範囲 (Frmプリント範囲.mFrmプリント範囲) and its header panel, which
' cannot be had here. The modal dialog builds its boxes, combo boxes, radio buttons and check boxes from the
' definitions the program hands it, shows the header (CntHP) and the function keys (CntFP), checks the input,
' raises its events to the program, and handles F3 中止 and Shift+F1 担当者 itself.
Namespace Frmプリント範囲

    ''' <summary>
    ''' ヘッダーパネル（0:帳票名 1:PGMID 2:Ver 3-8:店舗・端末・担当者 11:プリンター）
    ''' </summary>
    Public Class cntHeaderPanel
        Inherits UserControl

        Public mcntHP_NAME(11) As String
        Private mlblTitle As New Label
        Private mlblInfo As New Label

        Public Sub New()
            Me.Height = 50
            Me.BackColor = Color.Navy
            mlblTitle.SetBounds(8, 8, 400, 34)
            mlblTitle.ForeColor = Color.White
            mlblTitle.Font = New Font(Me.Font.FontFamily, 16)
            mlblInfo.SetBounds(420, 16, 580, 22)
            mlblInfo.ForeColor = Color.White
            Me.Controls.Add(mlblTitle)
            Me.Controls.Add(mlblInfo)
        End Sub

        Public Sub mcntHP_Init()
            ReDim mcntHP_NAME(11)
            mcntHP_Disp()
        End Sub

        Public Sub mcntHP_Disp()
            mlblTitle.Text = mcntHP_NAME(0)
            mlblInfo.Text = Trim(Join(mcntHP_NAME, " ").Substring(Len(mcntHP_NAME(0))))
        End Sub
    End Class

    ''' <summary>
    ''' プリント範囲指定画面
    ''' </summary>
    Public Class mFrmプリント範囲
        Inherits Form

        Public Structure Command項目
            Public mstrConnand As String
        End Structure

        Public Structure 項目
            Public mstrName As String
            Public mintFlag As Integer
            Public mintKey As Integer
            Public mintPosX As Integer
            Public mintPosY As Integer
            Public mintIndex As Integer
            Public mintTabStop As Integer
            Public mintHome As Integer
            Public mintOrder As Integer
            Public mintNoteFlag As Integer
            Public mstrNoteContents As String
            Public mintToTxtFlag As Integer
            Public mstrInitFrom As String
            Public mstrInitTo As String
            Public mlngInitFrom As Long
            Public mlngInitTo As Long
            Public mintNnsMaxByte As Integer
            Public mintCopyFlag As Integer
            Public mstrMemo1 As String
            Public mstrMemo2 As String
        End Structure

        Public Structure チェックボックス項目
            Public mintFlag As Integer
            Public mstrGbxNm As String
            Public mintLocationX As Integer
            Public mintLocationY As Integer
            Public mintSizeWidth As Integer
            Public mintSizeHeight As Integer
            Public mblnchkNm1Flag As Boolean
            Public mintchkNm1_X As Integer
            Public mintchkNm1_Y As Integer
            Public mstrchkNm1 As String
            Public mblnchkNm1_Chk As Boolean
            Public mblnchkNm2Flag As Boolean
            Public mintchkNm2_X As Integer
            Public mintchkNm2_Y As Integer
            Public mstrchkNm2 As String
            Public mblnchkNm2_Chk As Boolean
            Public mblnchkNm3Flag As Boolean
            Public mintchkNm3_X As Integer
            Public mintchkNm3_Y As Integer
            Public mstrchkNm3 As String
            Public mblnchkNm3_Chk As Boolean
            Public mblnchkNm4Flag As Boolean
            Public mintchkNm4_X As Integer
            Public mintchkNm4_Y As Integer
            Public mstrchkNm4 As String
            Public mblnchkNm4_Chk As Boolean
            Public mblnchkNm5Flag As Boolean
            Public mintchkNm5_X As Integer
            Public mintchkNm5_Y As Integer
            Public mstrchkNm5 As String
            Public mblnchkNm5_Chk As Boolean
            Public mblnchkNm6Flag As Boolean
            Public mintchkNm6_X As Integer
            Public mintchkNm6_Y As Integer
            Public mstrchkNm6 As String
            Public mblnchkNm6_Chk As Boolean
            Public mblnchkNm7Flag As Boolean
            Public mintchkNm7_X As Integer
            Public mintchkNm7_Y As Integer
            Public mstrchkNm7 As String
            Public mblnchkNm7_Chk As Boolean
            Public mblnchkNm8Flag As Boolean
            Public mintchkNm8_X As Integer
            Public mintchkNm8_Y As Integer
            Public mstrchkNm8 As String
            Public mblnchkNm8_Chk As Boolean
        End Structure

        Public gudtCommandData() As Command項目
        Public gudt項目Data() As 項目
        Public gudtチェックボックス項目Data() As チェックボックス項目
        Public gudtラジオボックス項目Data() As チェックボックス項目
        Public mstr画面定義_File As String

        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Disp_New_Go()
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        Public Event Frmプリント範囲_Got(ByVal e As Integer)
        Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)

        Public CntHP As New cntHeaderPanel
        Public CntFP As New cntFkeyPanel.cntFkeyPanel
        Public Fkey(24) As Boolean
        Public mblnChk_Cancel As Boolean
        Public mblnERR_On As Boolean
        Public gblnSNAME_Home_get As Boolean
        Public glngIni担当者 As Long
        Public gdtbColor As New DataTable
        Public mcnnMate As Oracle.DataAccess.Client.OracleConnection
        Public gobjCommDB As clsCommDB.mclsCommDB

        Public txt店舗From As NnsTextBox.NnsTextBox
        Public txt店舗To As NnsTextBox.NnsTextBox
        Public txt日付From As NnsTextBox.NnsTextBox
        Public txt日付To As NnsTextBox.NnsTextBox
        Public txt委託From As NnsTextBox.NnsTextBox
        Public txt委託To As NnsTextBox.NnsTextBox
        Public txtカラーFrom As NnsTextBox.NnsTextBox
        Public txtカラーTo As NnsTextBox.NnsTextBox
        Public txt年月日From As NnsTextBox.NnsTextBox
        Public cboカラーFrom As New ComboBox
        Public cboカラーto As New ComboBox
        Public rbn1_1 As RadioButton
        Public rbn1_2 As RadioButton
        Public rbn3_1 As RadioButton
        Public rbn3_2 As RadioButton

        Private Const C_項目数 As Integer = 28
        Private mlblName(C_項目数) As Label
        Private mtxtFrom(C_項目数) As NnsTextBox.NnsTextBox
        Private mtxtTo(C_項目数) As NnsTextBox.NnsTextBox
        Private mgbxGroup(5) As GroupBox        '1-3:ラジオ 4-5:チェック
        Private mbtnOption(5, 8) As ButtonBase

        ''' <summary>
        ''' コンストラクタ：全項目のボックスを作り（非表示）、名前付きの項目につなぐ
        ''' </summary>
        Public Sub New()
            Dim intI As Integer
            Dim intN As Integer
            Me.Text = "プリント範囲"
            Me.ClientSize = New Size(1010, 700)
            Me.KeyPreview = True
            Me.StartPosition = FormStartPosition.CenterScreen
            CntHP.Dock = DockStyle.Top
            CntFP.Dock = DockStyle.Bottom
            Me.Controls.Add(CntHP)
            Me.Controls.Add(CntFP)
            AddHandler CntFP.cntFP_Click, AddressOf subFkey_Press

            For intI = 1 To C_項目数
                mlblName(intI) = New Label With {.Visible = False, .AutoSize = True}
                mtxtFrom(intI) = New NnsTextBox.NnsTextBox With {.Visible = False, .Tag = 2 * intI - 1, .TabIndex = 2 * intI}
                mtxtTo(intI) = New NnsTextBox.NnsTextBox With {.Visible = False, .Tag = 2 * intI, .TabIndex = 2 * intI + 1}
                For Each txtBox As NnsTextBox.NnsTextBox In New NnsTextBox.NnsTextBox() {mtxtFrom(intI), mtxtTo(intI)}
                    AddHandler txtBox.Enter, AddressOf subTxt_Enter
                    AddHandler txtBox.Leave, AddressOf subTxt_Leave
                    AddHandler txtBox.TextChanged, AddressOf subTxt_TextChanged
                    AddHandler txtBox.KeyDown, AddressOf subTxt_KeyDown
                Next
                Me.Controls.AddRange(New Control() {mlblName(intI), mtxtFrom(intI), mtxtTo(intI)})
            Next
            txt店舗From = mtxtFrom(1) : txt店舗To = mtxtTo(1)
            txt日付From = mtxtFrom(3) : txt日付To = mtxtTo(3)
            txt委託From = mtxtFrom(13) : txt委託To = mtxtTo(13)
            txtカラーFrom = mtxtFrom(17) : txtカラーTo = mtxtTo(17)
            txt年月日From = mtxtFrom(20)
            For Each cbo As ComboBox In New ComboBox() {cboカラーFrom, cboカラーto}
                cbo.DropDownStyle = ComboBoxStyle.DropDownList
                cbo.Visible = False
                cbo.Width = 200
                cbo.TabStop = False
                AddHandler cbo.SelectionChangeCommitted, AddressOf subCbo_SelectionChangeCommitted
                Me.Controls.Add(cbo)
            Next

            For intI = 1 To 5
                mgbxGroup(intI) = New GroupBox With {.Visible = False, .TabIndex = 100 + intI}
                For intN = 1 To 8
                    If intI <= 3 Then
                        mbtnOption(intI, intN) = New RadioButton
                    Else
                        mbtnOption(intI, intN) = New CheckBox
                    End If
                    mbtnOption(intI, intN).AutoSize = True
                    mbtnOption(intI, intN).Tag = intI * 10 + intN
                    AddHandler mbtnOption(intI, intN).Click, AddressOf subOption_Click
                    mgbxGroup(intI).Controls.Add(mbtnOption(intI, intN))
                Next
                Me.Controls.Add(mgbxGroup(intI))
            Next
            rbn1_1 = CType(mbtnOption(1, 1), RadioButton) : rbn1_2 = CType(mbtnOption(1, 2), RadioButton)
            rbn3_1 = CType(mbtnOption(3, 1), RadioButton) : rbn3_2 = CType(mbtnOption(3, 2), RadioButton)

            Dim cols As DataColumn() = New DataColumn(0) {}
            cols(0) = gdtbColor.Columns.Add("CD", GetType(Integer))
            gdtbColor.PrimaryKey = cols
            gdtbColor.Columns.Add("NM", GetType(String))
        End Sub

        ''' <summary>
        ''' 表示前：定義から画面を組み立てる
        ''' </summary>
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            Dim intI As Integer
            Dim intN As Integer
            Dim udt As チェックボックス項目
            Me.Text = CntHP.mcntHP_NAME(0)
            glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
            For intI = 1 To C_項目数
                With gudt項目Data(intI)
                    mlblName(intI).Text = .mstrName
                    mlblName(intI).Location = New Point(.mintPosX - 160, .mintPosY + 3)
                    mtxtFrom(intI).SetBounds(.mintPosX, .mintPosY, If(.mintNoteFlag = 2, 100, 12 * .mintNnsMaxByte + 12), 22)
                    mtxtTo(intI).SetBounds(mtxtFrom(intI).Right + If(intI = 17, 234, 30), .mintPosY, mtxtFrom(intI).Width, 22)
                    mtxtFrom(intI).MaxLength = If(.mintNoteFlag = 2, 10, .mintNnsMaxByte)
                    mtxtTo(intI).MaxLength = mtxtFrom(intI).MaxLength
                    If .mintNoteFlag <> 2 Then
                        mtxtFrom(intI).NnsMinValue = .mlngInitFrom
                        mtxtFrom(intI).NnsMaxValue = .mlngInitTo
                        mtxtTo(intI).NnsMinValue = .mlngInitFrom
                        mtxtTo(intI).NnsMaxValue = .mlngInitTo
                    End If
                    mlblName(intI).Visible = .mintFlag = 1
                    mtxtFrom(intI).Visible = .mintFlag = 1
                    mtxtTo(intI).Visible = .mintFlag = 1 AndAlso .mintToTxtFlag = 1
                End With
            Next
            cboカラーFrom.Location = New Point(txtカラーFrom.Right + 4, txtカラーFrom.Top)
            cboカラーto.Location = New Point(txtカラーTo.Right + 4, txtカラーTo.Top)
            cboカラーFrom.Visible = txtカラーFrom.Visible
            cboカラーto.Visible = txtカラーTo.Visible

            For intI = 1 To 5
                If intI <= 3 Then
                    udt = gudtラジオボックス項目Data(intI)
                ElseIf intI - 3 <= gudtチェックボックス項目Data.GetUpperBound(0) Then
                    udt = gudtチェックボックス項目Data(intI - 3)
                Else
                    Continue For
                End If
                mgbxGroup(intI).Text = udt.mstrGbxNm
                mgbxGroup(intI).SetBounds(udt.mintLocationX, udt.mintLocationY, udt.mintSizeWidth, udt.mintSizeHeight)
                mgbxGroup(intI).Visible = udt.mintFlag = 1
                For intN = 1 To 8
                    With mbtnOption(intI, intN)
                        .Text = CStr(fncOption(udt, "mstrchkNm" & intN))
                        .Location = New Point(CInt(fncOption(udt, "mintchkNm" & intN & "_X")), CInt(fncOption(udt, "mintchkNm" & intN & "_Y")))
                        .Visible = CBool(fncOption(udt, "mblnchkNm" & intN & "Flag"))
                    End With
                Next
            Next
            sub初期値セット()
            MyBase.OnLoad(e)
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            Me.SelectNextControl(CntFP, True, True, True, True)
            RaiseEvent Frmプリント範囲_ShownGo()
        End Sub

        Private Function fncOption(ByVal udt As チェックボックス項目, ByVal strField As String) As Object
            Return GetType(チェックボックス項目).GetField(strField).GetValue(udt)
        End Function

        ''' <summary>
        ''' 初期値：ボックスは定義の初期値（日付は yyyy/MM/dd）、処理店舗固定時は店舗を入力不可に、オプションは定義の選択
        ''' </summary>
        Private Sub sub初期値セット()
            Dim intI As Integer
            Dim intN As Integer
            Dim int処理店舗 As Integer = CInt(gobjCommDB.Xml初期設定.Xml処理店舗)
            For intI = 1 To C_項目数
                With gudt項目Data(intI)
                    If .mintNoteFlag = 2 Then
                        mtxtFrom(intI).Text = fnc日付表示(.mlngInitFrom)
                        mtxtTo(intI).Text = fnc日付表示(.mlngInitTo)
                    ElseIf intI = 16 Then
                        mtxtFrom(intI).Text = Trim(.mstrInitFrom)
                        mtxtTo(intI).Text = .mstrInitTo
                    Else
                        mtxtFrom(intI).Text = CStr(.mlngInitFrom)
                        mtxtTo(intI).Text = CStr(.mlngInitTo)
                    End If
                End With
            Next
            If int処理店舗 <> 99999 Then
                txt店舗From.Text = CStr(int処理店舗)
                txt店舗To.Text = CStr(int処理店舗)
            End If
            txt店舗From.Enabled = int処理店舗 = 99999
            txt店舗To.Enabled = int処理店舗 = 99999
            For intI = 1 To 5
                For intN = 1 To 8
                    If intI <= 3 Then
                        CType(mbtnOption(intI, intN), RadioButton).Checked = CBool(fncOption(gudtラジオボックス項目Data(intI), "mblnchkNm" & intN & "_Chk"))
                    ElseIf intI - 3 <= gudtチェックボックス項目Data.GetUpperBound(0) Then
                        CType(mbtnOption(intI, intN), CheckBox).Checked = CBool(fncOption(gudtチェックボックス項目Data(intI - 3), "mblnchkNm" & intN & "_Chk"))
                    End If
                Next
            Next
            mblnERR_On = False
        End Sub

        Private Function fnc日付表示(ByVal lngDate As Long) As String
            Dim dtmDate As DateTime
            If DateTime.TryParseExact(CStr(lngDate), "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, dtmDate) Then
                Return Format(dtmDate, "yyyy/MM/dd")
            End If
            Return ""
        End Function

        ''' <summary>
        ''' 入力チェック：表示中の全ボックス（数値は初期値の範囲、日付は日付、From ≦ To）。エラーはメッセージ17
        ''' </summary>
        Private Function fnc入力チェック() As Boolean
            Dim intI As Integer
            Dim blnOK As Boolean = True
            Dim dtmFrom As DateTime
            Dim dtmTo As DateTime
            For intI = 1 To C_項目数
                If mtxtFrom(intI).Visible AndAlso intI <> 16 Then
                    If gudt項目Data(intI).mintNoteFlag = 2 Then
                        blnOK = blnOK AndAlso DateTime.TryParseExact(mtxtFrom(intI).Text, "yyyy/MM/dd", Nothing, Globalization.DateTimeStyles.None, dtmFrom)
                        If mtxtTo(intI).Visible Then
                            blnOK = blnOK AndAlso DateTime.TryParseExact(mtxtTo(intI).Text, "yyyy/MM/dd", Nothing, Globalization.DateTimeStyles.None, dtmTo) _
                                          AndAlso dtmFrom <= dtmTo
                        End If
                    Else
                        blnOK = blnOK AndAlso mtxtFrom(intI).fncNnsCheck()
                        If mtxtTo(intI).Visible Then
                            blnOK = blnOK AndAlso mtxtTo(intI).fncNnsCheck() AndAlso CDec(mtxtFrom(intI).Text) <= CDec(mtxtTo(intI).Text)
                        End If
                    End If
                End If
            Next
            mblnERR_On = Not blnOK
            If mblnERR_On AndAlso gobjCommDB.FncGET_MSG(17, 17) Then
                CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
                CntFP.cntsubFP_Disp(5)
            End If
            Return blnOK
        End Function

        ''' <summary>
        ''' ファンクションキー（F1-F12:1-12、Shift+F1-F12:13-24）
        ''' </summary>
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            If e.KeyCode >= Keys.F1 AndAlso e.KeyCode <= Keys.F12 Then
                e.Handled = True
                subFkey_Press(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
            End If
            MyBase.OnKeyDown(e)
        End Sub

        ''' <summary>
        ''' キー処理：使えるキーだけ。3:中止 13:担当者 はここで、他は入力チェックのあと Out
        ''' </summary>
        Private Sub subFkey_Press(ByVal intKey As Integer)
            If Fkey(intKey) = False Then
                Exit Sub
            End If
            Select Case intKey
                Case 3
                    mblnChk_Cancel = True
                    sub初期値セット()
                    CntFP.mcntFPstrMsg = ""
                    CntFP.cntsubFP_Disp(5)
                    RaiseEvent Frmプリント範囲_Disp_New_Go()
                Case 13
                    sub担当者変更()
                Case Else
                    fnc入力チェック()
                    RaiseEvent Frmプリント範囲_Out(intKey)
            End Select
        End Sub

        ''' <summary>
        ''' キーの使用可否を CntFP に反映
        ''' </summary>
        Public Sub subFkey_Function()
            Dim intI As Integer
            For intI = 1 To 24
                CntFP.mcntFPintF_FUNC(intI) = Fkey(intI)
            Next
            CntFP.cntsubFP_Disp(1)
        End Sub

        ''' <summary>
        ''' 担当者変更：番号を聞き、担当者テーブルにあれば glngIni担当者 とヘッダーを変える
        ''' </summary>
        Private Sub sub担当者変更()
            Dim frm As New Form With {.Text = "担当者", .ClientSize = New Size(260, 70), .FormBorderStyle = FormBorderStyle.FixedDialog, _
                                      .StartPosition = FormStartPosition.CenterParent, .ShowInTaskbar = False}
            Dim txt As New NnsTextBox.NnsTextBox With {.NnsOnlyChar = "0123456789", .MaxLength = 5, .Location = New Point(10, 10)}
            Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(10, 40)}
            Dim btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel, .Location = New Point(100, 40)}
            Dim objTanto As New clsTANTO.mclsTANTO
            frm.Controls.AddRange(New Control() {txt, btnOK, btnCancel})
            frm.AcceptButton = btnOK
            frm.CancelButton = btnCancel
            If frm.ShowDialog(Me) = DialogResult.OK AndAlso IsNumeric(txt.Text) Then
                objTanto.mcnnMate = mcnnMate
                objTanto.mintKAISYA = CInt(gobjCommDB.Xml初期設定.Xml会社)
                objTanto.mlngCD = CLng(txt.Text)
                If objTanto.fncTANTO_Check() Then
                    glngIni担当者 = objTanto.mlngCD
                    CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
                    CntHP.mcntHP_Disp()
                    CntFP.mcntFPstrMsg = objTanto.mstrTANTO_Name
                Else
                    CntFP.mcntFPstrMsg = "担当者が登録されていません。"
                End If
                CntFP.cntsubFP_Disp(5)
            End If
            frm.Dispose()
        End Sub

        Private Sub subTxt_Enter(ByVal sender As Object, ByVal e As EventArgs)
            Dim intCode As Integer = CInt(CType(sender, Control).Tag)
            If mblnERR_On = False Then
                CntFP.mcntFPstrMsg = Trim(gudt項目Data((intCode + 1) \ 2).mstrMemo1)
                CntFP.cntsubFP_Disp(5)
            End If
            RaiseEvent Frmプリント範囲_Got(intCode)
        End Sub

        Private Sub subTxt_Leave(ByVal sender As Object, ByVal e As EventArgs)
            Dim txtBox As NnsTextBox.NnsTextBox = CType(sender, NnsTextBox.NnsTextBox)
            Dim dtmDate As DateTime
            If gudt項目Data((CInt(txtBox.Tag) + 1) \ 2).mintNoteFlag = 2 AndAlso _
               DateTime.TryParseExact(txtBox.Text, "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, dtmDate) Then
                txtBox.Text = Format(dtmDate, "yyyy/MM/dd")
            End If
            fnc入力チェック()
            RaiseEvent Frmプリント範囲_Lost(CInt(txtBox.Tag))
        End Sub

        Private Sub subTxt_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent Frmプリント範囲_Txtchg(CInt(CType(sender, Control).Tag))
        End Sub

        Private Sub subTxt_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then
                e.Handled = True
                RaiseEvent Frmプリント範囲_TxtIn(CInt(CType(sender, Control).Tag))
                Me.SelectNextControl(CType(sender, Control), True, True, True, True)
            End If
        End Sub

        ''' <summary>
        ''' 特売の選択：その CD を同じ側のボックスへ
        ''' </summary>
        Private Sub subCbo_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs)
            Dim cbo As ComboBox = CType(sender, ComboBox)
            Dim txtBox As NnsTextBox.NnsTextBox = If(cbo Is cboカラーFrom, txtカラーFrom, txtカラーTo)
            If cbo.SelectedItem IsNot Nothing Then
                txtBox.Text = CStr(CType(cbo.SelectedItem, DataRowView)("CD"))
                fnc入力チェック()
            End If
        End Sub

        Private Sub subOption_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim intTag As Integer = CInt(CType(sender, Control).Tag)
            Select Case intTag \ 10
                Case 1 : RaiseEvent Frmプリント範囲_Rbn1Chg(intTag Mod 10)
                Case 2 : RaiseEvent Frmプリント範囲_Rbn2Chg(intTag Mod 10)
                Case 3 : RaiseEvent Frmプリント範囲_Rbn3Chg(intTag Mod 10)
                Case 4 : RaiseEvent Frmプリント範囲_Chk1Chg(intTag Mod 10)
                Case 5 : RaiseEvent Frmプリント範囲_Chk2chg(intTag Mod 10)
            End Select
        End Sub

        ''' <summary>
        ''' 名称取得（項目が表示中のときだけ。なければ ""）
        ''' </summary>
        Public Function fncTenpo_Nm_Get(ByVal intCd As Integer) As String
            Return fncName_Get(1, "TENPO", intCd)
        End Function

        Public Function fncBumon_Nm_Get(ByVal intCd As Integer) As String
            Return fncName_Get(6, "BUMON", intCd)
        End Function

        Public Function fncSiire_Nm_Get(ByVal intCd As Integer) As String
            Return fncName_Get(7, "SIIRE", intCd)
        End Function

        Private Function fncName_Get(ByVal intItem As Integer, ByVal strTable As String, ByVal intCd As Integer) As String
            Dim strName As String = ""
            If gudt項目Data(intItem).mintFlag = 1 Then
                fncName(strName, mcnnMate, strTable, "KAISYA", gobjCommDB.Xml初期設定.Xml会社, "CD", intCd)
            End If
            Return strName
        End Function

    End Class

End Namespace
