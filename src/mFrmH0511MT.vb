''' <summary>
''' Runs a report screen that never shows itself and instead drives the shared range dialog
''' gFrmプリント範囲. On Load it starts the common DB object, opens or reuses the shared connection, and
''' hands that connection to the global lookup objects. It then copies the startup settings into
''' globals and reads the screen definition XML, writing a default file first when none exists, into
''' the global field, checkbox, radio, report header and command arrays. On Shown it wires the
''' dialog's events to the handlers here, fills in the dialog's header and function keys and shows
''' it modally; when the dialog returns, this form closes. Function-key presses arrive through
''' gFrmプリント範囲_Out, which validates the dialog, sets gFrm特別集計's ranges and runs it to get rows into
''' gdtbMain sorted by store, code and JAN, then previews, prints, writes a PDF or writes a CSV from
''' them. FormClosed writes the operator, level and last CSV path back into the startup settings and
''' drops the global references.
''' </summary>
Public Class mFrmH0511MT

    ' ************************************************************
    '   public parameter
    ' ************************************************************

    Public Structure XmlData
        ''' <summary>
        ''' Each field holds one comma-separated definition string whose element 0 is a placeholder
        ''' the parsers skip. This struct is the type given to the XmlSerializer below, so its
        ''' public field names become the element names in the definition file; an element missing
        ''' from an older file leaves its field Nothing, which is why subXml_to_項目Data checks the
        ''' last three field definitions for Nothing.
        ''' </summary>
        Public Xml名称 As String
        Public Xmlタイトル As String
        Public Xml店舗 As String
        Public Xml年月 As String
        Public Xml日付 As String
        Public Xml大分類 As String
        Public Xml分類 As String
        Public Xml部門 As String
        Public Xml仕入先 As String
        Public Xmlメーカー As String
        Public Xml商品 As String
        Public Xml得意先 As String
        Public Xml担当者 As String
        Public Xmlクラス As String
        Public Xml委託 As String
        Public Xmlレポート As String
        Public Xmlレジ As String
        Public Xml品番 As String
        Public Xmlカラー As String
        Public Xmlサイズ As String
        Public Xml季節 As String
        Public Xml年月日 As String
        Public Xml年月日２ As String
        Public Xml年月日３ As String
        Public Xml年月日４ As String
        Public Xml年月日５ As String
        Public Xml店舗１ As String
        Public Xmlテンダー As String
        '
        Public Xmlチェック1 As String
        ''' <summary>
        ''' The checkbox and radio strings use their own layout: element 1 is a group flag, 2 the
        ''' group caption, 3 to 6 its X, Y, width and height, then eight slots of four elements each
        ''' (flag, X, Y, caption) from element 7 to 38.
        ''' </summary>
        Public Xmlチェック2 As String
        Public Xmlラジオ1 As String
        Public Xmlラジオ2 As String
        Public Xmlラジオ3 As String
        '
        Public Xml帳票ヘッダーA As String
        ''' <summary>
        ''' Each report header string is split by sub帳票ヘッダー項目定義変換処理, which reads elements 0 to 30,
        ''' so every header string needs at least 31 comma-separated elements.
        ''' </summary>
        Public Xml帳票ヘッダーB As String
        Public Xml帳票ヘッダーC As String
        Public Xml帳票ヘッダーD As String
        Public Xmlプリンター As String
    End Structure

    ''' <summary>
    ''' True only when Load opened the connection itself; FormClosed closes the connection only in
    ''' that case and leaves a reused one open for whoever owns it.
    ''' </summary>
    Private mblnDBOpen As Boolean
    ''' <summary>
    ''' Relative path; subXml_画面定義_Read prefixes it with the system directory or the application
    ''' path to get mstrXml画面定義_File.
    ''' </summary>
    Private mstr画面定義_File As String = "\INI\H0511MT_特売指示確認表.xml"
    Private mstrXml画面定義_File As String
    ''' <summary>
    ''' The definition file is read and written with this one encoding, so a default file written by
    ''' subXML_NoFile reads back unchanged on the next start.
    ''' </summary>
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' Filled by subXml_画面定義_Read, either from the file or from subXML_NoFile's defaults; Shown
    ''' later reads its printer name for the dialog header.
    ''' </summary>
    Public mXml画面定義 As XmlData = New XmlData
    Private serializer As New System.Xml.Serialization.XmlSerializer(GetType(XmlData))

    Private mdecRec_Cnt As Decimal = 0 'COUNT数格納 
    Private mdecRec_Cnt_M As Decimal = 0 'COUNT数格納 
    Private mdecRec_Cnt_T As Decimal = 0 'COUNT数格納 
    Private mTxtBox As NnsTextBox.NnsTextBox
    Private mintTag As Integer
    Private mstrCommand As String
    ''' <summary>
    ''' Holds the last index passed to gFrmプリント範囲_Got so a repeated focus event for the same item
    ''' returns at once; it starts at 0, so a first Got with index 0 is also skipped.
    ''' </summary>
    Private mintBakGot_e As Integer
    Private mblnBumonFree_Get As Boolean = False
    Private mblnMakerFree_Get As Boolean = False
    Private mblnkisetFree_Get As Boolean = False


#Region "プロプティ"

#End Region


    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        '
        ' この呼び出しは Windows フォームはデザイナで必要です。
        '
        InitializeComponent()
    End Sub
    ' メイン エントリ ポイントは、Windows フォームはアプリケーションで必要です。
    ''' <summary>
    ''' メイン エントリ ポイントはWindows アプリケーション から実行されます。
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Shared Sub Main()
        ' Application.Run returns when this form closes, which Shown triggers as soon as the range
        ' dialog is dismissed, so closing the dialog ends the program.
        Application.Run(New mFrmH0511MT)
    End Sub

    ''' <summary>
    ''' フォーム：閉じたイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub mFrmH0511MT_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        'ADD
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        ' These writes into Xml初期設定 come before psb共通終了, so that routine sees this session's
        ' values; the operator number is padded to five digits (42 becomes "00042"), and the last
        ' CSV path is the one subＣＳＶ書出処理 recorded after its most recent successful export.
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        'DBオープン時終了条件
        gobjCommDB.psb共通終了()
        ' The connection is closed only if Load opened it; when Load found mcnnMate already open
        ' it shared that connection and leaves it alone here.
        If mblnDBOpen = True Then
            gobjCommDB.mcnnMate.Close()
        End If

        '参照の開放
        gobjCommDB = Nothing

        ' The lookup objects and dialogs are released after the common object has finished,
        ' because psb共通終了 and the connection close above are both reached through gobjCommDB.
        gobjTenpo = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSystm = Nothing
        gobjSyohn = Nothing
        gobjKyaku = Nothing
        gobjSNAME = Nothing
        gobjTOKNM = Nothing
        gobjEOSCD = Nothing
        gobjHINWARI = Nothing
        gFrmMs_Get = Nothing

        gFrm特別集計 = Nothing
        gFrmプリント範囲 = Nothing


    End Sub
    ''' <summary>
    ''' フォームロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub mFrmH0511MT_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The version text built here is shown in slot 2 of the dialog header during Shown.
        gstrVER = "Ver " & Me.ProductVersion
        gstrAPL_PATH = Application.StartupPath
        gobjCommDB.mstrPATH = gstrAPL_PATH

        ' If the common start fails, End stops the process at once, so nothing below runs and no
        ' connection is opened.
        If gobjCommDB.pfc共通開始() = True Then
        Else
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If

        ' When the module-level connection is still closed, it is opened through the common object
        ' and copied back, and mblnDBOpen records that this form owns it; when it is already open,
        ' the common object is pointed at it instead and ownership stays elsewhere.
        If mcnnMate.State = ConnectionState.Closed Then
            If gobjCommDB.pfcDBOpen = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If
            mcnnMate = gobjCommDB.mcnnMate
            mblnDBOpen = True
        Else
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If

        'DBﾊﾟｽ設定
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate

        ' Every lookup object and both dialogs receive the same connection here, before any lookup
        ' runs; the system, SNAME and store reads further down in Load depend on this order.
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjKyaku.mcnnMate = gobjCommDB.mcnnMate
        gobjSNAME.mcnnMate = gobjCommDB.mcnnMate
        gobjTOKNM.mcnnMate = gobjCommDB.mcnnMate
        gobjEOSCD.mcnnMate = gobjCommDB.mcnnMate
        gobjHINWARI.mcnnMate = gobjCommDB.mcnnMate
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrm特別集計.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate

        ' The lookup objects that build SQL through the common object get a reference to it as
        ' well as to the connection.
        gobjTenpo.mobjcommDB = gobjCommDB

        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjKyaku.mobjcommDB = gobjCommDB
        gobjSNAME.mobjcommDB = gobjCommDB
        gobjTOKNM.mobjcommDB = gobjCommDB
        gobjEOSCD.mobjcommDB = gobjCommDB
        gobjHINWARI.mobjcommDB = gobjCommDB
        gFrmプリント範囲.gobjCommDB = gobjCommDB

        ' The start date and time read from the database here are replaced a few lines below by
        ' the local clock.
        gobjCommDB.pfcGetSysdate()
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        'INIファイル読み込み設定
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        ' Startup settings are copied into globals once; of these, the operator, the operator
        ' level and the last CSV write path are the ones FormClosed writes back.
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintIni複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター

        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
        gintIni下代表示 = gobjCommDB.Xml初期設定.Xml下代表示

        gintIniTotalPage = gobjCommDB.Xml初期設定.XmlTotalPage

        ' The raw command line is captured before the definition file is read, because
        ' subXml_to_項目Data finishes by splitting mstrCommand into gudtCommandData.
        mstrCommand = Command()
        subXml_画面定義_Read()

        '---------------------------------------------------------------------------------
        'システム情報取得　日付管理
        gobjSystm.subシステム_Clear_All()
        ' The system record for the configured company supplies the fiscal start, closing day,
        ' address, name and phone used as globals.
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        gobjSystm.fncシステム_get()
        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME
        With gobjSystm.mudtSYSTM(0)
            gstrSysADDR = Trim(.mstrADDR1) & Trim(.mstrADDR2)
            gstrSysNM = .mstrNM
            gstrSysTel = .mstrTEL
        End With

        ' Each SNAME lookup below follows the same pattern: the target global is given a default,
        ' the key is set to the company with MAIN 999 and a SUB number, and VALUE1 is copied only
        ' when the lookup succeeds, so a missing record leaves the default.
        gintIniCYOUAI = 0
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 28
            If .fncその他名_get() = True Then
                gintIniCYOUAI = .mudtSNAME(0).mdecVALUE1
            End If

            .mudtSNAME(0).mlngSUB = 34
            If .fncその他名_get() = True Then
                gint数量少数桁 = .mudtSNAME(0).mdecVALUE1
            End If

        End With

        gintSyohnTenpoLock = 0
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 40
            If .fncその他名_get() = True Then
                gintSyohnTenpoLock = .mudtSNAME(0).mdecVALUE1
            End If
        End With
        ' The lock value goes to the product lookup object here and is also handed to gFrm特別集計 in
        ' Fncデータ取得実行 before each run.
        gobjSyohn.mintSyohnTenpoLock = gintSyohnTenpoLock

        gintEOSCD = 0
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 73
            If .fncその他名_get() = True Then
                gintEOSCD = .mudtSNAME(0).mdecVALUE1
            End If
        End With

        ' SUB 288 supplies two values; gintUkinKubn later chooses the selling-price column in
        ' fncCSV_Write_Item (0 writes UKIN, 2 writes UKINS, 1 decides per product from its tax
        ' type).
        gintUkinKubn = 0
        gintDkinKubn = 0
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 288
            If .fncその他名_get() = True Then
                gintUkinKubn = .mudtSNAME(0).mdecVALUE1
                gintDkinKubn = .mudtSNAME(0).mdecVALUE2
            End If
        End With


        ''JFSコントロールへの値セット/////////////////////////////////////////////
        gobj日付管理.mint週開始 = gintIni週開始曜日
        ' The date management object gets the week start, fiscal start and closing day read above.
        gobj日付管理.mint期首 = gint期首
        gobj日付管理.mint締日 = gint締日
        ''ベースデータへの値セット/////////////////////////////////////////////
        gintSTART_Date = Format(Now, "yyyyMMdd")
        ' Format returns digit strings in the patterns yyyyMMdd and HHmmss, which become numbers
        ' on assignment; gintSTART_Date is later used as the dialog's default date range.
        gintSTART_Time = Format(Now, "HHmmss")

        'テーブル 主キー設定
        Dim cols As DataColumn() = New DataColumn(0) {}
        '
        cols(0) = gdtbToknm.Columns.Add("CD", GetType(Integer))
        ' The primary key on CD is set on a table that Load builds once; DataTable.Columns.Add
        ' throws on a name already present, so this setup cannot run twice against the same table.
        gdtbToknm.PrimaryKey = cols
        gdtbToknm.Columns.Add("NM", GetType(String))

        ' gdtbColor starts empty; gFrmプリント範囲_Lost refills it from the customer-name lookup
        ' whenever a store field loses focus.
        gFrmプリント範囲.gdtbColor.Clear()

        ''店舗読込み
        subGetTenpoNM()

    End Sub
    ''' <summary>
    ''' フォーム初期表示
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FrmH0511MT_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' Loop index for copying the function-key enable flags into the dialog.
        Dim intFkey As Integer
        ' Mono still raises Shown after a Close in Load (message 90); the form is disposed by then.
        If Me.IsDisposed Then Exit Sub

        With gFrmプリント範囲
            ' The dialog's events are routed to the handlers in this class; Shown is raised once
            ' for this form, so each handler is added once.
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf gFrmプリント範囲_Disp_New_Go
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Got, AddressOf gFrmプリント範囲_Got
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg
            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg

            ' The dialog gets the same relative definition file name this form read.
            .mstr画面定義_File = mstr画面定義_File

            ' The command, checkbox, radio and field definition arrays filled by subXml_to_項目Data
            ' are handed to the dialog so it can lay out and limit its inputs from them.
            ReDim .gudtCommandData(gudtCommandData.Length)
            .gudtCommandData = gudtCommandData
            ReDim .gudtチェックボックス項目Data(gudtチェックボックス項目Data.Length)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            ReDim .gudtラジオボックス項目Data(gudtラジオボックス項目Data.Length)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data
            ReDim .gudt項目Data(gudt項目Data.Length)
            .gudt項目Data = gudt項目Data

            ' The report title comes from Memo1 of definition 0 (the title row), with trailing
            ' padding removed; with the default file this is the text in the title string's Memo1
            ' column.
            gHeaderTitle = RTrim(gudt項目Data(0).mstrMemo1)

            'ヘッダー設定
            .CntHP.mcntHP_Init()
            ' Header slots 0 to 8 carry title, program id, version, store, terminal and operator;
            ' slot 11 gets the printer name only when the definition names one.
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_NAME(1) = gstrPGMID
            .CntHP.mcntHP_NAME(2) = gstrVER
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
            If Len(Trim(mXml画面定義.Xmlプリンター)) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If
            .CntHP.mcntHP_Disp()

            'ファンクションキー設定
            .CntFP.mcntFP_Init()
            ' Each block sets one key slot's enabled flag, label, caption and colours; slots 3, 9,
            ' 12, 13 and 17 start disabled here.
            .CntFP.mcntFPintF_FUNC(0) = True

            .CntFP.mcntFPintF_FUNC(1) = True
            .CntFP.mcntFPstrL_NAME(1) = "F1"
            .CntFP.mcntFPstrB_NAME(1) = "終了"
            .CntFP.mcntFPcolBColor(1) = Color.LightCoral
            .CntFP.mcntFPcolFColor(1) = Color.Black

            .CntFP.mcntFPintF_FUNC(3) = False
            .CntFP.mcntFPstrL_NAME(3) = "F3"
            .CntFP.mcntFPstrB_NAME(3) = "中止"
            .CntFP.mcntFPcolBColor(3) = Color.LightPink
            .CntFP.mcntFPcolFColor(3) = Color.Red

            .CntFP.mcntFPintF_FUNC(5) = True
            .CntFP.mcntFPstrL_NAME(5) = "F5"
            .CntFP.mcntFPstrB_NAME(5) = "表示"
            .CntFP.mcntFPcolBColor(5) = gcolB表示
            .CntFP.mcntFPcolFColor(5) = gcolF表示

            .CntFP.mcntFPintF_FUNC(6) = True
            .CntFP.mcntFPstrL_NAME(6) = "F6"
            .CntFP.mcntFPstrB_NAME(6) = "即印字"
            .CntFP.mcntFPcolBColor(6) = gcolB即印字
            .CntFP.mcntFPcolFColor(6) = gcolF即印字

            .CntFP.mcntFPintF_FUNC(7) = True
            .CntFP.mcntFPstrL_NAME(7) = "F7"
            .CntFP.mcntFPstrB_NAME(7) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(7) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(7) = gcolFＰＤＦ

            .CntFP.mcntFPintF_FUNC(8) = True
            .CntFP.mcntFPstrL_NAME(8) = "F8"
            .CntFP.mcntFPstrB_NAME(8) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(8) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(8) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(9) = False
            .CntFP.mcntFPstrL_NAME(9) = "F9"
            .CntFP.mcntFPstrB_NAME(9) = "再分析"
            .CntFP.mcntFPcolBColor(9) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(9) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(12) = False
            .CntFP.mcntFPstrL_NAME(12) = "F12"
            .CntFP.mcntFPstrB_NAME(12) = "実行"
            .CntFP.mcntFPcolBColor(12) = Color.White
            .CntFP.mcntFPcolFColor(12) = Color.Black

            .CntFP.mcntFPintF_FUNC(13) = False
            .CntFP.mcntFPstrL_NAME(13) = "F1 "
            .CntFP.mcntFPstrB_NAME(13) = "担当者"
            .CntFP.mcntFPcolBColor(13) = Color.LightGray
            .CntFP.mcntFPcolFColor(13) = Color.Black

            .CntFP.mcntFPintF_FUNC(17) = False
            .CntFP.mcntFPstrL_NAME(17) = "F5 "
            .CntFP.mcntFPstrB_NAME(17) = "設定"
            .CntFP.mcntFPcolBColor(17) = Color.LightGray
            .CntFP.mcntFPcolFColor(17) = Color.Black

            ' Slots 1 to 24 are copied into the dialog's key flags before the panel is drawn, so
            ' slots not set above keep whatever mcntFP_Init left in them.
            For intFkey = 1 To 24
                .Fkey(intFkey) = .CntFP.mcntFPintF_FUNC(intFkey)
            Next
            .CntFP.cntsubFP_Disp(1)

            .mblnChk_Cancel = False

            ' The operator is shown again with five-digit padding; with the earlier "####0" format
            ' 42 shows as "42", here it becomes "00042".
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()

            ' The key flags are then set through the named key constants, which take precedence
            ' over the panel copy above; only the run key stays off.
            .Fkey(C_F終了) = True
            .Fkey(C_F中止) = True
            .Fkey(C_F印刷) = True
            .Fkey(C_F即印刷) = True
            .Fkey(C_FＰＤＦ) = True
            .Fkey(C_FＣＳＶ) = True
            .Fkey(C_F実行) = False
            .Fkey(C_F担当) = True
            .Fkey(C_F設定) = True
            .subFkey_Function()

            ' The processing type is derived from the command line before the dialog appears.
            subCommand_処理()

            .gblnSNAME_Home_get = True
            ' The date field's initial range on the dialog's definitions is set to the start date,
            ' in place of the file's InitFrom and InitTo.
            .gudt項目Data(C_日付).mlngInitFrom = gintSTART_Date
            .gudt項目Data(C_日付).mlngInitTo = gintSTART_Date

            ' gdtbMain gets its columns before the dialog can trigger a data fetch.
            subMainDataTable_Set()

            ' ShowDialog blocks until the dialog closes; every report action in between runs
            ' through the event handlers wired above.
            .ShowDialog()
            ' Mono ignores Close on a disabled form, and the designer and ShowDialog disable this one.
            Me.Enabled = True
            Me.Close()
        End With

    End Sub
    ''' <summary>
    ''' コマンド処理タイプ設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subCommand_処理()

        ' The first command argument selects the processing type; an empty command line splits
        ' into one empty element, so it yields type 0, while "3" gives 3 and Val reads "3x" as 3.
        If gudtCommandData(1).mstrConnand = "" Then
            gint処理タイプ = 0
        Else
            gint処理タイプ = CInt(Val(gudtCommandData(1).mstrConnand))
        End If

    End Sub
    ''' <summary>
    ''' 対象店舗の名称取得
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subGetTenpoNM()

        ' Builds the store table with a primary key on CD so fncCSV_Write_Item can find a store's
        ' name with Rows.Find, then fills it for the configured company.
        Dim cols As DataColumn() = New DataColumn(0) {}
        'テーブル名
        'テーブル 主キー設定
        cols(0) = gdtbTenpo.Columns.Add("CD", GetType(Integer))
        gdtbTenpo.PrimaryKey = cols
        gdtbTenpo.Columns.Add("NM", GetType(String))

        With gobjTenpo
            .mintKAISYA = gintIni会社        'KEY
            .fncSQL_DataTable_Index_Get(gdtbTenpo)
        End With

    End Sub
    ''' <summary>
    ''' オフセット情報を取得
    ''' 読込み処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subXml_画面定義_Read()

        With gobjCommDB
            ' For system type 1 the file is looked for under the system directory first and under
            ' the application path only when it is absent there; other system types use the
            ' application path directly.
            If .gintSYS_TYPE = 1 Then
                mstrXml画面定義_File = .mstrSYSTEM_DIR & mstr画面定義_File
                If System.IO.File.Exists(mstrXml画面定義_File) = False Then
                    mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
                End If
            Else
                mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File

            End If
        End With
        ' When no file exists at the chosen path, the else branch creates it with default
        ' definitions and parses those, so the form runs with defaults on a first start.
        If System.IO.File.Exists(mstrXml画面定義_File) = True Then
            Dim sr As New System.IO.StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                ' The whole file is deserialized into one XmlData value; a malformed file throws
                ' and lands in the Catch.
                mXml画面定義 = _
                    CType(serializer.Deserialize(sr), XmlData)

                sr.Close()

                ' Parsing happens after the reader is closed and still inside the Try, so a
                ' definition string with too few elements is also reported through message 90.
                Call subXml_to_項目Data()

            Catch ex As Exception
                With gobjCommDB
                    ' Message 90 is fetched from the common message table; the box is shown only
                    ' if that fetch succeeds.
                    If .FncGET_MSG(90, 90) Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With

                sr.Close()
                ' The form is enabled before Close; Shown then finds the form disposed and exits
                ' early.
                Me.Enabled = True
                Call Me.Close()
            End Try

        Else
            ' The default definitions are written to disk first, then parsed exactly as a read
            ' file would be.
            Call subXML_NoFile()
            Call subXml_to_項目Data()
        End If

    End Sub
    ''' <summary>
    ''' データファイルなかったらつくる
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subXML_NoFile()

        ' This first row is the column legend for the field strings: after Dummy come Name, Flag,
        ' Key, PosX, PosY, Inde, Tabs, Home, Order, Note, NoteContents, ToTxtFlag, InitFrom,
        ' InitTo, NnsMaxByte, CopyFlag, Memo1 and a second memo, matching elements 1 to 18 read by
        ' sub各項目定義変換処理.
        mXml画面定義.Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
        mXml画面定義.Xmlタイトル = "Dummy,           ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,特売指示確認表                                        ,                  ,"
        ' Parsed, this gives Flag 1, Key 3, PosX 220, PosY 110, ToTxtFlag 1 (kept because Flag is
        ' 1), InitFrom 1, InitTo 99999 and NnsMaxByte 5.
        mXml画面定義.Xml店舗 = "Dummy,店舗*:         ,0001,003,0220,0110,0001,0001,0003,00000,0000,店舗                  ,000000001,0000000000001,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"

        mXml画面定義.Xml年月 = "Dummy,基準年月*:     ,0000,000,0220,0160,0000,0000,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
        mXml画面定義.Xml日付 = "Dummy,対象日付*:     ,0001,001,0220,0160,0002,0001,0900,00000,0002,日付                  ,000000001,0000000000000,0000088888888,0000000010,00000000,対象日付を設定してください。                                   ,                  ,"

        mXml画面定義.Xml大分類 = "Dummy,大分類*:     ,0000,004,0220,0215,0000,0000,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml分類 = "Dummy,分類*:         ,0000,005,0220,0200,0000,0000,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml部門 = "Dummy,部門*:      　 ,0000,006,0220,0250,0000,0000,0005,00000,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml仕入先 = "Dummy,仕入先*:     ,0000,007,0220,0210,0000,0000,0008,00000,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
        mXml画面定義.Xmlメーカー = "Dummy,メーカー*: ,0000,008,0220,0350,0000,0000,0009,00000,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"
        mXml画面定義.Xml商品 = "Dummy,商品*:         ,0000,010,0220,0415,0000,0000,0101,00000,0000,商品　　              ,000000001,0000000000000,9999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
        mXml画面定義.Xml得意先 = "Dummy,顧客*:       ,0000,012,0220,0210,0000,0000,0022,00000,0000,得意先　              ,000000001,0000000000001,9999999999999,0000000005,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xml担当者 = "Dummy,担当者*:   　,0000,011,0220,0310,0000,0000,0014,00000,0000,担当者　　            ,000000001,0000000000000,9999999999999,0000000013,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xmlクラス = "Dummy,クラス*:   　,0000,009,0220,0498,0000,0000,0023,00000,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"
        ' Its range 1 to 3 and the note "1:商品移動 3:部門振替" match the limits and "13" character set
        ' that gFrmプリント範囲_ShownGo puts on the 委託 text boxes.
        mXml画面定義.Xml委託 = "Dummy,取引区分 :     ,0000,019,0220,0260,0000,0000,0999,00000,0001,1:商品移動 3:部門振替 ,000000001,0000000000001,0000000000003,0000000001,00000000,取引区分を設定してください　０－９９。　             　　　,                  ,"

        mXml画面定義.Xmlレポート = "Dummy,管理番号 : ,0000,015,0220,0210,0003,0001,0999,00000,0000,伝票番号              ,000000001,000000000000 ,0000000999999,0000000006,00000001,管理番号を設定してください。　０－９９９９９９９９  　　       ,                  ,"
        mXml画面定義.Xmlレジ = "Dummy,レジ番号 :     ,0000,020,0220,0430,0000,0000,0999,00000,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"
        ' Its InitFrom is a blank and its InitTo a run of letters, which is why sub各項目定義変換処理
        ' stores this one definition's range as strings instead of converting it to Long.
        mXml画面定義.Xml品番 = "Dummy,品番*: 　　　　,0000,021,0220,0260,0004,0001,0030,00000,0000,品番番号　            ,000000001, ,zzzzzzzzzzzzzzz,0000000015,00000000,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"
        mXml画面定義.Xmlカラー = "Dummy,特売番号*: 　,0001,021,0220,0210,0003,0001,9999,00000,0000,特売番号　            ,000000001,0000000000001,0000000009999,0000000004,00000001,特売番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xmlサイズ = "Dummy,船名*:   　　,0000,021,0220,0270,0000,0000,1392,00000,0000,船名　                ,000000001,0000000000000,0000000009999,0000000003,00000001,船名番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xml季節 = "Dummy,部署*:     　　,0000,021,0220,0320,0000,0000,1393,00000,0000,部署　　              ,000000001,0000000000000,0000000009999,0000000001,00000001,部署番号を設定してください。　　　　　　　　　　　　   ,                  ,"
        mXml画面定義.Xml年月日 = "Dummy,  伝票日付*: ,0000,001,0220,0410,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000010,00000000,伝票日付を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日２ = "Dummy,売上期間*: ,0000,001,0220,0265,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,売上対象期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日３ = "Dummy,年月日３*: ,0000,001,0220,0486,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日４ = "Dummy,年月日４*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日５ = "Dummy,年月日５*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml店舗１ = "Dummy,移動先店舗*: ,0000,003,0220,0210,0003,0000,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,移動先店舗を設定してください。　０－９９９９９                   ,                  ,"
        mXml画面定義.Xmlテンダー = "Dummy,テンダー*: ,0000,003,0220,0450,0000,0000,1307,00001,0000,テンダー              ,000000001,0000000000000,0000000000999,0000000003,00000000,テンダーを設定してください。　０－９９９                   ,                  ,"
        ' Parsed as a checkbox group: group flag 0, caption at element 2, box at 220,500 sized 590
        ' by 62, then slots whose flag 1 or 0 turns on or off each caption at the given X and Y.
        mXml画面定義.Xmlチェック1 = "Dummy,0,区分選択  　,220,500,590,062,1,100,024,取置中　,1,250,024,引渡済み,1,400,024,取消済み,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6            ,0,588,014,box7,0,588,014,box8,"
        mXml画面定義.Xmlチェック2 = "Dummy,0,０を印字する,220,500,590,062,1,152,024,数量０を印字する,0,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7,0,588,014,box8,"

        ' In this default the first slot has flag 1 and the second flag 2, so subラジオボックス定義変換処理
        ' marks the second button as the pre-checked one.
        mXml画面定義.Xmlラジオ1 = "　Dummy,1,商品明細印字,220,410,590,050,1,175,017,する　  ,2,350,017,しない  ,0,040,080,仕入数  ,0,040,105,仕入額  ,0,040,130,在庫数　,0,040,155,在庫額　        ,0,040,180,粗利益率,0,040,205,粗利益額,"
        mXml画面定義.Xmlラジオ2 = "　Dummy,0,横軸項目    ,820,360,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ,1,040,180,粗利益率,1,040,205,粗利益額,"
        mXml画面定義.Xmlラジオ3 = "　Dummy,0,店舗改頁    ,220,470,590,050,1,175,017,する　  ,1,350,017,しない  ,0,040,120,月　次  ,0,040,160,４半期  ,0,040,200,年　次  ,0,040,240,期間指定        ,0,588,014,box7,0,588,014,box8,"

        '------------------------------------------- 帳表ヘッダー定義
        mXml画面定義.Xml帳票ヘッダーA = "帳表 ,特売,特売名称,期間初,期間終,商品コード,商品名称,原単価,売単価,原単価(込),売単価(込),,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        ' Header B is the one fncCSV_Write_Title reads; its empty elements 6 and 8 sit above the
        ' start and end time columns that fncCSV_Write_Item writes after each date.
        mXml画面定義.Xml帳票ヘッダーB = "CSV  ,店舗,店舗名称,特売,特売名称,期間初,,期間終,,商品コード,商品名称,原単価,売単価,原単価(込),売単価(込),,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        '
        mXml画面定義.Xmlプリンター = ""
        ' The defaults are written to the path chosen in subXml_画面定義_Read, replacing any file
        ' there, so the next start reads them from disk.
        Dim sw As New System.IO.StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        serializer.Serialize(sw, mXml画面定義)
        sw.Close()

    End Sub
    ''' <summary>
    '''  XMLデータをセット
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subXml_to_項目Data()

        Dim strData() As String

        gudt項目Data(0).mintHome = 14
        '
        strData = Split(mXml画面定義.Xmlタイトル, ",")
        ' Definition 0 is the title row; its Memo1 becomes gHeaderTitle in Shown.
        Call sub各項目定義変換処理(strData, 0)

        strData = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strData, C_店舗)

        '------------------------------------------- 基準年月日
        strData = Split(mXml画面定義.Xml年月, ",")
        Call sub各項目定義変換処理(strData, C_年月)
        strData = Split(mXml画面定義.Xml日付, ",")
        Call sub各項目定義変換処理(strData, C_日付)

        strData = Split(mXml画面定義.Xml大分類, ",")
        Call sub各項目定義変換処理(strData, C_大分)

        strData = Split(mXml画面定義.Xml分類, ",")
        Call sub各項目定義変換処理(strData, C_分類)

        strData = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(strData, C_部門)

        strData = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(strData, C_仕入先)

        strData = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(strData, C_メーカー)

        strData = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(strData, C_商品)

        strData = Split(mXml画面定義.Xml得意先, ",")          ''顧客
        Call sub各項目定義変換処理(strData, C_得意先)

        strData = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(strData, C_担当者)

        strData = Split(mXml画面定義.Xmlクラス, ",")
        Call sub各項目定義変換処理(strData, C_クラス)

        strData = Split(mXml画面定義.Xml委託, ",")
        Call sub各項目定義変換処理(strData, C_委託)

        strData = Split(mXml画面定義.Xmlレポート, ",")
        Call sub各項目定義変換処理(strData, C_レポート)

        strData = Split(mXml画面定義.Xmlレジ, ",")
        Call sub各項目定義変換処理(strData, C_レジ)

        strData = Split(mXml画面定義.Xml品番, ",")
        Call sub各項目定義変換処理(strData, C_品番)

        strData = Split(mXml画面定義.Xmlカラー, ",")
        Call sub各項目定義変換処理(strData, C_カラー)

        strData = Split(mXml画面定義.Xmlサイズ, ",")
        Call sub各項目定義変換処理(strData, C_サイズ)

        strData = Split(mXml画面定義.Xml季節, ",")
        Call sub各項目定義変換処理(strData, C_季節)

        strData = Split(mXml画面定義.Xml年月日, ",")
        Call sub各項目定義変換処理(strData, C_年月日)

        strData = Split(mXml画面定義.Xml年月日２, ",")
        Call sub各項目定義変換処理(strData, C_年月日２)

        strData = Split(mXml画面定義.Xml年月日３, ",")
        Call sub各項目定義変換処理(strData, C_年月日３)

        strData = Split(mXml画面定義.Xml年月日４, ",")
        Call sub各項目定義変換処理(strData, C_年月日４)

        ' These last three definitions are parsed only when present, so a definition file written
        ' before they existed still loads.
        If mXml画面定義.Xml年月日５ = Nothing Then
        Else
            strData = Split(mXml画面定義.Xml年月日５, ",")
            Call sub各項目定義変換処理(strData, C_年月日５)
        End If

        If mXml画面定義.Xml店舗１ = Nothing Then
        Else
            strData = Split(mXml画面定義.Xml店舗１, ",")
            Call sub各項目定義変換処理(strData, C_店舗１)
        End If

        If mXml画面定義.Xmlテンダー = Nothing Then
        Else
            strData = Split(mXml画面定義.Xmlテンダー, ",")
            ' The tender definition is stored at index 28 given as a literal, unlike the other
            ' definitions, which use named constants.
            Call sub各項目定義変換処理(strData, 28)

        End If

        '-------ﾁｪｯｸﾎﾞｯｸｽｸﾘｱ------------------
        strData = Split(mXml画面定義.Xmlチェック1, ",")
        ' Both checkbox groups and the three radio groups below are parsed with the slot layout
        ' instead of the field layout.
        Call subチェックボックス定義変換処理(strData, C_チェック1)

        strData = Split(mXml画面定義.Xmlチェック2, ",")
        Call subチェックボックス定義変換処理(strData, C_チェック2)

        '-------ラジオボタン------------------
        strData = Split(mXml画面定義.Xmlラジオ1, ",")
        Call subラジオボックス定義変換処理(strData, C_ラジオ1)

        strData = Split(mXml画面定義.Xmlラジオ2, ",")
        Call subラジオボックス定義変換処理(strData, C_ラジオ2)

        strData = Split(mXml画面定義.Xmlラジオ3, ",")
        Call subラジオボックス定義変換処理(strData, C_ラジオ3)

        strData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        ' Four report header rows are stored; header B (C_ヘッダー2) supplies the CSV title row.
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー1)

        strData = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー2)

        strData = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー3)

        strData = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー4)
        'プリンタ名称その他の設定
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        'Command({処理タイプ}, {作成年月}, {対象日付}, {指定棚No}, {再作成})
        strData = Split(mstrCommand, ",")
        ' The command arguments are split on commas; at most five are kept and any further ones
        ' are ignored.
        Call subＣｏｍｍａｎｄ項目定義変換処理(strData)
    End Sub
    ''' <summary>
    ''' チェックボックスデータをセット
    ''' </summary>
    ''' <param name="strData">各項目データ</param>
    ''' <param name="intI">セットするインデックス</param>
    ''' <remarks></remarks>
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, _
                ByVal intI As Integer)

        ' Worked example with the default first checkbox string: mintFlag 0, group caption from
        ' element 2, group at X 220, Y 500, size 590 by 62; slot 1 gets flag 1 at X 100, Y 24 with
        ' its trimmed caption. Group values convert implicitly, slot values through CBool and
        ' CInt, so a non-numeric element throws.
        With gudtチェックボックス項目Data(intI)
            .mintFlag = strData(1)
            .mstrGbxNm = strData(2)
            .mintLocationX = strData(3)
            .mintLocationY = strData(4)
            .mintSizeWidth = strData(5)
            .mintSizeHeight = strData(6)

            .mblnchkNm1Flag = CBool(strData(7))
            .mintchkNm1_X = CInt(strData(8))
            .mintchkNm1_Y = CInt(strData(9))
            .mstrchkNm1 = Trim(strData(10))
            .mblnchkNm2Flag = CBool(strData(11))
            .mintchkNm2_X = CInt(strData(12))
            .mintchkNm2_Y = CInt(strData(13))
            .mstrchkNm2 = Trim(strData(14))
            .mblnchkNm3Flag = CBool(strData(15))
            .mintchkNm3_X = CInt(strData(16))
            .mintchkNm3_Y = CInt(strData(17))
            .mstrchkNm3 = Trim(strData(18))
            .mblnchkNm4Flag = CBool(strData(19))
            .mintchkNm4_X = CInt(strData(20))
            .mintchkNm4_Y = CInt(strData(21))
            .mstrchkNm4 = Trim(strData(22))
            .mblnchkNm5Flag = CBool(strData(23))
            .mintchkNm5_X = CInt(strData(24))
            .mintchkNm5_Y = CInt(strData(25))
            .mstrchkNm5 = Trim(strData(26))
            .mblnchkNm6Flag = CBool(strData(27))
            .mintchkNm6_X = CInt(strData(28))
            .mintchkNm6_Y = CInt(strData(29))
            .mstrchkNm6 = Trim(strData(30))
            .mblnchkNm7Flag = CBool(strData(31))
            .mintchkNm7_X = CInt(strData(32))
            .mintchkNm7_Y = CInt(strData(33))
            .mstrchkNm7 = Trim(strData(34))
            .mblnchkNm8Flag = CBool(strData(35))
            .mintchkNm8_X = CInt(strData(36))
            .mintchkNm8_Y = CInt(strData(37))
            .mstrchkNm8 = Trim(strData(38))

            ' A slot flag of 2 passes CBool as True and also marks that box as checked; every slot
            ' is tested separately, so several boxes can start checked, and a check flag is only
            ' ever set True here, never cleared.
            If CInt(strData(7)) = 2 Then
                .mblnchkNm1_Chk = True
            End If

            If CInt(strData(11)) = 2 Then
                .mblnchkNm2_Chk = True
            End If

            If CInt(strData(15)) = 2 Then
                .mblnchkNm3_Chk = True
            End If

            If CInt(strData(19)) = 2 Then
                .mblnchkNm4_Chk = True
            End If

            If CInt(strData(23)) = 2 Then
                .mblnchkNm5_Chk = True
            End If

            If CInt(strData(27)) = 2 Then
                .mblnchkNm6_Chk = True
            End If

            If CInt(strData(31)) = 2 Then
                .mblnchkNm7_Chk = True
            End If

            If CInt(strData(35)) = 2 Then
                .mblnchkNm8_Chk = True
            End If
        End With

    End Sub
    ''' <summary>
    ''' ラジオボックスデータをセット
    ''' </summary>
    ''' <param name="strData">各項目データ</param>
    ''' <param name="intI">セットするインデックス</param>
    ''' <remarks></remarks>
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, _
                ByVal intI As Integer)

        ' Uses the same slot layout and conversions as the checkbox parser; only the choice of
        ' pre-checked item differs.
        With gudtラジオボックス項目Data(intI)
            .mintFlag = strData(1)
            .mstrGbxNm = strData(2)
            .mintLocationX = strData(3)
            .mintLocationY = strData(4)
            .mintSizeWidth = strData(5)
            .mintSizeHeight = strData(6)

            .mblnchkNm1Flag = CBool(strData(7))
            .mintchkNm1_X = CInt(strData(8))
            .mintchkNm1_Y = CInt(strData(9))
            .mstrchkNm1 = Trim(strData(10))
            .mblnchkNm2Flag = CBool(strData(11))
            .mintchkNm2_X = CInt(strData(12))
            .mintchkNm2_Y = CInt(strData(13))
            .mstrchkNm2 = Trim(strData(14))
            .mblnchkNm3Flag = CBool(strData(15))
            .mintchkNm3_X = CInt(strData(16))
            .mintchkNm3_Y = CInt(strData(17))
            .mstrchkNm3 = Trim(strData(18))
            .mblnchkNm4Flag = CBool(strData(19))
            .mintchkNm4_X = CInt(strData(20))
            .mintchkNm4_Y = CInt(strData(21))
            .mstrchkNm4 = Trim(strData(22))
            .mblnchkNm5Flag = CBool(strData(23))
            .mintchkNm5_X = CInt(strData(24))
            .mintchkNm5_Y = CInt(strData(25))
            .mstrchkNm5 = Trim(strData(26))
            .mblnchkNm6Flag = CBool(strData(27))
            .mintchkNm6_X = CInt(strData(28))
            .mintchkNm6_Y = CInt(strData(29))
            .mstrchkNm6 = Trim(strData(30))
            .mblnchkNm7Flag = CBool(strData(31))
            .mintchkNm7_X = CInt(strData(32))
            .mintchkNm7_Y = CInt(strData(33))
            .mstrchkNm7 = Trim(strData(34))
            .mblnchkNm8Flag = CBool(strData(35))
            .mintchkNm8_X = CInt(strData(36))
            .mintchkNm8_Y = CInt(strData(37))
            .mstrchkNm8 = Trim(strData(38))

            ' The ElseIf chain marks only the first slot whose flag is 2, so at most one button in
            ' a group starts checked even if the file gives 2 to several.
            If CInt(strData(7)) = 2 Then
                .mblnchkNm1_Chk = True
            ElseIf CInt(strData(11)) = 2 Then
                .mblnchkNm2_Chk = True
            ElseIf CInt(strData(15)) = 2 Then
                .mblnchkNm3_Chk = True
            ElseIf CInt(strData(19)) = 2 Then
                .mblnchkNm4_Chk = True
            ElseIf CInt(strData(23)) = 2 Then
                .mblnchkNm5_Chk = True
            ElseIf CInt(strData(27)) = 2 Then
                .mblnchkNm6_Chk = True
            ElseIf CInt(strData(31)) = 2 Then
                .mblnchkNm7_Chk = True
            ElseIf CInt(strData(35)) = 2 Then
                .mblnchkNm8_Chk = True
            End If

        End With

    End Sub
    ''' <summary>
    ''' 各項目データをセット
    ''' </summary>
    ''' <param name="strData">各項目データ</param>
    ''' <param name="intI">セットするインデックス</param>
    ''' <remarks></remarks>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, _
                ByVal intI As Integer)

        ' Elements 1 to 18 map in order onto Name, Flag, Key, PosX, PosY, Index, TabStop, Home,
        ' Order, NoteFlag, NoteContents, ToTxtFlag, InitFrom, InitTo, NnsMaxByte, CopyFlag, Memo1
        ' and Memo2; numeric fields rely on implicit conversion, so padded values such as "0220"
        ' become 220.
        With gudt項目Data(intI)
            .mstrName = strData(1)
            .mintFlag = strData(2)
            .mintKey = strData(3)
            .mintPosX = strData(4)
            .mintPosY = strData(5)
            .mintIndex = strData(6)
            .mintTabStop = strData(7)
            .mintHome = strData(8)
            .mintOrder = strData(9)
            .mintNoteFlag = strData(10)
            .mstrNoteContents = strData(11)
            ' The To-box flag is kept only for fields whose Flag is 1; any other field gets 0
            ' whatever the file says.
            If .mintFlag = 1 Then
                .mintToTxtFlag = CInt(strData(12))
            Else
                .mintToTxtFlag = 0
            End If

            ' The 品番 range stays as strings because its default InitTo is letters; every other
            ' definition's range is converted to Long, with InitTo trimmed for 品番 only.
            If intI = C_品番 Then
                .mstrInitFrom = strData(13)
                .mstrInitTo = Trim(strData(14))
            Else
                .mlngInitFrom = strData(13)
                .mlngInitTo = CLng(strData(14))
            End If
            ' These conversions need at least 19 elements; a shorter string throws here, which
            ' during file reading surfaces as message 90.
            .mintNnsMaxByte = CInt(strData(15))
            .mintCopyFlag = CInt(strData(16))
            .mstrMemo1 = strData(17)
            .mstrMemo2 = strData(18)
        End With

    End Sub
    ''' <summary>
    ''' Ｃｏｍｍａｎｄ項目データをセット
    ''' </summary>
    ''' <param name="strData">各項目データ</param>
    ''' <remarks></remarks>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)

        Dim i As Integer

        ' Each element is placed by its position, so the first argument lands in slot 1 and slot 0
        ' is never written; a command line with fewer parts leaves the later slots unchanged.
        For i = 0 To strData.GetUpperBound(0)
            Select Case i
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0)         '処理タイプ
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)         '作成年月
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)         '対象日付
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)         '指定棚No
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)         '再作成
            End Select
        Next
    End Sub

    ''' <summary>
    ''' 帳票ヘッダー項目データをセット
    ''' </summary>
    ''' <param name="strData">各項目データ</param>
    ''' <param name="intI">セットするインデックス</param>
    ''' <remarks></remarks>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, _
                ByVal intI As Integer)

        ' Element 0 is trimmed and elements 1 to 30 are stored as written, keeping blank entries,
        ' so column positions stay aligned with what fncCSV_Write_Title reads.
        With gudt帳票ヘッダー項目Data(intI)
            .mstrHeaderNm0 = Trim(strData(0))
            .mstrHeaderNm1 = strData(1)
            .mstrHeaderNm2 = strData(2)
            .mstrHeaderNm3 = strData(3)
            .mstrHeaderNm4 = strData(4)
            .mstrHeaderNm5 = strData(5)
            .mstrHeaderNm6 = strData(6)
            .mstrHeaderNm7 = strData(7)
            .mstrHeaderNm8 = strData(8)
            .mstrHeaderNm9 = strData(9)
            .mstrHeaderNm10 = strData(10)
            .mstrHeaderNm11 = strData(11)
            .mstrHeaderNm12 = strData(12)
            .mstrHeaderNm13 = strData(13)
            .mstrHeaderNm14 = strData(14)
            .mstrHeaderNm15 = strData(15)
            .mstrHeaderNm16 = strData(16)
            .mstrHeaderNm17 = strData(17)
            .mstrHeaderNm18 = strData(18)
            .mstrHeaderNm19 = strData(19)
            .mstrHeaderNm20 = strData(20)
            .mstrHeaderNm21 = strData(21)
            .mstrHeaderNm22 = strData(22)
            .mstrHeaderNm23 = strData(23)
            .mstrHeaderNm24 = strData(24)
            .mstrHeaderNm25 = strData(25)
            .mstrHeaderNm26 = strData(26)
            .mstrHeaderNm27 = strData(27)
            .mstrHeaderNm28 = strData(28)
            .mstrHeaderNm29 = strData(29)
            .mstrHeaderNm30 = strData(30)
        End With

    End Sub

    ''' <summary>
    ''' Sets up the main table's columns with defaults before any fetch; Fncデータ取得実行 later replaces
    ''' gdtbMain with a copy of gFrm特別集計's output, so the columns seen by the CSV writer come from
    ''' that output table.
    ''' </summary>
    Private Sub subMainDataTable_Set()
        gdtbMain.Columns.Add("TYPE", GetType(Integer))                            'ADD 2013/11/06
        gdtbMain.Columns("TYPE").DefaultValue = 0

        gdtbMain.Columns.Add("TENPO", GetType(Integer))
        gdtbMain.Columns("TENPO").DefaultValue = 0
        gdtbMain.Columns.Add("CD", GetType(Integer))
        gdtbMain.Columns("CD").DefaultValue = 0
        gdtbMain.Columns.Add("HINBAN", GetType(String))                           'ADD 2013/11/06
        gdtbMain.Columns("HINBAN").DefaultValue = ""
        gdtbMain.Columns.Add("JAN", GetType(Long))
        gdtbMain.Columns("JAN").DefaultValue = 0
        gdtbMain.Columns.Add("HINBANNM", GetType(String))                         'ADD 2014/09/01
        gdtbMain.Columns("HINBANNM").DefaultValue = ""

        gdtbMain.Columns.Add("NM", GetType(String))
        gdtbMain.Columns("NM").DefaultValue = ""
        gdtbMain.Columns.Add("STRDATE", GetType(Integer))
        gdtbMain.Columns("STRDATE").DefaultValue = 0
        gdtbMain.Columns.Add("ENDDATE", GetType(Integer))
        gdtbMain.Columns("ENDDATE").DefaultValue = 0
        gdtbMain.Columns.Add("WARITU", GetType(Integer))                          'ADD 2014/09/19
        gdtbMain.Columns("WARITU").DefaultValue = 0


        gdtbMain.Columns.Add("MAKER", GetType(Integer))                           'ADD 2014/09/01
        gdtbMain.Columns("MAKER").DefaultValue = 0                                'ADD 2014/09/01
        gdtbMain.Columns.Add("MAKERNM", GetType(String))                          'ADD 2014/09/01
        gdtbMain.Columns("MAKERNM").DefaultValue = ""                             'ADD 2014/09/01

        gdtbMain.Columns.Add("JANNM", GetType(String))
        gdtbMain.Columns("JANNM").DefaultValue = ""
        gdtbMain.Columns.Add("UKINS", GetType(Decimal))
        gdtbMain.Columns("UKINS").DefaultValue = 0

        ' The secondary table gets a code, a name and four decimal amount columns, each defaulting
        ' to 0 or an empty string.
        gdtbSUB.Columns.Add("CD", GetType(Long))
        gdtbSUB.Columns("CD").DefaultValue = 0
        gdtbSUB.Columns.Add("NM", GetType(String))
        gdtbSUB.Columns("NM").DefaultValue = ""
        gdtbSUB.Columns.Add("DKIN", GetType(Decimal))
        gdtbSUB.Columns("DKIN").DefaultValue = 0
        gdtbSUB.Columns.Add("DKINS", GetType(Decimal))
        gdtbSUB.Columns("DKINS").DefaultValue = 0
        gdtbSUB.Columns.Add("UKIN", GetType(Decimal))
        gdtbSUB.Columns("UKIN").DefaultValue = 0
        gdtbSUB.Columns.Add("UKINS", GetType(Decimal))
        gdtbSUB.Columns("UKINS").DefaultValue = 0

    End Sub

    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)

        Select Case e
            Case 1

            Case 2

            Case 3

            Case 4

            Case 5

            Case 6

            Case 7

            Case 8

            Case 9

        End Select

    End Sub
    ''' <summary>
    ''' プリント範囲　初期表示後イベント
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub gFrmプリント範囲_ShownGo()

        With gFrmプリント範囲
            ' Both 委託 boxes get a range of 1 to 3 and "13" as NnsOnlyChar, in line with the
            ' default definition's note listing codes 1 and 3.
            .txt委託From.NnsMinValue = 1
            .txt委託From.NnsMaxValue = 3
            .txt委託From.NnsOnlyChar = "13"

            .txt委託To.NnsMinValue = 1
            .txt委託To.NnsMaxValue = 3
            .txt委託To.NnsOnlyChar = "13"


            ' Both date boxes start at today in yyyy/MM/dd form; sub特別集計_範囲項目作成 removes the
            ' slashes to get an eight-digit yyyyMMdd integer.
            .txt日付From.Text = Format(Now, "yyyy/MM/dd")
            .txt日付To.Text = Format(Now, "yyyy/MM/dd")

            '帳票名セット
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_Disp()

            ' Focus goes to the first store box once the dialog has been shown.
            .txt店舗From.Focus()

        End With
    End Sub
    ''' <summary>
    ''' プリント範囲　初期表示後イベント
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub gFrmプリント範囲_Disp_New_Go()

        With gFrmプリント範囲

            ' With gintIni処理店舗 at 99999 the focus goes to the store box when the store field is
            ' enabled (Flag 1), otherwise to 年月日From; any other setting goes straight to the date
            ' box.
            If gintIni処理店舗 = 99999 Then
                If .gudt項目Data(C_店舗).mintFlag = 1 Then
                    .txt店舗From.Focus()
                Else
                    .txt年月日From.Focus()

                End If
            Else
                .txt日付From.Focus()

            End If

        End With

    End Sub
    ''' <summary>
    ''' Txtフォーカス生成
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)

        With gFrmプリント範囲
            Select Case e
                Case 1

                Case 2
                Case 3

                Case 4

                Case 5

                Case 6

            End Select
        End With


    End Sub

    ''' <summary>
    ''' Class-level loop state used by gFrmプリント範囲_Lost; fncCSV_Write_Item declares locals with the
    ''' same names and does not touch these.
    ''' </summary>
    Dim intI As Integer

    Dim Row As DataRow
    Dim FindRow As DataRow

    ''' <summary>
    ''' When a store box loses focus, this rebuilds the list behind both カラー combo boxes from the
    ''' customer-name table for the chosen store range.
    ''' </summary>
    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)
        Dim findKEYS() As Object
        With gFrmプリント範囲

            If gFrmプリント範囲 Is Nothing Then
                Exit Sub
            End If
            ' A set cancel flag skips this one lost-focus event; the flag is cleared at the end
            ' either way, so only one event is skipped per setting.
            If gFrmプリント範囲.mblnChk_Cancel = True Then
            Else
                Select Case e
                    Case C_店舗F, C_店舗T
                        gdtbToknm.Clear()
                        '
                        gobjTOKNM.mintKaisya = gintIni会社
                        ' A non-numeric store box is reset to the store definition's initial value
                        ' before conversion; with the default file an emptied From box becomes 1
                        ' and an emptied To box 99999.
                        If IsNumeric(gFrmプリント範囲.txt店舗From.Text) = True Then
                        Else
                            gFrmプリント範囲.txt店舗From.Text = gudt項目Data(C_店舗).mlngInitFrom
                        End If
                        If IsNumeric(gFrmプリント範囲.txt店舗To.Text) = True Then
                        Else
                            gFrmプリント範囲.txt店舗To.Text = gudt項目Data(C_店舗).mlngInitTo
                        End If

                        ' Equal From and To pick that single store for the name lookup; any range
                        ' passes 0, e.g. 3 to 3 gives store 3 while 1 to 5 gives 0.
                        If CInt(gFrmプリント範囲.txt店舗From.Text) = CInt(gFrmプリント範囲.txt店舗To.Text) Then
                            gobjTOKNM.mintTenpo = CInt(gFrmプリント範囲.txt店舗From.Text)
                        Else
                            gobjTOKNM.mintTenpo = 0
                        End If

                        ' The freshly cleared gdtbToknm is filled for the configured company and
                        ' the store chosen above.
                        gobjTOKNM.fncSQL_DataTable_Index_Get(gdtbToknm) 'NO.*** ADD

                        ReDim findKEYS(0)

                        ' gdtbColor is emptied first, so the lists hold only this store choice's
                        ' sales. Rows.Find requires gdtbColor to have a primary key.
                        .gdtbColor.Clear()
                        For intI = 0 To gdtbToknm.Rows.Count - 1
                            Row = gdtbToknm.Rows(intI)
                            findKEYS(0) = CInt(Row("CD"))
                            ' Rows are added by CD only when not found already, so if the lookup
                            ' returns one code twice, the first name is kept.
                            FindRow = .gdtbColor.Rows.Find(findKEYS)
                            If FindRow Is Nothing Then
                                FindRow = .gdtbColor.NewRow()
                                FindRow.Item("CD") = CInt(Row("CD"))
                                FindRow.Item("NM") = CStr(Row("NM"))
                                .gdtbColor.Rows.Add(FindRow)
                            End If
                        Next

                        ' Each combo box gets its own view of the table, so each keeps its own
                        ' binding position.
                        .cboカラーFrom.DataSource = New DataView(.gdtbColor)
                        .cboカラーFrom.DisplayMember = "NM"
                        .cboカラーto.DataSource = New DataView(.gdtbColor)
                        .cboカラーto.DisplayMember = "NM"
                End Select
            End If
            ' Reached on every path, including the cancelled one.
            .mblnChk_Cancel = False
        End With

    End Sub

    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)

        Select Case e
            Case 1

            Case 2
            Case 3

            Case 4

            Case 5

            Case 6

        End Select

    End Sub
    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)

        Select Case e
            Case 1

            Case 2
            Case 3

            Case 4

            Case 5
            Case 6

        End Select

    End Sub
    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)

        Select Case e
            Case 1

            Case 2
            Case 3

            Case 4

            Case 5
            Case 6

        End Select

    End Sub

    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)

        Select Case e
            Case 1

            Case 2
            Case 3

            Case 4

            Case 5
            Case 6

        End Select


    End Sub
    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)

        Select Case e
            Case 1

            Case 2
            Case 3

            Case 4

            Case 5
            Case 6

        End Select


    End Sub
    ''' <summary>
    ''' フォーカス移動
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub gFrmプリント範囲_Got(ByVal e As Integer)
        ' Repeated focus events for the same item return here, before the Select runs, by
        ' comparing with the last index seen.
        If mintBakGot_e = e Then
            Exit Sub
        End If
        mintBakGot_e = e

        With gFrmプリント範囲
            Select Case e
                Case 1

                Case 2
                Case 3

                Case 4

                Case 5

                Case 6

            End Select
        End With
    End Sub
