Public Class StartTests

    <Fact>
    Public Sub Start_opens_the_range_dialog()
        Dim strTitle As String = ""
        GetType(ModH0511MT_Main).TypeInitializer.Invoke(Nothing, Nothing)
        Using drv As New UiDriver(Function(frm)
                                      If frm IsNot gFrmプリント範囲 Then Return False
                                      strTitle = gFrmプリント範囲.CntHP.mcntHP_NAME(0) & "|" & gFrmプリント範囲.txt日付From.Text & "|" & (gFrmプリント範囲.ActiveControl Is gFrmプリント範囲.txt店舗From)
                                      UiDriver.Press(frm, Keys.F1)
                                      Return True
                                  End Function)
            mFrmH0511MT.Main()
            Assert.Equal("", drv.mstrError)
        End Using
        Assert.Equal("特売指示確認表|" & Format(Now, "yyyy/MM/dd") & "|True", strTitle)
    End Sub

End Class
