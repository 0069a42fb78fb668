Imports System.Collections.Generic

''' <summary>
''' 起動：範囲画面、画面定義ファイルの作成・読込・読込エラー
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub Start_opens_the_range_dialog_and_writes_the_definition_file()
        Dim strSeen As String = ""
        UiDriver.Run(UiDriver.OnDialog(Sub(dlg)
                                           With dlg.CntHP
                                               ' Window title, then header panel items 1, 4, 6 and
                                               ' 8 joined with bars.
                                               strSeen = dlg.Text & "|" & .mcntHP_NAME(1) & "|" & .mcntHP_NAME(4) & "|" & .mcntHP_NAME(6) & "|" & .mcntHP_NAME(8)
                                           End With
                                           With dlg.CntFP
                                               ' Names of F1, F5, F6, F7 and F8 run together with
                                               ' no separator.
                                               strSeen &= "|" & .mcntFPstrB_NAME(1) & .mcntFPstrB_NAME(5) & .mcntFPstrB_NAME(6) & .mcntFPstrB_NAME(7) & .mcntFPstrB_NAME(8)
                                           End With
                                           strSeen &= "|" & dlg.txt日付From.Text & "|" & dlg.txt日付To.Text & "|" & (dlg.ActiveControl Is dlg.txt店舗From)
                                           ' Six settings appended as digits. With the defaults
                                           ' from a deleted settings file this gives "120110".
                                           strSeen &= "|" & gintIniCYOUAI & gint数量少数桁 & gintSyohnTenpoLock & gintEOSCD & gintUkinKubn & gintDkinKubn
                                           UiDriver.Press(dlg, Keys.F1)
                                       End Sub))
        Dim strToday As String = Format(Now, "yyyy/MM/dd")
        Assert.Equal("特売指示確認表|H0511MT|1|1|00001|終了表示即印字ＰＤＦＣＳＶ|" & strToday & "|" & strToday & "|True|120110", strSeen)
        Assert.True(IO.File.Exists(UiDriver.mstr画面定義))
    End Sub

    <Fact>
    Public Sub Next_start_reads_the_definition_file_and_a_broken_one_shows_message_90()
        Dim strTitle As String = ""
        Dim lstMsg As New List(Of String)
        Dim enc As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")
        ' Run deletes the definition file, so this first start writes a fresh one.
        UiDriver.Run(UiDriver.OnDialog(Sub(dlg) UiDriver.Press(dlg, Keys.F1)))
        Dim strDef As String = IO.File.ReadAllText(UiDriver.mstr画面定義, enc)
        ' The new title has as many characters as the old title plus its trailing space. The next
        ' start shows it as the window title.
        IO.File.WriteAllText(UiDriver.mstr画面定義, strDef.Replace(",特売指示確認表 ", ",特売確認テスト表"), enc)
        UiDriver.RunKeep(UiDriver.OnDialog(Sub(dlg)
                                               strTitle = dlg.Text
                                               UiDriver.Press(dlg, Keys.F1)
                                           End Sub))
        ' A cut-off XML file. The only step is OnMsg, because the range dialog never opens and the
        ' load error is shown instead.
        IO.File.WriteAllText(UiDriver.mstr画面定義, "<XmlData><Xml名称>", enc)
        UiDriver.RunKeep(UiDriver.OnMsg(lstMsg))
        Assert.Equal("特売確認テスト表", strTitle)
        Assert.Equal({"画面定義ファイルが読み込めません。"}, lstMsg)
    End Sub

End Class