#Region "CSV書出し処理 "
    ''' <summary>
    ''' CSV書出し処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subＣＳＶ書出処理()

        With gobjCommDB
            ' Message 26 is shown in the function panel while the save target is chosen.
            If .FncGET_MSG(26, 26) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        '一覧表を作成してください(処理中)

        gobjCommDB.mstrCSV_Write_Title = Replace((Replace(gHeaderTitle, "　", "")), " ", "") & "ＣＳＶ書出し"
        ' With gintIniCSV_WRITE_Last set to 1 the save dialog starts from the path of the last
        ' successful export; otherwise from the configured CSV path.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If

        ' The file name is the title with full- and half-width spaces removed, an underscore, the
        ' program id and .csv; a title of "A B" with id X gives "AB_X.csv".
        gobjCommDB.mstrCSV_Write_Name = Replace((Replace(gHeaderTitle, "　", "")), " ", "") & "_" & gstrPGMID & ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"
        ' pfcCSV_Write_Main leaves its outcome in mintCSV_Write_Status; only 0 leads to writing,
        ' and 1, 2 and other values each show their own message (21, 23, 20).
        gobjCommDB.pfcCSV_Write_Main()

        Select Case gobjCommDB.mintCSV_Write_Status
            Case 0
                With gobjCommDB
                    If .FncGET_MSG(26, 26) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                '一覧表を作成してください(処理中)
                If fncCSV_Write_Head() = True Then
                    ' Rows are written only after the title lines succeed; either function shows
                    ' its own error box on failure, so nothing more is reported here.
                    If fncCSV_Write_Item() = True Then
                        With gobjCommDB
                            If .FncGET_MSG(27, 27) = True Then
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End If
                        End With
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        ' The path just written to is remembered in the global that FormClosed
                        ' saves, and that the next export starts from when the last-path setting
                        ' is 1.
                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                    Else
                    End If
                Else

                End If

            Case 1
                With gobjCommDB
                    If .FncGET_MSG(21, 21) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With

                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            Case 2
                With gobjCommDB
                    If .FncGET_MSG(23, 23) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With

                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            Case Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With

                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        End Select

    End Sub
    ''' <summary>
    ''' CSV書込み処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Function fncCSV_Write_Head() As Boolean

        Dim strData As String

        ' The first line is the space-stripped title followed by the program id in parentheses and
        ' a line break.
        strData = Replace((Replace(gHeaderTitle, "　", "")), " ", "") & "(" & gstrPGMID & ")" & vbNewLine

        ' This first write passes False as the second argument, while the title and every row
        ' write pass True.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strData) = True Then
            If fncCSV_Write_Title() = True Then
                Return True
            Else
                Return False
            End If
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With

            Return False
        End If

    End Function
    ''' <summary>
    ''' CSV書込みタイトル
    ''' </summary>
    ''' <remarks></remarks>
    Private Function fncCSV_Write_Title() As Boolean

        Dim strData As String = ""

        ' The CSV title row comes from header B; the columns it emits must line up with those
        ' fncCSV_Write_Item writes for the same radio choice.
        With gudt帳票ヘッダー項目Data(C_ヘッダー2)
            ' With the first radio choice set to 1, header B elements 1 to 10 are followed by the
            ' price headers; gintIni下代表示 0 drops the cost headers, so the default header B ends
            ' "商品名称,売単価,売単価(込),".
            If gintRbn1_Type = 1 Then
                strData = strData & .mstrHeaderNm1 & ","
                strData = strData & .mstrHeaderNm2 & ","
                strData = strData & .mstrHeaderNm3 & ","
                strData = strData & .mstrHeaderNm4 & ","
                strData = strData & .mstrHeaderNm5 & ","
                strData = strData & .mstrHeaderNm6 & ","
                strData = strData & .mstrHeaderNm7 & ","
                strData = strData & .mstrHeaderNm8 & ","
                strData = strData & .mstrHeaderNm9 & ","
                strData = strData & .mstrHeaderNm10 & ","
                If gintIni下代表示 = 0 Then
                    strData = strData & .mstrHeaderNm12 & ","
                Else
                    strData = strData & .mstrHeaderNm11 & ","
                    strData = strData & .mstrHeaderNm12 & ","
                End If
                If gintIni下代表示 = 0 Then
                    strData = strData & .mstrHeaderNm14 & ","
                Else
                    strData = strData & .mstrHeaderNm13 & ","
                    strData = strData & .mstrHeaderNm14 & ","
                End If
            ElseIf gintRbn1_Type = 2 Then
                ' Choice 2 writes only elements 1 to 8, matching rows that stop after the end
                ' time; a choice other than 1 or 2 writes an empty title line.
                strData = strData & .mstrHeaderNm1 & ","
                strData = strData & .mstrHeaderNm2 & ","
                strData = strData & .mstrHeaderNm3 & ","
                strData = strData & .mstrHeaderNm4 & ","
                strData = strData & .mstrHeaderNm5 & ","
                strData = strData & .mstrHeaderNm6 & ","
                strData = strData & .mstrHeaderNm7 & ","
                strData = strData & .mstrHeaderNm8 & ","

            End If
            ' Every header element is followed by a comma, so the title line ends with one, as
            ' each data row does.
            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
                Return True
            Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With

                Return False
            End If
        End With

    End Function
    ''' <summary>
    ''' CSV書込み項目
    ''' </summary>
    ''' <remarks></remarks>
    Private Function fncCSV_Write_Item() As Boolean

        Dim intI As Integer
        Dim strData As String
        Dim FindData(0) As Object
        Dim FindRow As DataRow
        Dim Row As DataRow
        Dim blnKEKKA As Boolean

        ' The progress bar maximum is the row count and its value goes up by one before each row
        ' is written.
        intI = 0

        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = gdtbMain.Rows.Count
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intI

        fncCSV_Write_Item = True

        For intI = 0 To gdtbMain.Rows.Count - 1
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intI + 1
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)         ' プログレスバー
            Row = gdtbMain.Rows(intI)

            strData = ""
            ' The first eight columns are store, store name, code, name, start date, start time,
            ' end date and end time, matching header B elements 1 to 8.
            strData = strData & Row.Item("TENPO").ToString & ","
            FindData(0) = CInt(Row.Item("TENPO"))
            ' gdtbTenpo is keyed on CD by subGetTenpoNM, so Find looks the store name up directly;
            ' a store missing from the table gets the text of message 87 instead.
            FindRow = gdtbTenpo.Rows.Find(FindData)
            If FindRow Is Nothing Then
                With gobjCommDB
                    If .FncGET_MSG(87, 87) = True Then
                        strData = strData & .mstrMsg_1 & ","
                    End If
                End With
            Else
                strData = strData & FindRow.Item("NM").ToString & ","
            End If

            strData = strData & Row.Item("CD").ToString & ","
            strData = strData & Row.Item("NM").ToString & ","

            strData = strData & Row.Item("STRDATE").ToString & ","
            ' STRTIME and ENDTIME are read from the table copied out of gFrm特別集計, not from columns
            ' added in subMainDataTable_Set; only their first four characters are written, so
            ' "123000" becomes "1230".
            strData = strData & Mid(CStr(Row.Item("STRTIME")), 1, 4) & ","
            strData = strData & Row.Item("ENDDATE").ToString & ","
            strData = strData & Mid(CStr(Row.Item("ENDTIME")), 1, 4) & ","

            ' The price columns are added only for the first radio choice: JAN and name, then unit
            ' cost (when costs are shown), selling price, taxed cost (when costs are shown) and
            ' the selling column chosen by gintUkinKubn.
            If gintRbn1_Type = 1 Then
                strData = strData & Row.Item("JAN").ToString & ","      'ADD 2015.12.16
                strData = strData & Row.Item("JANNM").ToString & ","    'ADD 2015.12.16

                If gintIni下代表示 = 0 Then
                Else
                    strData = strData & Row.Item("DKIN").ToString & ","
                End If
                strData = strData & Row.Item("UKIN").ToString & ","

                If gintIni下代表示 = 0 Then
                Else
                    strData = strData & Row.Item("DKINS").ToString & ","
                End If

                Select Case gintUkinKubn                                                        'ADD 2015/03/14

                    Case 0
                        strData = strData & Row.Item("UKIN").ToString & ","

                    Case 1
                        ' For setting 1 the single product slot is reset and looked up by company,
                        ' store and JAN; a product with tax type 0 writes UKINS, types 1 and 2
                        ' write UKIN, and a failed lookup writes nothing for this column.
                        ReDim gobjSyohn.mudtSYOHN(0)
                        With gobjSyohn.mudtSYOHN(0)
                            .mintKAISYA = gintIni会社
                            .mintTENPO = Row.Item("TENPO")
                            .mlngCD = CLng(Row.Item("JAN"))
                            blnKEKKA = gobjSyohn.fnc商品_get()
                            If blnKEKKA = True Then
                                Select Case .mintURITAX
                                    Case 0
                                        strData = strData & Row.Item("UKINS").ToString & ","
                                    Case 1, 2
                                        strData = strData & Row.Item("UKIN").ToString & ","
                                End Select
                            End If
                        End With

                    Case 2
                        strData = strData & Row.Item("UKINS").ToString & ","

                End Select
            End If


            ' The first failing write shows message 20, sets the result False and stops the loop;
            ' otherwise the result stays True from its start value.
            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
            Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With

                fncCSV_Write_Item = False
                Exit For
            End If
        Next

    End Function
    ''' <summary>
    ''' CSV書込み
    ''' </summary>
    ''' <remarks></remarks>
    Private Function FncCSV_Write(ByVal strData As String) As Boolean

        FncCSV_Write = True

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With

            FncCSV_Write = False
        End If

    End Function
