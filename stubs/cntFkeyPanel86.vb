'*******************************************************************************
' スタンドイン: cntFkeyPanel86.cntFkeyPanel86 (スイートのファンクションキーパネル)
' F1～F12 のボタンに配列 1～12 (Shift 中は 13～24) のラベル・名称・色を出し、
' 使用可能なキーだけが押せる。メッセージ欄と進捗バーを持つ。
'*******************************************************************************
Namespace cntFkeyPanel86

    Public Class cntFkeyPanel86
        Inherits UserControl

        Public Event cntFkey_Down(ByVal e As Integer)

        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPintPbar(1) As Integer     '0:最大値 1:現在値
        Public mcntFPstrMsg As String = ""
        Public cnttal_bar_PBar As New ProgressBar
        Private mlblMsg As New Label
        Private mlblKey(12) As Label
        Private mbtnKey(12) As Button
        Private mintSet As Integer = 1         '表示中のキー 1:F1～F12 2:Shift 中の 13～24

        Public Sub New()
            Dim intI As Integer
            Me.Size = New Size(803, 91)
            mlblMsg.SetBounds(2, 2, 560, 18)
            cnttal_bar_PBar.SetBounds(566, 2, 232, 16)
            cnttal_bar_PBar.Visible = False
            Me.Controls.Add(mlblMsg)
            Me.Controls.Add(cnttal_bar_PBar)
            For intI = 1 To 12
                mlblKey(intI) = New Label With {.TextAlign = ContentAlignment.MiddleCenter}
                mlblKey(intI).SetBounds(2 + (intI - 1) * 66, 22, 64, 16)
                mbtnKey(intI) = New Button With {.Tag = intI, .TabStop = False}
                mbtnKey(intI).SetBounds(2 + (intI - 1) * 66, 38, 64, 50)
                AddHandler mbtnKey(intI).Click, AddressOf subKey_Click
                Me.Controls.Add(mlblKey(intI))
                Me.Controls.Add(mbtnKey(intI))
            Next
            mcntFP_Init()
        End Sub

        '表示内容のクリア
        Public Sub mcntFP_Init()
            Dim intI As Integer
            For intI = 0 To 24
                mcntFPintF_FUNC(intI) = False
                mcntFPstrL_NAME(intI) = ""
                mcntFPstrB_NAME(intI) = ""
                mcntFPcolBColor(intI) = SystemColors.Control
                mcntFPcolFColor(intI) = SystemColors.ControlText
            Next
            mcntFPstrMsg = ""
        End Sub

        '表示処理 1:F1～F12 2:Shift 中のキー 5:メッセージ 6:進捗バー
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Dim intI As Integer, intK As Integer
            Select Case intMode
                Case 1, 2
                    mintSet = intMode
                    For intI = 1 To 12
                        intK = intI + (mintSet - 1) * 12
                        mlblKey(intI).Text = mcntFPstrL_NAME(intK)
                        mbtnKey(intI).Text = mcntFPstrB_NAME(intK)
                        mbtnKey(intI).BackColor = mcntFPcolBColor(intK)
                        mbtnKey(intI).ForeColor = mcntFPcolFColor(intK)
                        mbtnKey(intI).Enabled = mcntFPintF_FUNC(intK)
                        mbtnKey(intI).Visible = mcntFPstrB_NAME(intK) <> ""
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                Case 6
                    cnttal_bar_PBar.Maximum = Math.Max(mcntFPintPbar(0), 0)
                    cnttal_bar_PBar.Value = Math.Min(Math.Max(mcntFPintPbar(1), 0), cnttal_bar_PBar.Maximum)
                    cnttal_bar_PBar.Visible = mcntFPintPbar(0) > 0
            End Select
        End Sub

        '押されたキー (表示中の 1～12) が使用可能ならイベントを上げ、処理が終わればフォーカスをパネルに戻す
        '(Windows はモーダルを閉じるとフォーカスを戻すが、Mono はウィンドウマネージャーがアクティブにする前に閉じた画面の後では戻さない)
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            Dim intK As Integer = intKey + (mintSet - 1) * 12
            If intK >= 1 And intK <= 24 AndAlso mcntFPintF_FUNC(intK) Then
                RaiseEvent cntFkey_Down(intK)
                Me.Focus()
            End If
        End Sub

        Private Sub subKey_Click(ByVal sender As Object, ByVal e As EventArgs)
            cntFkey_Down_Chk(CInt(CType(sender, Button).Tag))
        End Sub
    End Class

End Namespace
