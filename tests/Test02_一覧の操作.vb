Imports Frm商品抽出一覧
Imports Frm商品抽出一覧.Mod商品抽出一覧_Main

'********************************************************************************
'一覧の他の開き方、対象の印、並び順、キー、戻る
'********************************************************************************
Public Class Test02_一覧の操作
    Inherits Test基底
    ''' <summary>
    ''' These five pairs are used by tests that need a fixed list. The product table also holds
    ''' 1:1005 and 2:1001, which the no-pair test shows.
    ''' </summary>
    Private Shared mstrAll() As String = {"1:1001", "1:1002", "1:1003", "1:1004", "2:2001"}

    <Fact>
    Public Sub 組無しは全商品()
        Dim strRows As String = ""
        ' With no pairs at all, every product in the table is listed, ordered by store and then
        ' product.
        subShowDialog(fnc一覧_New(mobjCommDB), fnc表示後(Sub(f)
                                                           strRows = fnc行(f)
                                                           f.Close()
                                                       End Sub))
        Assert.Equal("1:1001,1:1002,1:1003,1:1004,1:1005,2:1001,2:2001", strRows)
    End Sub

    '千件を超える組 (店舗 1 の商品 100001～101100)
    Private Function fnc千件超_一覧() As mFrm商品抽出一覧
        ' This inserts 1100 products 100001 to 101100 into store 1, one per row of the
        ' seq_1_to_1100 table, so the extraction has more than a thousand pairs.
        fncSQL("INSERT INTO SYOHN (KAISYA, TENPO, CD, NM, BUMON) SELECT 1, 1, 100000 + seq, CONCAT('商品', seq), 300 FROM seq_1_to_1100")
        Return fnc一覧_New(mobjCommDB, Enumerable.Range(100001, 1100).Select(Function(i) "1:" & i).ToArray)
    End Function

    <Fact>
    Public Sub 千件超は千件ずつ抽出し最後の組まで表示する()
        Dim lstMsg As New List(Of String)
        Dim frm As mFrm商品抽出一覧 = fnc千件超_一覧()
        subShowDialog(frm, fncMsgBox_応答(lstMsg, DialogResult.Yes),
                      fnc表示後(Sub(f)
                                 Assert.Equal("1100/1100", f.lbl抽出.Text & "/" & f.lbl対象.Text)
                                 f.Close()
                             End Sub))
        ' The warning shows the count padded to six digits, 001100. Answering Yes keeps the list
        ' open, and all 1100 rows arrive, up to the final pair 1:101100.
        Assert.Equal("抽出件数が多いため表示に時間がかかります。" & vbCrLf & "抽出件数 : 001100表示してもよろしいですか？" & vbCrLf & "「いいえ」で一覧を閉じます。", lstMsg(0))
        Assert.Equal("1:101100", fnc行(frm).Split(","c).Last)
    End Sub

    <Fact>
    Public Sub 千件超でいいえは一覧を閉じる()
        Dim lstMsg As New List(Of String)
        Dim frm As mFrm商品抽出一覧 = fnc千件超_一覧()
        ' Answering No to the same warning closes the list before it is shown, so this is the only
        ' message and the form ends up hidden.
        subShowDialog(frm, fncMsgBox_応答(lstMsg, DialogResult.No))
        Assert.Single(lstMsg)
        Assert.False(frm.Visible)
    End Sub

    <Fact>
    Public Sub 一件ずつ抽出は1番からの組()
        Dim strRows As String = ""
        ' Pairs are passed out of order and one of them has no product. Rows still come back in
        ' store-product order, and 9:9999 is dropped.
        Dim frm As mFrm商品抽出一覧 = fnc一覧_New(mobjCommDB, "2:2001", "1:1001", "9:9999")
        frm.SyohnMulti = True
        subShowDialog(frm, fnc表示後(Sub(f)
                                       strRows = fnc行(f)
                                       f.Close()
                                   End Sub))
        Assert.Equal("1:1001,2:2001", strRows)
    End Sub

    <Fact>
    Public Sub 呼出し側の選択でFalseの組は対象外()
        Dim strSEL As String = ""
        Dim frm As mFrm商品抽出一覧 = fnc一覧_New(mobjCommDB, "1:1001", "1:1003", "2:2001")
        ' SEL is indexed from 1, so element 0 is not used. Pairs 1 to 3 take True, False, True,
        ' which gives SEL 1,0,1 and a target count of 2.
        frm.SEL = {False, True, False, True}
        frm.SEL_有効 = True
        subShowDialog(frm, fnc表示後(Sub(f)
                                       strSEL = String.Join(",", f.dbTable.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("SEL"))))
                                       Assert.Equal("2", f.lbl対象.Text)
                                       f.Close()
                                   End Sub))
        Assert.Equal("1,0,1", strSEL)
    End Sub

    '対象のチェックボックスのクリック
    Private Sub sub対象_Click(ByVal frm As mFrm商品抽出一覧, ByVal intRow As Integer)
        ' Column 0 is the target check box, and clicking it toggles the mark on the given row.
        subInvoke(frm.dgvBody, "OnCellClick", New DataGridViewCellEventArgs(0, intRow))
    End Sub

    <Fact>
    Public Sub 対象の印_クリック_全対象_全対外_選択行()
        Dim lstCount As New List(Of String)
        Dim lstMsg As New List(Of String)
        subShowDialog(fnc一覧_New(mobjCommDB, mstrAll),
                      fnc表示後(Sub(f)
                                 ' All five rows start marked. Each click toggles row 0, so the
                                 ' count goes 5 to 4 and back to 5. F11 then clears every mark
                                 ' (0:0) and F10 sets every mark (5:5).
                                 sub対象_Click(f, 0)
                                 lstCount.Add(f.lbl対象.Text)
                                 sub対象_Click(f, 0)
                                 lstCount.Add(f.lbl対象.Text)
                                 subKey(f, Keys.F11)
                                 lstCount.Add(f.lbl対象.Text & ":" & f.dbTable.Compute("SUM(SEL)", ""))
                                 subKey(f, Keys.F10)
                                 lstCount.Add(f.lbl対象.Text & ":" & f.dbTable.Compute("SUM(SEL)", ""))
                                 ' F11 clears the marks again, so the only row that counts
                                 ' afterwards is the selected one.
                                 subKey(f, Keys.F11)
                                 '商品の見出しを 2 度押して降順に並べ、2 行目 (1:1004) を選ぶ
                                 For intI As Integer = 1 To 2
                                     subInvoke(f.dgvBody, "OnColumnHeaderMouseClick", New DataGridViewCellMouseEventArgs(f.dgvBody.Columns("商品").Index, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
                                 Next
                                 f.dgvBody.ClearSelection()
                                 f.dgvBody.Rows(1).Selected = True
                                 ' F8 is followed by a file dialog answered with Nothing and a
                                 ' message answered OK. Afterwards only 1:1004 is marked, which is
                                 ' the fourth row in table order, giving 1:00010.
                                 subKey(f, Keys.F8)
                             End Sub),
                      fncFileDialog_応答(Nothing),
                      fncMsgBox_応答(lstMsg, DialogResult.OK),
                      fnc表示後(Sub(f)
                                 lstCount.Add(f.lbl対象.Text & ":" & String.Join("", f.dbTable.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("SEL")))))
                                 f.Close()
                             End Sub))
        Assert.Equal({"4", "5", "0:0", "5:5", "1:00010"}, lstCount)
    End Sub

    <Fact>
    Public Sub 並び順で並べ替え出力順位を設定する()
        Dim lstOrder As New List(Of String)
        subShowDialog(fnc一覧_New(mobjCommDB, mstrAll),
                      fnc表示後(Sub(f)
                                 ' Checking each radio sets gint出力順位 to 1, 2, 3 and 0 in turn,
                                 ' re-sorts the rows and turns that radio red. An earlier radio
                                 ' goes back to black once another is checked.
                                 For Each rdo As RadioButton In {f.ProductOrderRadio, f.DepartmentOrderRadio, f.KanjiOrderRadio, f.StoreProductOrderRadio}
                                     rdo.Checked = True
                                     lstOrder.Add(gint出力順位 & "=" & fnc行(f) & If(rdo.ForeColor = Color.Red, " 赤", ""))
                                 Next
                                 Assert.Equal(Color.Black, f.KanjiOrderRadio.ForeColor)
                                 f.Close()
                             End Sub))
        Assert.Equal({"1=1:1001,1:1002,1:1003,1:1004,2:2001 赤",
                      "2=1:1001,1:1002,1:1003,2:2001,1:1004 赤",
                      "3=2:2001,1:1004,1:1001,1:1003,1:1002 赤",
                      "0=1:1001,1:1002,1:1003,1:1004,2:2001 赤"}, lstOrder)
    End Sub

    'パネルの 9 番目のキーの名称
    Private Function fncキー9(ByVal frm As mFrm商品抽出一覧) As String
        ' The ninth button on the function panel is the one whose caption changes while Shift is
        ' held.
        Return frm.CntFP.Controls.OfType(Of Button)().ElementAt(8).Text
    End Function

    <Fact>
    Public Sub Shift中はShiftのキー_使えないキーは何もしない()
        Dim lstKey As New List(Of String)
        subShowDialog(fnc一覧_New(mobjCommDB, mstrAll),
                      fnc表示後(Sub(f)
                                 ' F3, F12 and F2 do nothing on this list. The open form count
                                 ' stays at 1 and no other window appears.
                                 subKey(f, Keys.F3)
                                 subKey(f, Keys.F12)
                                 subKey(f, Keys.F2)
                                 lstKey.Add(fncキー9(f) & ":" & Application.OpenForms.Count)
                                 subKey(f, Keys.ShiftKey Or Keys.Shift)
                                 lstKey.Add(fncキー9(f))
                                 ' Shift+F9 opens Frmﾚﾎﾟｰﾄ設定. The next step waits until its memo
                                 ' is filled in, which shows the five target products, and then
                                 ' closes it with F1.
                                 subShiftKey(f, Keys.F9)
                             End Sub),
                      fnc手順(Of Frmﾚﾎﾟｰﾄ設定)(Function(f) f.lblMemo.Text <> "",
                                            Sub(f)
                                                lstKey.Add(f.lblMemo.Text)
                                                subKey(f, Keys.F1)
                                            End Sub),
                      fnc表示後(Sub(f)
                                 ' Passing True for the Shift key returns the ninth caption to
                                 ' ラベル印.
                                 subKey(f, Keys.ShiftKey, True)
                                 lstKey.Add(fncキー9(f))
                                 f.Close()
                             End Sub))
        Assert.Equal({"ラベル印:1", "ﾚﾎｰﾄ設定", "対象商品は、5 です。", "ラベル印"}, lstKey)
    End Sub

    <Fact>
    Public Sub 項目定義ファイルが無ければメッセージ90で閉じる()
        Dim lstMsg As New List(Of String)
        Dim frm As mFrm商品抽出一覧 = fnc一覧_New(mobjCommDB, mstrAll)
        ' The item definition file is pointed at a file that does not exist, so loading shows the
        ' can't-read message and the list closes without being shown. The file name is cleared in
        ' Finally whatever the dialog does.
        frm.項目定義_File = "無い"
        Try
            subShowDialog(frm, fncMsgBox_応答(lstMsg, DialogResult.OK))
        Finally
            frm.項目定義_File = ""
        End Try
        Assert.Equal({"項目定義ファイルが読めませんでした。"}, lstMsg)
        Assert.False(frm.Visible)
    End Sub

    <Fact>
    Public Sub 戻るは渡された接続を閉じない()
        Dim frm As mFrm商品抽出一覧 = fnc一覧_New(mobjCommDB, mstrAll)
        subShowDialog(frm, fnc表示後(Sub(f) subKey(f, Keys.F1)))
        ' F1 ends the dialog with Cancel. The connection that was passed in remains open
        ' afterwards.
        Assert.Equal(DialogResult.Cancel, frm.DialogResult)
        Assert.Equal(ConnectionState.Open, mobjCommDB.mcnnMate.State)
    End Sub

    <Fact>
    Public Sub 戻るは自分で開いた接続を閉じる()
        Dim strINI As String = IO.Path.Combine(Application.StartupPath, "INI")
        Dim frm As mFrm商品抽出一覧
        '開始フォルダ (テストでは testhost のフォルダ) に設定を置く
        IO.Directory.CreateDirectory(strINI)
        ' The INI files are copied from the test output folder into StartupPath\INI so that the
        ' form can find its settings when it opens its own connection.
        For Each strFile As String In IO.Directory.GetFiles(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "INI"))
            IO.File.Copy(strFile, IO.Path.Combine(strINI, IO.Path.GetFileName(strFile)), True)
        Next
        mobjCommDB.mcnnMate.Close()
        ' Passing Nothing makes the list open the connection through gobjCommDB. It must be open
        ' while the list is shown and closed again after F1.
        frm = fnc一覧_New(Nothing, mstrAll)
        subShowDialog(frm, fnc表示後(Sub(f)
                                       Assert.Equal(ConnectionState.Open, gobjCommDB.mcnnMate.State)
                                       subKey(f, Keys.F1)
                                   End Sub))
        Assert.True(gblnDBOpen)
        Assert.Equal(ConnectionState.Closed, gobjCommDB.mcnnMate.State)
    End Sub
End Class
