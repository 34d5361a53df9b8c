' Holds the state shared by the whole program: settings in the gintIni/gstrIni fields, the Oracle
' connection and command, the helper objects, the print mode and sort order, display colours,
' function-key and column constants, and four cached master tables. The report form reads
' gDBTable, gint出力順位, gintPrintType, gintIniTotalPage, gstrIniプリンター and glngIni担当者, and writes the
' sorted rows into gPrintDBTable. The four gFnc…_Nm_Get functions share one pattern: look up a
' code in a cached table by primary key and return its NM column, or an empty string when no row
' matches.
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Windows.Forms

Module Mod商品抽出一覧_Main

    Public Const gstrPGMID = "抽出一覧"

    Public gintIni会社 As Int32
    Public gintIni店舗 As Int32
    Public gstrIni名称 As String
    Public gintIni端末 As Int32
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Int64
    Public gintIni複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer

    Public gintIni処理店舗 As Integer

    Public gstrIniプリンター As String

    Public gbln強制終了 As Boolean
    Public gblnDBOpen As Boolean
    Public gintIniTotalPage As Integer '総ページの指定有無
    Public gintIniDMType As Integer 'ラベル発行条件指定(住所or該当者)
    Public gintIniLabelType As Integer 'ラベル発行条件指定(住所ラベル or 宛名ラベル or 両方)

    Public gstrAPL_PATH As String  '実行始動ＤＩＲ
    ' イベント処理開始日時    
    Public gintSTART_Date As Int32
    Public gintSTART_Time As Int32

    Public gintSyohnPR_Mode As Integer

    Public gint画像作成 As Integer

    Public gintDoubleQuot As Integer 'ダブルコーテーションフラグ

    ''' <summary>
    ''' gDBTable holds the extracted rows in their original order; the report form never sorts it in
    ''' place but copies it row by row into a new table, which then becomes gPrintDBTable.
    ''' </summary>
    Public gDBTable As DataTable
    Public gPrintDBTable As DataTable '指定順に並び替えたデータを保持するテーブル
    Public gDMTable As DataTable

    ''' <summary>
    ''' The report form's Select acts only on 1, 2 and 3, so with 4 it just builds the sorted table
    ''' and shows nothing.
    ''' </summary>
    Public gintPrintType As Integer '1.印刷 2.即印字 3.PDF 4.csv

    Public gintRbnFlag As Integer

    Public gHeaderTitle As String           'Fixヘッダータイトル

    Public glng担当者 As Int64
    Public gintMode As Integer  '0:起動時 1.本処理
    Public gintTENPO_S() As Int32   'SWATEI
    Public glngSYOHN() As Int64   'SSYOHN
    Public gintSYOHN_Max As Integer '商品指定件数
    Public gblnSELECT() As Boolean   'セレクト
    ' 店舗ロックフラグ
    Public gintSyohnTenpoLock As Integer
    Public gintTenpo As Integer
    Public gstrTenpoNm As String
    '基本抽出順位
    Public gint出力順位 As Integer

    ''' <summary>
    ''' Fixed at 7 rows per page; as a Const it is compiled into every place that uses it.
    ''' </summary>
    Public Const gintLineOfPage As Integer = 7  '1ページの行数

    ''' <summary>
    ''' Describes one output column; the arrays below keep one of these per column constant, indexed
    ''' by the C_ values.
    ''' </summary>
    Public Structure 項目情報
        Public intFlag As Integer           '情報文字列の0:無し 1:入力中 2:有り
        Public blnFlag As Boolean           '情報文字列を確定させた時フラグをON
        Public strName As String            '項目名
        Public strData As String            'データ欄
        Public blnNum As Boolean            '数値フラグ
        Public Visible As Boolean           'データの有無 TRUE:表示 False:非表示
        Public Length As Integer            'データ表示桁数
        Public Alignment As String          'データの表示位置
        Public Format As String             'データの出力文字編集
        Public Sort As Boolean
    End Structure

    Public gstrName As String = "WELVOLOR_MATE"
    Public gstrVER As String = ""
    ''' <summary>
    ''' Both Oracle objects are created when the module initialises, so they are never Nothing,
    ''' though the connection is not open until something opens it.
    ''' </summary>
    Public gcnnMate As New Oracle.DataAccess.Client.OracleConnection
    Public gcmdMate As New Oracle.DataAccess.Client.OracleCommand
    '------------------------------------------------------------------------------------------------------------
    Public gobjCommDB As New clsCommDB.mclsCommDB                                  'CommDB接続用オブジェクト
    Public gcntFP As New cntFkeyPanel86.cntFkeyPanel86
    Public gobjTanto As New clsTANTO.mclsTANTO
    Public gobjTenpo As New clsTENPO.mclsTENPO
    Public gobjPassWord As New cls共通.mFrmPassWord
    Public gobjLabel_Print As New clsLABEL_print.mclsLabel_PRINT
    Public gobjSName As New clsSNAME.mclsSNAME
    Public gobjSyohn As New clsSYOHN.mclsSYOHN                                   'CommDB接続用オブジェクト
    Public gobjsyohnPR As New clsSYOHNPR.mclsSYOHNPR
    Public gobjClass As New clsCLASS.mclsCLASS
    Public gFrmMS_Get As New frmMASTER_GET.mfrmMASTER_GET
    Public gblnSyohn_Multi As Boolean = False
    Public gobj画面 As New cls画面.mcls画面

    '基本
    Public gcolF表示 As Color = Color.FromArgb(40, 255, 40)
    ''' <summary>
    ''' The gcolF set holds saturated colours and the gcolB set paler ones of the same hue; F全対象
    ''' reuses the CSV colour and F全対外 the PDF colour.
    ''' </summary>
    Public gcolF即印字 As Color = Color.FromArgb(255, 130, 0)
    Public gcolFＰＤＦ As Color = Color.FromArgb(255, 0, 130)
    Public gcolFＣＳＶ As Color = Color.FromArgb(0, 130, 255)
    Public gcolF全対象 As Color = Color.FromArgb(0, 130, 255)
    Public gcolF全対外 As Color = Color.FromArgb(255, 0, 130)

    ''' <summary>
    ''' Matching pale backgrounds for the colours above; 即印字, 全対象 and 全対外 share the same pale yellow
    ''' (255, 255, 190).
    ''' </summary>
    Public gcolB表示 As Color = Color.FromArgb(190, 255, 190)
    Public gcolB即印字 As Color = Color.FromArgb(255, 255, 190)
    Public gcolBＰＤＦ As Color = Color.FromArgb(255, 190, 255)
    Public gcolBＣＳＶ As Color = Color.FromArgb(190, 255, 255)
    Public gcolB全対象 As Color = Color.FromArgb(255, 255, 190)
    Public gcolB全対外 As Color = Color.FromArgb(255, 255, 190)

    'ファンクションキー定数
    '   メインメニュー
    Public Const F戻る As Integer = 1
    Public Const F中止 As Integer = 3
    Public Const F印刷 As Integer = 5
    Public Const F即印刷 As Integer = 6
    Public Const FＰＤＦ As Integer = 7
    Public Const FＣＳＶ As Integer = 8
    Public Const FLABEL印刷 As Integer = 9
    ''' <summary>
    ''' 全対象 and 全対外 sit on keys 10 and 11, next to each other; F画像 is 4, so the numbers are not
    ''' declared in key order.
    ''' </summary>
    Public Const F全対象 As Integer = 10
    Public Const F全対外 As Integer = 11
    Public Const F画像 As Integer = 4
    Public Const F担当 As Integer = 13
    Public Const F設定 As Integer = 17


    '項目定数
    Public Const C_店舗 As Integer = 2
    ''' <summary>
    ''' The column numbers run without gaps from 2 (店舗) to 37 (緊急登録), so each fits the arrays below,
    ''' whose upper bounds are 40 and 41.
    ''' </summary>
    Public Const C_商品 As Integer = 3
    Public Const C_サブ As Integer = 4
    Public Const C_漢字 As Integer = 5
    Public Const C_カナ As Integer = 6
    Public Const C_規格 As Integer = 7
    Public Const C_部門 As Integer = 8
    Public Const C_メーカー As Integer = 9
    Public Const C_クラス As Integer = 10
    Public Const C_レポート As Integer = 11
    Public Const C_品番 As Integer = 12
    Public Const C_カラー As Integer = 13
    Public Const C_サイズ As Integer = 14
    Public Const C_税売上 As Integer = 15
    Public Const C_税仕入 As Integer = 16
    Public Const C_委託 As Integer = 17
    Public Const C_セット As Integer = 18
    Public Const C_値引対象 As Integer = 19
    Public Const C_按分対象 As Integer = 20
    Public Const C_ポイント As Integer = 21
    Public Const C_ミックス As Integer = 22
    Public Const C_棚番号 As Integer = 23
    Public Const C_担当者 As Integer = 24
    Public Const C_酒級 As Integer = 25
    Public Const C_度数 As Integer = 26
    Public Const C_容量 As Integer = 27
    Public Const C_入数 As Integer = 28
    Public Const C_単位 As Integer = 29
    Public Const C_定価 As Integer = 30
    Public Const C_仕入先 As Integer = 31
    Public Const C_売価 As Integer = 32
    Public Const C_売価抜き As Integer = 33
    Public Const C_原価 As Integer = 34
    Public Const C_原価抜き As Integer = 35
    Public Const C_最終売上 As Integer = 36
    Public Const C_緊急登録 As Integer = 37


    ''' <summary>
    ''' A VB bound of (40) gives 41 elements, indices 0 to 40, and (41) gives 42; index 0 and those
    ''' above 37 match no column constant.
    ''' </summary>
    Public mudt項目情報(40) As 項目情報
    Public gudt帳票ヘダー(40) As String
    Public gudt項目情報(41) As 項目情報

    Public g日付管理 As New cls共通.mCls日付管理

    Public gstr項目定義_File As String = ""

    Public gblnSELECT_有効 As Boolean = False


    Public gdtbTanto As New DataTable
    Public gdtbTenpo As New DataTable
    Public gdtbBumon As New DataTable
    Public gdtbSiire As New DataTable
    Public gdtbmaker As New DataTable

    '店舗マスタの内容を格納しているコレクションから店名を取得する
    Function gFncTenpo_Nm_Get(ByVal intCd As Integer) As String

        ' Rows.Find takes an array with one value per primary-key column; one element means
        ' gdtbTenpo must have a single-column primary key set, or Find throws
        ' MissingPrimaryKeyException.
        Dim vwColl(0) As Object
        Dim drwData As DataRow
        Dim strTenpoNm As String = ""

        vwColl(0) = intCd

        ' Find converts the boxed Integer to the key column's type, so code 5 matches a key stored
        ' as 5 in a numeric column.
        drwData = gdtbTenpo.Rows.Find(vwColl)

        'データが見つからなかったときは空白で戻る
        If drwData Is Nothing Then
            Return strTenpoNm
        End If
        ' A matching row whose NM is DBNull also gives an empty string, because DBNull.ToString
        ' returns one.
        Return drwData("NM").ToString
    End Function

    '部門マスタの内容を格納しているコレクションから部門名を取得する
    Function gFncBumon_Nm_Get(ByVal intCd As Integer) As String

        Dim vwColl(0) As Object
        Dim drwData As DataRow
        Dim strBumonNm As String = ""

        vwColl(0) = intCd

        ' Same lookup as the store name, against gdtbBumon, which likewise needs a one-column
        ' primary key.
        drwData = gdtbBumon.Rows.Find(vwColl)

        'データが見つからなかったときは空白で戻る
        If drwData Is Nothing Then
            Return strBumonNm
        End If
        Return drwData("NM").ToString
    End Function

    '仕入先マスタの内容を格納しているコレクションから仕入先名を取得する
    Function gFncSiire_Nm_Get(ByVal intCd As Integer) As String

        Dim vwColl(0) As Object
        Dim drwData As DataRow
        Dim strSiireNm As String = ""

        vwColl(0) = intCd

        ' Same lookup against gdtbSiire; a code not cached, such as 999, returns an empty string
        ' rather than raising an error.
        drwData = gdtbSiire.Rows.Find(vwColl)

        'データが見つからなかったときは空白で戻る
        If drwData Is Nothing Then
            Return strSiireNm
        End If
        Return drwData("NM").ToString
    End Function

    'メーカーマスタの内容を格納しているコレクションからメーカー名を取得する
    Function gFncMaker_Nm_Get(ByVal intCd As Integer) As String

        Dim vwColl(0) As Object
        Dim drwData As DataRow
        Dim strMakerNm As String = ""

        vwColl(0) = intCd

        ' Same lookup against gdtbmaker, returning its NM column.
        drwData = gdtbmaker.Rows.Find(vwColl)

        'データが見つからなかったときは空白で戻る
        If drwData Is Nothing Then
            Return strMakerNm
        End If
        Return drwData("NM").ToString
    End Function


End Module
