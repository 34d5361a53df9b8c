Imports Frm商品抽出一覧
Imports Frm商品抽出一覧.Mod商品抽出一覧_Main

'********************************************************************************
'Shift+F9 ﾚﾎｰﾄ設定、Shift+F10 ｸﾗｽ設定 (対象商品の商品マスタ・履歴・送信の書込み)
'********************************************************************************
Public Class Test05_コード設定
    Inherits Test基底

    '4 件のうち 1:1003 と 2:1001 が対象
    Private Function fnc一覧() As mFrm商品抽出一覧
        ' SEL has five entries for four rows. Setting SEL_有効 makes the selection decide the
        ' targets.
        Dim frm As mFrm商品抽出一覧 = fnc一覧_New(mobjCommDB, "1:1001", "1:1003", "2:1001", "2:2001")
        frm.SEL = {False, False, True, True, False}
        frm.SEL_有効 = True
        Return frm
    End Function

    '各テーブルの状態: この一覧で値を strValue にした商品・履歴の件数・送信の件数
    Private Function fnc状態(ByVal strColumn As String, ByVal intValue As Integer) As String
        ' The result joins three values: the store:code list of SYOHN rows marked with this
        ' program whose column equals the value, the history count for tanto 7, and the count of
        ' SOUSIN rows with KBN 1. When nothing was written, GROUP_CONCAT gives an empty first
        ' part, so the result reads ",0,0".
        Return String.Join(",", New List(Of Object) From {
            fncSQL("SELECT GROUP_CONCAT(CONCAT(TENPO, ':', CD) ORDER BY TENPO, CD) FROM SYOHN WHERE PGMID = '抽出一覧' AND " & strColumn & " = " & intValue),
            fncSQL("SELECT COUNT(*) FROM SYOHNPR WHERE PR_PGMID = '抽出一覧' AND PR_TANTO = 7"),
            fncSQL("SELECT COUNT(*) FROM SOUSIN WHERE KBN = 1")})
    End Function

    <Fact>
    Public Sub ﾚﾎｰﾄ設定は対象商品のレポートを書き履歴と送信を足す()
        Dim lstMsg As New List(Of String)
        Dim strMemo As String = "", strGrid As String = ""
        ' Shift+F9 opens the report form. The step waits until lblMemo shows the target count,
        ' enters 77 and confirms with F12. It then answers two Yes boxes and waits until the form
        ' is gone and the list has been extracted again before reading the REPOT column.
        subShowDialog(fnc一覧(), fnc表示後(Sub(f) subShiftKey(f, Keys.F9)),
                      fnc手順(Of Frmﾚﾎﾟｰﾄ設定)(Function(f) f.lblMemo.Text <> "",
                                            Sub(f)
                                                strMemo = f.lblMemo.Text
                                                f.TxtReport.Text = "77"
                                                subKey(f, Keys.F12)
                                            End Sub),
                      fncMsgBox_応答(lstMsg, DialogResult.Yes),
                      fncMsgBox_応答(lstMsg, DialogResult.Yes),
                      fnc手順(Of mFrm商品抽出一覧)(Function(f) fnc画面(Of Frmﾚﾎﾟｰﾄ設定)() Is Nothing AndAlso f.lbl抽出.Text <> "",
                                              Sub(f)
                                                  strGrid = String.Join(",", f.dbTable.Rows.Cast(Of DataRow).Select(Function(r) r("REPOT")))
                                                  f.Close()
                                              End Sub))
        Assert.Equal("対象商品は、2 です。", strMemo)
        Assert.Equal(2, lstMsg.Count)
        ' "1:1003,2:1001,2,2" means both targets now hold 77, and one history row and one send row
        ' were added for each.
        Assert.Equal("1:1003,2:1001,2,2", fnc状態("REPOT", 77))
        ' The grid is refreshed after the setting, so only the two targets show 77 while the other
        ' rows keep 10 and 20.
        Assert.Equal("10,77,77,20", strGrid)
        Assert.Contains("抽出一覧,レポートコード設定,設定単品数 : 2,レポートコード : 77", IO.File.ReadAllText("/tmp/mate/LOG/MATE.log", Text.Encoding.GetEncoding("Shift_JIS")))
    End Sub

    <Fact>
    Public Sub ﾚﾎｰﾄ設定の確定でいいえは全部戻し画面に残る()
        Dim lstMsg As New List(Of String)
        Dim blnOpen As Boolean
        subShowDialog(fnc一覧(), fnc表示後(Sub(f) subShiftKey(f, Keys.F9)),
                      fnc手順(Of Frmﾚﾎﾟｰﾄ設定)(Function(f) f.lblMemo.Text <> "",
                                            Sub(f)
                                                f.TxtReport.Text = "77"
                                                ' cmdSelect confirms just as F12 does. Answering the
                                                ' second box with No writes nothing, and the setting
                                                ' form stays open.
                                                f.cmdSelect.PerformClick()
                                            End Sub),
                      fncMsgBox_応答(lstMsg, DialogResult.Yes),
                      fncMsgBox_応答(lstMsg, DialogResult.No),
                      fnc手順(Of Frmﾚﾎﾟｰﾄ設定)(Function(f) fncMsgBox() Is Nothing,
                                            Sub(f)
                                                ' The step waits until no message box is open, then
                                                ' checks that the form is still visible before
                                                ' leaving with cmdExit.
                                                blnOpen = f.Visible
                                                f.cmdExit.PerformClick()
                                            End Sub),
                      fnc表示後(Sub(f) f.Close()))
        Assert.True(blnOpen)
        Assert.Equal(",0,0", fnc状態("REPOT", 77))
    End Sub

    <Fact>
    Public Sub ﾚﾎｰﾄ設定で書けない商品があれば全部戻し_もう一度実行できる()
        Dim lstMsg As New List(Of String)
        Dim blnOpen As Boolean
        subShowDialog(fnc一覧(), fnc表示後(Sub(f)
                                            '一覧を出した後、他の端末が 2:1001 を消した
                                            fncSQL("DELETE FROM SYOHN WHERE TENPO = 2 AND CD = 1001")
                                            subShiftKey(f, Keys.F9)
                                        End Sub),
                      fnc手順(Of Frmﾚﾎﾟｰﾄ設定)(Function(f) f.lblMemo.Text <> "",
                                            Sub(f)
                                                f.TxtReport.Text = "77"
                                                subKey(f, Keys.F12)
                                            End Sub),
                      fncMsgBox_応答(lstMsg, DialogResult.Yes),
                      fnc手順(Of Frmﾚﾎﾟｰﾄ設定)(Function(f) fncMsgBox() Is Nothing, Sub(f) subKey(f, Keys.F12)),
                      fncMsgBox_応答(lstMsg, DialogResult.Yes),
                      fnc手順(Of Frmﾚﾎﾟｰﾄ設定)(Function(f) fncMsgBox() Is Nothing,
                                            Sub(f)
                                                blnOpen = f.Visible
                                                f.cmdExit.PerformClick()
                                            End Sub),
                      fnc表示後(Sub(f) f.Close()))
        Assert.True(blnOpen)
        Assert.Equal(2, lstMsg.Count)
        ' After both attempts nothing is stored, which shows that the first failure left no
        ' partial write behind.
        Assert.Equal(",0,0", fnc状態("REPOT", 77))
    End Sub

    '空にしたコードの箱は、始めの 0 として設定する
    <Fact>
    Public Sub 空のコードは0を設定する()
        Dim lstMsg As New List(Of String)
        subShowDialog(fnc一覧(), fnc表示後(Sub(f) subShiftKey(f, Keys.F9)),
                      fnc手順(Of Frmﾚﾎﾟｰﾄ設定)(Function(f) f.lblMemo.Text <> "",
                                            Sub(f)
                                                ' An empty report box is stored as 0. The same
                                                ' happens below with an empty class box after
                                                ' Shift+F10.
                                                f.TxtReport.Text = ""
                                                subKey(f, Keys.F12)
                                            End Sub),
                      fncMsgBox_応答(lstMsg, DialogResult.Yes),
                      fncMsgBox_応答(lstMsg, DialogResult.Yes),
                      fnc表示後(Sub(f) subShiftKey(f, Keys.F10)),
                      fnc手順(Of Frmｸﾗｽ設定)(Function(f) f.lblMemo.Text <> "",
                                          Sub(f)
                                              f.TxtClass.Text = ""
                                              f.cmdSelect.PerformClick()
                                          End Sub),
                      fncMsgBox_応答(lstMsg, DialogResult.Yes),
                      fncMsgBox_応答(lstMsg, DialogResult.Yes),
                      fnc手順(Of mFrm商品抽出一覧)(Function(f) fnc画面(Of Frmｸﾗｽ設定)() Is Nothing AndAlso f.lbl抽出.Text <> "",
                                              Sub(f) f.Close()))
        ' Two settings with two confirmations each give four messages.
        Assert.Equal(4, lstMsg.Count)
        ' Both settings touch the same two items, so history and send rows add up to 4 (2 items ×
        ' 2 settings) in both checks.
        Assert.Equal("1:1003,2:1001,4,4", fnc状態("REPOT", 0))
        Assert.Equal("1:1003,2:1001,4,4", fnc状態("CLASS", 0))
    End Sub

    <Fact>
    Public Sub 対象が無ければ言って閉じる()
        Dim lstMsg As New List(Of String)
        subShowDialog(fnc一覧(), fnc表示後(Sub(f)
                                            ' After F11 no item is a target, so Shift+F9 shows
                                            ' only a message and opens no setting form.
                                            subKey(f, Keys.F11)
                                            subShiftKey(f, Keys.F9)
                                        End Sub),
                      fncMsgBox_応答(lstMsg, DialogResult.OK),
                      fnc表示後(Sub(f)
                                 subKey(f, Keys.F11)
                                 subShiftKey(f, Keys.F10)
                             End Sub),
                      fncMsgBox_応答(lstMsg, DialogResult.OK),
                      fnc表示後(Sub(f)
                                 Assert.Null(fnc画面(Of Frmｸﾗｽ設定))
                                 f.Close()
                             End Sub))
        Assert.Equal({"レポートコード設定対象は、ありませんでした。", "クラス設定対象は、ありませんでした。"}, lstMsg)
    End Sub

    <Fact>
    Public Sub ｸﾗｽ設定は名称を出し対象商品のクラスを書き履歴と送信を足す()
        Dim lstMsg As New List(Of String)
        Dim lstName As New List(Of String)
        subShowDialog(fnc一覧(), fnc表示後(Sub(f) subShiftKey(f, Keys.F10)),
                      fnc手順(Of Frmｸﾗｽ設定)(Function(f) f.lblMemo.Text <> "",
                                          Sub(f)
                                              ' Each code gets its name by firing LostFocus: 1
                                              ' gives 定番, empty gives blank, 99 (no master entry)
                                              ' gives blank and 3 gives 特売. The last value, 3,
                                              ' stays in the box for F12.
                                              For Each strCode As String In {"1", "", "99", "3"}
                                                  f.TxtClass.Text = strCode
                                                  subInvoke(f.TxtClass, "OnLostFocus", EventArgs.Empty)
                                                  lstName.Add(f.lblClassNM.Text)
                                              Next
                                              subKey(f, Keys.F12)
                                          End Sub),
                      fncMsgBox_応答(lstMsg, DialogResult.Yes),
                      fncMsgBox_応答(lstMsg, DialogResult.Yes),
                      fnc手順(Of mFrm商品抽出一覧)(Function(f) fnc画面(Of Frmｸﾗｽ設定)() Is Nothing AndAlso f.lbl抽出.Text <> "",
                                              Sub(f) f.Close()))
        Assert.Equal({"定番", "", "", "特売"}, lstName)
        Assert.Equal("1:1003,2:1001,2,2", fnc状態("CLASS", 3))
    End Sub

    <Fact>
    Public Sub クラス検索で選んだコードを4桁で入れ_Escapeは選ばない()
        Dim lstList As New List(Of String)
        subShowDialog(fnc一覧(), fnc表示後(Sub(f) subShiftKey(f, Keys.F10)),
                      fnc手順(Of Frmｸﾗｽ設定)(Function(f) f.lblMemo.Text <> "", Sub(f)
                                                                                         ' Pressing Home in the focused class box opens the
                                                                                         ' master search list.
                                                                                         f.TxtClass.Focus()
                                                                                         subKey(f.TxtClass, Keys.Home)
                                                                                     End Sub),
                      fnc手順(Of frmMASTER_GET.mfrmMASTER_GET)(Function(f) f.dgvList.RowCount > 0,
                                                              Sub(f)
                                                                  ' Each row is recorded as code plus name, giving
                                                                  ' "1定番,2季節,3特売".
                                                                  lstList.Add(String.Join(",", f.dgvList.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value & r.Cells(1).Value)))
                                                                  f.dgvList.CurrentCell = f.dgvList.Rows(1).Cells(0)
                                                                  ' Double-clicking the second row (index 1) chooses
                                                                  ' code 2, which comes back padded to four digits as
                                                                  ' 0002 with its name.
                                                                  subInvoke(f.dgvList, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, 1))
                                                              End Sub),
                      fnc手順(Of Frmｸﾗｽ設定)(Function(f) fnc画面(Of frmMASTER_GET.mfrmMASTER_GET)() Is Nothing AndAlso f.lblClassNM.Text <> "",
                                          Sub(f)
                                              lstList.Add(f.TxtClass.Text & ":" & f.lblClassNM.Text)
                                              ' A double-click on the class box opens the search
                                              ' again. Escape then closes it without choosing, so
                                              ' the box keeps 0002 and mblnOutFlag stays False.
                                              subInvoke(f.TxtClass, "OnDoubleClick", EventArgs.Empty)
                                          End Sub),
                      fnc手順(Of frmMASTER_GET.mfrmMASTER_GET)(Function(f) f.dgvList.RowCount > 0,
                                                              Sub(f) subInvoke(f, "ProcessCmdKey", New Message, Keys.Escape)),
                      fnc手順(Of Frmｸﾗｽ設定)(Function(f) fnc画面(Of frmMASTER_GET.mfrmMASTER_GET)() Is Nothing,
                                          Sub(f)
                                              lstList.Add(f.TxtClass.Text & ":" & gFrmMS_Get.mblnOutFlag)
                                              f.cmdExit.PerformClick()
                                          End Sub),
                      fnc表示後(Sub(f) f.Close()))
        Assert.Equal({"1定番,2季節,3特売", "0002:季節", "0002:False"}, lstList)
    End Sub
End Class
