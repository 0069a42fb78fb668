Imports System.Collections.Generic

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' テスト補助：プログラムを Main で起動し、モーダル画面を手順で操作する。100ms ごとに先頭の手順へ一番上の画面を渡し、
''' True を返したら次の手順へ
''' </summary>
Friend Class UiDriver
    Implements IDisposable

    ''' <summary>
    ''' プログラムの INI フォルダ（Application.StartupPath\INI）
    ''' </summary>
    Public Shared ReadOnly mstrINI As String = IO.Path.Combine(Application.StartupPath, "INI")
    ''' <summary>
    ''' Common settings file. Run deletes it and RunWith writes it.
    ''' </summary>
    Public Shared ReadOnly mstr初期設定 As String = IO.Path.Combine(mstrINI, "初期設定.xml")

    ''' <summary>
    ''' Pending steps. Only the head step is tried on each tick, and it stays there until it returns
    ''' True.
    ''' </summary>
    Private ReadOnly mqueStep As New Queue(Of Func(Of Form, Boolean))
    ''' <summary>
    ''' This Timer ticks on the UI thread, so it keeps running inside the modal loops that Main and
    ''' its dialogs start.
    ''' </summary>
    Private WithEvents mtmr As New Timer With {.Interval = 100}
    ''' <summary>
    ''' One 30-second deadline for the whole run, fixed at construction.
    ''' </summary>
    Private ReadOnly mdtmLimit As DateTime = Now.AddSeconds(30)
    ''' <summary>
    ''' Collected failures. Once it is non-empty, every tick closes the top form until Main returns.
    ''' </summary>
    Private mstrError As String = ""

    Private Sub New(ByVal fncSteps() As Func(Of Form, Boolean))
        For Each fncStep As Func(Of Form, Boolean) In fncSteps
            mqueStep.Enqueue(fncStep)
        Next
        ' Started before Main is called, so the first dialog is handled as soon as it shows.
        mtmr.Start()
    End Sub

    Public Shared ReadOnly mstr画面定義 As String = IO.Path.Combine(mstrINI, "H0511MT_特売指示確認表.xml")

    ''' <summary>
    ''' 共通設定と画面定義を消して（既定値で）起動
    ''' </summary>
    Public Shared Sub Run(ByVal ParamArray fncSteps() As Func(Of Form, Boolean))
        ' With both files gone the program starts from its defaults and writes a new definition
        ' file.
        IO.File.Delete(mstr初期設定)
        IO.File.Delete(mstr画面定義)
        RunKeep(fncSteps)
    End Sub

    ''' <summary>
    ''' 共通設定を既定値から変えて起動
    ''' </summary>
    Public Shared Sub RunWith(ByVal subSet As Action(Of clsCommDB.初期設定), ByVal ParamArray fncSteps() As Func(Of Form, Boolean))
        Dim udt As New clsCommDB.初期設定
        IO.File.Delete(mstr画面定義)
        ' The caller changes the defaults before they are serialized. RunWith deletes only the
        ' definition file.
        subSet(udt)
        ' The INI folder may not exist yet before the first start.
        IO.Directory.CreateDirectory(mstrINI)
        Using sw As New IO.StreamWriter(mstr初期設定, False, Text.Encoding.GetEncoding("Shift_JIS"))
            Dim serializer As New Xml.Serialization.XmlSerializer(GetType(clsCommDB.初期設定))
            serializer.Serialize(sw, udt)
        End Using
        RunKeep(fncSteps)
    End Sub

    ''' <summary>
    ''' 共通設定をそのままにして起動（モジュールの変数は初期化）。Main が戻るまで待つ
    ''' </summary>
    Public Shared Sub RunKeep(ByVal ParamArray fncSteps() As Func(Of Form, Boolean))
        ' Runs the module's type initializer again, so its Shared fields return to their start
        ' values before each Main in this process.
        GetType(ModH0511MT_Main).TypeInitializer.Invoke(Nothing, Nothing)
        Using drv As New UiDriver(fncSteps)
            ' Blocks until the program's last form closes, while the timer drives the steps.
            mFrmH0511MT.Main()
            ' Fails on any recorded exception or timeout. A step left over means its screen never
            ' appeared.
            Assert.Equal("", drv.mstrError)
            Assert.Equal(0, drv.mqueStep.Count)
        End Using
    End Sub

    Private Sub mtmr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mtmr.Tick
        Dim frmTop As Form = Nothing
        ' The last visible form in OpenForms is taken as the top one, which is normally the most
        ' recently opened.
        For Each frm As Form In Application.OpenForms
            If frm.Visible Then frmTop = frm
        Next
        Try
            ' A step returns False for a form that is not its kind, so it waits at the head for
            ' the next tick.
            If mqueStep.Count > 0 AndAlso frmTop IsNot Nothing AndAlso mqueStep.Peek()(frmTop) Then
                mqueStep.Dequeue()
            End If
        Catch ex As Exception
            ' Recorded, not rethrown: the tick runs inside Main's message loop, so the exception
            ' would not reach the test method.
            mstrError &= ex.ToString()
        End Try
        ' A timeout counts only while steps remain. After the last step the program may take any
        ' time to close.
        If mqueStep.Count > 0 AndAlso Now > mdtmLimit Then
            mstrError &= "time out; top form: " & If(frmTop Is Nothing, "", frmTop.Text)
        End If
        ' 失敗したら一番上の画面から閉じていき、Main を戻す
        If mstrError <> "" AndAlso frmTop IsNot Nothing Then
            ' A form that has a modal child open is disabled, so it is enabled before Close. One
            ' form closes per tick until Main returns.
            frmTop.Enabled = True
            frmTop.Close()
        End If
    End Sub

    ''' <summary>
    ''' 手順：範囲画面が一番上になったら操作する
    ''' </summary>
    Public Shared Function OnDialog(ByVal subAct As Action(Of Frmプリント範囲.mFrmプリント範囲)) As Func(Of Form, Boolean)
        Return Function(frm)
                   ' Matches only the program's range dialog instance held in gFrmプリント範囲.
                   If frm IsNot gFrmプリント範囲 Then Return False
                   subAct(gFrmプリント範囲)
                   Return True
               End Function
    End Function

    ''' <summary>
    ''' 手順：メッセージボックスの文を lst に取って閉じる
    ''' </summary>
    Public Shared Function OnMsg(ByVal lst As List(Of String)) As Func(Of Form, Boolean)
        Return Function(frm)
                   ' The message box is found by its type name, and its text is read from the
                   ' non-public field msgbox_text through reflection.
                   If frm.GetType().Name <> "MessageBoxForm" Then Return False
                   lst.Add(CStr(frm.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm)))
                   frm.Close()
                   Return True
               End Function
    End Function

    ''' <summary>
    ''' 手順：ファイル指定画面にファイル名を入れて保存（Nothing はキャンセル）
    ''' </summary>
    Public Shared Function OnFileDialog(ByVal strPath As String) As Func(Of Form, Boolean)
        Return Function(frm)
                   If frm.GetType().Name <> "DialogForm" Then Return False
                   If strPath Is Nothing Then
                       CType(frm.CancelButton, Button).PerformClick()
                   Else
                       ' The path goes into the last combo whose exact type is ComboBox, so
                       ' subclasses are skipped.
                       frm.Controls.OfType(Of ComboBox)().Last(Function(cbo) cbo.GetType() Is GetType(ComboBox)).Text = strPath
                       CType(frm.AcceptButton, Button).PerformClick()
                   End If
                   Return True
               End Function
    End Function

    ''' <summary>
    ''' 手順：担当者の入力画面に番号を入れて OK
    ''' </summary>
    Public Shared Function OnOperator(ByVal strCd As String) As Func(Of Form, Boolean)
        Return Function(frm)
                   If frm.Text <> "担当者" Then Return False
                   ' The code is typed into the form's first TextBox before OK.
                   frm.Controls.OfType(Of TextBox)().First().Text = strCd
                   CType(frm.AcceptButton, Button).PerformClick()
                   Return True
               End Function
    End Function

    ''' <summary>
    ''' キー押下：フォーカスのあるコントロールへ WM_KEYDOWN を渡す（モーダル画面が開いても手順が進むよう後で実行）
    ''' </summary>
    Public Shared Sub Press(ByVal frm As Form, ByVal key As Keys)
        ' Posted instead of run at once, so the step returns True and is dequeued before a modal
        ' form opened by the key can hold the call.
        frm.BeginInvoke(New Action(Sub()
                                       ' Falls back to the form itself when no control has focus.
                                       Dim ctl As Control = If(frm.ActiveControl, frm)
                                       ' Calls the control's WndProc directly through reflection,
                                       ' so the key reaches the control's own handling without any
                                       ' OS input.
                                       Dim msg As Message = Message.Create(ctl.Handle, &H100, New IntPtr(CInt(key)), IntPtr.Zero)
                                       GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctl, New Object() {msg})
                                   End Sub))
    End Sub

    ''' <summary>
    ''' ファンクションキーパネルのキー（13-24 は Shift+F1-F12）をクリック（後で実行）
    ''' </summary>
    Public Shared Sub Click(ByVal frm As Frmプリント範囲.mFrmプリント範囲, ByVal intKey As Integer)
        ' The button is found by its Tag. First throws if no button has that number, and the timer
        ' records that as a failure.
        Dim btn As Button = frm.CntFP.Controls.OfType(Of Button)().First(Function(b) CInt(b.Tag) = intKey)
        frm.BeginInvoke(New Action(AddressOf btn.PerformClick))
    End Sub

    ''' <summary>
    ''' ボックスに入力してフォーカスを外す（Lost を起こす）
    ''' </summary>
    Public Shared Sub Type(ByVal txt As TextBox, ByVal strText As String, ByVal ctlNext As Control)
        ' Focusing the box and then ctlNext makes the box lose focus, which runs its leave
        ' handling with the new text.
        txt.Focus()
        txt.Text = strText
        ctlNext.Focus()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stops the timer so it cannot drive the next run's forms.
        mtmr.Dispose()
    End Sub

End Class