#End Region
    ''' <summary>
    ''' ファンクションキー処理
    ''' </summary>
    ''' <param name="e">イベント用変数</param>
    ''' <remarks></remarks>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)

        ' A new report form is created for each key press; the print, immediate print and PDF
        ' cases show it after setting gintPrintType to 1, 2 or 3.
        Dim FrmP As mFrmRptPrint = New mFrmRptPrint
        Dim intWrite_Status As Integer       'ADD 2013/07/19
        Dim FrmH0511MT_設定 As FrmH0511MT_設定

        With gFrmプリント範囲
            ' Each press starts by resetting the progress bar to value 0 of 20 and clearing the
            ' panel message.
            .CntFP.mcntFPintPbar(0) = 20
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)

            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)
            Select Case e
                ' The settings form is shown modally and the function panel is redrawn after it
                ' closes.
                Case C_F設定
                    FrmH0511MT_設定 = New FrmH0511MT_設定
                    FrmH0511MT_設定.ShowDialog()
                    FrmH0511MT_設定 = Nothing

                    .CntFP.cntsubFP_Disp(1)
                Case C_F終了

                    ' The operator entered on the dialog is copied back to the global that
                    ' FormClosed writes to the startup settings, then both the dialog and this
                    ' form close.
                    glngIni担当者 = .glngIni担当者

                    .Close()
                    Me.Close()

                Case C_F印刷
                    ' Each output key follows the same order: fnc実行条件チェック stores the radio
                    ' choices, Fncデータ取得実行 fills gdtbMain, and only if both succeed is output
                    ' produced.
                    If fnc実行条件チェック() = True Then
                        ' 帳票指定された場合
                        If Fncデータ取得実行() = True Then
                            gintPrintType = 1
                            FrmP.ShowDialog()
                            FrmP = Nothing
                        End If
                    End If

                Case C_F即印刷
                    If fnc実行条件チェック() = True Then
                        ' 帳票指定された場合
                        If Fncデータ取得実行() = True Then
                            ' Immediate print shows message 24 before the report form runs and
                            ' message 25 after it returns; the Refresh makes the first message
                            ' appear before the report work starts.
                            gintPrintType = 2
                            With gobjCommDB

                                If .FncGET_MSG(24, 24) = True Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                            gFrmプリント範囲.CntFP.Refresh()

                            FrmP.ShowDialog()
                            FrmP = Nothing

                            With gobjCommDB
                                If .FncGET_MSG(25, 25) = True Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        End If
                    End If

                Case C_FＰＤＦ
                    If fnc実行条件チェック() = True Then
                        ' 帳票指定された場合
                        If Fncデータ取得実行() = True Then
                            '
                            With gobjCommDB
                                If .FncGET_MSG(28, 28) = True Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                            ' The report form is shown for PDF output only when the file chooser
                            ' returned status 0.
                            intWrite_Status = fncPDFFile_Out()

                            If intWrite_Status = 0 Then
                                gintPrintType = 3
                                FrmP.ShowDialog()
                                FrmP = Nothing
                            End If
                        Else
                            With gobjCommDB
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
                            End With
                            .CntFP.cntsubFP_Disp(5)
                        End If
                    End If

                Case C_FＣＳＶ
                    If fnc実行条件チェック() = True Then
                        ' 帳票指定された場合
                        If Fncデータ取得実行() = True Then
                            subＣＳＶ書出処理()
                        End If
                    End If

            End Select
        End With
        e = 0

    End Sub

    ''' <summary>
    ''' 実行条件チェック
    ''' </summary>
    ''' <returns>処理結果　True:OK/False:エラーあり</returns>
    ''' <remarks></remarks>
    Private Function fnc実行条件チェック() As Boolean

        ' The result starts True and turns False only when the dialog reports an input error.
        fnc実行条件チェック = True

        With gFrmプリント範囲

            ' An input error on the dialog shows message 17 and stops before the radio choices are
            ' read.
            If .mblnERR_On = True Then
                With gobjCommDB
                    If .FncGET_MSG(17, 17) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                .CntFP.cntsubFP_Disp(5)

                fnc実行条件チェック = False
                Exit Function
            End If


            ' If neither button of a group is checked, its flag keeps the value from the previous
            ' run.
            If gFrmプリント範囲.rbn1_1.Checked = True Then
                gintRbnFlag1 = 1
            ElseIf gFrmプリント範囲.rbn1_2.Checked = True Then
                gintRbnFlag1 = 2
            End If

            ' gintRbn1_Type decides the column layout in fncCSV_Write_Title and fncCSV_Write_Item;
            ' gintRbn3_Type is set the same way from the third radio group.
            gintRbn1_Type = gintRbnFlag1 'ADD 2015/02/06

            If gFrmプリント範囲.rbn3_1.Checked = True Then
                gintRbnFlag3 = 1

            ElseIf gFrmプリント範囲.rbn3_2.Checked = True Then
                gintRbnFlag3 = 2

            End If
            gintRbn3_Type = gintRbnFlag3 'ADD 2015/02/06

        End With

    End Function
