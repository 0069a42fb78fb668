Imports System.Collections.Generic

''' <summary>
''' 帳票（mFrmRptPrint）：範囲画面の F5 表示・F6 即印字・F7 ＰＤＦ から出る頁の文字
''' </summary>
Public Class RptPrintTests

    ''' <summary>
    ''' F5：プレビューが出たら割り付けた頁の文字（項目を | でつなぐ）を取り、閉じる
    ''' </summary>
    Private Shared Function fncPreview(ByVal blnDetail As Boolean, ByVal blnPagePerStore As Boolean, ByVal int下代表示 As Integer) As List(Of String)
        ' Stays Nothing unless the preview step runs. RunKeep fails the test if that step is left
        ' in the queue.
        Dim lstPages As List(Of String) = Nothing
        UiDriver.Run(UiDriver.OnDialog(Sub(dlg)
                                           ' Both buttons of each pair are set, so the result does
                                           ' not rest on the pair's grouping.
                                           dlg.rbn1_1.Checked = blnDetail
                                           dlg.rbn1_2.Checked = Not blnDetail
                                           dlg.rbn3_1.Checked = blnPagePerStore
                                           dlg.rbn3_2.Checked = Not blnPagePerStore
                                           ' Set before F5 so the report layout reads it. At 0 the
                                           ' cost columns are dropped, as the 下代表示 test checks.
                                           gintIni下代表示 = int下代表示
                                           UiDriver.Press(dlg, Keys.F5)
                                       End Sub),
                     Function(frm)
                         ' This step matches only the preview window. It takes the pages from the
                         ' single open mFrmRptPrint, wraps each page's items as "|a|b|…|", and
                         ' then closes the preview.
                         If Not TypeOf frm Is PrintPreviewDialog Then Return False
                         lstPages = Application.OpenForms.OfType(Of mFrmRptPrint)().Single().mlst頁 _
                             .Select(Function(lst) "|" & String.Join("|", lst.Select(Function(udt) udt.strText)) & "|").ToList()
                         ' Closing the preview hands control back to the range dialog for the F1
                         ' step.
                         frm.Close()
                         Return True
                     End Function,
                     UiDriver.OnDialog(Sub(dlg) UiDriver.Press(dlg, Keys.F1)))
        Return lstPages
    End Function

    Private Shared Function fncPdfText(ByVal strFile As String) As String
        ' Runs pdftotext with output "-" so the text arrives on standard output, read as UTF-8.
        ' -raw keeps the text in content-stream order.
        Dim psi As New ProcessStartInfo("pdftotext", "-raw """ & strFile & """ -") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8}
        Using prc As Process = Process.Start(psi)
            ' Reading to the end before WaitForExit keeps a full output pipe from stalling the
            ' child process.
            Dim strText As String = prc.StandardOutput.ReadToEnd()
            prc.WaitForExit()
            Return strText
        End Using
    End Function

    Private Shared Sub subContainsReport(ByVal strText As String)
        ' Expected fragments match the spacing that pdftotext -raw gives, e.g. date and time
        ' separated by a space.
        For Each strPart As String In {"特売指示確認表", "店舗: 1 本店", "101 年末大売出し 2020/01/01 09:00 2099/12/31 21:00", "4902345678901 ポテトチップス 80 128 88 138", "店舗: 2 駅前店", "カップ麺"}
            Assert.Contains(strPart, strText)
        Next
    End Sub

    <Fact>
    Public Sub F5_preview_puts_products_under_sales_only_when_detail_is_on_and_a_page_per_store()
        ' Detail on and one page for all stores puts both stores and their products on a single
        ' page.
        Dim lstPages As List(Of String) = fncPreview(True, False, 1)
        Assert.Equal(1, lstPages.Count)
        For Each strText As String In {"|特売指示確認表|", "|頁: 1|", "|特売|特売名称|期間初|期間終|商品コード|商品名称|原単価|売単価|原単価(込)|売単価(込)|",
                                       "|店舗: 1 本店|101|年末大売出し|2020/01/01 09:00|2099/12/31 21:00|4901234567894|緑茶 500ml|60|98|66|105|4902345678901|ポテトチップス|",
                                       "|店舗: 2 駅前店|101|年末大売出し|2020/01/01 10:00|2099/12/31 22:00|4901234567894|"}
            Assert.Contains(strText, lstPages(0))
        Next

        ' Detail off with one page per store gives two pages, with store 2 only on page 2 and no
        ' product text anywhere.
        lstPages = fncPreview(False, True, 1)
        Assert.Equal(2, lstPages.Count)
        Assert.Contains("|特売|特売名称|期間初|期間終|店舗: 1 本店|101|年末大売出し|2020/01/01 09:00|2099/12/31 21:00|", lstPages(0))
        Assert.Contains("|頁: 2|特売|特売名称|期間初|期間終|店舗: 2 駅前店|101|年末大売出し|2020/01/01 10:00|2099/12/31 22:00|", lstPages(1))
        Assert.DoesNotContain("駅前店", lstPages(0))
        Assert.DoesNotContain("商品", String.Concat(lstPages))
        Assert.DoesNotContain("緑茶", String.Concat(lstPages))
    End Sub

    <Fact>
    Public Sub F5_preview_leaves_out_the_cost_columns_when_下代表示_is_0()
        ' At 0, the 原単価 and 原単価(込) columns disappear from the header and the rows: 98, 105 for
        ' green tea, 128, 138 for chips.
        Dim lstPages As List(Of String) = fncPreview(True, False, 0)
        Assert.Contains("|商品コード|商品名称|売単価|売単価(込)|", lstPages(0))
        Assert.Contains("|4901234567894|緑茶 500ml|98|105|4902345678901|ポテトチップス|128|138|", lstPages(0))
        Assert.DoesNotContain("原単価", lstPages(0))
    End Sub

    <Fact>
    Public Sub F6_prints_the_report_on_the_default_printer()
        ' Taken one second early so a PDF stamped within the same second still counts as new.
        Dim dtmStart As DateTime = Now.AddSeconds(-1)
        Dim strText As String = ""
        UiDriver.Run(UiDriver.OnDialog(Sub(dlg)
                                           dlg.rbn1_1.Checked = True
                                           UiDriver.Press(dlg, Keys.F6)
                                       End Sub),
                     UiDriver.OnDialog(Sub(dlg) UiDriver.Press(dlg, Keys.F1)))
        ' CUPS-PDF は印刷したジョブを PDF にする（置き場所は設定による）
        Dim lstDirs = {"/var/spool/cups-pdf", IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")}.Where(AddressOf IO.Directory.Exists)
        ' Polls up to 60 times, one second apart, since the print job turns into a PDF some time
        ' after F6 returns.
        For intI As Integer = 1 To 60
            For Each strFile As String In lstDirs.SelectMany(Function(strDir) IO.Directory.GetFiles(strDir, "*.pdf", IO.SearchOption.AllDirectories))
                ' Only a PDF written since the start and holding the report title is taken; if
                ' several match, the last one scanned wins.
                If IO.File.GetLastWriteTime(strFile) >= dtmStart AndAlso fncPdfText(strFile).Contains("特売指示確認表") Then strText = fncPdfText(strFile)
            Next
            If strText <> "" Then Exit For
            Threading.Thread.Sleep(1000)
        Next
        subContainsReport(strText)
    End Sub

    <Fact>
    Public Sub F7_writes_the_report_as_a_text_PDF_and_cancel_writes_nothing()
        ' Uses an upper-case .PDF name in the temp folder, unique per run.
        Dim strFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "H0511MT_" & Guid.NewGuid().ToString("N") & ".PDF")
        Dim strMsg As String = ""
        UiDriver.Run(UiDriver.OnDialog(Sub(dlg)
                                           dlg.rbn1_1.Checked = True
                                           UiDriver.Press(dlg, Keys.F7)
                                       End Sub),
                     UiDriver.OnFileDialog(Nothing),
                     UiDriver.OnDialog(Sub(dlg)
                                           ' After the cancel, the message is read and the target
                                           ' file must not exist yet, hence "False".
                                           strMsg = dlg.CntFP.mcntFPstrMsg & IO.File.Exists(strFile)
                                           UiDriver.Press(dlg, Keys.F7)
                                       End Sub),
                     UiDriver.OnFileDialog(strFile),
                     UiDriver.OnDialog(Sub(dlg) UiDriver.Press(dlg, Keys.F1)))
        ' The text is read and the file deleted before the assertions, so a failing assertion
        ' leaves no file behind.
        Dim strText As String = fncPdfText(strFile)
        IO.File.Delete(strFile)
        Assert.Equal("ＰＤＦ書出しを中止しました。False", strMsg)
        subContainsReport(strText)
    End Sub

End Class
