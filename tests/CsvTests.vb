Imports System.Collections.Generic

''' <summary>
''' F8 ＣＳＶ と F1 終了
''' </summary>
Public Class CsvTests

    ''' <summary>
    ''' Each test gets its own instance and therefore its own new temp folder, so the file checks
    ''' see only that test's output.
    ''' </summary>
    Private ReadOnly mstrDir As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "H0511MT_" & Guid.NewGuid().ToString("N"))).FullName
    Private ReadOnly menc As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")

    <Fact>
    Public Sub Csv_with_and_without_product_lines()
        Dim strSeen As String = ""
        ' rbn1_1 gives the layout with product columns; compare a.csv with b.csv below.
        UiDriver.Run(UiDriver.OnDialog(Sub(dlg)
                                           dlg.rbn1_1.Checked = True
                                           UiDriver.Press(dlg, Keys.F8)
                                       End Sub),
                     UiDriver.OnFileDialog(IO.Path.Combine(mstrDir, "a.csv")),
                     UiDriver.OnDialog(Sub(dlg)
                                           ' Read after the first CSV. The progress bar value 4
                                           ' equals the four data rows written to a.csv.
                                           strSeen = dlg.CntFP.mcntFPstrMsg & dlg.CntFP.mcntFPintPbar(0)
                                           dlg.rbn1_2.Checked = True
                                           UiDriver.Press(dlg, Keys.F8)
                                       End Sub),
                     UiDriver.OnFileDialog(IO.Path.Combine(mstrDir, "b.csv")),
                     UiDriver.OnDialog(Sub(dlg) UiDriver.Press(dlg, Keys.F1)))
        Assert.Equal("ＣＳＶ書出しが終了しました。4", strSeen)
        ' Two title lines come before the header. Each data row repeats the store and sale columns
        ' before its product.
        Assert.Equal({"特売指示確認表(H0511MT)", "",
                      "店舗,店舗名称,特売,特売名称,期間初,,期間終,,商品コード,商品名称,原単価,売単価,原単価(込),売単価(込),",
                      "1,本店,101,年末大売出し,20200101,0900,20991231,2100,4901234567894,緑茶 500ml,60,98,66,105,",
                      "1,本店,101,年末大売出し,20200101,0900,20991231,2100,4902345678901,ポテトチップス,80,128,88,128,",
                      "2,駅前店,101,年末大売出し,20200101,1000,20991231,2200,4901234567894,緑茶 500ml,60,100,66,108,",
                      "2,駅前店,101,年末大売出し,20200101,1000,20991231,2200,4903456789012,カップ麺,95,148,104,148,"},
                     IO.File.ReadAllLines(IO.Path.Combine(mstrDir, "a.csv"), menc))
        ' With rbn1_2 the product columns go, but there is still one line per product row, so
        ' store lines repeat, e.g. store 1 twice.
        Assert.Equal({"特売指示確認表(H0511MT)", "",
                      "店舗,店舗名称,特売,特売名称,期間初,,期間終,,",
                      "1,本店,101,年末大売出し,20200101,0900,20991231,2100,",
                      "1,本店,101,年末大売出し,20200101,0900,20991231,2100,",
                      "2,駅前店,101,年末大売出し,20200101,1000,20991231,2200,",
                      "2,駅前店,101,年末大売出し,20200101,1000,20991231,2200,"},
                     IO.File.ReadAllLines(IO.Path.Combine(mstrDir, "b.csv"), menc))
    End Sub

    <Fact>
    Public Sub Cancelled_dialog_and_wrong_extension_write_nothing()
        Dim lstMsg As New List(Of String)
        ' Cancel at the first file dialog. A .txt name at the second is refused, with a message
        ' instead of a file.
        UiDriver.Run(UiDriver.OnDialog(Sub(dlg) UiDriver.Press(dlg, Keys.F8)),
                     UiDriver.OnFileDialog(Nothing),
                     UiDriver.OnDialog(Sub(dlg)
                                           lstMsg.Add(dlg.CntFP.mcntFPstrMsg)
                                           UiDriver.Press(dlg, Keys.F8)
                                       End Sub),
                     UiDriver.OnFileDialog(IO.Path.Combine(mstrDir, "c.txt")),
                     UiDriver.OnDialog(Sub(dlg)
                                           lstMsg.Add(dlg.CntFP.mcntFPstrMsg)
                                           UiDriver.Press(dlg, Keys.F1)
                                       End Sub))
        Assert.Equal({"ＣＳＶ書出しを中止しました。", "ファイル名の拡張子が正しくありません。"}, lstMsg)
        ' Neither attempt leaves any file in the folder.
        Assert.Empty(IO.Directory.GetFiles(mstrDir))
    End Sub

    <Fact>
    Public Sub Exit_writes_operator_and_csv_folder_back_for_the_next_start()
        Dim strSeen As String = ""
        ' Key 13 is Shift+F1, which opens the operator entry where "2" is typed.
        UiDriver.Run(UiDriver.OnDialog(Sub(dlg) UiDriver.Click(dlg, 13)),
                     UiDriver.OnOperator("2"),
                     UiDriver.OnDialog(Sub(dlg) UiDriver.Press(dlg, Keys.F8)),
                     UiDriver.OnFileDialog(IO.Path.Combine(mstrDir, "d.csv")),
                     UiDriver.OnDialog(Sub(dlg) UiDriver.Press(dlg, Keys.F1)))
        ' RunKeep keeps the settings written at the first exit, so this start reads back the
        ' operator and the last CSV folder.
        UiDriver.RunKeep(UiDriver.OnDialog(Sub(dlg)
                                               strSeen = dlg.CntHP.mcntHP_NAME(8) & "|" & gstrIniCSV_WRITE_PATHLast
                                               UiDriver.Press(dlg, Keys.F1)
                                           End Sub))
        ' Operator "2" shows zero-padded to five digits. The folder is the one holding d.csv.
        Assert.Equal("00002|" & mstrDir, strSeen)
    End Sub

End Class
