Imports System.Collections.Generic

''' <summary>
''' 特別集計 type 511：範囲画面の店舗・日付・特売番号の範囲と、該当なし（メッセージ15）
''' </summary>
Public Class AggregationTests

    ''' <summary>
    ''' Builds one range-dialog step. It first appends the rows left in gdtbMain by the previous F8
    ''' to the last entry of lst, as "TENPO-CD-JAN" items joined by spaces. Passing Nothing for the
    ''' store closes with F1 and starts no new entry.
    ''' </summary>
    Private Shared Function fncOut(ByVal lst As List(Of String), ByVal strStore As String, ByVal strDate As String, ByVal strCd As String) As Func(Of Form, Boolean)
        Return UiDriver.OnDialog(Sub(dlg)
                                     If lst.Count > 0 Then lst(lst.Count - 1) &= String.Join(" ", gdtbMain.Rows.Cast(Of DataRow)().Select(Function(r) r("TENPO") & "-" & r("CD") & "-" & r("JAN")))
                                     If strStore Is Nothing Then
                                         UiDriver.Press(dlg, Keys.F1)
                                         Return
                                     End If
                                     ' This empty entry is filled by the next fncOut call, after
                                     ' this run's F8 has refilled gdtbMain.
                                     lst.Add("")
                                     ' strStore and strCd are "from-to" pairs, so "2-2" puts 2 in
                                     ' both store boxes. The one date goes into both date boxes.
                                     dlg.txt店舗From.Text = Split(strStore, "-")(0)
                                     dlg.txt店舗To.Text = Split(strStore, "-")(1)
                                     dlg.txt日付From.Text = strDate
                                     dlg.txt日付To.Text = strDate
                                     dlg.txtカラーFrom.Text = Split(strCd, "-")(0)
                                     dlg.txtカラーTo.Text = Split(strCd, "-")(1)
                                     ' Each F8 here is followed by OnFileDialog(Nothing), so no
                                     ' CSV is written, yet gdtbMain still holds the selected rows
                                     ' for the next step to read.
                                     UiDriver.Press(dlg, Keys.F8)
                                 End Sub)
    End Function

    <Fact>
    Public Sub The_ranges_select_the_sale_lines_in_store_sale_product_order()
        Dim lst As New List(Of String)
        Dim strToday As String = Format(Now, "yyyy/MM/dd")
        ' Four ranges each produce one entry. The final Nothing step only records the fourth
        ' entry's rows and exits.
        UiDriver.Run(fncOut(lst, "1-99999", strToday, "1-9999"), UiDriver.OnFileDialog(Nothing),
                     fncOut(lst, "2-2", strToday, "1-9999"), UiDriver.OnFileDialog(Nothing),
                     fncOut(lst, "1-99999", "2026/11/10", "102-9999"), UiDriver.OnFileDialog(Nothing),
                     fncOut(lst, "1-99999", "2026/10/15", "103-103"), UiDriver.OnFileDialog(Nothing),
                     fncOut(lst, Nothing, Nothing, Nothing))
        ' Rows come out ordered by store, then sale code, then JAN. For example, "1-99999" with
        ' codes "102-9999" on 2026/11/10 keeps only code 102.
        Assert.Equal({"1-101-4901234567894 1-101-4902345678901 2-101-4901234567894 2-101-4903456789012",
                      "2-101-4901234567894 2-101-4903456789012",
                      "1-102-4903456789012 2-102-4904567890123",
                      "3-103-4904567890123"}, lst)
    End Sub

    <Fact>
    Public Sub No_sale_in_range_shows_message_15_also_with_the_store_item_hidden()
        Dim lstMsg As New List(Of String)
        Dim lst As New List(Of String)
        Dim enc As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")
        ' Each empty range brings a message box instead of the file dialog, so OnMsg follows it.
        UiDriver.Run(fncOut(lst, "1-99999", Format(Now, "yyyy/MM/dd"), "102-102"), UiDriver.OnMsg(lstMsg),
                     fncOut(lst, "1-99999", "2019/01/01", "1-9999"), UiDriver.OnMsg(lstMsg),
                     fncOut(lst, Nothing, Nothing, Nothing))
        Dim strText As String = IO.File.ReadAllText(UiDriver.mstr画面定義, enc)
        ' Turns 0001 into 0000 in one entry of the saved definition file. RunKeep then starts
        ' without deleting that file, so the edited entry is the one read.
        IO.File.WriteAllText(UiDriver.mstr画面定義, strText.Replace(",0001,003,0220,0110,", ",0000,003,0220,0110,"), enc)
        UiDriver.RunKeep(fncOut(lst, "1-99999", "2019/01/01", "1-9999"), UiDriver.OnMsg(lstMsg),
                         fncOut(lst, Nothing, Nothing, Nothing))
        ' Three messages: two from the first start and one from the start with the edited
        ' definition.
        Assert.Equal(Enumerable.Repeat("該当するデータがありません。", 3), lstMsg)
    End Sub

End Class
