' Stand-in for the suite's common library clsCommDB (clsCommDB.mclsCommDB), which cannot be had here.
' It keeps the common settings file INI\初期設定.xml (written with working defaults when missing), opens the
' stand-in database, reads messages from its MSG table and writes CSV files in Shift_JIS.
Namespace clsCommDB

    ''' <summary>
    ''' 共通設定ファイルの内容
    ''' </summary>
    Public Class 初期設定
        Public Xml会社 As String = "1"
        Public Xml店舗 As String = "1"
        Public Xml名称 As String = "本部"
        Public Xml端末 As String = "1"
        Public Xml端末名称 As String = "端末1"
        Public Xml担当者 As String = "00001"
        Public Xml複数起動 As String = "0"
        Public Xmlオラクル As String = "Data Source=H0511MT_DB.xml"
        Public XmlCSV_READ_PATH As String = ""
        Public XmlCSV_READ_PATHLast As String = ""
        Public XmlCSV_READ_Last As String = "1"
        Public XmlCSV_WRITE_PATH As String = ""
        Public XmlCSV_WRITE_PATHLast As String = ""
        Public XmlCSV_WRITE_Last As String = "1"
        Public XmlEXCEL_PATH As String = ""
        Public XmlPDF_PATH As String = ""
        Public XmlLOG_PATH As String = ""
        Public XmlLOG As String = "0"
        Public Xml端末Level As String = "9"
        Public Xml担当Level As String = "9"
        Public XmlメンテMode As String = "0"
        Public Xml実行チェック As String = "True"
        Public XmlSuperPassWord As String = "0"
        Public XmlPrintNo As String = "0"
        Public Xml検索 As String = "0"
        Public Xml処理店舗 As String = "99999"
        Public Xmlプリンター As String = ""
        Public Xml週開始曜日 As String = "1"
        Public Xml下代表示 As String = "1"
        Public XmlTotalPage As String = "50"
        Public XmlSYS_TYPE As String = "0"
        Public XmlSYSTEM_DIR As String = ""
    End Class

    ''' <summary>
    ''' 共通処理クラス
    ''' </summary>
    Public Class mclsCommDB

        Public mstrPATH As String = ""
        Public Xml初期設定 As New 初期設定
        Public mcnnMate As New Oracle.DataAccess.Client.OracleConnection
        Public gintSYS_TYPE As Integer
        Public mstrSYSTEM_DIR As String = ""
        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mstrMsg_1 As String = ""

        'ＣＳＶ書出し
        Public mstrCSV_Write_Title As String = ""
        Public mstrCSV_Write_Path As String = ""
        Public mstrCSV_Write_Name As String = ""
        Public mstrCSV_Write_Filter As String = ""
        Public mstrCSV_Write_Filter_Chk As String = ""
        Public mstrCSV_Write_File_Name As String = ""
        Public mintCSV_Write_Status As Integer

        Private mstr初期設定_File As String
        Private serializer As New System.Xml.Serialization.XmlSerializer(GetType(初期設定))
        Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        ''' <summary>
        ''' 共通開始：共通設定ファイルを読む。ないときは既定値で作る
        ''' </summary>
        Public Function pfc共通開始() As Boolean
            Try
                mstr初期設定_File = System.IO.Path.Combine(mstrPATH, "INI", "初期設定.xml")
                If System.IO.File.Exists(mstr初期設定_File) Then
                    Using sr As New System.IO.StreamReader(mstr初期設定_File, Shift_JIS)
                        Xml初期設定 = CType(serializer.Deserialize(sr), 初期設定)
                    End Using
                Else
                    Xml初期設定 = New 初期設定
                    With Xml初期設定
                        .XmlCSV_READ_PATH = System.IO.Path.Combine(mstrPATH, "CSV")
                        .XmlCSV_WRITE_PATH = .XmlCSV_READ_PATH
                        .XmlEXCEL_PATH = System.IO.Path.Combine(mstrPATH, "EXCEL")
                        .XmlPDF_PATH = System.IO.Path.Combine(mstrPATH, "PDF")
                        .XmlLOG_PATH = System.IO.Path.Combine(mstrPATH, "LOG")
                    End With
                    System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(mstr初期設定_File))
                    psb共通終了()
                End If
                gintSYS_TYPE = CInt(Xml初期設定.XmlSYS_TYPE)
                mstrSYSTEM_DIR = Xml初期設定.XmlSYSTEM_DIR
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' 共通終了：共通設定ファイルを書き戻す
        ''' </summary>
        Public Sub psb共通終了()
            Using sw As New System.IO.StreamWriter(mstr初期設定_File, False, Shift_JIS)
                serializer.Serialize(sw, Xml初期設定)
            End Using
        End Sub

        ''' <summary>
        ''' データベース接続（Xmlオラクル）
        ''' </summary>
        Public Function pfcDBOpen() As Boolean
            Try
                mcnnMate = New Oracle.DataAccess.Client.OracleConnection(Xml初期設定.Xmlオラクル)
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' システム日付取得
        ''' </summary>
        Public Sub pfcGetSysdate()
            Dim dtmNow As DateTime = Now
            mintSYSDATE = CInt(Format(dtmNow, "yyyyMMdd"))
            mintSYSDATE_Time = CInt(Format(dtmNow, "HHmmss"))
        End Sub

        ''' <summary>
        ''' メッセージ取得（MSGテーブル）
        ''' </summary>
        Public Function FncGET_MSG(ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
            Dim dtrRow As DataRow
            mstrMsg_1 = ""
            For Each dtrRow In mcnnMate.Table("MSG").Rows
                If CInt(dtrRow("NO")) = intFrom Then
                    mstrMsg_1 = CStr(dtrRow("MSG"))
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' ＣＳＶ書出し　ファイル指定（0:OK 1:キャンセル 2:拡張子エラー 9:失敗）
        ''' </summary>
        Public Function pfcCSV_Write_Main() As Integer
            Try
                Using dlg As New SaveFileDialog
                    dlg.Title = mstrCSV_Write_Title
                    dlg.InitialDirectory = mstrCSV_Write_Path
                    dlg.FileName = mstrCSV_Write_Name
                    dlg.Filter = mstrCSV_Write_Filter
                    dlg.AddExtension = False
                    If dlg.ShowDialog() <> DialogResult.OK Then
                        mintCSV_Write_Status = 1
                    ElseIf UCase(System.IO.Path.GetExtension(dlg.FileName)) <> UCase(mstrCSV_Write_Filter_Chk) Then
                        mintCSV_Write_Status = 2
                    Else
                        mstrCSV_Write_File_Name = dlg.FileName
                        mstrCSV_Write_Path = System.IO.Path.GetDirectoryName(dlg.FileName)
                        mintCSV_Write_Status = 0
                    End If
                End Using
            Catch ex As Exception
                mintCSV_Write_Status = 9
            End Try
            Return mintCSV_Write_Status
        End Function

        ''' <summary>
        ''' ＣＳＶ書出し　１行書込み（blnAppend False:新規）
        ''' </summary>
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strData As String) As Boolean
            Try
                Using sw As New System.IO.StreamWriter(mstrCSV_Write_File_Name, blnAppend, Shift_JIS)
                    sw.WriteLine(strData)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

    End Class

End Namespace
