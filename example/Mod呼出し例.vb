Imports Oracle.DataAccess.Client

'********************************************************************************
'処理概要　　：　商品抽出一覧の呼出し例 (スイートのプログラムが一覧を開く時の呼出し側)
'引数　　　　：　店舗:商品 の組 (無し: 全商品)
'機能説明　　：　一覧を閉じた後、dbTable の件数を出力する
'********************************************************************************
Public Module Mod呼出し例

    ''' <summary>
    ''' Reads store:product pairs from the command line, passes them with the connection and four
    ''' code-to-name tables to the list form, and prints how many rows its table holds once the
    ''' modal form closes. With no arguments SYOHN_Max is 0 and the form extracts every product of
    ''' the company.
    ''' </summary>
    <STAThread()>
    Sub Main(ByVal args() As String)
        Dim objCommDB As New clsCommDB.mclsCommDB
        Dim frm As Frm商品抽出一覧.mFrm商品抽出一覧
        ' Both arrays get args.Length + 1 slots because pairs are stored from index 1, and index 0
        ' keeps 0. The arguments 101:20 and 1:12 give {0,101,1}, {0,20,12} and SYOHN_Max 2.
        Dim intTENPO(args.Length) As Integer
        Dim lngSYOHN(args.Length) As Long
        Dim intI As Integer

        '共通ムーブ処理　＆　ＤＢオープン処理
        objCommDB.mstrPATH = AppDomain.CurrentDomain.BaseDirectory
        If objCommDB.pfc共通開始(Nothing) = False OrElse objCommDB.pfcDBOpen() = False Then
            Console.WriteLine("設定ファイルかデータベースを開けませんでした。")
            Exit Sub
        End If

        '店舗:商品 の組は 1 から (0 は使わない)
        For intI = 1 To args.Length
            ' An argument without a colon, or with a non-numeric part, makes the Split index or
            ' the CInt/CLng conversion throw.
            intTENPO(intI) = CInt(Split(args(intI - 1), ":")(0))
            lngSYOHN(intI) = CLng(Split(args(intI - 1), ":")(1))
        Next

        frm = New Frm商品抽出一覧.mFrm商品抽出一覧
        frm.CommDB = objCommDB
        frm.dtbTENPO = fncMaster_Read(objCommDB, "TENPO")
        frm.dtbBUMON = fncMaster_Read(objCommDB, "BUMON")
        frm.dtbSIIRE = fncMaster_Read(objCommDB, "SIIRE")
        frm.dtbMAKER = fncMaster_Read(objCommDB, "MAKER")
        frm.HeaderTitle = "商品抽出一覧"
        frm.lng担当者 = CLng(objCommDB.Xml初期設定.Xml担当者)
        frm.TENPO = intTENPO
        frm.SYOHN = lngSYOHN
        frm.SYOHN_Max = args.Length
        frm.ShowDialog()

        Console.WriteLine(frm.dbTable.Rows.Count)
    End Sub

    '名称マスタ (コードがキー) の読込み
    Function fncMaster_Read(ByVal objCommDB As clsCommDB.mclsCommDB, ByVal strTable As String) As DataTable
        Dim dtbMaster As New DataTable
        Dim cmd As New OracleCommand("SELECT CD, NM FROM " & strTable & " WHERE KAISYA = @KAISYA", objCommDB.mcnnMate)
        cmd.Parameters.AddWithValue("@KAISYA", CInt(objCommDB.Xml初期設定.Xml会社))
        Using rd As OracleDataReader = cmd.ExecuteReader()
            dtbMaster.Load(rd)
        End Using
        ' CD becomes the primary key so rows can be found by code; setting it fails if two rows
        ' share a CD.
        dtbMaster.PrimaryKey = New DataColumn() {dtbMaster.Columns("CD")}
        Return dtbMaster
    End Function

End Module
