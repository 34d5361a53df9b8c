'*******************************************************************************
' スタンドイン: clsSYOHNPR.mclsSYOHNPR (スイートの商品履歴クラス)
' 商品マスタの今の行を履歴項目付きで商品履歴 SYOHNPR に写す SQL を作って実行し、
' 送信商品ファイルに商品を追加する。
'*******************************************************************************
Imports Oracle.DataAccess.Client
Imports clsSYOHN

Namespace clsSYOHNPR

    Public Class mclsSYOHNPR
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKAISYA As Integer
        Public mintTENPO As Integer
        Public mlngCD As Long
        Public mintPR_MODE As Integer
        Public mintPR_DATE As Integer
        Public mintPR_TIME As Integer
        Public mlngPR_TANTO As Long
        Public mintPR_TNMTNO As Integer
        Public mstrPR_PGMID As String

        '商品マスタ → 商品履歴 の SQL 作成 (SYOHNPR は履歴項目の後に SYOHN と同じ列)
        Public Sub subSYOHN_To_SYOHNPR_SQL(ByRef strSQL As String)
            gdicSQLパラメータ("@PR_MODE") = mintPR_MODE
            gdicSQLパラメータ("@PR_DATE") = mintPR_DATE
            gdicSQLパラメータ("@PR_TIME") = mintPR_TIME
            gdicSQLパラメータ("@PR_TANTO") = mlngPR_TANTO
            gdicSQLパラメータ("@PR_TNMTNO") = mintPR_TNMTNO
            gdicSQLパラメータ("@PR_PGMID") = mstrPR_PGMID
            gdicSQLパラメータ("@PR_KAISYA") = mintKAISYA
            gdicSQLパラメータ("@PR_TENPO") = mintTENPO
            gdicSQLパラメータ("@PR_CD") = mlngCD
            strSQL = "INSERT INTO SYOHNPR SELECT @PR_MODE, @PR_DATE, @PR_TIME, @PR_TANTO, @PR_TNMTNO, @PR_PGMID, S.* FROM SYOHN S " &
                     "WHERE S.KAISYA = @PR_KAISYA AND S.TENPO = @PR_TENPO AND S.CD = @PR_CD"
        End Sub

        Public Function FncSQL_write_Exec_No(ByVal strSQL As String) As Boolean
            Return fncSQL_Exec_No(mcnnMate, mobjcommDB, strSQL)
        End Function

        Public Function Fnc送信商品ファイル処理(ByVal intKBN As Integer) As Boolean
            Return fnc送信商品_Add(mcnnMate, mobjcommDB, mintKAISYA, mintTENPO, mlngCD, intKBN, mstrPR_PGMID)
        End Function
    End Class

End Namespace
