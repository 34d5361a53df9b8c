Imports Frm商品抽出一覧

'********************************************************************************
'F8 ＣＳＶ
'********************************************************************************
Public Class Test04_CSV
    Inherits Test基底
    ''' <summary>
    ''' The path is fixed in the temp folder, so every test in this class reads and writes the same
    ''' file.
    ''' </summary>
    Private mstrFile As String = IO.Path.Combine(IO.Path.GetTempPath, "商品抽出リスト_test.csv")

    Public Sub New()
        ' xUnit builds a new instance for each test, so this delete runs before every test. A file
        ' left behind by an earlier test therefore cannot pass the later checks on existence or
        ' content.
        IO.File.Delete(mstrFile)
    End Sub

    'F8 でファイルを選び (strFile、Nothing はキャンセル)、パネルのメッセージとメッセージボックスの文を返す
    Private Function fncCSV(ByVal strFile As String, ByVal lstDialog As List(Of String), ByVal ParamArray 応答() As 手順) As String
        Dim strPanel As String = ""
        ' The steps run in order: press F8 once the list is shown, answer the file dialog with
        ' strFile while recording it into lstDialog, run the caller's extra responses, then read
        ' the panel and close.
        Dim 手順一覧 As New List(Of 手順) From {fnc表示後(Sub(f) subKey(f, Keys.F8)), fncFileDialog_応答(strFile, lstDialog)}
        手順一覧.AddRange(応答)
        手順一覧.Add(fnc表示後(Sub(f)
                                ' The panel message must be read before Close, because the form's
                                ' controls are not read after it closes.
                                strPanel = f.CntFP.Controls(0).Text
                                f.Close()
                            End Sub))
        subShowDialog(fnc一覧_New(mobjCommDB, "1:1001", "1:1003", "2:1001", "2:2001"), 手順一覧.ToArray)
        Return strPanel
    End Function

    Private Function fncCSV_Lines() As String()
        ' The file is read as Shift_JIS so that Japanese names and half-width kana compare as
        ' written.
        Return IO.File.ReadAllLines(mstrFile, Text.Encoding.GetEncoding("Shift_JIS"))
    End Function

    <Fact>
    Public Sub F8は見出し_項目名_全行を名称付きで書く()
        Dim lstDialog As New List(Of String)
        Dim strPanel As String = fncCSV(mstrFile, lstDialog)
        Dim strLines() As String = fncCSV_Lines()
        ' Each recorded dialog is its title, initial folder and file name, joined with "|".
        Assert.Equal({"商品抽出リストＣＳＶ書出し|/tmp/mate/CSV|商品抽出リスト.csv"}, lstDialog)
        Assert.Equal("ＣＳＶ書込みが終了しました。", strPanel)
        Assert.Equal({"商品抽出リスト", ""}, strLines.Take(2))
        Assert.StartsWith("店舗,店舗名称,商品,サブ,商品名,カナ,規格,部門,部門名称,メーカー,メーカー名称,クラス,レポート,", strLines(2))
        Assert.Contains(",仕入先,仕入先名称,売価,", strLines(2))
        ' The seven lines are the title, a blank line, the header and one row for each of the four
        ' listed items.
        Assert.Equal(7, strLines.Length)
        Assert.StartsWith("1,本店,1001,0,""牛乳"",""ｷﾞｭｳﾆｭｳ"", ,100,日配,10,北海乳業,1,10,", strLines(3))
        ' The quote in the name 緑茶"玉露" is doubled inside its quoted field, so the field becomes
        ' "緑茶""玉露""". The VB literal doubles each of those quotes again.
        Assert.StartsWith("1,本店,1003,0,""緑茶""""玉露"""""",""ﾘｮｸﾁｬ"", ,200,飲料,30,静岡茶園,", strLines(4))
        Assert.StartsWith("2,駅前店,1001,", strLines(5))
        Assert.Contains(",501,中央問屋,208,", strLines(5))
        Assert.Contains("商品抽出リストcsv出力 ,担当者 : 000000000001", IO.File.ReadAllText("/tmp/mate/LOG/MATE.log", Text.Encoding.GetEncoding("Shift_JIS")))
    End Sub

    <Fact>
    Public Sub 名称マスタに無いコードの名称は空白()
        fncCSV(mstrFile, Nothing)
        ' Item 2:2001 uses code 99 and supplier 599, which have no name entry. Their name fields
        ' therefore come out empty, as ",99,," here and ",599,," below.
        Assert.StartsWith("2,駅前店,2001,0,""カップ麺"",""ｶｯﾌﾟﾒﾝ"", ,200,飲料,99,,", fncCSV_Lines(6))
        Assert.Contains(",599,,178,", fncCSV_Lines(6))
    End Sub

    <Fact>
    Public Sub ダブルコーテーション無しは名称をそのまま書く()
        ' Setting SNAME 999/415 to 0 makes names go out unquoted, and the embedded quotes are left
        ' as they are.
        fncSQL("UPDATE SNAME SET VALUE1 = 0 WHERE MAIN = 999 AND SUB = 415")
        fncCSV(mstrFile, Nothing)
        Assert.StartsWith("1,本店,1003,0,緑茶""玉露"",ﾘｮｸﾁｬ, ,200,", fncCSV_Lines(4))
    End Sub

    <Fact>
    Public Sub 前回のフォルダの設定では前回のフォルダを出す()
        Dim lstDialog As New List(Of String)
        mobjCommDB.Xml初期設定.XmlCSV_WRITE_Last = "1"
        mobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = "/tmp"
        ' With Nothing the dialog is cancelled, so only its recorded initial folder "/tmp" is
        ' checked. The cancel message is answered with OK.
        fncCSV(Nothing, lstDialog, fncMsgBox_応答(New List(Of String), DialogResult.OK))
        Assert.Equal({"商品抽出リストＣＳＶ書出し|/tmp|商品抽出リスト.csv"}, lstDialog)
    End Sub

    <Fact>
    Public Sub キャンセルはメッセージ21で何も書かない()
        Dim lstMsg As New List(Of String)
        fncCSV(Nothing, Nothing, fncMsgBox_応答(lstMsg, DialogResult.OK))
        Assert.Equal({"ＣＳＶ書込み　キャンセルされました。"}, lstMsg)
        Assert.False(IO.File.Exists(mstrFile))
    End Sub

    <Fact>
    Public Sub 拡張子がCSVでなければメッセージ23()
        Dim lstMsg As New List(Of String)
        Dim strTxt As String = IO.Path.ChangeExtension(mstrFile, ".txt")
        IO.File.Delete(strTxt)
        ' A .txt name is refused with a message, and no file is created under either name.
        fncCSV(strTxt, Nothing, fncMsgBox_応答(lstMsg, DialogResult.OK))
        Assert.Equal({"ＣＳＶ書込み　ファイルの拡張子が正しくありません。"}, lstMsg)
        Assert.False(IO.File.Exists(strTxt))
    End Sub
End Class
