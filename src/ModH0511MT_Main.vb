' Holds the process-wide state for H0511MT as module-level fields: configuration values, shared
' lookup objects, DataTables, report header and print-range structures, and integer index
' constants. The name helpers turn codes into display text in two ways. Some set properties on a
' shared lookup object and call its check method. Others delegate to gFrmプリント範囲 after briefly
' forcing one item flag there. FncEOSCD_Get instead reads a two-part key from gdtbEOSCD. The
' generated My namespaces below supply a lazily created ResourceManager and one synchronized
' settings instance.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices

Module ModH0511MT_Main

    ''' <summary>
    ''' Company code that fncTANTO_Nm_Get, fncTENDER_Nm_Get and fncKMF_Nm_Get copy into their lookup
    ''' objects before each check, so it must be set before any of them is called.
    ''' </summary>
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    ''' <summary>
    ''' Declared As Long because a staff code is a Long, matching the lngCD parameter of
    ''' fncTANTO_Nm_Get.
    ''' </summary>
    Public glngIni担当者 As Long

    Public gintIni複数起動 As Integer
    Public gstrIniオラクル As String
    'INIファイル名取得
    Public gstrIniCSV_READ_PATH As String       'INIファイル読込順序　開始ＣＳＶ永続読込ケース
    Public gstrIniCSV_READ_PATHLast As String   'INIファイル読込順序　年月日ごとＣＳＶ読込ケース
    ''' <summary>
    ''' Integer companion to the Last path above; the same pairing of a path, a Last path and a Last
    ''' integer is repeated for the write side below.
    ''' </summary>
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String      'INIファイル書込順序　開始ＣＳＶ永続書込ケース
    Public gstrIniCSV_WRITE_PATHLast As String  'INIファイル書込順序　年月日ごとＣＳＶ書込ケース
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer          '端末レベル
    Public gintIni担当Level As Integer      '担当者レベル
    Public gintIniメンテMode As Integer     'メンテ処理分け用(0:端末 1:共通) START
    Public gblnIni実行chk As Boolean        '完了メッセージ処理
    Public gintIniSuperPassWord As Integer  'ＳＵＰＥＲ　ＰＡＳＳＷＯＲＤ処理
    Public gintIniPrintNo As Integer        '印刷!プレビュー
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer     '週処理の開始曜日
    Public gintIni下代表示 As Integer       '下代表示フラグ(　0:する  1:しない )
    Public gintIniTotalPage As Integer      '１印字行数 付箋
    'ADD START 2015.10.07 #12768
    Public gintIniCYOUAI As Integer

    '値引き1,2対応 2017.11.1 ADD START
    '' 1001↑->0でないと追加しない計算区分
    Public gintSyohnTenpoLock As Integer
    Public gintEOSCD As Integer             '2018/10/24
    Public gintUkinKubn As Integer             '2018/11/01
    Public gintDkinKubn As Integer             '2018/11/01
    '値引き1,2対応 2017.11.1 ADD END

    Public gstrAPL_PATH As String
    'CSV 読込用時系列 項目定義
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer

    Public gint期首 As Integer      '期　処理
    Public gint締日 As Integer      '第一週・第二週の締日

    Public gstrSysADDR As String    '住所
    Public gstrSysNM As String      '名称
    Public gstrSysTel As String     '電話

    Public gintPrintType As Integer     'プレビューtype  0:印刷処理  1:プレビュー

    Public gblnItemTenpo As Boolean
    Public gblnAllTenpo As Boolean

    'ＰＤＦ出力用 費目・得意先・品番クリック時取得用
    Structure UriData
        Public intSDATE As Integer
        Public intTENPO As Integer
        Public intKUBN As Integer
        Public intREGNO As Integer
        Public intDENP As Integer
        Public lngKYAKU As Long
        Public intSub As Integer
        Public intGyo As Integer
        Public intDKubn As Integer
        Public intDATA1 As Integer
        Public intDATA2 As Integer
        Public intDATA3 As Integer
        Public lngTANTO As Long         '2015.03.04 #8822-2
        Public intDDATE As Integer
        Public intCount As Integer      '2015.05.25 #9296
    End Structure
    ''' <summary>
    ''' A single shared instance, so only the most recently stored row is available at any time.
    ''' </summary>
    Public gItemData As UriData    '2013.03.19
    'ADD  END  2015.10.07 #12768

    '最終チェック用の追加（2011.6.30）
    Public gstrTENPO As String
    Public gstrKISETU As String
    Public GstrSSDate As String

    'ＰＤＦ出力形式へ変更 2012.12.07
    Public gHeaderTitle As String           '帳票のタイトル
    'ヘッダー情報　配列定義
    Public Structure 帳票ヘッダー項目
        Public mstrHeaderNm0 As String     '帳票名称
        Public mstrHeaderNm1 As String     '帳票上部左側
        Public mstrHeaderNm2 As String     '帳票上部左側
        Public mstrHeaderNm3 As String     '帳票上部左側
        Public mstrHeaderNm4 As String     '帳票上部左側
        Public mstrHeaderNm5 As String     '帳票上部左側
        Public mstrHeaderNm6 As String     '帳票上部左側
        Public mstrHeaderNm7 As String     '帳票上部中央
        Public mstrHeaderNm8 As String     '帳票上部中央
        Public mstrHeaderNm9 As String     '帳票上部中央
        Public mstrHeaderNm10 As String     '帳票上部中央
        Public mstrHeaderNm11 As String     '帳票上部右側
        Public mstrHeaderNm12 As String     '帳票上部右側
        Public mstrHeaderNm13 As String     '帳票上部右側
        Public mstrHeaderNm14 As String     '帳票上部右側
        Public mstrHeaderNm15 As String     '帳票上部右側
        Public mstrHeaderNm16 As String     '帳票上部右側
        Public mstrHeaderNm17 As String
        Public mstrHeaderNm18 As String
        Public mstrHeaderNm19 As String
        Public mstrHeaderNm20 As String
        Public mstrHeaderNm21 As String
        Public mstrHeaderNm22 As String
        Public mstrHeaderNm23 As String
        Public mstrHeaderNm24 As String
        Public mstrHeaderNm25 As String
        Public mstrHeaderNm26 As String
        Public mstrHeaderNm27 As String
        Public mstrHeaderNm28 As String
        Public mstrHeaderNm29 As String
        Public mstrHeaderNm30 As String
    End Structure


    Public gint処理タイプ As Integer  '通常 、バラあり　区分

    ''' <summary>
    ''' These three values are plain Public fields with initial values rather than constants, so any
    ''' code can replace them at run time.
    ''' </summary>
    Public gstrName As String = "NNS_MATE"   '編集クラスの名称（共通処理クラスから値が参照される可能性が有り2005.09）START
    Public gstrVER As String = ""          
    Public gstrPGMID As String = "H0511MT"  '編集クラスの名称
    ''' <summary>
    ''' Created with New when the module is first used, but nothing here opens it. It must be opened
    ''' before it is used for queries.
    ''' </summary>
    Public mcnnMate As New Oracle.DataAccess.Client.OracleConnection    'コネクション
    Public gobjCommDB As New clsCommDB.mclsCommDB    'コネクション

    '汎用コネクション 2011.01.11
    Public gobjTenpo As New clsTENPO.mclsTENPO
    Public gobjBumon As New clsBUMON.mclsBUMON
    Public gobjSystm As New clsSYSTM.mclsSYSTM
    Public gobjSyohn As New clsSYOHN.mclsSYOHN
    Public gobjTanto As New clsTANTO.mclsTANTO
    Public gobjKyaku As New clsKMF.mclsKMF
    Public gobjSNAME As New clsSNAME.mclsSNAME
    Public gobjTOKNM As New clsTOKNM.mclsTOKNM
    Public gobjEOSCD As New clsEOSCD.mclsEOSCD
    Public gobjHINWARI As New clsHINWARI.mclsHINWARI
    'end of 2011.01.11

    '20090615追加（パスワードに関する処理を共通処理に移管）
    Public gobjPassWord As New cls共通.mFrmPassWord
    Public gobj日付管理 As New cls共通.mCls日付管理
    Public gFrmMs_Get As New frmMASTER_GET.mfrmMASTER_GET
    Public gFrm特別集計 As New Frm特別集計.mFrm特別集計
    Public gFrmプリント範囲 As New Frmプリント範囲.mFrmプリント範囲
    Public gobj画面 As New cls画面.mcls画面

    '文字色定数
    Public gcolF表示 As Color = Color.FromArgb(40, 255, 40)
    Public gcolF即印字 As Color = Color.FromArgb(255, 130, 0)
    Public gcolFＰＤＦ As Color = Color.FromArgb(255, 0, 130)
    Public gcolFＣＳＶ As Color = Color.FromArgb(0, 130, 255)

    Public gcolB表示 As Color = Color.FromArgb(190, 255, 190)
    Public gcolB即印字 As Color = Color.FromArgb(255, 255, 190)
    Public gcolBＰＤＦ As Color = Color.FromArgb(255, 190, 255)
    Public gcolBＣＳＶ As Color = Color.FromArgb(190, 255, 255)

    ''' <summary>
    ''' Created empty when the module loads. Whatever fills these tables replaces or adds rows in
    ''' the same shared instance.
    ''' </summary>
    Public gdtbMain As New DataTable     'メインデータテーブル
    Public gdtbSUB As New DataTable     'メインデータテーブル

    Public gintRbnFlag As Integer
    Public gstrPrinterNm As String
    Public gHandle As IntPtr         'アプリケーションのウィンドウ・ハンドル
    Public gintRbn1_Type As Integer  'プレビューtype  0:印刷処理  1:プレビュー
    Public gintRbn2_Type As Integer  'プレビューtype  0:印刷処理  1:プレビュー
    Public gintRbn3_Type As Integer  'プレビューtype  0:印刷処理  1:プレビュー
    Public gintRbnFlag1 As Integer    '1:直接出力  2:ＣＳＶ＆ＰＲＩＮＴ
    Public gintRbnFlag2 As Integer    '1:直接出力  2:ＣＳＶ＆ＰＲＩＮＴ
    Public gintRbnFlag3 As Integer    '1:直接出力  2:ＣＳＶ＆ＰＲＩＮＴ
    Public gintRbnFlag4 As Integer    '1:直接出力  2:ＣＳＶ＆ＰＲＩＮＴ
    Public gintRbnFlag5 As Integer    '1:直接出力  2:ＣＳＶ＆ＰＲＩＮＴ
    Public gintRbnFlag6 As Integer    '1:直接出力  2:ＣＳＶ＆ＰＲＩＮＴ
    Public gintRbnFlag7 As Integer    '1:直接出力  2:ＣＳＶ＆ＰＲＩＮＴ
    Public gintRbnFlag8 As Integer    '1:直接出力  2:ＣＳＶ＆ＰＲＩＮＴ

    '選択対象項目 2011.05.17
    Public Structure FromToData
        Public strName As String          '項目名称
        Public strFrom As String          '項目コード(FROM)
        Public strTo As String            '項目コード(TO)
        Public intToFlag As Integer       '0:ＦＲＯＭ　１：ＴＯ使用
    End Structure

    '名称用
    Public gstrNameT As String
    Public gstrNameY As String

    '件数
    Public gint数量少数桁 As Integer = 0
    ''' <summary>
    ''' In VB, an upper bound of 16 gives 17 elements, indices 0 to 16. Likewise, gdecUkeiS(6) and
    ''' gdecSoriS(6) each have 7 elements, indices 0 to 6.
    ''' </summary>
    Public gintZone_Count(16) As Integer
    Public gblnZone_Flag(16) As Boolean
    Public gdecUkeiS(6) As Decimal

    'チェックリスト用
    Public gintRank_A As Integer
    Public gintRank_B As Integer
    Public gblnChk1_1 As Boolean
    Public gblnChk1_2 As Boolean
    Public gblnChk1_3 As Boolean        'ランク Add 2012.10.17
    Public gblnChk1_4 As Boolean        'ランク Add 2012.10.17
    Public gblnChk1_5 As Boolean        'ランク Add 2012.10.17
    Public gblnChk1_6 As Boolean        'ランク Add 2012.10.17
    Public gblnChk1_7 As Boolean        'ランク Add 2012.10.17
    Public gblnChk1_8 As Boolean        'ランク Add 2012.10.17
    Public gdtbTenpoTotal As New DataTable      'SELECT用
    Public gdecUkeiT As Decimal

    '在庫計算用  2011.07.09
    Public gdecSoriT As Decimal
    Public gdecSoriS(6) As Decimal

    'カスタムコード
    Public gDBTableM As New DataTable
    Public gDBTableT As New DataTable
    Public gdtbEOSCD As New DataTable
    Public gdtbToknm As New DataTable

    '在庫引当項目 2012.12.17
    Public gintZaiko_Min As Integer
    Public gintZaiko_Max As Integer

    'メニューポイント限定 2014.09.17
    Public gcntFP As New cntFkeyPanel.cntFkeyPanel
    Public mblnFromTo As Boolean

    ''' <summary>
    ''' Each master table gets its own shared DataTable, so code reading one of them sees every
    ''' change made to it elsewhere.
    ''' </summary>
    Public gdtbTenpo As New DataTable          '2015/11/10 #13499
    Public gdtbDbnri As New DataTable          '2015/11/10 #13499
    Public gdtbBunri As New DataTable          '2015/11/10 #13499
    Public gdtbBumon As New DataTable          '2015/11/10 #13499
    Public gdtbSiire As New DataTable          '2015/11/10 #13499
    Public gdtbMaker As New DataTable          '2015/11/10 #13499
    Public gdtbTanto As New DataTable          '2015/11/10 #13499
    Public gdtbSyohn As New DataTable          '2015/11/10 #13499
    Public gdtbKmf As New DataTable          '2015/11/10 #13499
    Public gdtbClass As New DataTable          '2015/11/10 #13499

    '2016.3.7 add***s
    Public gudtCommandData(5) As Frmプリント範囲.mFrmプリント範囲.Command項目
    ''' <summary>
    ''' Five header sets, indices 0 to 4, with C_ヘッダー1 to C_ヘッダー4 addressing 1 to 4. Upper bounds
    ''' are fixed here, so any index above them throws IndexOutOfRangeException.
    ''' </summary>
    Public gudt帳票ヘッダー項目Data(4) As 帳票ヘッダー項目
    Public gudtチェックボックス項目Data(2) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目
    Public gudtラジオボックス項目Data(3) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目
    ''' <summary>
    ''' Twenty-nine items, indices 0 to 28. The C_ field constants below that index into this array
    ''' must therefore stay at 28 or lower. The name helpers read .mintFlag from this array to
    ''' restore the form's copy after a lookup.
    ''' </summary>
    Public gudt項目Data(28) As Frmプリント範囲.mFrmプリント範囲.項目
    '2016.3.7 add***e

    '2016.07.12 add***s #14108,#14112
    Public g日付管理 As New cls共通.mCls日付管理
    '2016.07.12 add***e

    '帳票用定数/変数一覧
    'コントロールﾊﾟﾈﾙキー設定
    Public Const C_F終了 As Integer = 1
    Public Const C_F中止 As Integer = 3
    Public Const C_F印刷 As Integer = 5
    Public Const C_F即印刷 As Integer = 6       '専用
    Public Const C_FＰＤＦ As Integer = 7       '専用
    Public Const C_FＣＳＶ As Integer = 8       '専用
    Public Const C_F実行 As Integer = 12
    Public Const C_F担当 As Integer = 13
    Public Const C_F設定 As Integer = 17
    '******************************************************************************
    'フォームフィールド定数【styyymmdd_name】型定義
    Public Const C_店舗 As Integer = 1
    Public Const C_年月 As Integer = 2
    Public Const C_日付 As Integer = 3
    Public Const C_大分 As Integer = 4
    Public Const C_分類 As Integer = 5
    Public Const C_部門 As Integer = 6
    Public Const C_仕入先 As Integer = 7
    Public Const C_メーカー As Integer = 8
    Public Const C_商品 As Integer = 9
    Public Const C_得意先 As Integer = 10
    Public Const C_担当者 As Integer = 11
    Public Const C_担当者変更 As Integer = 91
    Public Const C_クラス As Integer = 12
    Public Const C_委託 As Integer = 13
    Public Const C_レポート As Integer = 14
    Public Const C_レジ As Integer = 15

    Public Const C_品番 As Integer = 16
    Public Const C_カラー As Integer = 17
    Public Const C_サイズ As Integer = 18
    Public Const C_季節 As Integer = 19
    Public Const C_年月日 As Integer = 20
    Public Const C_年月日２ As Integer = 21
    Public Const C_年月日３ As Integer = 22
    Public Const C_年月日４ As Integer = 23
    Public Const C_年月日５ As Integer = 24
    Public Const C_店舗１ As Integer = 27

    'フレームボックス定数【DBNRI_FROi】型定義
    Public Const C_テンダー As Integer = 23
    '開始コード、終了コード格納配列の要素定数【FROM=奇数　TO=偶数】型定義
    Public Const C_店舗F As Integer = 1
    Public Const C_年月F As Integer = 3
    Public Const C_日付F As Integer = 5
    Public Const C_大分F As Integer = 7
    Public Const C_分類F As Integer = 9
    Public Const C_部門F As Integer = 11
    Public Const C_仕入先F As Integer = 13
    Public Const C_メーカーF As Integer = 15
    Public Const C_商品F As Integer = 17
    Public Const C_得意先F As Integer = 19
    Public Const C_担当者F As Integer = 21
    Public Const C_クラスF As Integer = 23
    Public Const C_委託F As Integer = 25
    Public Const C_レポートF As Integer = 27
    Public Const C_レジF As Integer = 29
    Public Const C_品番F As Integer = 31
    Public Const C_カラーF As Integer = 33
    Public Const C_サイズF As Integer = 35
    Public Const C_季節F As Integer = 37
    Public Const C_年月日F As Integer = 39
    Public Const C_年月日２F As Integer = 41
    Public Const C_年月日３F As Integer = 43
    Public Const C_年月日４F As Integer = 45

    Public Const C_店舗T As Integer = 2
    Public Const C_年月T As Integer = 4
    Public Const C_日付T As Integer = 6
    Public Const C_大分T As Integer = 8
    Public Const C_分類T As Integer = 10
    Public Const C_部門T As Integer = 12
    Public Const C_仕入先T As Integer = 14
    Public Const C_メーカーT As Integer = 16
    Public Const C_商品T As Integer = 18
    Public Const C_得意先T As Integer = 20
    Public Const C_担当者T As Integer = 22
    Public Const C_クラスT As Integer = 24
    Public Const C_委託T As Integer = 26
    Public Const C_レポートT As Integer = 28
    Public Const C_レジT As Integer = 30
    Public Const C_品番T As Integer = 32
    Public Const C_カラーT As Integer = 34
    Public Const C_サイズT As Integer = 36
    Public Const C_季節T As Integer = 38
    Public Const C_年月日T As Integer = 40
    Public Const C_年月日２T As Integer = 42
    Public Const C_年月日３T As Integer = 44
    Public Const C_年月日４T As Integer = 46

    '受領フラグ格納配列の要素定数【型定義】
    Public Const C_チェック1 As Integer = 1
    Public Const C_チェック2 As Integer = 2
    '受領フラグ格納変数の定数値設定【型定義】
    Public Const C_ラジオ1 As Integer = 1
    Public Const C_ラジオ2 As Integer = 2
    Public Const C_ラジオ3 As Integer = 3
    '項目Data格納変数の定数値 
    Public Const C_ヘッダー1 As Integer = 1
    Public Const C_ヘッダー2 As Integer = 2
    Public Const C_ヘッダー3 As Integer = 3
    Public Const C_ヘッダー4 As Integer = 4
    '抽出・印字タイプ
    Public Const C_基本 As Integer = 0
    Public Const C_バラ As Integer = 1

    'ＡＰ印刷集計明細　2016.10.19 #14327
    Public gdecTS_Kosu As Decimal   '数量
    Public gdecTS_Dkei As Decimal   '原価計
    Public gdecTS_Ukei As Decimal   '売価計

    '総販率有　2016.10.19
    Public gdecTU_Kosu As Decimal   '数量
    Public gdecTU_Dkei As Decimal   '原価計
    Public gdecTU_URkei As Decimal  '売上粗利計

    '総販率無　2016.10.19
    Public gdecTZ_Kosu As Decimal   '数量
    Public gdecTZ_Dkei As Decimal   '原価計
    Public gdecTZ_Ukei As Decimal   '売価計

    Public gdecTA_kin As Decimal    'スライド前金額
    Public gdecTA_ritu As Decimal   'スライド前率

    '店舗名称取得
    Public Function FncTenpo_Nm_Get(ByVal intCd As Integer) As String
        Dim strRet As String = ""
        With gFrmプリント範囲
            ' The form's store flag is forced to 1 only for this lookup. Afterwards it is set from
            ' this module's gudt項目Data(C_店舗), not from the value it had before the call.
            .gudt項目Data(C_店舗).mintFlag = 1
            strRet = .fncTenpo_Nm_Get(intCd)
            .gudt項目Data(C_店舗).mintFlag = gudt項目Data(C_店舗).mintFlag
        End With
        Return strRet
    End Function

    '部門名称取得
    Public Function fncBUMON_Nm_Get(ByVal intCd As Integer) As String
        Dim strRet As String = ""
        With gFrmプリント範囲
            ' Same pattern as the store lookup, for the 部門 item.
            .gudt項目Data(C_部門).mintFlag = 1
            strRet = .fncBumon_Nm_Get(intCd)
            .gudt項目Data(C_部門).mintFlag = gudt項目Data(C_部門).mintFlag
        End With
        Return strRet
    End Function

    '仕入先名称取得
    Public Function fncSIIRE_Nm_Get(ByVal intCd As Integer) As String
        Dim strRet As String = ""
        With gFrmプリント範囲
            ' Same pattern for the 仕入先 item.
            .gudt項目Data(C_仕入先).mintFlag = 1
            strRet = .fncSiire_Nm_Get(intCd)
            .gudt項目Data(C_仕入先).mintFlag = gudt項目Data(C_仕入先).mintFlag
        End With
        Return strRet
    End Function

    '担当者名称取得
    Public Function fncTANTO_Nm_Get(ByVal lngCD As Long) As String
        Dim strRet As String = ""
        With gobjTanto
            .mintKAISYA = gintIni会社
            .mlngCD = lngCD
            If .fncTANTO_Check() Then
                strRet = .mstrTANTO_Name
            End If
        End With
        Return strRet
    End Function

    'テンダー名称取得
    Public Function fncTENDER_Nm_Get(ByVal lngSUB As Long) As String
        Dim strRet As String = ""
        If lngSUB = 99999 Then
            strRet = "その他合算:"
        Else
            With gobjSNAME
                .mintKaisya = gintIni会社
                .mintMain = 7
                .mlngSub = lngSUB
                If .fncSname_Check() Then
                    strRet = .mstrSname_Name & ":"
                End If
            End With
        End If
        Return strRet
    End Function

    '得意先名称取得
    Public Function fncKMF_Nm_Get(ByVal lngCD As Long) As String
        Dim strRet As String = ""
        With gobjKyaku
            .mintKaisya = gintIni会社
            .mlngCd = lngCD
            If .fncKmf_Check() Then
                strRet = .mstrKmf_Name
            End If
        End With
        Return strRet
    End Function

    'EOSコード取得
    Public Function FncEOSCD_Get(ByVal intTENPO As Integer, ByVal lngSYOHN As Long) As Long
        Dim lngRet As Long = 0
        Dim objKey(1) As Object
        objKey(0) = intTENPO
        objKey(1) = lngSYOHN
        ' The key array order must match the column order of the table's PrimaryKey, or Find
        ' compares each value against the wrong column.
        Dim dtrRow As DataRow = gdtbEOSCD.Rows.Find(objKey)
        If dtrRow Is Nothing Then
        Else
            ' Converts the EOSCD column to Long. A DBNull value in that column makes CLng throw
            ' instead of returning 0.
            lngRet = CLng(dtrRow("EOSCD"))
        End If
        Return lngRet
    End Function

