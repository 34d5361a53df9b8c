Imports Frm商品抽出一覧
Imports Frm商品抽出一覧.Mod商品抽出一覧_Main

'********************************************************************************
'F5 表示、F6 即印字、F7 ＰＤＦ: 帳票 Rpt商品抽出リスト とその出力
'********************************************************************************
Public Class Test03_帳票
    Inherits Test基底
    ''' <summary>
    ''' Product names in the order of the six pairs in fnc一覧. Each expected order below is a list of
    ''' these names.
    ''' </summary>
    Private Shared mstrNames() As String = {"食パン", "緑茶", "ボールペン", "ヨーグルト", "牛乳", "カップ麺"}
    ''' <summary>
    ''' The log is read as Shift_JIS, and each output key adds a line to it.
    ''' </summary>
    Private Const mstrLOG As String = "/tmp/mate/LOG/MATE.log"

    '6 件のうち 緑茶・ボールペン・ヨーグルト・牛乳 (店舗 2) が対象の一覧
    Private Function fnc一覧() As mFrm商品抽出一覧
        Dim frm As mFrm商品抽出一覧 = fnc一覧_New(mobjCommDB, "1:1002", "1:1003", "1:1004", "1:1005", "2:1001", "2:2001")
        ' SEL is indexed from 1. Elements 2 to 5 mark 1:1003, 1:1004, 1:1005 and 2:1001, while the
        ' first and last pairs stay unmarked.
        frm.SEL = {False, False, True, True, True, True, False}
        frm.SEL_有効 = True
        Return frm
    End Function

    Private Function fncPage_Text(ByVal frm As mFrmRptPrint) As String
        ' The text of every item on the report's first page is joined with spaces, so a test can
        ' check the title, the page number and the order of the names.
        Return String.Join(" ", frm.Viewer1.Document.Pages(0).Items.Select(Function(i) i.strText))
    End Function

    Private Function fnc表示中(ByVal subAction As Action(Of mFrmRptPrint)) As 手順
        ' This step waits until the report viewer has a document with at least one page, so that
        ' the actions see a rendered report.
        Return fnc手順(Of mFrmRptPrint)(Function(f) f.Viewer1.Document IsNot Nothing AndAlso f.Viewer1.Document.Pages.Count > 0, subAction)
    End Function

    '手順: 帳票の画面が閉じて一覧に戻ったら (残ると時間切れ)、一覧がキーを受けられることを確かめて閉じる
    Private Function fnc一覧に戻る() As 手順
        ' This step fires only once no report form remains open. It then requires focus to be back
        ' on the list before closing it.
        Return fnc手順(Of mFrm商品抽出一覧)(Function(f) fnc画面(Of mFrmRptPrint)() Is Nothing,
                                          Sub(f)
                                              Assert.True(f.ContainsFocus, "一覧にフォーカスが無い")
                                              f.Close()
                                          End Sub)
    End Function

    <Fact>
    Public Sub F5表示は1ページ目を表示しF1で閉じる()
        Dim strPage As String = ""
        Dim frmRpt As mFrmRptPrint = Nothing
        subShowDialog(fnc一覧(), fnc表示後(Sub(f) subKey(f, Keys.F5)),
                      fnc表示中(Sub(f)
                                 frmRpt = f
                                 strPage = fncPage_Text(f)
                                 ' F5 opens the preview on page 1 at the zoom taken from gobj画面. A
                                 ' zoom of 2 set afterwards must survive Refresh, and F1 then
                                 ' closes the preview.
                                 Assert.Equal(1, f.Viewer1.ReportViewer.CurrentPage)
                                 '倍率は開いた時に設定から決まり、その後に選んだ倍率は描き直しても残る
                                 Assert.Equal(CSng(gobj画面.PdecZoom), f.Viewer1.ReportViewer.Zoom)
                                 f.Viewer1.ReportViewer.Zoom = 2
                                 f.Refresh()
                                 Assert.Equal(2.0F, f.Viewer1.ReportViewer.Zoom)
                                 subKey(f.Viewer1, Keys.F1)
                             End Sub),
                      fnc表示後(Sub(f) f.Close()))
        Assert.False(frmRpt.Visible)
        Assert.Contains("テスト一覧", strPage)
        Assert.Contains("P 1 / 1", strPage)
        Assert.Equal("緑茶,ボールペン,ヨーグルト,牛乳", fnc語順(strPage, mstrNames))
        ' The log must end with exactly one preview line, carrying an eight-digit document number
        ' and the operator code.
        Assert.Matches("商品抽出リストプレビュー ,文書管理連番 :\d{8},担当者 : 000000000001" & vbCrLf & "$", IO.File.ReadAllText(mstrLOG, Text.Encoding.GetEncoding("Shift_JIS")))
    End Sub

    <Fact>
    Public Sub 全対外の後に選んだ行だけを表示する()
        Dim strPage As String = ""
        subShowDialog(fnc一覧_New(mobjCommDB, "1:1002", "1:1003"),
                      fnc表示後(Sub(f)
                                 ' F11 leaves nothing marked, so the report prints only the
                                 ' selected row. Row 1 is 1:1003, which is 緑茶.
                                 subKey(f, Keys.F11)
                                 f.dgvBody.Rows(1).Selected = True
                                 subKey(f, Keys.F5)
                             End Sub),
                      fnc表示中(Sub(f)
                                 strPage = fncPage_Text(f)
                                 subKey(f.Viewer1, Keys.F1)
                             End Sub),
                      fnc表示後(Sub(f) f.Close()))
        Assert.Equal("緑茶", fnc語順(strPage, mstrNames))
    End Sub

    <Fact>
    Public Sub 帳票は出力順位の順()
        Dim lstOrder As New List(Of String)
        Dim 手順一覧 As New List(Of 手順)
        For Each strRadio As String In {"StoreProductOrderRadio", "ProductOrderRadio", "DepartmentOrderRadio", "KanjiOrderRadio"}
            ' The radio name is copied into a per-iteration local, so each lambda uses its own
            ' name and not the loop variable's final value.
            Dim strName As String = strRadio
            手順一覧.Add(fnc表示後(Sub(f)
                                    ' The radio is found among the form's non-public instance
                                    ' properties by name and checked. Clearing the selection makes
                                    ' the report follow the marks in the newly chosen order.
                                    CType(f.GetType.GetProperty(strName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), RadioButton).Checked = True
                                    f.dgvBody.ClearSelection()
                                    subKey(f, Keys.F5)
                                End Sub))
            手順一覧.Add(fnc表示中(Sub(f)
                                    lstOrder.Add(fnc語順(fncPage_Text(f), mstrNames))
                                    f.Close()
                                End Sub))
        Next
        手順一覧.Add(fnc表示後(Sub(f) f.Close()))
        subShowDialog(fnc一覧(), 手順一覧.ToArray)
        ' The expected orders are for store-product, product, department and then kanji order. For
        ' example, product order puts 牛乳 (2:1001) ahead of 緑茶 (1:1003).
        Assert.Equal({"緑茶,ボールペン,ヨーグルト,牛乳", "牛乳,緑茶,ボールペン,ヨーグルト",
                      "牛乳,ヨーグルト,緑茶,ボールペン", "ボールペン,ヨーグルト,牛乳,緑茶"}, lstOrder)
    End Sub

    <Fact>
    Public Sub 表示のF9は印刷ダイアログで選んだプリンターに印刷する()
        Dim frmRpt As mFrmRptPrint = Nothing
        subShowDialog(fnc一覧(), fnc表示後(Sub(f)
                                            f.KanjiOrderRadio.Checked = True
                                            f.dgvBody.ClearSelection()
                                            subKey(f, Keys.F5)
                                        End Sub),
                      fnc表示中(Sub(f)
                                 frmRpt = f
                                 ' F9 in the preview asks for a printer through the print dialog.
                                 ' Answering True prints and closes the preview, so frmRpt ends up
                                 ' hidden.
                                 subKey(f.Viewer1, Keys.F9)
                             End Sub),
                      fncPrintDialog_応答(True),
                      fnc表示後(Sub(f) f.Close()))
        Assert.False(frmRpt.Visible)
        Dim strPrint As String = fncPrint_Text()
        Assert.Contains("テスト一覧", strPrint)
        Assert.Contains("P 1 / 1", strPrint)
        Assert.Equal("ボールペン,ヨーグルト,牛乳,緑茶", fnc語順(strPrint, mstrNames))
    End Sub

    <Fact>
    Public Sub 表示のF9は複数ページを全部印刷する()
        Dim strPage As String = ""
        ' Sixty more products are added to store 1, so the full list, with no pairs, needs two
        ' report pages. F9 must print both pages, not only the one on screen.
        fncSQL("INSERT INTO SYOHN (KAISYA, TENPO, CD, NM, BUMON) SELECT 1, 1, 5000 + seq, CONCAT('商品', seq), 100 FROM seq_1_to_60")
        subShowDialog(fnc一覧_New(mobjCommDB), fnc表示後(Sub(f) subKey(f, Keys.F5)),
                      fnc表示中(Sub(f)
                                 strPage = fncPage_Text(f)
                                 subKey(f.Viewer1, Keys.F9)
                             End Sub),
                      fncPrintDialog_応答(True),
                      fnc表示後(Sub(f) f.Close()))
        Assert.Contains("P 1 / 2", strPage)
        Dim strPrint As String = fncPrint_Text()
        Assert.Contains("P 1 / 2", strPrint)
        Assert.Contains("P 2 / 2", strPrint)
    End Sub

    <Fact>
    Public Sub F6即印字は設定のプリンターにダイアログ無しで印刷する()
        ' With a configured printer of "PDF", F6 prints straight away with no dialog step. The
        ' printed footer then reads "P 1" without a page total.
        mobjCommDB.Xml初期設定.Xmlプリンター = "PDF"
        subShowDialog(fnc一覧(), fnc表示後(Sub(f)
                                            f.KanjiOrderRadio.Checked = True
                                            f.dgvBody.ClearSelection()
                                            subKey(f, Keys.F6)
                                        End Sub),
                      fnc一覧に戻る())
        Dim strPrint As String = fncPrint_Text()
        Assert.Contains("P 1" & vbLf, strPrint)
        Assert.Equal("ボールペン,ヨーグルト,牛乳,緑茶", fnc語順(strPrint, mstrNames))
        Assert.Contains("商品抽出リスト即印字 ,文書管理連番 :", IO.File.ReadAllText(mstrLOG, Text.Encoding.GetEncoding("Shift_JIS")))
    End Sub

    <Theory>
    <InlineData("NON")>
    <InlineData("未登録のプリンター")>
    Public Sub F6即印字はプリンター無しか未登録なら印刷ダイアログを出す(ByVal strPrinter As String)
        ' For NON, or for a printer name that is not installed, F6 falls back to the print dialog.
        ' Cancelling it must leave the print folder empty.
        mobjCommDB.Xml初期設定.Xmlプリンター = strPrinter
        subShowDialog(fnc一覧(), fnc表示後(Sub(f) subKey(f, Keys.F6)),
                      fncPrintDialog_応答(False),
                      fnc一覧に戻る())
        Assert.Empty(IO.Directory.GetFiles(gstrPRINT))
    End Sub

    <Fact>
    Public Sub F7ＰＤＦは題名の名前でＰＤＦフォルダに書く()
        Dim strFile As String = IO.Path.Combine(IO.Path.GetTempPath, "商品抽出一覧_test.PDF")
        Dim lstDialog As New List(Of String)
        ' The file is deleted first, so the later checks read only what F7 wrote in this run.
        IO.File.Delete(strFile)
        subShowDialog(fnc一覧(), fnc表示後(Sub(f)
                                            f.KanjiOrderRadio.Checked = True
                                            f.dgvBody.ClearSelection()
                                            subKey(f, Keys.F7)
                                        End Sub),
                      fncFileDialog_応答(strFile, lstDialog),
                      fnc一覧に戻る())
        ' The file dialog receives a title, the PDF folder and a default file name, each taken
        ' from the report title, separated by "|".
        Assert.Equal({"テスト一覧ＰＤＦ書出し|/tmp/mate/PDF|テスト一覧_抽出一覧.PDF"}, lstDialog)
        Dim strPDF As String = fncPDF_Text(strFile)
        Assert.Contains("テスト一覧", strPDF)
        Assert.Contains("P 1" & vbLf, strPDF)
        Assert.Equal("ボールペン,ヨーグルト,牛乳,緑茶", fnc語順(strPDF, mstrNames))
        Assert.Contains("商品抽出リストＰＤＦ ,文書管理連番 :", IO.File.ReadAllText(mstrLOG, Text.Encoding.GetEncoding("Shift_JIS")))
    End Sub

    <Fact>
    Public Sub F7ＰＤＦのキャンセルはメッセージ21で何も書かない()
        Dim strMsg As String = ""
        subShowDialog(fnc一覧(), fnc表示後(Sub(f) subKey(f, Keys.F7)),
                      fncFileDialog_応答(Nothing),
                      fnc表示後(Sub(f)
                                 ' Cancelling the save dialog writes the cancel message into the
                                 ' first panel control and opens no report form.
                                 strMsg = f.CntFP.Controls(0).Text
                                 Assert.Null(fnc画面(Of mFrmRptPrint))
                                 f.Close()
                             End Sub))
        Assert.Equal("キャンセルされました。", strMsg)
    End Sub
End Class
