'*******************************************************************************
' スタンドイン: clsCLASS.mclsCLASS (スイートのクラスマスタクラス)
' 会社とコードからクラス名を読む。
'*******************************************************************************
Imports Oracle.DataAccess.Client

Namespace clsCLASS

    Public Class mclsCLASS
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKaisya As Integer
        Public mintCd As Integer
        Public mstrClass_Name As String = ""

        '該当クラスが無ければ False
        Public Function fncClass_Check() As Boolean
            Dim cmd As New OracleCommand("SELECT NM FROM CLASS WHERE KAISYA = @KAISYA AND CD = @CD", mcnnMate)
            Dim objName As Object
            cmd.Parameters.AddWithValue("@KAISYA", mintKaisya)
            cmd.Parameters.AddWithValue("@CD", mintCd)
            objName = cmd.ExecuteScalar()
            mstrClass_Name = Convert.ToString(objName)
            Return objName IsNot Nothing
        End Function
    End Class

End Namespace
