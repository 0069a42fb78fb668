Imports System.Collections.Generic

''' <summary>
''' 範囲画面：キーの経路、入力エラー、F3 中止、Shift+F1 担当者、処理店舗固定
''' </summary>
Public Class DialogTests

    <Fact>
    Public Sub Keys_reach_the_program_only_when_enabled_and_F3_puts_the_boxes_back()
        Dim lstSeen As New List(Of String)
        ' Only boxes left through Type run their leave check. The date "2026/02/30" is no real
        ' date, and the カラーTo value is set without leaving the box.
        UiDriver.Run(UiDriver.OnDialog(Sub(dlg)
                                           UiDriver.Type(dlg.txt店舗From, "5", dlg.txt店舗To)
                                           UiDriver.Type(dlg.txt日付From, "2026/02/30", dlg.txtカラーFrom)
                                           dlg.txtカラーTo.Text = "200"
                                           UiDriver.Press(dlg, Keys.F9)
                                       End Sub),
                     UiDriver.OnDialog(Sub(dlg)
                                           ' Expects the input error message and mblnERR_On True
                                           ' after the entries above.
                                           lstSeen.Add(dlg.CntFP.mcntFPstrMsg & dlg.mblnERR_On)
                                           ' F3 sets every box back to its start value and clears
                                           ' the error flag, as the next step records.
                                           UiDriver.Press(dlg, Keys.F3)
                                       End Sub),
                     UiDriver.OnDialog(Sub(dlg)
                                           lstSeen.Add(dlg.txt店舗From.Text & "," & dlg.txt店舗To.Text & "," & dlg.txt日付From.Text & "," & dlg.txtカラーFrom.Text & "," & dlg.txtカラーTo.Text & "," & dlg.mblnERR_On)
                                           ' After the reset F8 reaches the file dialog, which
                                           ' shows the error no longer blocks output.
                                           UiDriver.Press(dlg, Keys.F8)
                                       End Sub),
                     UiDriver.OnFileDialog(Nothing),
                     UiDriver.OnDialog(Sub(dlg) UiDriver.Press(dlg, Keys.F1)))
        ' Start values are stores 1 to 99999, today's date, and codes 1 to 9999.
        Assert.Equal({"入力項目にエラーがあります。True", "1,99999," & Format(Now, "yyyy/MM/dd") & ",1,9999,False"}, lstSeen)
    End Sub

    <Fact>
    Public Sub Input_errors_stop_the_output_with_message_17()
        Dim lstSeen As New List(Of String)
        ' From 5 above To 2 must stop the output. If a file dialog opened instead, the next
        ' OnDialog step would never match and the run would time out.
        UiDriver.Run(UiDriver.OnDialog(Sub(dlg)
                                           dlg.txt店舗From.Text = "5"
                                           dlg.txt店舗To.Text = "2"
                                           UiDriver.Press(dlg, Keys.F8)
                                       End Sub),
                     UiDriver.OnDialog(Sub(dlg)
                                           lstSeen.Add(dlg.CntFP.mcntFPstrMsg)
                                           dlg.txt店舗To.Text = "99999"
                                           ' The store range is valid now, but month 13 day 45
                                           ' still fails.
                                           dlg.txt日付To.Text = "2026/13/45"
                                           UiDriver.Press(dlg, Keys.F8)
                                       End Sub),
                     UiDriver.OnDialog(Sub(dlg)
                                           lstSeen.Add(dlg.CntFP.mcntFPstrMsg)
                                           UiDriver.Press(dlg, Keys.F1)
                                       End Sub))
        Assert.Equal({"入力項目にエラーがあります。", "入力項目にエラーがあります。"}, lstSeen)
    End Sub

    <Fact>
    Public Sub Shift_F1_refuses_an_unknown_operator()
        Dim strSeen As String = ""
        ' Key 13 is Shift+F1. The code 99 is refused, so the name panel keeps 00001 and glngIni担当者
        ' stays 1.
        UiDriver.Run(UiDriver.OnDialog(Sub(dlg) UiDriver.Click(dlg, 13)),
                     UiDriver.OnOperator("99"),
                     UiDriver.OnDialog(Sub(dlg)
                                           strSeen = dlg.CntHP.mcntHP_NAME(8) & "|" & dlg.CntFP.mcntFPstrMsg & "|" & dlg.glngIni担当者
                                           UiDriver.Press(dlg, Keys.F1)
                                       End Sub))
        Assert.Equal("00001|担当者が登録されていません。|1", strSeen)
    End Sub

    <Fact>
    Public Sub A_fixed_store_fills_and_locks_the_store_boxes()
        Dim strSeen As String = ""
        ' RunWith writes a settings file whose Xml処理店舗 is "3" before starting.
        UiDriver.RunWith(Sub(udt) udt.Xml処理店舗 = "3",
                         UiDriver.OnDialog(Sub(dlg)
                                               strSeen = dlg.txt店舗From.Text & dlg.txt店舗To.Text & dlg.txt店舗From.Enabled & (dlg.ActiveControl Is dlg.txt日付From)
                                               UiDriver.Press(dlg, Keys.F1)
                                           End Sub))
        ' "33FalseTrue" means both store boxes hold 3, the From box is disabled, and focus starts
        ' on the From date.
        Assert.Equal("33FalseTrue", strSeen)
    End Sub

End Class