#Region "データ取得処理 "
    ''' <summary>
    ''' 特別集計　範囲範囲項目設定処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sub特別集計_範囲項目作成()

        Dim intTo As Integer
        Dim intFrom As Integer

        ' Each range sent to gFrm特別集計 is either fixed when its field is disabled (Flag 0) or taken
        ' from the dialog's text boxes.
        With gFrm特別集計
            '店舗範囲
            If gudt項目Data(C_店舗).mintFlag = 0 Then
                .gintInTenpo_F = 0
                .gintInTenpo_T = 99999
            Else
                ' The store To box is read only when gintIni処理店舗 is 99999; otherwise From is used
                ' for both ends, so store 7 gives the range 7 to 7.
                .gintInTenpo_F = CInt(gFrmプリント範囲.txt店舗From.Text)
                If gintIni処理店舗 = 99999 Then
                    .gintInTenpo_T = CInt(gFrmプリント範囲.txt店舗To.Text)
                Else
                    .gintInTenpo_T = CInt(gFrmプリント範囲.txt店舗From.Text)
                End If
            End If

            '日付範囲
            If gudt項目Data(C_日付).mintFlag = 0 Then
                .gintInDate_F = 0
                .gintInDate_T = 99999999
            Else
                ' Slashes are removed before conversion; with ToTxtFlag 0 the To date equals From,
                ' giving a one-day range.
                intFrom = CInt(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))
                If gudt項目Data(C_日付).mintToTxtFlag = 1 Then
                    intTo = CInt(Replace(gFrmプリント範囲.txt日付To.Text, "/", ""))
                Else
                    intTo = intFrom
                End If
                .gintInDate_F = intFrom
                .gintInDate_T = intTo
            End If

            'カラー範囲
            If gudt項目Data(C_カラー).mintFlag = 0 Then
                ' A disabled カラー field sends 0 to 999; when enabled, its To box is used only if
                ' the definition's ToTxtFlag is 1.
                .gintInCd_F = 0
                .gintInCd_T = 999
            Else
                .gintInCd_F = CInt(gFrmプリント範囲.txtカラーFrom.Text)
                If gudt項目Data(C_カラー).mintToTxtFlag = 1 Then
                    .gintInCd_T = CInt(gFrmプリント範囲.txtカラーTo.Text)
                Else
                    .gintInCd_T = CInt(gFrmプリント範囲.txtカラーFrom.Text)
                End If
            End If


        End With
        Exit Sub

    End Sub

