'*******************************************************************************
' スタンドイン: clsSNAME.mclsSNAME (スイートのその他名称マスタクラス)
' SNAME から 会社・メイン・サブ の VALUE1 を読む。
'*******************************************************************************
Imports Oracle.DataAccess.Client

Namespace clsSNAME

    Public Class mclsSNAME
        Public Structure SNAMEData
            Dim mintKAISYA As Integer
            Dim mintMAIN As Integer
            Dim mlngSUB As Long
            Dim mdecVALUE1 As Decimal
        End Structure

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mudtSNAME(0) As SNAMEData

        '該当行が無ければ False
        Public Function fncその他名_get() As Boolean
            Dim cmd As New OracleCommand("SELECT VALUE1 FROM SNAME WHERE KAISYA = @KAISYA AND MAIN = @MAIN AND SUB = @SUB", mcnnMate)
            Dim objValue As Object
            With mudtSNAME(0)
                cmd.Parameters.AddWithValue("@KAISYA", .mintKAISYA)
                cmd.Parameters.AddWithValue("@MAIN", .mintMAIN)
                cmd.Parameters.AddWithValue("@SUB", .mlngSUB)
                Try
                    objValue = cmd.ExecuteScalar()
                Catch ex As Exception
                    mobjcommDB.psbログ出力ERR("SNAME", cmd.CommandText, Nothing)
                    Return False
                End Try
                If objValue Is Nothing OrElse IsDBNull(objValue) Then Return False
                .mdecVALUE1 = CDec(objValue)
            End With
            Return True
        End Function
    End Class

End Namespace
