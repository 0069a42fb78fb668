''' <summary>
''' 特売指示確認表　帳票（1:プレビュー 2:印刷 3:ＰＤＦ）
''' gdtbMain を頁ごとの印字項目（位置と文字）に割り付け、プレビュー・印刷は Graphics、ＰＤＦは XGraphics で描く。
''' 画面は出さず、Load で出力して閉じる
''' </summary>
Public Class mFrmRptPrint
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 印字項目：位置（ポイント、頁の左上から）、文字、文字サイズ、右寄せ（X が右端）
    ''' </summary>
    Friend Structure 印字項目
        Public sngX As Single
        Public sngY As Single
        Public strText As String
        Public sngSize As Single
        Public blnRight As Boolean
    End Structure

    ''' <summary>
    ''' The PDF path uses the page size directly. Printing and preview draw on whatever page the
    ''' printer supplies.
    ''' </summary>
    Private Const C_頁幅 As Single = 595        'A4 縦（ポイント）
    Private Const C_頁高 As Single = 842
    Private Const C_左端 As Single = 30
    Private Const C_右端 As Single = 565        'レターでも収まる幅・高さ
    ''' <summary>
    ''' Rows are placed only while the current Y plus two row heights stays at or under 760. The
    ''' area below that stays empty.
    ''' </summary>
    Private Const C_下限 As Single = 760
    Private Const C_行高 As Single = 14
    Private Const C_文字 As Single = 9
    Private Const C_フォント As String = "IPAGothic"
    ''' <summary>
    ''' プレビュー・印刷の書体：英数字は DejaVu Sans Mono、漢字・かなはその代替の IPA ゴシック。
    ''' IPA ゴシックだけで印刷すると、CUPS-PDF（ghostscript）が同じ書体の英数字と漢字の部分フォントの一方を文字情報のない Type 3 にする
    ''' </summary>
    Private Const C_印刷フォント As String = "DejaVu Sans Mono"
    Private Const C_フォントFile As String = "/usr/share/fonts/opentype/ipafont-gothic/ipag.ttf"

    ''' <summary>
    ''' 列幅（特売行 1:特売 2:特売名称 3:期間初 4:期間終、その下の商品行 5:商品コード 6:商品名称 7:原単価 8:売単価 9:原単価(込) 10:売単価(込)）7-10 は右寄せ
    ''' </summary>
    Private ReadOnly msngWidth() As Single = {0, 40, 200, 100, 100, 80, 175, 60, 60, 60, 60}
    ''' <summary>
    ''' Holds the X of each column in points. For the right-aligned columns 7 to 10 it is the right
    ''' edge, not the left edge.
    ''' </summary>
    Private msngX(10) As Single
    ''' <summary>
    ''' Lists the column numbers that are actually printed, in order. sub頁割付 fills it before any
    ''' page exists, because sub改頁 and sub行追加 both walk it.
    ''' </summary>
    Private mlst列 As New System.Collections.Generic.List(Of Integer)

    ''' <summary>
    ''' 割り付けた頁（PrintPage はこれを１頁ずつ描く）
    ''' </summary>
    Friend mlst頁 As New System.Collections.Generic.List(Of System.Collections.Generic.List(Of 印字項目))
    ''' <summary>
    ''' Index of the next page that subPrintPage draws. It is reset in BeginPrint, so every print
    ''' run, including each render inside the preview, starts again at page 0.
    ''' </summary>
    Private mint印字頁 As Integer
    ''' <summary>
    ''' Y in points of the line most recently placed on the current page.
    ''' </summary>
    Private msngY As Single
    Private mstr店舗 As String
    Private mstr印刷日 As String

    ''' <summary>
    ''' ロード：割り付けて gintPrintType の出力をし、閉じる（画面は出さない）
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        ' Layout is done once here. Both output paths only read mlst頁.
        sub頁割付()
        If gintPrintType = 3 Then
            subPDF出力()
        Else
            Using doc As New System.Drawing.Printing.PrintDocument
                doc.DocumentName = gHeaderTitle
                If Len(Trim(gstrPrinterNm)) > 0 Then
                    doc.PrinterSettings.PrinterName = gstrPrinterNm
                End If
                AddHandler doc.BeginPrint, Sub() mint印字頁 = 0
                AddHandler doc.PrintPage, AddressOf subPrintPage
                If gintPrintType = 1 Then
                    Using dlg As New PrintPreviewDialog
                        dlg.Document = doc
                        dlg.StartPosition = FormStartPosition.Manual
                        ' The preview fills the working area of the primary screen.
                        dlg.Bounds = Screen.PrimaryScreen.WorkingArea
                        dlg.ShowDialog()
                    End Using
                Else
                    doc.Print()
                End If
            End Using
        End If
        ' Closing from OnLoad means the form itself is never seen. Its whole job is done inside
        ' this call.
        Me.Close()
    End Sub

#Region "頁割付"
    ''' <summary>
    ''' 頁割付：店舗ごとに店舗名の見出し、特売ごとに特売行、商品明細印字する（gintRbn1_Type = 1）ときはその下に商品行。
    ''' 店舗改頁する（gintRbn3_Type = 1）ときは店舗ごとに改頁、下代表示 0 は原単価・原単価(込)の列を除く
    ''' </summary>
    Private Sub sub頁割付()
        Dim intI As Integer
        Dim sngX As Single = C_左端
        Dim intTenpo As Integer = -1
        Dim intCd As Integer = -1
        Dim dtrRow As DataRow
        Dim dtrTenpo As DataRow

        mlst頁.Clear()
        mlst列.Clear()
        mstr印刷日 = Format(Now, "yyyy/MM/dd HH:mm")
        ' Worked example: with product details on and 下代表示 0, columns 1 to 4 sit at 30, 70, 270
        ' and 370. Column 5 restarts at 70, and column 6 sits at 150. Column 7 is skipped without
        ' advancing sngX, so column 8 ends at 385 and column 10 ends at 445. With nothing skipped,
        ' column 10 ends at 565, the right edge.
        For intI = 1 To If(gintRbn1_Type = 1, 10, 4)
            ' Product columns restart under 特売名称, indented by the 特売 width of 40.
            If intI = 5 Then sngX = C_左端 + msngWidth(1)
            If gintIni下代表示 = 0 AndAlso (intI = 7 OrElse intI = 9) Then Continue For
            mlst列.Add(intI)
            msngX(intI) = sngX + If(intI >= 7, msngWidth(intI), 0)
            sngX += msngWidth(intI)
        Next

        ' Changes are detected only against the previous row. The rows must therefore arrive
        ' grouped by TENPO and then CD, or a store or 特売 seen again later gets a second heading.
        For Each dtrRow In gdtbMain.Rows
            If CInt(dtrRow("TENPO")) <> intTenpo Then
                intTenpo = CInt(dtrRow("TENPO"))
                ' Clearing the CD makes the first 特売 of a new store always print its row, even if
                ' its CD equals the last CD of the previous store.
                intCd = -1
                ' Rows.Find needs gdtbTenpo to have a primary key on the store code. A store that
                ' is not found prints with an empty name.
                dtrTenpo = gdtbTenpo.Rows.Find(intTenpo)
                mstr店舗 = "店舗: " & intTenpo & " " & If(dtrTenpo Is Nothing, "", CStr(dtrTenpo("NM")))
                ' The first store always opens a page, so mlst頁 is never empty when sub文字 adds to
                ' it. Otherwise a store starts a new page when page-per-store is chosen or when
                ' four more rows (56 points) would pass the bottom limit.
                If mlst頁.Count = 0 OrElse gintRbn3_Type = 1 OrElse msngY + C_行高 * 4 > C_下限 Then
                    sub改頁()
                Else
                    ' Same page: a gap of two rows goes above the store heading.
                    msngY += C_行高 * 2
                    sub文字(C_左端, mstr店舗, C_文字, False)
                End If
            End If
            If CInt(dtrRow("CD")) <> intCd Then
                intCd = CInt(dtrRow("CD"))
                ' Index 0 stays empty so that array indexes equal column numbers. Only five
                ' entries means columns 5 to 10 are skipped for the 特売 row.
                sub行追加(New String() {"", CStr(intCd), CStr(dtrRow("NM")), _
                    fnc日時(dtrRow("STRDATE"), dtrRow("STRTIME")), fnc日時(dtrRow("ENDDATE"), dtrRow("ENDTIME"))})
            End If
            If gintRbn1_Type = 1 Then
                ' Nothing in columns 1 to 4 leaves them blank on product rows. The amount format
                ' turns 1234.5 into "1,234.5" and 1200 into "1,200".
                sub行追加(New String() {"", Nothing, Nothing, Nothing, Nothing, CStr(dtrRow("JAN")), CStr(dtrRow("JANNM")), _
                    Format(dtrRow("DKIN"), "#,##0.##"), Format(dtrRow("UKIN"), "#,##0.##"), _
                    Format(dtrRow("DKINS"), "#,##0.##"), Format(dtrRow("UKINS"), "#,##0.##")})
            End If
        Next
    End Sub

    ''' <summary>
    ''' 改頁：タイトル、印刷日、頁、列見出し（gudt帳票ヘッダー項目Data(1)）、店舗見出し
    ''' </summary>
    Private Sub sub改頁()
        Dim intI As Integer
        Dim strCaption() As String
        With gudt帳票ヘッダー項目Data(C_ヘッダー1)
            ' Caption indexes match the column numbers, so strCaption(intI) is the heading above
            ' column intI.
            strCaption = New String() {"", .mstrHeaderNm1, .mstrHeaderNm2, .mstrHeaderNm3, .mstrHeaderNm4, .mstrHeaderNm5, _
                                       .mstrHeaderNm6, .mstrHeaderNm7, .mstrHeaderNm8, .mstrHeaderNm9, .mstrHeaderNm10}
        End With
        mlst頁.Add(New System.Collections.Generic.List(Of 印字項目))
        msngY = 30
        sub文字(C_左端, gHeaderTitle, 14, False)
        sub文字(C_右端, "印刷日: " & mstr印刷日, C_文字, True)
        msngY = 44
        ' The page was just added, so the count is its 1-based page number.
        sub文字(C_右端, "頁: " & mlst頁.Count, C_文字, True)
        For Each intI In mlst列
            ' Captions for columns 1 to 4 sit at 66 and those for 5 to 10 sit one row lower, at
            ' 80. After the loop msngY is 66 or 80, depending on which column came last. The store
            ' heading therefore lands at 87 or 101.
            msngY = If(intI < 5, 66, 66 + C_行高)
            sub文字(msngX(intI), strCaption(intI), C_文字, intI >= 7)
        Next
        msngY += C_行高 * 1.5
        sub文字(C_左端, mstr店舗, C_文字, False)
    End Sub

    ''' <summary>
    ''' 行追加：strCol(列番号) を印字する列に置き（Nothing は空欄）、次の行へ。頁に入らなければ改頁
    ''' </summary>
    Private Sub sub行追加(ByVal strCol() As String)
        ' A row is moved to a new page when it and one more row would cross the limit: the current
        ' Y plus 28 must not exceed 760.
        If msngY + C_行高 * 2 > C_下限 Then
            sub改頁()
        End If
        msngY += C_行高
        For Each intI As Integer In mlst列
            If intI < strCol.Length AndAlso strCol(intI) IsNot Nothing Then
                sub文字(msngX(intI), strCol(intI), C_文字, intI >= 7)
            End If
        Next
    End Sub

    Private Sub sub文字(ByVal sngX As Single, ByVal strText As String, ByVal sngSize As Single, ByVal blnRight As Boolean)
        ' Items always go onto the last page, which requires sub改頁 to have created at least one
        ' page.
        mlst頁(mlst頁.Count - 1).Add(New 印字項目 With {.sngX = sngX, .sngY = msngY, .strText = strText, .sngSize = sngSize, .blnRight = blnRight})
    End Sub

    ''' <summary>
    ''' 日時：yyyyMMdd と HHmmss から "yyyy/MM/dd HH:mm"
    ''' </summary>
    Private Function fnc日時(ByVal objDate As Object, ByVal objTime As Object) As String
        ' Values are zero-padded first. For example, a time of 93000 becomes "093000" and prints
        ' as "09:30"; seconds are dropped. The date is split 4/2/2 into year/month/day.
        Dim strDate As String = Format(CInt(objDate), "00000000")
        Dim strTime As String = Format(CInt(objTime), "000000")
        Return Mid(strDate, 1, 4) & "/" & Mid(strDate, 5, 2) & "/" & Mid(strDate, 7, 2) & " " & Mid(strTime, 1, 2) & ":" & Mid(strTime, 3, 2)
    End Function