#End Region
    ''' <summary>
    ''' ＰＤＦ書出処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Function fncPDFFile_Out() As Integer


        '一覧表を作成してください(印刷中)
        gobjCommDB.mstrCSV_Write_Title = Replace((Replace(gHeaderTitle, "　", "")), " ", "") & "ＰＤＦ書出し"
        ' PDF output reuses the common object's CSV file-chooser fields and always starts in the
        ' configured PDF path, not a remembered last path.
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = Replace((Replace(gHeaderTitle, "　", "")), " ", "") & "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"
        gobjCommDB.pfcCSV_Write_Main()

        ' Status 0 shows message 29, statuses 1 and 2 both show message 22, and any other value
        ' shows message 20.
        Select Case gobjCommDB.mintCSV_Write_Status
            Case 0
                With gobjCommDB
                    If .FncGET_MSG(29, 29) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            Case 1
                With gobjCommDB
                    If .FncGET_MSG(22, 22) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With

                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            Case 2
                With gobjCommDB
                    If .FncGET_MSG(22, 22) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With

                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            Case Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With

                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        End Select

        ' The raw status is returned so the caller shows the report form only on 0.
        Return gobjCommDB.mintCSV_Write_Status

    End Function
    ''' <summary>
    ''' データ取得
    ''' </summary>
    ''' <returns>処理結果　True:OK/False:エラーあり</returns>
    ''' <remarks></remarks>
    Private Function Fncデータ取得実行() As Boolean

        ' The result starts True and becomes False only when the fetch returns no rows.
        Fncデータ取得実行 = True

        Dim strSort_Main As String

        ' Rows are ordered by store, then code, then JAN before they reach the print or CSV code.
        strSort_Main = " TENPO , CD , JAN "

        gdtbMain.Clear()

        ' The aggregation dialog gets the product lock, the ranges from sub特別集計_範囲項目作成 and type
        ' 511, then runs modally and leaves its result in gdtbOutDataTable.
        With gFrm特別集計
            .gintSyohnTenpoLock = gintSyohnTenpoLock
            sub特別集計_範囲項目作成()
            .gintInType = 511
            .ShowDialog()
        End With

        'テーブル名
        Dim myView As DataView = gFrm特別集計.gdtbOutDataTable.DefaultView
        ' Clone copies only the schema, so myTable starts empty and gets its rows from the sorted
        ' view below.
        Dim myTable As DataTable = gFrm特別集計.gdtbOutDataTable.Clone()

        Dim row As DataRowView

        ' Setting Sort on the output table's DefaultView also leaves that table's default view
        ' sorted after this call.
        myView.Sort = strSort_Main

        For Each row In myView
            myTable.ImportRow(row.Row)
        Next


        gdtbMain.Clear()
        ' gdtbMain is replaced by the sorted copy, so its columns from here on are those of the
        ' aggregation output.
        gdtbMain = myTable

        mdecRec_Cnt_M = gdtbMain.Rows.Count
        ' No rows shows the no-data message and makes the caller skip output.
        If mdecRec_Cnt_M > 0 Then
        Else
            Call SubNo_Data()
            Fncデータ取得実行 = False
        End If

    End Function
    ''' <summary>
    ''' 該当なし
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubNo_Data()

        ' The message, focus move and progress reset happen only when message 15 can be fetched.
        With gobjCommDB
            If .FncGET_MSG(15, 15) = True Then
                MsgBox(.mstrMsg_1)

                ' Focus goes to the store box when it is enabled, otherwise to the date box.
                If gFrmプリント範囲.txt店舗From.Enabled = True Then
                    gFrmプリント範囲.txt店舗From.Focus()
                Else
                    gFrmプリント範囲.txt日付From.Focus()
                End If
                gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0
                With gFrmプリント範囲
                    .CntFP.cntsubFP_Disp(6)
                End With
            End If
        End With
    End Sub

End Class
