''' <summary>
''' 設定画面：このプログラムのプリンター（gstrPrinterNm、ヘッダーの11番目）をインストール済みプリンターから選ぶ
''' </summary>
Public Class FrmH0511MT_設定
    Inherits System.Windows.Forms.Form

    Private mcboPrinter As New ComboBox
    Private mbtnOK As New Button
    Private mbtnCancel As New Button

    ''' <summary>
    ''' コンストラクタ：プリンター一覧を作り、gstrPrinterNm（なければ既定のプリンター）を選ぶ
    ''' </summary>
    Public Sub New()
        Dim strPrinter As String
        Me.Text = "プリンター設定"
        Me.ClientSize = New Size(380, 90)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ShowInTaskbar = False
        mcboPrinter.DropDownStyle = ComboBoxStyle.DropDownList
        mcboPrinter.SetBounds(10, 12, 360, 22)
        ' Each installed printer name is added as a plain string, so the OK handler can read the
        ' selection back with CStr.
        For Each strPrinter In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            mcboPrinter.Items.Add(strPrinter)
        Next
        ' If the saved name is not among the installed printers, the combo may end up with no
        ' selection. OK then leaves gstrPrinterNm unchanged.
        mcboPrinter.SelectedItem = If(Len(Trim(gstrPrinterNm)) > 0, gstrPrinterNm, New System.Drawing.Printing.PrinterSettings().PrinterName)
        mbtnOK.Text = "OK"
        mbtnOK.SetBounds(190, 52, 85, 28)
        mbtnCancel.Text = "キャンセル"
        mbtnCancel.SetBounds(285, 52, 85, 28)
        ' Cancel closes the dialog through its DialogResult alone. OK instead sets DialogResult in
        ' its handler, so that it can store the choice first.
        mbtnCancel.DialogResult = DialogResult.Cancel
        AddHandler mbtnOK.Click, AddressOf mbtnOK_Click
        Me.Controls.AddRange(New Control() {mcboPrinter, mbtnOK, mbtnCancel})
        Me.AcceptButton = mbtnOK
        Me.CancelButton = mbtnCancel
    End Sub

    ''' <summary>
    ''' OK：選んだプリンターを gstrPrinterNm とヘッダーへ
    ''' </summary>
    Private Sub mbtnOK_Click(ByVal sender As Object, ByVal e As EventArgs)
        If mcboPrinter.SelectedItem IsNot Nothing Then
            gstrPrinterNm = CStr(mcboPrinter.SelectedItem)
            ' Slot 11 of the header names holds the printer. Redisplaying the header makes the new
            ' name show straight away on the range screen.
            gFrmプリント範囲.CntHP.mcntHP_NAME(11) = gstrPrinterNm
            gFrmプリント範囲.CntHP.mcntHP_Disp()
        End If
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
