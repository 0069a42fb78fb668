' Stand-in for the suite's aggregation form Frm特別集計 (Frm特別集計.mFrm特別集計), which cannot be had here.
' ShowDialog gathers the rows of gintInType from the stand-in database and closes by itself; only type 511
' (特売指示確認表: one row per sale line) is known to it.
Namespace Frm特別集計

    ''' <summary>
    ''' 特別集計
    ''' </summary>
    Public Class mFrm特別集計
        Inherits Form

        Public gcnnMate As Oracle.DataAccess.Client.OracleConnection
        Public gintSyohnTenpoLock As Integer
        Public gintInTenpo_F As Integer
        Public gintInTenpo_T As Integer
        Public gintInDate_F As Integer
        Public gintInDate_T As Integer
        Public gintInCd_F As Integer
        Public gintInCd_T As Integer
        Public gintInType As Integer
        Public gdtbOutDataTable As New DataTable

        Public Sub New()
            Me.Text = "集計中"
            Me.ClientSize = New Size(200, 40)
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.ShowInTaskbar = False
        End Sub

        ''' <summary>
        ''' 表示のたびに集計して閉じる（Shown は初回だけなので VisibleChanged で）
        ''' </summary>
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Me.Visible Then
                subデータ集計()
                Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
            End If
        End Sub

        ''' <summary>
        ''' 集計：type 511 は範囲内の店舗・特売番号で期間が日付範囲と重なる特売の明細
        ''' </summary>
        Private Sub subデータ集計()
            Dim dtrNM As DataRow
            Dim dtrMS As DataRow
            Dim dtrSyohn As DataRow
            Dim intTenpo As Integer
            Dim intCd As Integer

            gdtbOutDataTable = New DataTable
            With gdtbOutDataTable.Columns
                .Add("TENPO", GetType(Integer))
                .Add("CD", GetType(Integer))
                .Add("NM", GetType(String))
                .Add("STRDATE", GetType(Integer))
                .Add("STRTIME", GetType(String))
                .Add("ENDDATE", GetType(Integer))
                .Add("ENDTIME", GetType(String))
                .Add("JAN", GetType(Long))
                .Add("JANNM", GetType(String))
                .Add("DKIN", GetType(Decimal))
                .Add("UKIN", GetType(Decimal))
                .Add("DKINS", GetType(Decimal))
                .Add("UKINS", GetType(Decimal))
            End With
            If gintInType <> 511 Then
                Exit Sub
            End If

            For Each dtrNM In gcnnMate.Table("TOKNM").Rows
                intTenpo = CInt(dtrNM("TENPO"))
                intCd = CInt(dtrNM("CD"))
                If intTenpo >= gintInTenpo_F AndAlso intTenpo <= gintInTenpo_T _
                   AndAlso intCd >= gintInCd_F AndAlso intCd <= gintInCd_T _
                   AndAlso CInt(dtrNM("STRDATE")) <= gintInDate_T AndAlso CInt(dtrNM("ENDDATE")) >= gintInDate_F Then
                    For Each dtrMS In gcnnMate.Table("TOKMS").Rows
                        If CInt(dtrMS("TENPO")) = intTenpo AndAlso CInt(dtrMS("CD")) = intCd Then
                            dtrSyohn = fncRow(gcnnMate, "SYOHN", "KAISYA", dtrNM("KAISYA"), _
                                              "TENPO", If(gintSyohnTenpoLock = 0, 0, intTenpo), "CD", dtrMS("JAN"))
                            gdtbOutDataTable.Rows.Add(intTenpo, intCd, dtrNM("NM"), dtrNM("STRDATE"), _
                                Format(CInt(dtrNM("STRTIME")), "000000"), dtrNM("ENDDATE"), Format(CInt(dtrNM("ENDTIME")), "000000"), _
                                dtrMS("JAN"), If(dtrSyohn Is Nothing, "", dtrSyohn("NM")), _
                                dtrMS("DKIN"), dtrMS("UKIN"), dtrMS("DKINS"), dtrMS("UKINS"))
                        End If
                    Next
                End If
            Next
        End Sub

    End Class

End Namespace
