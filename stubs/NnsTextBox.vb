' Stand-in for the suite's input box control NnsTextBox (NnsTextBox.NnsTextBox), which cannot be had here:
' a TextBox that takes only the characters of NnsOnlyChar (when set) and checks NnsMinValue..NnsMaxValue.
Namespace NnsTextBox

    ''' <summary>
    ''' 入力テキストボックス
    ''' </summary>
    Public Class NnsTextBox
        Inherits TextBox

        Public NnsMinValue As Decimal = Decimal.MinValue
        Public NnsMaxValue As Decimal = Decimal.MaxValue
        Public NnsOnlyChar As String = ""

        ''' <summary>
        ''' NnsOnlyChar にない文字は入力させない
        ''' </summary>
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            If NnsOnlyChar <> "" AndAlso Not Char.IsControl(e.KeyChar) AndAlso InStr(NnsOnlyChar, e.KeyChar) = 0 Then
                e.Handled = True
            End If
            MyBase.OnKeyPress(e)
        End Sub

        ''' <summary>
        ''' 値が数値で NnsMinValue..NnsMaxValue の範囲内か
        ''' </summary>
        Public Function fncNnsCheck() As Boolean
            Return IsNumeric(Me.Text) AndAlso CDec(Me.Text) >= NnsMinValue AndAlso CDec(Me.Text) <= NnsMaxValue
        End Function

    End Class

End Namespace
