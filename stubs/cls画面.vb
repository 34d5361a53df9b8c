'*******************************************************************************
' スタンドイン: cls画面.mcls画面 (スイートの画面サイズ計算)
' 解像度の設定 (0:1024×768 1:1280×1024 2:1920×1080) から帳票画面の開始位置、
' 大きさ、ビューアの大きさと倍率を決める。
'*******************************************************************************
Namespace cls画面

    Public Class mcls画面
        Public Pint画面解像度 As Integer
        Public PintStartPosition As Integer     '0:センター 1:左上
        Public PintFrmWidth As Integer
        Public PintFrmHeight As Integer
        Public PintVewWidth As Integer
        Public PintVewHeight As Integer
        Public PdecZoom As Decimal

        Public Sub sub画面Check()
            Select Case Pint画面解像度
                Case 1
                    PintStartPosition = 1
                    PintFrmWidth = 1280
                    PintFrmHeight = 990
                Case 2
                    PintStartPosition = 0
                    PintFrmWidth = 1600
                    PintFrmHeight = 1040
                Case Else
                    PintStartPosition = 0
                    PintFrmWidth = 1000
                    PintFrmHeight = 740
            End Select
            PintVewWidth = PintFrmWidth - 8
            PintVewHeight = PintFrmHeight - 24
            PdecZoom = CDec(PintVewWidth / 1000)
        End Sub
    End Class

End Namespace
