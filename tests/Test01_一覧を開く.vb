Imports Frm商品抽出一覧
Imports Frm商品抽出一覧.Mod商品抽出一覧_Main

'********************************************************************************
'店舗・商品の組を渡して一覧を開く (呼出し例の通り)
'********************************************************************************
Public Class Test01_一覧を開く

    Public Sub New()
        subDB_Reset()
    End Sub

    Private Function fnc呼出し例(ByVal strPairs() As String, ByVal ParamArray steps() As 手順) As String
        Dim swOut As New IO.StringWriter
        Dim twOld As IO.TextWriter = Console.Out
        '前のテストが残した一覧の状態を、呼出し例を新しく起動した時と同じにする
        gblnSELECT_有効 = False
        gblnSyohn_Multi = False
        gintSyohnTenpoLock = 0
        ' Main reports its result by writing to the console, so the output is captured in swOut.
        ' In the first test the trimmed text is "3", the number of rows that F1 hands back.
        Console.SetOut(swOut)
        Try
            subRun(Sub() Mod呼出し例.Main(strPairs), steps)
        Finally
            ' The console is restored in Finally so that a failing step does not leave later tests
            ' writing into this StringWriter.
            Console.SetOut(twOld)
        End Try
        Return swOut.ToString.Trim
    End Function

    <Fact>
    Public Sub 呼出し例_三件を表示しF1で三件を返す()
        Dim strRows As String = "", strCount As String = "", strTitle As String = ""
        ' Of the four pairs, 9:9999 yields no row. Three rows are therefore shown, the count reads
        ' 3/3, and F1 returns 3.
        Dim strOut As String = fnc呼出し例(New String() {"1:1001", "1:1003", "2:2001", "9:9999"},
            fnc表示後(Sub(f)
                          strRows = fnc行(f)
                          strCount = f.lbl抽出.Text & "/" & f.lbl対象.Text
                          strTitle = f.lblTITLE.Text
                          Assert.True(f.dgvBody.Columns.Contains("商品名"))
                          subKey(f, Keys.F1)
                      End Sub))
        Assert.Equal("1:1001,1:1003,2:2001", strRows)
        Assert.Equal("3/3", strCount)
        Assert.Equal("商品抽出一覧", strTitle)
        Assert.Equal("3", strOut)
    End Sub

    <Fact>
    Public Sub 呼出し例_該当なしはメッセージ15で閉じる()
        Dim lstMsg As New List(Of String)
        ' Neither pair matches a row, so the only message box is the no-data one. Answering OK
        ' closes the list and Main writes 0.
        Dim strOut As String = fnc呼出し例(New String() {"8:1", "9:9999"}, fncMsgBox_応答(lstMsg, DialogResult.OK))
        Assert.Equal({"該当するデータがありませんでした。"}, lstMsg)
        Assert.Equal("0", strOut)
    End Sub
End Class