#End Region

#Region "描画"
    ''' <summary>
    ''' プレビュー・印刷：１頁描く。位置はポイントから印刷の単位（1/100 インチ）へ換算し、文字はポイントで指定する。
    ''' Mono の印刷（PostScript）は 1/100 インチを 1 ポイントとして位置も文字も 100/72 倍に描くので、0.72 倍に縮めて戻す
    ''' </summary>
    Private Sub subPrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' The shrink applies only under Mono and only on a real print. Preview output is drawn
        ' unscaled.
        If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso Not CType(sender, System.Drawing.Printing.PrintDocument).PrintController.IsPreview Then
            e.Graphics.ScaleTransform(0.72F, 0.72F)
        End If
        For Each udt As 印字項目 In mlst頁(mint印字頁)
            Using fnt As New Font(C_印刷フォント, udt.sngSize, GraphicsUnit.Point), sf As New StringFormat
                sf.Alignment = If(udt.blnRight, StringAlignment.Far, StringAlignment.Near)
                ' Example: X 565 points becomes 784.7 hundredths of an inch. Right-aligned items
                ' use X as their right edge through StringAlignment.Far.
                e.Graphics.DrawString(udt.strText, fnt, Brushes.Black, udt.sngX * 100 / 72, udt.sngY * 100 / 72, sf)
            End Using
        Next
        mint印字頁 += 1
        ' Printing stops after the last laid-out page. If the layout produced no pages at all,
        ' mlst頁(0) above fails.
        e.HasMorePages = mint印字頁 < mlst頁.Count
    End Sub

    ''' <summary>
    ''' ＰＤＦ：全頁を gobjCommDB.mstrCSV_Write_File_Name へ（文字は IPA ゴシックを埋め込む）
    ''' </summary>
    Private Sub subPDF出力()
        ' The font resolver is process-wide in PDFsharp, so it is set only on first use and reused
        ' afterwards.
        If PdfSharp.Fonts.GlobalFontSettings.FontResolver Is Nothing Then
            PdfSharp.Fonts.GlobalFontSettings.FontResolver = New IPAフォント
        End If
        Using doc As New PdfSharp.Pdf.PdfDocument
            doc.Info.Title = gHeaderTitle
            For Each lst As System.Collections.Generic.List(Of 印字項目) In mlst頁
                Dim page As PdfSharp.Pdf.PdfPage = doc.AddPage()
                ' PDF pages are always A4 in points. XGraphics works in points, so the layout
                ' coordinates are used without conversion.
                page.Width = PdfSharp.Drawing.XUnit.FromPoint(C_頁幅)
                page.Height = PdfSharp.Drawing.XUnit.FromPoint(C_頁高)
                Using gfx As PdfSharp.Drawing.XGraphics = PdfSharp.Drawing.XGraphics.FromPdfPage(page)
                    For Each udt As 印字項目 In lst
                        gfx.DrawString(udt.strText, New PdfSharp.Drawing.XFont(C_フォント, udt.sngSize), PdfSharp.Drawing.XBrushes.Black, udt.sngX, udt.sngY, _
                                       If(udt.blnRight, PdfSharp.Drawing.XStringFormats.TopRight, PdfSharp.Drawing.XStringFormats.TopLeft))
                    Next
                End Using
            Next
            ' The PDF is written to the file name held by gobjCommDB, replacing any existing file
            ' of that name.
            doc.Save(gobjCommDB.mstrCSV_Write_File_Name)
        End Using
    End Sub

    ''' <summary>
    ''' PDFsharp のフォント：どの書体名でも IPA ゴシック（ipag.ttf）
    ''' </summary>
    Private Class IPAフォント
        Implements PdfSharp.Fonts.IFontResolver

        Public Function ResolveTypeface(ByVal familyName As String, ByVal bold As Boolean, ByVal italic As Boolean) As PdfSharp.Fonts.FontResolverInfo Implements PdfSharp.Fonts.IFontResolver.ResolveTypeface
            ' Every family name, bold or italic, resolves to the same face. Every XFont therefore
            ' uses the IPA Gothic file.
            Return New PdfSharp.Fonts.FontResolverInfo(C_フォント)
        End Function

        Public Function GetFont(ByVal faceName As String) As Byte() Implements PdfSharp.Fonts.IFontResolver.GetFont
            ' The font file is read from disk on each request. If the file is missing, the PDF
            ' output fails here.
            Return System.IO.File.ReadAllBytes(C_フォントFile)
        End Function
    End Class
#End Region

End Class
