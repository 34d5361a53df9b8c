'*******************************************************************************
' スタンドイン: NnsTextBox.NnsTextBox (スイートの入力テキストボックス)
' 数字だけの入力、NnsMaxByte バイトまで、入った時の全選択、Enter で次へ、
' 抜ける時の NnsMinValue～NnsMaxValue の範囲チェックだけを持つ。
'*******************************************************************************
Namespace NnsTextBox

    Public Class NnsTextBox
        Inherits TextBox

        Public Enum CHAR_MODE
            なし
            半角固定
        End Enum

        Public Enum USE_MODE
            BOTH
            登録
        End Enum

        Public Property NnsCharMode As CHAR_MODE
        Public Property NnsDecimal As Integer
        Public Property NnsDefault As String = ""
        Public Property NnsErrValue As Boolean
        Public Property NnsExitCheck As Boolean
        Public Property NnsFormat As String = ""
        Public Property NnsMaxByte As Integer
        Public Property NnsMaxValue As Decimal
        Public Property NnsMinValue As Decimal
        Public Property NnsMode As USE_MODE
        Public Property NnsMsg As String = ""
        Public Property NnsNextFocus As Boolean
        Public Property NnsOnlyChar As String = ""
        Public Property NnsSelAll As Boolean
        Public Property Nnsﾏｲﾅｽ As Boolean

        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            MyBase.OnEnter(e)
            If NnsSelAll Then Me.SelectAll()
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            Dim strNew As String
            If Not Char.IsControl(e.KeyChar) Then
                strNew = Me.Text.Remove(Me.SelectionStart, Me.SelectionLength) & e.KeyChar
                If Not Char.IsDigit(e.KeyChar) OrElse
                   (NnsMaxByte > 0 AndAlso System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(strNew) > NnsMaxByte) Then
                    e.Handled = True
                End If
            End If
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Enter And NnsNextFocus Then
                Me.Parent.SelectNextControl(Me, True, True, True, True)
            End If
        End Sub

        Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
            Dim decValue As Decimal
            If NnsExitCheck And Me.Text <> "" Then
                If Decimal.TryParse(Me.Text, decValue) = False OrElse decValue < NnsMinValue OrElse decValue > NnsMaxValue Then
                    e.Cancel = True
                End If
            End If
            MyBase.OnValidating(e)
        End Sub
    End Class

End Namespace
