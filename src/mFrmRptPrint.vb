''' <summary>
''' 特売指示確認表　帳票（1:プレビュー 2:印刷 3:ＰＤＦ）
''' </summary>
Public Class mFrmRptPrint
    Inherits System.Windows.Forms.Form
End Class