End Module

''' <summary>
''' リソース生成クラス
''' </summary>
Namespace My.Resources

    ''' <summary>
    ''' Generated module that exposes the project's resources. It builds the ResourceManager for
    ''' "H0511MT.Resources" from this assembly the first time it is needed and keeps it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As System.Resources.ResourceManager

        ''' <summary>
        ''' While this stays Nothing, resource lookups use the current thread's UI culture. Setting
        ''' Culture changes that for every lookup made through this module.
        ''' </summary>
        Private resourceCulture As System.Globalization.CultureInfo

        '<summary>
        '  Returns the cached ResourceManager instance used by this class.
        '</summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As System.Resources.ResourceManager
            Get
                ' Creates the manager only on first access. Later calls return the cached
                ' instance, so the base name and assembly are fixed after that.
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As System.Resources.ResourceManager = New System.Resources.ResourceManager("H0511MT.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '<summary>
        '  Overrides the current thread's CurrentUICulture property for all
        '  resource lookups using this strongly typed resource class.
        '</summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property
    End Module
End Namespace

Namespace My
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "12.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' Wraps a single MySettings in ApplicationSettingsBase.Synchronized when the class is
        ''' first initialized. Every access through Default then uses that one synchronized wrapper.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property
    End Class
End Namespace

Namespace My
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Module MySettingsProperty
        
        ''' <summary>
        ''' Backs My.Settings. Each call returns the same MySettings.Default instance, so changes
        ''' made through one reference are seen through every other.
        ''' </summary>
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.H0511MT.My.MySettings
            Get
                Return Global.H0511MT.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
