' Sets one class code on every product row marked "SEL" in the shared table gDBTable, inside a
' single Oracle transaction. When the form is shown it counts the selected rows and closes if
' there are none. F12 or cmdSelect runs subSyori_Main, which asks for confirmation, opens the
' transaction and hands it to gobjSyohn, then calls Fncクラス設置実行 to write each row. A second
' confirmation then commits or rolls back. The class code typed in TxtClass is looked up in the
' class master on LostFocus, or picked through the gFrmMS_Get dialog opened by Home or a
' double-click.
Imports VB = Microsoft.VisualBasic
Public Class Frmｸﾗｽ設定
    ''' <summary>
    ''' Starts True and is set False only by cmdExit and F1, so closing after a commit or after
    ''' finding no targets leaves it True.
    ''' </summary>
    Public mblnOutFlag As Boolean = True
    ''' <summary>
    ''' Opened in subSyori_Main and also assigned to gobjSyohn, so that every row written in one run
    ''' commits or rolls back together.
    ''' </summary>
    Dim mtrnOracle As Oracle.DataAccess.Client.OracleTransaction
    ''' <summary>
    ''' Number of selected rows handled by the last run of Fncクラス設置実行; it is reset there and written
    ''' to the log after a commit.
    ''' </summary>
    Private mintSyori_Co As Integer
    Private Sub Frmｸﾗｽ設定_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        '***************************************************************************
        '機能      :初期表示処理
        '
        '引数      :なし
        '***************************************************************************
        Dim intTotal As Integer
        Dim intCount As Integer
        Dim intCnt As Integer
        Dim dtrTarget As DataRow

        ' With an empty table this is -1, so the loop never runs and intCount stays 0.
        intTotal = gDBTable.Rows.Count - 1
        intCount = 0

        prgBar.Visible = False

        lblMemo.Text = ""
        TxtClass.Text = "0"
        TxtClass.SelectAll()
        lblClassNM.Text = ""


        For intCnt = 0 To intTotal
            dtrTarget = gDBTable.Rows(intCnt)
            ' "SEL" must hold a Boolean value; CType on a DBNull value throws.
            If CType(dtrTarget("SEL"), Boolean) = True Then
                intCount = intCount + 1
            End If
        Next

        '対象商品が、ない場合
        If intCount = 0 Then
            MsgBox("クラス設定対象は、ありませんでした。")
            Me.Close()
        Else
            ' For example, three selected rows give "対象商品は、3 です。".
            lblMemo.Text = "対象商品は、" & Format(intCount, "#0") & " です。"
        End If

    End Sub
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        mblnOutFlag = False
        Me.Close()

    End Sub
    Private Sub cmdSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSelect.Click
        subSyori_Main()
    End Sub
    Private Sub Frmｸﾗｽ設定_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F1    '戻る
                mblnOutFlag = False
                Me.Close()
            Case Keys.F12   '実行
                subSyori_Main()
        End Select
    End Sub
    Private Sub subSyori_Main()
        '***************************************************************************
        '機能      :処理メイン
        '引数      :なし
        '
        '返り値    :なし
        '***************************************************************************
        Dim ret1 As DialogResult
        Dim lngClss As Integer
        Dim tempMsg1 As String
        Dim tempMsg2 As String
        Dim tempMsg3 As String
        Dim tempMsg4 As String
        Dim tempMsg5 As String
        Dim tempMsg6 As String

        tempMsg1 = "選択された商品にクラスを設定してもよいですか。"
        tempMsg2 = "処理を実行すると元に戻せません。"
        tempMsg3 = "これらを設定実行してもよろしいですか？"

        tempMsg4 = "処理を確定すると元に戻せません。"
        tempMsg5 = "クラス設定を確定してもよいですか？"
        tempMsg6 = ",クラス設定"

        ' Val reads leading digits and gives 0 for text with none, so "12a" gives 12 and "" gives
        ' 0; Fncクラス設置実行 reads the class the same way.
        lngClss = CType(Val(TxtClass.Text), Integer)
        ret1 = MessageBox.Show(tempMsg1 & vbCrLf & vbCrLf & tempMsg2 & vbCrLf & vbCrLf & tempMsg3, "確認", MessageBoxButtons.YesNo,
                         MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)

        If ret1 = Windows.Forms.DialogResult.Yes Then


            ' The transaction starts only after the first Yes, and every later branch ends it with
            ' Commit or Rollback.
            mtrnOracle = gobjCommDB.mcnnMate.BeginTransaction
            gobjSyohn.mtrnOracle = mtrnOracle
            ' False means at least one selected row failed; the other rows were still written, so
            ' the rollback undoes the whole batch.
            If Fncクラス設置実行() Then
                ret1 = MessageBox.Show(tempMsg4 & vbCrLf & vbCrLf & tempMsg5, "確認", MessageBoxButtons.YesNo,
                                 MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
                If ret1 = Windows.Forms.DialogResult.Yes Then
                    '確定処理
                    mtrnOracle.Commit()
                    gobjCommDB.psbログ出力("抽出一覧" & tempMsg6 & ",設定単品数 : " & Format(mintSyori_Co, "#0") & ",クラス : " & Format(lngClss, "#0"))
                    gobjCommDB.psbログ出力("抽出一覧" & tempMsg6 & ",確定処理を行いました。")
                    ' The form closes only after a commit; after a rollback it stays open so the
                    ' user can run it again.
                    Me.Close()
                Else
                    'ロールバック処理
                    mtrnOracle.Rollback()
                    gobjCommDB.psbログ出力("抽出一覧" & tempMsg6 & ",確定処理はユーザーキャンセルされました。")
                End If
            Else
                'ロールバック処理
                mtrnOracle.Rollback()
                gobjCommDB.psbログ出力("抽出一覧" & tempMsg6 & ",確定処理はエラー終了しました。")
            End If
        End If

    End Sub
    ''' <summary>
    ''' Writes a class update for each selected row through gobjSyohn, adds a history row through
    ''' gobjsyohnPR, then calls Fnc送信商品ファイル処理(1). Any failed step sets the result to False, but the
    ''' loop goes on with the remaining rows, so the caller decides whether to roll back.
    ''' </summary>
    Private Function Fncクラス設置実行() As Boolean
        Dim ret As Boolean = True

        Dim intMAX As Integer
        Dim intCnt As Integer
        Dim intLim As Integer
        Dim lngClss As Integer
        Dim dtrTarget As DataRow

        Dim strSQL As String
        strSQL = ""

        intMAX = gDBTable.Rows.Count - 1

        lngClss = CType(Val(TxtClass.Text), Integer)

        prgBar.Visible = True

        With gobjSyohn
            ' Clears flags 0 to 80 and then sets only C_クラス, so the class is the only item marked
            ' enabled before the update SQL is built.
            For intLim = 0 To 80
                .mbln有効(intLim) = False
            Next
            .mbln有効(C_クラス) = True
            .mintSyohnPR_Mode = 0
            ' Maximum equals the row count and Value runs from 1 to that count; for example, 5
            ' rows fill the bar as 1 through 5.
            prgBar.Maximum = intMAX + 1

            mintSyori_Co = 0
            'データ分ループ
            For intCnt = 0 To intMAX

                prgBar.Value = intCnt + 1

                dtrTarget = gDBTable.Rows(intCnt)

                ' Runs for every row, including unselected ones, so no data from the previous row
                ' carries over.
                .sub商品_Clear_All()

                If CType(dtrTarget("SEL"), Boolean) = True Then

                    mintSyori_Co = mintSyori_Co + 1
                    '単品より抽出された処理を行う。
                    strSQL = ""
                    .mudtSYOHN(0).mintKAISYA = gintIni会社
                    .mudtSYOHN(0).mintTENPO = CType(dtrTarget("TENPO"), Integer)
                    .mudtSYOHN(0).mlngCD = CType(dtrTarget("CD"), Long)
                    .mudtSYOHN(0).mintCLASS = lngClss

                    .mudtSYOHN(0).mintTNMTNO = gintIni端末
                    .mudtSYOHN(0).mstrPGMID = "抽出一覧"
                    .subSYOHN_UpDate_SQL(strSQL)
                    ' The history row and the send-file step happen only if the product update
                    ' succeeded.
                    If (.FncSQL_write_Exec_No(strSQL) = True) Then
                        strSQL = ""
                        With gobjsyohnPR
                            .mintKAISYA = gintIni会社
                            .mintTENPO = CType(dtrTarget("TENPO"), Integer)
                            .mlngCD = CType(dtrTarget("CD"), Long)
                            .mintPR_MODE = 1
                            ' Date and time are stored as numbers built from formatted text; for
                            ' example, 2:05:09 PM becomes "140509" and then 140509.
                            .mintPR_DATE = CDbl(VB.Format(Now, "yyyyMMdd"))
                            .mintPR_TIME = CDbl(VB.Format(Now, "HHmmss"))

                            .mlngPR_TANTO = glng担当者
                            .mintPR_TNMTNO = gintIni端末
                            .mstrPR_PGMID = "抽出一覧"
                            .subSYOHN_To_SYOHNPR_SQL(strSQL)
                            If (.FncSQL_write_Exec_No(strSQL) = True) Then
                                ' The Then branch is empty on purpose; only a failure changes the
                                ' result.
                                If (.Fnc送信商品ファイル処理(1) = True) Then
                                Else
                                    ret = False
                                End If
                            Else
                                ret = False
                            End If
                        End With
                    Else
                        ret = False
                    End If
                End If
            Next
        End With

        Return ret
    End Function

    Private Sub TxtClass_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtClass.LostFocus
        Dim bln存在 As Boolean
        '----------------------------------------------------------------------
        ' クラスマスタチェック

        If TxtClass.Text = Nothing Then
            lblClassNM.Text = ""
            Exit Sub
        End If

        With gobjClass
            .mintKaisya = gintIni会社
            ' CType throws on non-numeric text, while Val, used elsewhere in this form, returns 0
            ' for it.
            .mintCd = CType(TxtClass.Text, Integer)
            bln存在 = .fncClass_Check()
            If bln存在 = True Then
                lblClassNM.Text = .mstrClass_Name
            Else
                lblClassNM.Text = ""
            End If
        End With

    End Sub

    Private Sub TxtClass_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtClass.DoubleClick
        SubHome_key()
    End Sub
    Private Sub TxtClass_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtClass.KeyDown
        If e.KeyCode = Keys.Home Then
            SubHome_key()
        End If
    End Sub
    Private Sub SubHome_key()
        With gFrmMS_Get
            .mobjCmn = gobjCommDB
            .mcnnMate = gobjCommDB.mcnnMate
            .mblnInCond1_Flag = False
            .mstrInCond1_Name = ""
            .mlngInCond1_From = 0
            .mlngInCond1_To = 0
            .mblnInCond2_Flag = False
            .mstrInCond2_Name = ""
            .mlngInCond2_From = 0
            .mlngInCond2_To = 0
            .mintInMaster = 23  'ｸﾗｽ
            .mintInKaisya = gintIni会社
            ' Both condition flags were just set False, so neither height branch runs from here.
            If .mblnInCond1_Flag = True Then
                .Height = 500
                If .mblnInCond2_Flag = True Then
                    .Height = 525
                End If
            End If

            .ShowDialog()
            If .mblnOutFlag = True Then
                ' "0000" pads the code, so 7 becomes "0007". Moving focus away from TxtClass then
                ' fires its LostFocus handler, which fills lblClassNM.
                TxtClass.Text = Format(.mlngOutCD, "0000")
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            End If
        End With

    End Sub
End Class
