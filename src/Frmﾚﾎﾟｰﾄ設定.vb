''' <summary>
''' Stamps one report code onto every row marked SEL in the shared gDBTable. When shown, the form
''' counts the marked rows and closes at once if there are none. F12 or the select button asks for
''' confirmation, opens an Oracle transaction on gobjCommDB.mcnnMate and hands it to gobjSyohn, and
''' Fncレポート設置実行 then writes each marked row. A second confirmation decides between commit and
''' rollback, and both outcomes are logged.
''' </summary>
Public Class Frmﾚﾎﾟｰﾄ設定


    ''' <summary>
    ''' Stays True unless the exit button or F1 closes the form, so closing after a commit, or
    ''' because nothing was selected, leaves it True for the caller to read.
    ''' </summary>
    Public mblnOutFlag As Boolean = True

    ''' <summary>
    ''' Begun in subSyori_Main and also assigned to gobjSyohn.mtrnOracle, so the same transaction
    ''' object is committed or rolled back here after all rows are written.
    ''' </summary>
    Dim mtrnOracle As Oracle.DataAccess.Client.OracleTransaction
    '-------------------------------------------------------------------------------
    ' 共用変数定義
    '-------------------------------------------------------------------------------
    ''↓------2011/08/19
    Private mintSyori_Co As Integer
    ''↑------2011/08/19

    '-------------------------------------------------------------------------------
    ' 処理名         : Private Sub Frmﾚﾎﾟｰﾄ設定_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
    ' 機能           :
    ' 返り値         :
    ' 機能説明       :
    ' 備考           :
    '-------------------------------------------------------------------------------
    Private Sub Frmﾚﾎﾟｰﾄ設定_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        ' The Shown handler only counts marked rows for the label; nothing is written to the
        ' database here.
        Dim intRow As Integer

        Dim intRowMax As Integer
        Dim intCnt As Integer

        intRowMax = gDBTable.Rows.Count - 1
        intCnt = 0

        '件数マックス値
        prgBar.Visible = False

        lblMemo.Text = ""
        TxtReport.Text = "0"
        TxtReport.SelectAll()

        For intRow = 0 To intRowMax
            With gDBTable.Rows(intRow)
                If CBool(.Item("SEL")) Then
                    intCnt = intCnt + 1
                End If
            End With
        Next

        ' With no marked rows the form closes before the user can act, and mblnOutFlag is still
        ' True.
        If intCnt = 0 Then
            MsgBox("レポートコード設定対象は、ありませんでした。")
            Me.Close()
        Else
            lblMemo.Text = "対象商品は、" & Format(intCnt, "#0") & " です。"

        End If

    End Sub
    '-------------------------------------------------------------------------------
    ' 処理名         : Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
    ' 機能           :
    ' 返り値         :
    ' 機能説明       :
    ' 備考           :
    '-------------------------------------------------------------------------------
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click

        ' Cleared before closing so the caller can tell a cancel apart from the other ways the
        ' form closes.
        mblnOutFlag = False
        Me.Close()

    End Sub
    '-------------------------------------------------------------------------------
    ' 処理名         : Private Sub cmdSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelect.Click
    ' 機能           :
    ' 返り値         :
    ' 機能説明       :
    ' 備考           :
    '-------------------------------------------------------------------------------
    Private Sub cmdSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelect.Click
        subSyori_Main()

    End Sub
    '-------------------------------------------------------------------------------
    ' 処理名         : Private Sub Frmﾚﾎﾟｰﾄ設定_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
    ' 機能           :
    ' 返り値         :
    ' 機能説明       :
    ' 備考           :
    '-------------------------------------------------------------------------------
    Private Sub Frmﾚﾎﾟｰﾄ設定_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.F1    ' F1キー押し 戻る
                mblnOutFlag = False
                Me.Close()
            Case Keys.F12
                subSyori_Main()
        End Select
    End Sub
    '-------------------------------------------------------------------------------
    ' 処理名         : Private Sub subSyori_Main()
    ' 機能           :
    ' 返り値         :
    ' 機能説明       :
    ' 備考           :
    '-------------------------------------------------------------------------------
    Private Sub subSyori_Main()

        Dim intRePot As Integer
        Dim intRet As DialogResult

        Dim str確定メッセージ As String
        Dim str確定メッセージ１ As String
        Dim str処理名 As String
        Dim str確認メッセージ As String
        Dim str確認メッセージ2 As String

        str確認メッセージ = "選択された商品にレポートコードを設定してもよいですか。"
        str確認メッセージ2 = "処理を実行すると元に戻せません。"
        str確定メッセージ = "処理を確定すると元に戻せません。"
        str確定メッセージ１ = "レポートコード設定を確定してもよいですか？"
        str処理名 = ",レポートコード設定"

        ' TxtReport starts as "0" and takes at most 4 digits; an emptied box counts as that 0.
        intRePot = CInt(Val(TxtReport.Text))

        ' Button2 (No) is the default, so pressing Enter at this prompt does nothing.
        intRet = MessageBox.Show(str確認メッセージ & vbNewLine & vbNewLine & _
                                 str確認メッセージ2 & vbNewLine & vbNewLine & _
                                 "これらを設定実行してもよろしいですか？", _
            "確認", MessageBoxButtons.YesNo, _
             MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)

        If intRet = DialogResult.Yes Then

            ' The transaction starts only after the first Yes, so answering No leaves nothing
            ' open.
            mtrnOracle = gobjCommDB.mcnnMate.BeginTransaction
            gobjSyohn.mtrnOracle = mtrnOracle

            ' A False result means at least one row failed. The rollback below then also undoes
            ' the rows that succeeded, because all of them share this transaction.
            If Fncレポート設置実行() = True Then
                intRet = MessageBox.Show(str確定メッセージ & vbNewLine & vbNewLine & _
                                         str確定メッセージ１, _
                    "確認", MessageBoxButtons.YesNo, _
                     MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
                If intRet = DialogResult.Yes Then
                    mtrnOracle.Commit()
                    gobjCommDB.psbログ出力("抽出一覧" & str処理名 & ",設定単品数 : " & Format(mintSyori_Co, "#0") & _
                                                                    ",レポートコード : " & Format(intRePot, "#0"))

                    gobjCommDB.psbログ出力("抽出一覧" & str処理名 & ",確定処理を行いました。")
                    ' Closing after a commit leaves mblnOutFlag True.
                    Me.Close()
                Else
                    ' Declining the second prompt undoes every row written in this run.
                    mtrnOracle.Rollback()
                    gobjCommDB.psbログ出力("抽出一覧" & str処理名 & ",確定処理はユーザーキャンセルされました。")

                End If
            Else
                mtrnOracle.Rollback()
                gobjCommDB.psbログ出力("抽出一覧" & str処理名 & ",確定処理はエラー終了しました。")
            End If
        End If

    End Sub

    '-------------------------------------------------------------------------------
    ' 処理名         : Private Fncレポート設置実行() As Boolean
    ' 機能           :
    ' 返り値         :
    ' 機能説明       :
    ' 備考           :
    '-------------------------------------------------------------------------------
    Private Function Fncレポート設置実行() As Boolean

        Fncレポート設置実行 = True

        Dim intRow As Integer
        Dim intIndex As Integer

        Dim intRowMax As Integer
        Dim intRePot As Integer
        Dim strSQL As String
        Dim drRow As DataRow = Nothing

        intRowMax = gDBTable.Rows.Count - 1
        ' Parsed the same way as in subSyori_Main, so the logged code matches the written one. Val
        ' stops at the first non-numeric character, and CInt then rounds, so "3.6" becomes 4.
        intRePot = CInt(Val(TxtReport.Text))
        strSQL = ""

        '件数マックス値
        prgBar.Visible = True

        '商品マスター売単価関連商品根拠    (共通)
        With gobjSyohn
            ' Clears all 81 flags, indexes 0 to 80, then enables only C_レポート, so only the report
            ' field is marked for the update.
            For intIndex = 0 To 80
                .mbln有効(intIndex) = False
            Next
            .mbln有効(C_レポート) = True
            .mintSyohnPR_Mode = 0
        End With
        ' For 5 rows, Maximum is 5 and Value steps 1 to 5, ending full. For an empty table,
        ' Maximum is 0 and the loop does not run.
        prgBar.Maximum = intRowMax + 1
        mintSyori_Co = 0

        For intRow = 0 To intRowMax
            prgBar.Value = intRow + 1
            drRow = gDBTable.Rows(intRow)
            With gobjSyohn
                ' Cleared on every row, marked or not, so no values carry over from the previous
                ' row.
                Call .sub商品_Clear_All()
                If CBool(drRow.Item("SEL")) Then
                    mintSyori_Co = mintSyori_Co + 1
                    strSQL = ""
                    .mudtSYOHN(0).mintKAISYA = gintIni会社
                    .mudtSYOHN(0).mintTENPO = CInt(drRow.Item("TENPO"))
                    .mudtSYOHN(0).mlngCD = CLng(drRow.Item("CD"))
                    .mudtSYOHN(0).mintREPOT = intRePot
                    .mudtSYOHN(0).mintTNMTNO = gintIni端末
                    .mudtSYOHN(0).mstrPGMID = "抽出一覧"

                    ' For each marked row, three steps run in order: the product update, then the
                    ' SYOHNPR record, then Fnc送信商品ファイル処理(1). A step runs only if the one before it
                    ' succeeded.
                    Call .subSYOHN_UpDate_SQL(strSQL)
                    If .FncSQL_write_Exec_No(strSQL) Then

                        strSQL = ""

                        gobjsyohnPR.mintKAISYA = gintIni会社
                        gobjsyohnPR.mintTENPO = CInt(drRow.Item("TENPO"))
                        gobjsyohnPR.mlngCD = CLng(drRow.Item("CD"))
                        gobjsyohnPR.mintPR_MODE = 1
                        ' Date and time are stored as integers from separate Now calls. A time of
                        ' 09:30:15 becomes 93015, losing its leading zero.
                        gobjsyohnPR.mintPR_DATE = CInt(Format(Now, "yyyyMMdd"))
                        gobjsyohnPR.mintPR_TIME = CInt(Format(Now, "HHmmss"))
                        gobjsyohnPR.mlngPR_TANTO = glng担当者
                        gobjsyohnPR.mintPR_TNMTNO = gintIni端末
                        gobjsyohnPR.mstrPR_PGMID = "抽出一覧"

                        Call gobjsyohnPR.subSYOHN_To_SYOHNPR_SQL(strSQL)
                        If .FncSQL_write_Exec_No(strSQL) Then
                            If .Fnc送信商品ファイル処理(1) = True Then
                            Else
                                ' A failure only sets the result to False. The loop goes on with
                                ' the remaining rows, and the caller rolls back afterwards.
                                Fncレポート設置実行 = False
                            End If
                        Else
                            Fncレポート設置実行 = False
                        End If
                    Else
                        Fncレポート設置実行 = False
                    End If

                End If
            End With
        Next

    End Function

End Class
