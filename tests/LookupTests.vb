Imports System.Collections.Generic

''' <summary>
''' 店舗ボックスを離れたときの特売一覧と、その他名 288 による CSV の売単価(込)
''' </summary>
Public Class LookupTests

    ''' <summary>
    ''' Lists the CD column of the combo's DataRowView items, joined by commas, e.g. "101,102,103".
    ''' </summary>
    Private Shared Function fncCds(ByVal cbo As ComboBox) As String
        Return String.Join(",", cbo.Items.Cast(Of DataRowView)().Select(Function(drv) CStr(drv("CD"))))
    End Function

    <Fact>
    Public Sub Leaving_the_store_boxes_lists_the_sales_of_those_stores_and_each_combo_keeps_its_choice()
        Dim lstSeen As New List(Of String)
        UiDriver.Run(UiDriver.OnDialog(Sub(dlg)
                                           ' Leaving the store To box reloads both combos. Stores
                                           ' 1 to 99999 give sales 101 to 103, while 1 to 1 gives
                                           ' only 101 and 102.
                                           UiDriver.Type(dlg.txt店舗To, "99999", dlg.txt日付From)
                                           lstSeen.Add(fncCds(dlg.cboカラーFrom) & "|" & fncCds(dlg.cboカラーto))
                                           UiDriver.Type(dlg.txt店舗To, "1", dlg.txt日付From)
                                           lstSeen.Add(fncCds(dlg.cboカラーFrom) & "|" & fncCds(dlg.cboカラーto))
                                           ' Each combo is given a different index; reading both
                                           ' back shows one does not follow the other.
                                           dlg.cboカラーFrom.SelectedIndex = 0
                                           dlg.cboカラーto.SelectedIndex = 1
                                           lstSeen.Add(dlg.cboカラーFrom.SelectedIndex & "|" & dlg.cboカラーto.SelectedIndex)
                                           UiDriver.Press(dlg, Keys.F1)
                                       End Sub))
        Assert.Equal({"101,102,103|101,102,103", "101,102|101,102", "0|1"}, lstSeen)
    End Sub

    <Fact>
    Public Sub Csv_last_price_column_follows_SNAME_288()
        Dim strDir As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "H0511MT_" & Guid.NewGuid().ToString("N"))).FullName
        Dim lstSteps As New List(Of Func(Of Form, Boolean))
        ' The step lambdas run later on the timer, so each one reads intSet, the copy taken in its
        ' own iteration.
        For Each intKubn As Integer In {0, 2}
            Dim intSet As Integer = intKubn
            lstSteps.Add(UiDriver.OnDialog(Sub(dlg)
                                               ' gintUkinKubn is set just before F8, so the CSV
                                               ' uses it. The files are named 0.csv and 2.csv after
                                               ' it.
                                               gintUkinKubn = intSet
                                               dlg.rbn1_1.Checked = True
                                               UiDriver.Press(dlg, Keys.F8)
                                           End Sub))
            lstSteps.Add(UiDriver.OnFileDialog(IO.Path.Combine(strDir, intKubn & ".csv")))
        Next
        lstSteps.Add(UiDriver.OnDialog(Sub(dlg) UiDriver.Press(dlg, Keys.F1)))
        UiDriver.Run(lstSteps.ToArray())
        Dim enc As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")
        Assert.Equal("1,本店,101,年末大売出し,20200101,0900,20991231,2100,4901234567894,緑茶 500ml,60,98,66,98,",
                     IO.File.ReadAllLines(IO.Path.Combine(strDir, "0.csv"), enc)(3))
        Assert.Equal("1,本店,101,年末大売出し,20200101,0900,20991231,2100,4902345678901,ポテトチップス,80,128,88,138,",
                     IO.File.ReadAllLines(IO.Path.Combine(strDir, "2.csv"), enc)(4))
    End Sub

End Class
