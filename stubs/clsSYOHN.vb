'*******************************************************************************
' スタンドイン: clsSYOHN.mclsSYOHN (スイートの商品マスタクラス)
' 商品マスタの更新 SQL を作って接続の開いているトランザクションの中で実行し、
' 送信商品ファイル (店舗のレジが受け取る) に商品を追加する。
'*******************************************************************************
Imports System.Text.RegularExpressions
Imports Oracle.DataAccess.Client

Namespace clsSYOHN

    Public Class mclsSYOHN
        Public Structure SYOHNData
            Dim mintKAISYA As Integer
            Dim mintTENPO As Integer
            Dim mlngCD As Long
            Dim mintCLASS As Integer
            Dim mintREPOT As Integer
            Dim mintTNMTNO As Integer
            Dim mstrPGMID As String
        End Structure

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mtrnOracle As OracleTransaction
        Public mbln有効(80) As Boolean     '更新する項目 (項目番号 10:クラス 11:レポート)
        Public mintSyohnPR_Mode As Integer
        Public mudtSYOHN(0) As SYOHNData

        Public Sub sub商品_Clear_All()
            mudtSYOHN(0) = New SYOHNData
        End Sub

        '商品マスタ更新 SQL の作成 (mbln有効 の項目と端末・プログラム)
        Public Sub subSYOHN_UpDate_SQL(ByRef strSQL As String)
            With mudtSYOHN(0)
                strSQL = "UPDATE SYOHN SET "
                If mbln有効(10) Then
                    strSQL &= "CLASS = @CLASS, "
                    gdicSQLパラメータ("@CLASS") = .mintCLASS
                End If
                If mbln有効(11) Then
                    strSQL &= "REPOT = @REPOT, "
                    gdicSQLパラメータ("@REPOT") = .mintREPOT
                End If
                strSQL &= "TNMTNO = @TNMTNO, PGMID = @PGMID WHERE KAISYA = @KAISYA AND TENPO = @TENPO AND CD = @CD"
                gdicSQLパラメータ("@TNMTNO") = .mintTNMTNO
                gdicSQLパラメータ("@PGMID") = .mstrPGMID
                gdicSQLパラメータ("@KAISYA") = .mintKAISYA
                gdicSQLパラメータ("@TENPO") = .mintTENPO
                gdicSQLパラメータ("@CD") = .mlngCD
            End With
        End Sub

        Public Function FncSQL_write_Exec_No(ByVal strSQL As String) As Boolean
            Return fncSQL_Exec_No(mcnnMate, mobjcommDB, strSQL)
        End Function

        Public Function Fnc送信商品ファイル処理(ByVal intKBN As Integer) As Boolean
            With mudtSYOHN(0)
                Return fnc送信商品_Add(mcnnMate, mobjcommDB, .mintKAISYA, .mintTENPO, .mlngCD, intKBN, .mstrPGMID)
            End With
        End Function
    End Class

    ''' <summary>
    ''' SQL 文のパラメータ値。作った側 (mclsSYOHN / mclsSYOHNPR) と実行する側が違っても値が届く。
    ''' </summary>
    Friend Module ModSQLパラメータ
        Friend gdicSQLパラメータ As New Dictionary(Of String, Object)

        '接続の開いているトランザクションの中で実行し、1 行変わった時 True
        Friend Function fncSQL_Exec_No(ByVal cnnMate As OracleConnection, ByVal objCommDB As clsCommDB.mclsCommDB, ByVal strSQL As String) As Boolean
            Dim cmd As New OracleCommand(strSQL, cnnMate)
            Try
                For Each kvp As KeyValuePair(Of String, Object) In gdicSQLパラメータ
                    If Regex.IsMatch(strSQL, kvp.Key & "\b") Then cmd.Parameters.AddWithValue(kvp.Key, kvp.Value)
                Next
                Return cmd.ExecuteNonQuery() = 1
            Catch ex As Exception
                objCommDB.psbログ出力ERR("SYOHN", strSQL & " " & ex.Message, Nothing)
                Return False
            End Try
        End Function

        '送信商品ファイルに商品を追加
        Friend Function fnc送信商品_Add(ByVal cnnMate As OracleConnection, ByVal objCommDB As clsCommDB.mclsCommDB, ByVal intKAISYA As Integer,
                                    ByVal intTENPO As Integer, ByVal lngCD As Long, ByVal intKBN As Integer, ByVal strPGMID As String) As Boolean
            gdicSQLパラメータ("@SO_KAISYA") = intKAISYA
            gdicSQLパラメータ("@SO_TENPO") = intTENPO
            gdicSQLパラメータ("@SO_CD") = lngCD
            gdicSQLパラメータ("@SO_KBN") = intKBN
            gdicSQLパラメータ("@SO_PGMID") = strPGMID
            Return fncSQL_Exec_No(cnnMate, objCommDB, "INSERT INTO SOUSIN (KAISYA, TENPO, CD, KBN, PGMID) VALUES (@SO_KAISYA, @SO_TENPO, @SO_CD, @SO_KBN, @SO_PGMID)")
        End Function
    End Module

End Namespace
