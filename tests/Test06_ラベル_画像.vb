Imports Frm商品抽出一覧

'********************************************************************************
'F9 ラベル印、F4 画像作成
'********************************************************************************
Public Class Test06_ラベル_画像
    Inherits Test基底

    '5 件のうち 2:2001・1:1002・1:1004 が対象 (一覧は店舗・商品順)
    Private Function fnc一覧() As mFrm商品抽出一覧
        ' The items are passed out of order, and the list shows them sorted by store and item.
        Dim frm As mFrm商品抽出一覧 = fnc一覧_New(mobjCommDB, "2:2001", "1:1001", "1:1002", "1:1003", "1:1004")
        frm.SEL = {False, True, False, True, False, True}
        frm.SEL_有効 = True
        Return frm
    End Function

    <Fact>
    Public Sub F9は対象商品のラベルを一覧の順に印刷する()
        subShowDialog(fnc一覧(), fnc表示後(Sub(f)
                                            subKey(f, Keys.F9)
                                            f.Close()
                                        End Sub))
        Dim strPrint As String = fncPrint_Text()
        ' fnc語順 gives the order in which the names appear in the printout. Only the three targets
        ' print, and they follow the list order.
        Assert.Equal("食パン,ボールペン,カップ麺", fnc語順(strPrint, "牛乳", "食パン", "緑茶", "ボールペン", "カップ麺"))
        ' " +" lets the number of spaces between the store and the code vary.
        Assert.Matches("店舗 2 +2001", strPrint)
        Assert.Contains("売価 120 円", strPrint)
        ' Pages are split on the form feed, ChrW(12), and each target gives one non-blank page.
        Assert.Equal(3, strPrint.Split(ChrW(12)).Count(Function(p) p.Trim <> ""))
    End Sub

    <Fact>
    Public Sub F4は対象商品のコードで画像作成を開く()
        Dim strCodes As String = ""
        subShowDialog(fnc一覧(), fnc表示後(Sub(f) subKey(f, Keys.F4)),
                      fnc手順(Of Frm画像demo.mFrm画像Demo)(Function(f) True,
                                                        Sub(f)
                                                            ' The image form receives mode 1 and the target
                                                            ' codes, joined as 1002,1004,2001.
                                                            strCodes = f.lblMODE.Text & " " & String.Join(",", f.lstSYOHN.Items.Cast(Of Object))
                                                            f.btn閉じる.PerformClick()
                                                        End Sub),
                      fnc表示後(Sub(f) f.Close()))
        Assert.Equal("MODE : 1 1002,1004,2001", strCodes)
    End Sub

    <Fact>
    Public Sub 対象が無ければF9もF4も言うだけ()
        Dim lstMsg As New List(Of String)
        subShowDialog(fnc一覧(), fnc表示後(Sub(f)
                                            subKey(f, Keys.F11)
                                            subKey(f, Keys.F9)
                                        End Sub),
                      fncMsgBox_応答(lstMsg, DialogResult.OK),
                      fnc表示後(Sub(f) subKey(f, Keys.F4)),
                      fncMsgBox_応答(lstMsg, DialogResult.OK),
                      fnc表示後(Sub(f)
                                 Assert.Null(fnc画面(Of Frm画像demo.mFrm画像Demo))
                                 f.Close()
                             End Sub))
        Assert.Equal({"ＤＭプリント対象は、ありませんでした。", "画像作成対象はありません。"}, lstMsg)
        ' The wait gives any print output time to land in gstrPRINT, so an empty folder shows that
        ' nothing was printed.
        Threading.Thread.Sleep(3000)
        Assert.Empty(IO.Directory.GetFiles(gstrPRINT))
    End Sub

    <Fact>
    Public Sub 画像作成の設定が0ならF4は無い()
        Dim blnVisible As Boolean = True
        ' With SNAME 999/902 set to 0, the F4 button is hidden. F4 then opens no image form and
        ' shows no message box.
        fncSQL("UPDATE SNAME SET VALUE1 = 0 WHERE MAIN = 999 AND SUB = 902")
        subShowDialog(fnc一覧(), fnc表示後(Sub(f)
                                            ' ElementAt(3) is the fourth Button in the
                                            ' function-key panel.
                                            blnVisible = f.CntFP.Controls.OfType(Of Button)().ElementAt(3).Visible
                                            subKey(f, Keys.F4)
                                            Assert.Null(fnc画面(Of Frm画像demo.mFrm画像Demo))
                                            Assert.Null(fncMsgBox())
                                            f.Close()
                                        End Sub))
        Assert.False(blnVisible)
    End Sub
End Class
