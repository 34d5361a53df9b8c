'*******************************************************************************
' スタンドイン: Frm画像demo.mFrm画像Demo (スイートの画像作成プログラム)
' 画像は作らない。渡された MODE と商品コード (lngSYOHN(1～intSYOHN_Max)) を表示し、
' 閉じるだけの画面。
'*******************************************************************************
Namespace Frm画像demo

    Public Class mFrm画像Demo
        Inherits Form

        Public CommDB As clsCommDB.mclsCommDB
        Public MODE As Integer
        Public intTENPO() As Integer
        Public lngSYOHN() As Long
        Public intSYOHN_Max As Integer
        Public lblMODE As New Label
        Public lstSYOHN As New ListBox
        Public WithEvents btn閉じる As New Button

        Public Sub New()
            Me.Text = "画像作成"
            Me.ClientSize = New Size(300, 320)
            Me.StartPosition = FormStartPosition.CenterScreen
            lblMODE.SetBounds(10, 10, 280, 20)
            lstSYOHN.SetBounds(10, 35, 280, 230)
            btn閉じる.SetBounds(200, 275, 90, 35)
            btn閉じる.Text = "閉じる"
            Me.CancelButton = btn閉じる
            Me.Controls.AddRange(New Control() {lblMODE, lstSYOHN, btn閉じる})
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            Dim intI As Integer
            MyBase.OnLoad(e)
            lblMODE.Text = "MODE : " & MODE
            For intI = 1 To intSYOHN_Max
                lstSYOHN.Items.Add(lngSYOHN(intI))
            Next
        End Sub

        Private Sub btn閉じる_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn閉じる.Click
            Me.Close()
        End Sub
    End Class

End Namespace
