Imports System.Collections.Generic

''' <summary>
''' Shift+F5 設定：プリンターの選択
''' </summary>
Public Class SettingTests

    ''' <summary>
    ''' Step for the settings form: it picks the printer by name in the form's first combo, then
    ''' clicks OK or Cancel.
    ''' </summary>
    Private Shared Function fncPick(ByVal strPrinter As String, ByVal blnOK As Boolean) As Func(Of Form, Boolean)
        Return Function(frm)
                   If Not TypeOf frm Is FrmH0511MT_設定 Then Return False
                   frm.Controls.OfType(Of ComboBox)().First().SelectedItem = strPrinter
                   CType(If(blnOK, frm.AcceptButton, frm.CancelButton), Button).PerformClick()
                   Return True
               End Function
    End Function

    <Fact>
    Public Sub Shift_F5_sets_the_printer_on_OK_and_not_on_cancel()
        Dim lstSeen As New List(Of String)
        ' Key 17 is Shift+F5, which opens the settings form.
        UiDriver.Run(UiDriver.OnDialog(Sub(dlg) UiDriver.Click(dlg, 17)),
                     fncPick("PDF2", True),
                     UiDriver.OnDialog(Sub(dlg)
                                           ' Both gstrPrinterNm and header panel item 11 must show
                                           ' the chosen printer.
                                           lstSeen.Add(gstrPrinterNm & "|" & dlg.CntHP.mcntHP_NAME(11))
                                           UiDriver.Click(dlg, 17)
                                       End Sub),
                     fncPick("PDF", False),
                     UiDriver.OnDialog(Sub(dlg)
                                           lstSeen.Add(gstrPrinterNm & "|" & dlg.CntHP.mcntHP_NAME(11))
                                           UiDriver.Press(dlg, Keys.F1)
                                       End Sub))
        ' The second pick, "PDF", is cancelled, so both reads still show PDF2.
        Assert.Equal({"PDF2|PDF2", "PDF2|PDF2"}, lstSeen)
    End Sub

End Class
