' Stand-ins for the suite's master lookup libraries (clsTENPO, clsSYSTM, clsSNAME, clsSYOHN, clsTANTO, clsKMF, clsTOKNM,
' and the held-only clsBUMON, clsEOSCD, clsHINWARI, frmMASTER_GET, cls画面, cls共通), which cannot be had here.
' Each reads its table of the stand-in database (Oracle.DataAccess.Client.OracleConnection) with the keys its caller sets.
Friend Module modStandIn

    ''' <summary>
    ''' 列名と値の組で一致する最初の行（なければ Nothing）
    ''' </summary>
    Friend Function fncRow(ByVal cnnMate As Oracle.DataAccess.Client.OracleConnection, ByVal strTable As String, _
                           ByVal ParamArray objKeys() As Object) As DataRow
        Dim dtrRow As DataRow
        Dim intI As Integer
        For Each dtrRow In cnnMate.Table(strTable).Rows
            For intI = 0 To objKeys.Length - 1 Step 2
                If CDec(dtrRow(CStr(objKeys(intI)))) <> CDec(objKeys(intI + 1)) Then
                    Exit For
                End If
            Next
            If intI >= objKeys.Length Then
                Return dtrRow
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' 一致する行の名称（NM）を strName に（なければ ""）。見つかったか
    ''' </summary>
    Friend Function fncName(ByRef strName As String, ByVal cnnMate As Oracle.DataAccess.Client.OracleConnection, ByVal strTable As String, _
                            ByVal ParamArray objKeys() As Object) As Boolean
        Dim dtrRow As DataRow = fncRow(cnnMate, strTable, objKeys)
        strName = If(dtrRow Is Nothing, "", CStr(dtrRow("NM")))
        Return dtrRow IsNot Nothing
    End Function

End Module

Namespace clsTENPO
    ''' <summary>
    ''' 店舗マスタ
    ''' </summary>
    Public Class mclsTENPO
        Public mcnnMate As Oracle.DataAccess.Client.OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKAISYA As Integer

        ''' <summary>
        ''' 会社の店舗（CD, NM）を dtb に追加
        ''' </summary>
        Public Function fncSQL_DataTable_Index_Get(ByVal dtb As DataTable) As Boolean
            Dim dtrRow As DataRow
            For Each dtrRow In mcnnMate.Table("TENPO").Rows
                If CInt(dtrRow("KAISYA")) = mintKAISYA Then
                    dtb.Rows.Add(CInt(dtrRow("CD")), CStr(dtrRow("NM")))
                End If
            Next
            Return dtb.Rows.Count > 0
        End Function
    End Class
End Namespace

Namespace clsSYSTM
    ''' <summary>
    ''' システムマスタ
    ''' </summary>
    Public Class mclsSYSTM
        Public Structure SYSTM
            Public mintKAISYA As Integer
            Public mintHAJIME As Integer
            Public mintSIME As Integer
            Public mstrADDR1 As String
            Public mstrADDR2 As String
            Public mstrNM As String
            Public mstrTEL As String
        End Structure
        Public mcnnMate As Oracle.DataAccess.Client.OracleConnection
        Public mudtSYSTM(0) As SYSTM

        Public Sub subシステム_Clear_All()
            ReDim mudtSYSTM(0)
        End Sub

        ''' <summary>
        ''' mudtSYSTM(0).mintKAISYA のシステム行を読む
        ''' </summary>
        Public Function fncシステム_get() As Boolean
            Dim dtrRow As DataRow = fncRow(mcnnMate, "SYSTM", "KAISYA", mudtSYSTM(0).mintKAISYA)
            If dtrRow Is Nothing Then
                Return False
            End If
            With mudtSYSTM(0)
                .mintHAJIME = CInt(dtrRow("HAJIME"))
                .mintSIME = CInt(dtrRow("SIME"))
                .mstrADDR1 = CStr(dtrRow("ADDR1"))
                .mstrADDR2 = CStr(dtrRow("ADDR2"))
                .mstrNM = CStr(dtrRow("NM"))
                .mstrTEL = CStr(dtrRow("TEL"))
            End With
            Return True
        End Function
    End Class
End Namespace

Namespace clsSNAME
    ''' <summary>
    ''' その他名称マスタ
    ''' </summary>
    Public Class mclsSNAME
        Public Structure SNAME
            Public mintKAISYA As Integer
            Public mintMAIN As Integer
            Public mlngSUB As Long
            Public mdecVALUE1 As Decimal
            Public mdecVALUE2 As Decimal
        End Structure
        Public mcnnMate As Oracle.DataAccess.Client.OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mudtSNAME(0) As SNAME
        Public mintKaisya As Integer
        Public mintMain As Integer
        Public mlngSub As Long
        Public mstrSname_Name As String = ""

        ''' <summary>
        ''' mudtSNAME(0) のキーで VALUE1, VALUE2 を読む
        ''' </summary>
        Public Function fncその他名_get() As Boolean
            With mudtSNAME(0)
                Dim dtrRow As DataRow = fncRow(mcnnMate, "SNAME", "KAISYA", .mintKAISYA, "MAIN", .mintMAIN, "SUB", .mlngSUB)
                If dtrRow Is Nothing Then
                    Return False
                End If
                .mdecVALUE1 = CDec(dtrRow("VALUE1"))
                .mdecVALUE2 = CDec(dtrRow("VALUE2"))
            End With
            Return True
        End Function

        ''' <summary>
        ''' mintKaisya, mintMain, mlngSub の名称を mstrSname_Name に
        ''' </summary>
        Public Function fncSname_Check() As Boolean
            Return fncName(mstrSname_Name, mcnnMate, "SNAME", "KAISYA", mintKaisya, "MAIN", mintMain, "SUB", mlngSub)
        End Function
    End Class
End Namespace

Namespace clsSYOHN
    ''' <summary>
    ''' 商品マスタ
    ''' </summary>
    Public Class mclsSYOHN
        Public Structure SYOHN
            Public mintKAISYA As Integer
            Public mintTENPO As Integer
            Public mlngCD As Long
            Public mintURITAX As Integer
        End Structure
        Public mcnnMate As Oracle.DataAccess.Client.OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintSyohnTenpoLock As Integer
        Public mudtSYOHN(0) As SYOHN

        ''' <summary>
        ''' mudtSYOHN(0) の商品の URITAX を読む（店舗は mintSyohnTenpoLock が 0 でないときだけキー、他は 0）
        ''' </summary>
        Public Function fnc商品_get() As Boolean
            With mudtSYOHN(0)
                Dim intTenpo As Integer = If(mintSyohnTenpoLock = 0, 0, .mintTENPO)
                Dim dtrRow As DataRow = fncRow(mcnnMate, "SYOHN", "KAISYA", .mintKAISYA, "TENPO", intTenpo, "CD", .mlngCD)
                If dtrRow Is Nothing Then
                    Return False
                End If
                .mintURITAX = CInt(dtrRow("URITAX"))
            End With
            Return True
        End Function
    End Class
End Namespace

Namespace clsTANTO
    ''' <summary>
    ''' 担当者マスタ
    ''' </summary>
    Public Class mclsTANTO
        Public mcnnMate As Oracle.DataAccess.Client.OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKAISYA As Integer
        Public mlngCD As Long
        Public mstrTANTO_Name As String = ""

        Public Function fncTANTO_Check() As Boolean
            Return fncName(mstrTANTO_Name, mcnnMate, "TANTO", "KAISYA", mintKAISYA, "CD", mlngCD)
        End Function
    End Class
End Namespace

Namespace clsKMF
    ''' <summary>
    ''' 顧客マスタ
    ''' </summary>
    Public Class mclsKMF
        Public mcnnMate As Oracle.DataAccess.Client.OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKaisya As Integer
        Public mlngCd As Long
        Public mstrKmf_Name As String = ""

        Public Function fncKmf_Check() As Boolean
            Return fncName(mstrKmf_Name, mcnnMate, "KMF", "KAISYA", mintKaisya, "CD", mlngCd)
        End Function
    End Class
End Namespace

Namespace clsTOKNM
    ''' <summary>
    ''' 特売マスタ
    ''' </summary>
    Public Class mclsTOKNM
        Public mcnnMate As Oracle.DataAccess.Client.OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKaisya As Integer
        Public mintTenpo As Integer

        ''' <summary>
        ''' 店舗 mintTenpo（0:全店）の特売（CD, NM）を dtb に追加（CD 主キー、各特売１行）
        ''' </summary>
        Public Function fncSQL_DataTable_Index_Get(ByVal dtb As DataTable) As Boolean
            Dim dtrRow As DataRow
            For Each dtrRow In mcnnMate.Table("TOKNM").Rows
                If CInt(dtrRow("KAISYA")) = mintKaisya AndAlso (mintTenpo = 0 OrElse CInt(dtrRow("TENPO")) = mintTenpo) _
                   AndAlso dtb.Rows.Find(CInt(dtrRow("CD"))) Is Nothing Then
                    dtb.Rows.Add(CInt(dtrRow("CD")), CStr(dtrRow("NM")))
                End If
            Next
            Return dtb.Rows.Count > 0
        End Function
    End Class
End Namespace

Namespace clsBUMON
    ''' <summary>
    ''' 部門マスタ（保持のみ）
    ''' </summary>
    Public Class mclsBUMON
        Public mcnnMate As Oracle.DataAccess.Client.OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsEOSCD
    ''' <summary>
    ''' ＥＯＳコードマスタ（保持のみ）
    ''' </summary>
    Public Class mclsEOSCD
        Public mcnnMate As Oracle.DataAccess.Client.OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsHINWARI
    ''' <summary>
    ''' 品割マスタ（保持のみ）
    ''' </summary>
    Public Class mclsHINWARI
        Public mcnnMate As Oracle.DataAccess.Client.OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace frmMASTER_GET
    ''' <summary>
    ''' マスタ検索画面（保持のみ）
    ''' </summary>
    Public Class mfrmMASTER_GET
        Public mcnnMate As Oracle.DataAccess.Client.OracleConnection
    End Class
End Namespace

Namespace cls画面
    ''' <summary>
    ''' 画面共通（保持のみ）
    ''' </summary>
    Public Class mcls画面
    End Class
End Namespace

Namespace cls共通
    ''' <summary>
    ''' パスワード画面（保持のみ）
    ''' </summary>
    Public Class mFrmPassWord
    End Class

    ''' <summary>
    ''' 日付管理（保持のみ）
    ''' </summary>
    Public Class mCls日付管理
        Public mint週開始 As Integer
        Public mint期首 As Integer
        Public mint締日 As Integer
    End Class
End Namespace
