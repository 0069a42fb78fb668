' Stand-in for the Oracle server and Oracle.DataAccess.Client.OracleConnection (ODP.NET), which cannot be had here.
' The connection string names a data file of the stand-in database ("Data Source=H0511MT_DB.xml", a DataSet XML
' copied beside the exe); Open loads its tables, Close releases them. The other stand-ins read their tables from it.
Namespace Oracle.DataAccess.Client

    ''' <summary>
    ''' スタンドイン　データベース接続
    ''' </summary>
    Public Class OracleConnection

        Private mstrConnectionString As String = ""
        Private mdtsData As DataSet

        Public Sub New()
        End Sub

        ''' <summary>
        ''' 接続文字列（Data Source=データファイル）を持つ
        ''' </summary>
        Public Sub New(ByVal strConnectionString As String)
            mstrConnectionString = strConnectionString
        End Sub

        Public ReadOnly Property State() As ConnectionState
            Get
                If mdtsData Is Nothing Then
                    Return ConnectionState.Closed
                End If
                Return ConnectionState.Open
            End Get
        End Property

        ''' <summary>
        ''' データファイルを読み込む。ファイルがないときは例外
        ''' </summary>
        Public Sub Open()
            Dim strFile As String = ""
            Dim strPart As String
            For Each strPart In Split(mstrConnectionString, ";")
                If LCase(Trim(Split(strPart, "=")(0))) = "data source" Then
                    strFile = Trim(Mid(strPart, InStr(strPart, "=") + 1))
                End If
            Next
            If System.IO.Path.IsPathRooted(strFile) = False Then
                strFile = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, strFile)
            End If
            Dim dtsData As New DataSet
            dtsData.ReadXml(strFile, XmlReadMode.ReadSchema)
            mdtsData = dtsData
        End Sub

        Public Sub Close()
            mdtsData = Nothing
        End Sub

        ''' <summary>
        ''' テーブル取得（開いていないときは例外）
        ''' </summary>
        Public Function Table(ByVal strName As String) As DataTable
            Return mdtsData.Tables(strName)
        End Function

    End Class

End Namespace
