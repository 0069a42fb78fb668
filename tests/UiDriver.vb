Imports System.Collections.Generic

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' テスト補助：モーダル画面を操作する。100ms ごとに先頭の手順へ一番上の画面を渡し、True を返したら次の手順へ
''' </summary>
Friend Class UiDriver
    Implements IDisposable

    Private ReadOnly mqueStep As New Queue(Of Func(Of Form, Boolean))
    Private WithEvents mtmr As New Timer With {.Interval = 100}
    Private ReadOnly mdtmLimit As DateTime = Now.AddSeconds(60)
    Public mstrError As String = ""

    Public Sub New(ByVal ParamArray fncSteps() As Func(Of Form, Boolean))
        For Each fncStep As Func(Of Form, Boolean) In fncSteps
            mqueStep.Enqueue(fncStep)
        Next
        mtmr.Start()
    End Sub

    Private Sub mtmr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mtmr.Tick
        Dim frmTop As Form = Nothing
        For Each frm As Form In Application.OpenForms
            If frm.Visible Then frmTop = frm
        Next
        Try
            If mqueStep.Count > 0 AndAlso frmTop IsNot Nothing AndAlso mqueStep.Peek()(frmTop) Then
                mqueStep.Dequeue()
            End If
        Catch ex As Exception
            mstrError &= ex.ToString()
            mqueStep.Clear()
        End Try
        If mqueStep.Count > 0 AndAlso Now > mdtmLimit Then
            mstrError &= "time out with " & mqueStep.Count & " steps left; top form: " & If(frmTop Is Nothing, "", frmTop.Text)
            mqueStep.Clear()
        End If
        If mqueStep.Count = 0 AndAlso mstrError <> "" AndAlso frmTop IsNot Nothing Then
            frmTop.Close()
        End If
    End Sub

    ''' <summary>
    ''' キー押下：フォーカスのあるコントロールへ WM_KEYDOWN を渡す
    ''' </summary>
    Public Shared Sub Press(ByVal frm As Form, ByVal key As Keys)
        Dim ctl As Control = If(frm.ActiveControl, frm)
        Dim msg As Message = Message.Create(ctl.Handle, &H100, New IntPtr(CInt(key)), IntPtr.Zero)
        GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctl, New Object() {msg})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mtmr.Dispose()
    End Sub

End Class
