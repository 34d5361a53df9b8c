Imports System.IO
Imports System.Xml.Serialization
Imports Oracle.DataAccess.Client
Imports Frm商品抽出一覧.Mod商品抽出一覧_Main

''' <summary>
''' Modal list of SYOHN rows for the store:product pairs set through the properties. Load opens or
''' reuses the connection and reads the XML item definition into mudt項目情報. The Shown handlers then
''' build SQL from those items, fill gDBTable and bind it to dgvBody. Function keys from CntFP pass
''' the SEL-marked rows on to printing, PDF, CSV, labels or images. Most state lives in the
''' g-prefixed shared variables that the report also reads, so the property setters must run before
''' ShowDialog.
''' </summary>
Public Class mFrm商品抽出一覧
    Public mDBTable As System.Data.DataTable 'DataTable
    ''' <summary>
    ''' Full path of the definition file that was actually read. subXml_抽出項目定義_Read sets it after
    ''' choosing between the system directory and the application path.
    ''' </summary>
    Private mstrXml項目定義_File As String
    ''' <summary>
    ''' The definition XML is read in Shift_JIS.
    ''' </summary>
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    Public mXml項目定義 As XmlData = New XmlData
    ''' <summary>
    ''' Filled from the definition XML. XmlSerializer matches element names to these field names, so
    ''' renaming a field stops that element being read. Each Xml項目NN holds one comma-separated item
    ''' definition; subXml_to_項目Data copies only 02 to 38 into mudt項目情報.
    ''' </summary>
    Public Structure XmlData
        Dim Xml名称 As String
        Dim Xml項目01 As String
        Dim Xml項目02 As String
        Dim Xml項目03 As String
        Dim Xml項目04 As String
        Dim Xml項目05 As String
        Dim Xml項目06 As String
        Dim Xml項目07 As String
        Dim Xml項目08 As String
        Dim Xml項目09 As String
        Dim Xml項目10 As String

        Dim Xml項目11 As String
        Dim Xml項目12 As String
        Dim Xml項目13 As String
        Dim Xml項目14 As String
        Dim Xml項目15 As String
        Dim Xml項目16 As String
        Dim Xml項目17 As String
        Dim Xml項目18 As String
        Dim Xml項目19 As String
        Dim Xml項目20 As String

        Dim Xml項目21 As String
        Dim Xml項目22 As String
        Dim Xml項目23 As String
        Dim Xml項目24 As String
        Dim Xml項目25 As String
        Dim Xml項目26 As String
        Dim Xml項目27 As String
        Dim Xml項目28 As String
        Dim Xml項目29 As String
        Dim Xml項目30 As String

        Dim Xml項目31 As String
        Dim Xml項目32 As String
        Dim Xml項目33 As String
        Dim Xml項目34 As String
        Dim Xml項目35 As String
        Dim Xml項目36 As String
        Dim Xml項目37 As String
        Dim Xml項目38 As String


    End Structure
    ''' <summary>
    ''' Created once per form for XmlData and reused by subXml_抽出項目定義_Read.
    ''' </summary>
    Private serializer As XmlSerializer = New XmlSerializer(GetType(XmlData))

    ''' <summary>
    ''' Indices 1 to 24 copy CntFP.mcntFPintF_FUNC after load_sub has set up the keys; index 0 is
    ''' not filled.
    ''' </summary>
    Public mFkey(24) As Boolean
    '起動引数による表示スタートか否か
    Private blnShownFlag As Boolean = False

    Private Sub mFrm商品抽出一覧_ClientSizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.ClientSizeChanged

    End Sub

#Region "フォーム処理"

    ''' <summary>
    ''' The connection is closed only when Load opened it (gblnDBOpen). A connection passed in
    ''' through CommDB stays open for the caller.
    ''' </summary>
    Private Sub mfrm商品抽出一覧_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If gblnDBOpen = True Then gobjCommDB.mcnnMate.Close()
        '読込み前に閉じた時 (開始や項目定義の失敗) は表がまだ無い
        If gDBTable IsNot Nothing Then gDBTable.Dispose()
    End Sub

    ''' <summary>
    ''' If gcnnMate is already open, as it is after a caller sets CommDB to an open connection, it
    ''' is reused and gblnDBOpen stays False. Otherwise the settings and the database are opened
    ''' here. Either failure shows a message and closes the form.
    ''' </summary>
    Private Sub mfrm商品抽出一覧_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        gstrVER = "Ver " & Me.ProductVersion
        If gcnnMate.State = ConnectionState.Closed Then
            '共通ムーブ処理　＆　ＤＢオープン処理
            gstrAPL_PATH = Application.StartupPath
            gobjCommDB.mstrPATH = gstrAPL_PATH
            If gobjCommDB.pfc共通開始(Nothing) = False Then
                MsgBox("プログラム開始できませんでした。強制終了いたします。")
                Me.Close()
                Exit Sub
            End If
            If gobjCommDB.pfcDBOpen() = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                ' Only a database failure sets gbln強制終了.
                gbln強制終了 = True
                Me.Close()
                Exit Sub
            End If
            gcnnMate = gobjCommDB.mcnnMate
            gblnDBOpen = True   'このフォームでDBをオープンしたことを示す

        Else

            ' When the connection is reused, the path comes from the caller's common object.
            gstrAPL_PATH = gobjCommDB.mstrPATH
            gblnDBOpen = False   'このフォームでDBをオープンしていないことを示す
        End If

        'スタート時・システム日付時刻と工程対象日付時刻の取得

        gobjCommDB.pfcGetSysdate()
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time


        ' The helper objects get the same connection and common object before the name-master
        ' lookups below use them.
        gobjSName.mcnnMate = gobjCommDB.mcnnMate
        gobjSName.mobjcommDB = gobjCommDB


        '画面制御や端末毎、システム上持っておく変数の設定
        gintIni会社 = CInt(gobjCommDB.Xml初期設定.Xml会社)
        gintIni店舗 = CInt(gobjCommDB.Xml初期設定.Xml店舗)
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = CInt(gobjCommDB.Xml初期設定.Xml端末)
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
        gintIni複数起動 = CInt(gobjCommDB.Xml初期設定.Xml複数起動)
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        'ＣＳＶパス CSV Initial設定
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_READ_Last)
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last)
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH

        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = CInt(gobjCommDB.Xml初期設定.Xml端末Level)
        gintIni担当Level = CInt(gobjCommDB.Xml初期設定.Xml担当Level)

        gintIniメンテMode = CInt(gobjCommDB.Xml初期設定.XmlメンテMode)
        gblnIni実行chk = CBool(gobjCommDB.Xml初期設定.Xml実行チェック)
        gintIniSuperPassWord = CInt(gobjCommDB.Xml初期設定.XmlSuperPassWord)
        gintIniPrintNo = CInt(gobjCommDB.Xml初期設定.XmlPrintNo)
        gintIni検索 = CInt(gobjCommDB.Xml初期設定.Xml検索)
        gintIni処理店舗 = CInt(gobjCommDB.Xml初期設定.Xml処理店舗)
        gintIniTotalPage = CInt(gobjCommDB.Xml初期設定.XmlTotalPage)
        gintIniDMType = CInt(gobjCommDB.Xml初期設定.XmlDMType)
        gintIniLabelType = CInt(gobjCommDB.Xml初期設定.XmlLABELType)
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター

        'ＩＮＩ設定
        gint画像作成 = 0
        ' Each of the three lookups puts the key (company, 999, sub code) into slot 0 of
        ' mudtSNAME. It takes VALUE1 only when fncその他名_get returns True; otherwise the preset 0
        ' stays. gint画像作成 = 1 enables F4, and gintDoubleQuot = 1 quotes the name columns in the
        ' CSV.
        With gobjSName
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 902
            If .fncその他名_get = True Then
                gint画像作成 = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
        End With

        gintDoubleQuot = 0
        With gobjSName
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 415
            If .fncその他名_get = True Then
                gintDoubleQuot = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
        End With
        gintSyohnPR_Mode = 0
        With gobjSName
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 32
            If .fncその他名_get = True Then
                gintSyohnPR_Mode = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
        End With

        ' The product and class helpers share the connection as well.
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjsyohnPR.mcnnMate = gobjCommDB.mcnnMate
        gobjsyohnPR.mobjcommDB = gobjCommDB

        gobjClass.mcnnMate = gobjCommDB.mcnnMate
        gobjClass.mobjcommDB = gobjCommDB

        gFrmMS_Get.mcnnMate = gobjCommDB.mcnnMate


        '各処理メイン
        Call mfrm商品抽出一覧_load_sub()

    End Sub

#End Region
    ''' <summary>
    ''' Sets the fixed dialog frame, the grid style and the CntFP function-key table. It then reads
    ''' the item definition and attaches the Shown handler that extracts the data.
    ''' </summary>
    Private Sub mfrm商品抽出一覧_load_sub()
        Dim intI As Integer
        'VERION&Frm名表示

        lblVer.Text = "( " & gstrVER & " )"
        '画面制御・初期設定処理
        With Me
            ' With no control box, the form closes through F1 or through the code paths that call
            ' Close.
            .ControlBox = False
            .Text = " "
            .SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
            ' KeyPreview lets the form's KeyDown see function keys before the focused control
            ' does.
            .KeyPreview = True
            .StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            .MaximizeBox = False
            .MinimizeBox = False
            .FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
        End With

        With Me.dgvBody
            .AllowUserToResizeRows = False
            .RowHeadersWidth = 30
            .RowHeadersVisible = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .AlternatingRowsDefaultCellStyle.BackColor = Color.LightCyan

        End With


        'データエリアの表示色を初期化（クリア）
        CntFP.mcntFP_Init()

        '使用可能キー設定および表示キーラベル設定＆ＣＨＮタイトル構成設定
        CntFP.mcntFPintF_FUNC(0) = True
        ' Each slot gets an enabled flag, a key label, a caption and colours. Slots 3, 13 and 17
        ' are set up but disabled. Slots 13, 21 and 22 carry the labels F1, F9 and F10.
        CntFP.mcntFPintF_FUNC(1) = True
        CntFP.mcntFPstrL_NAME(1) = "F" & 1
        CntFP.mcntFPstrB_NAME(1) = "戻る"
        CntFP.mcntFPcolBColor(1) = Color.LightCoral
        CntFP.mcntFPcolFColor(1) = Color.Black

        CntFP.mcntFPintF_FUNC(3) = False
        CntFP.mcntFPstrL_NAME(3) = "F" & 3
        CntFP.mcntFPstrB_NAME(3) = "中止"
        CntFP.mcntFPcolBColor(3) = Color.LightPink
        CntFP.mcntFPcolFColor(3) = Color.Red

        CntFP.mcntFPintF_FUNC(5) = True
        CntFP.mcntFPstrL_NAME(5) = "F" & 5
        CntFP.mcntFPstrB_NAME(5) = "表示"
        CntFP.mcntFPcolBColor(5) = gcolB表示
        CntFP.mcntFPcolFColor(5) = gcolF表示

        CntFP.mcntFPintF_FUNC(6) = True
        CntFP.mcntFPstrL_NAME(6) = "F" & 6
        CntFP.mcntFPstrB_NAME(6) = "即印字"
        CntFP.mcntFPcolBColor(6) = gcolB即印字
        CntFP.mcntFPcolFColor(6) = gcolF即印字

        CntFP.mcntFPintF_FUNC(7) = True
        CntFP.mcntFPstrL_NAME(7) = "F" & 7
        CntFP.mcntFPstrB_NAME(7) = "ＰＤＦ"
        CntFP.mcntFPcolBColor(7) = gcolBＰＤＦ
        CntFP.mcntFPcolFColor(7) = gcolFＰＤＦ

        CntFP.mcntFPintF_FUNC(8) = True
        CntFP.mcntFPstrL_NAME(8) = "F" & 8
        CntFP.mcntFPstrB_NAME(8) = "ＣＳＶ"
        CntFP.mcntFPcolBColor(8) = gcolBＣＳＶ
        CntFP.mcntFPcolFColor(8) = gcolFＣＳＶ

        CntFP.mcntFPintF_FUNC(9) = True
        CntFP.mcntFPstrL_NAME(9) = "F" & 9
        CntFP.mcntFPstrB_NAME(9) = "ラベル印"
        CntFP.mcntFPcolBColor(9) = Color.WhiteSmoke '256 * 256 * 255
        CntFP.mcntFPcolFColor(9) = Color.DarkGreen

        CntFP.mcntFPintF_FUNC(10) = True
        CntFP.mcntFPstrL_NAME(10) = "F" & 10
        CntFP.mcntFPstrB_NAME(10) = "全対象"
        CntFP.mcntFPcolBColor(10) = gcolB全対象
        CntFP.mcntFPcolFColor(10) = gcolF全対象

        CntFP.mcntFPintF_FUNC(11) = True
        CntFP.mcntFPstrL_NAME(11) = "F" & 11
        CntFP.mcntFPstrB_NAME(11) = "全対外"
        CntFP.mcntFPcolBColor(11) = gcolB全対外
        CntFP.mcntFPcolFColor(11) = gcolF全対外

        CntFP.mcntFPintF_FUNC(13) = False
        CntFP.mcntFPstrL_NAME(13) = "F" & 1
        CntFP.mcntFPstrB_NAME(13) = "担当者"
        CntFP.mcntFPcolBColor(13) = Color.LightGray
        CntFP.mcntFPcolFColor(13) = Color.Black

        CntFP.mcntFPintF_FUNC(17) = False
        CntFP.mcntFPstrL_NAME(17) = "F" & 17
        CntFP.mcntFPstrB_NAME(17) = "設定"
        CntFP.mcntFPcolBColor(17) = Color.LightGray
        CntFP.mcntFPcolFColor(17) = Color.Black


        ' F4 exists only when the name-master entry read in Load set gint画像作成 to 1.
        If gint画像作成 = 1 Then
            CntFP.mcntFPintF_FUNC(4) = True
            CntFP.mcntFPstrL_NAME(4) = "F" & 4
            CntFP.mcntFPstrB_NAME(4) = "画像作成"
            CntFP.mcntFPcolBColor(4) = Color.White
            CntFP.mcntFPcolFColor(4) = Color.Black
        End If

        ' Slots 21 and 22 open the report and class settings dialogs; CntFP_cntFkey_Down tests
        ' them by the plain numbers 21 and 22.
        CntFP.mcntFPintF_FUNC(21) = True
        CntFP.mcntFPstrL_NAME(21) = "F" & 9
        CntFP.mcntFPstrB_NAME(21) = "ﾚﾎｰﾄ設定"
        CntFP.mcntFPcolBColor(21) = Color.WhiteSmoke '256 * 256 * 255
        CntFP.mcntFPcolFColor(21) = Color.DarkGreen

        CntFP.mcntFPintF_FUNC(22) = True
        CntFP.mcntFPstrL_NAME(22) = "F" & 10
        CntFP.mcntFPstrB_NAME(22) = "ｸﾗｽ設定"
        CntFP.mcntFPcolBColor(22) = gcolB全対象
        CntFP.mcntFPcolFColor(22) = gcolF全対象

        ' Keeps a copy of which keys are enabled.
        For intI = 1 To 24
            mFkey(intI) = CntFP.mcntFPintF_FUNC(intI)
        Next

        '表示状態に応じたＦキー表示処理
        Call CntFP.cntsubFP_Disp(1)
        gcntFP = CntFP
        'Ｘｍｌの項目定義の読取処理
        Call subXml_抽出項目定義_Read()

        Me.Top = 0 'タイトルバーを表示させる為

        ' Attached here, after the handler wired with Handles Me.Shown, so SubFROM_Shown_GO runs
        ' second and finds blnShownFlag already True.
        AddHandler Me.Shown, AddressOf SubFROM_Shown_GO
    End Sub

    Private Sub SubSample_data()
        ' Fills indices 0 to 5 with fixed pairs and sets gintSYOHN_Max to 5, so every index read
        ' by a 0 To gintSYOHN_Max loop exists.
        gstr項目定義_File = "Frm商品抽出一覧"

        gintSYOHN_Max = 5
        ReDim gintTENPO_S(5)
        ReDim glngSYOHN(5)

        gintTENPO_S(0) = 101
        glngSYOHN(0) = 20
        gintTENPO_S(1) = 101
        glngSYOHN(1) = 24
        gintTENPO_S(2) = 101
        glngSYOHN(2) = 48
        gintTENPO_S(3) = 1
        glngSYOHN(3) = 12
        gintTENPO_S(4) = 1
        glngSYOHN(4) = 17
        gintTENPO_S(5) = 1
        glngSYOHN(5) = 109


    End Sub
    '***********************************************************************************************************
    'データ抽出処理（と）表示処理
    '***********************************************************************************************************
    Private Sub mfrm商品抽出一覧_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' Wires the store helper, shows gHeaderTitle and arms blnShownFlag so that the next
        ' extraction call does its work.
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjTenpo.mobjcommDB = gobjCommDB

        '各種コントロールの初期化

        Me.lblTITLE.Text = gHeaderTitle
        blnShownFlag = True 'ForMshowに於いてＤＢ抽出がまだの意味
    End Sub
    '***********************************************************************************************************
    'シートの自己設定をし、検索ＳＱＬを作成するサブルーチンを呼び、
    '表示シートに挿入する処理
    '***********************************************************************************************************
    Private Sub SubFROM_Shown_GO(ByVal sender As Object, ByVal e As System.EventArgs)
        ' With gblnSyohn_Multi set, one query runs per pair; otherwise SubSyohn_Get builds a
        ' single query. Both paths clear blnShownFlag, so the SubSyohn_Get call that follows
        ' returns at once.
        If gblnSyohn_Multi = False Then
            Call SubSyohn_Get()
        Else
            Call Fnc商品マルチ抽出_main()

        End If
        Call SubSyohn_Get()

    End Sub

    Private Sub SubSyohn_Get()
        Dim strSQL As String = Nothing

        If blnShownFlag = True Then
            blnShownFlag = False
            ' A new table is needed because fncSQL_EXEC loads into gDBTable, which would otherwise
            ' still hold the previous result.
            gDBTable = New DataTable   'シートをクリア
            dgvBody.Visible = False
            lbl抽出.Text = ""
            lbl対象.Text = ""

            Dim intI As Integer
            With gobjCommDB
                If .FncGET_MSG(37, 37) = True Then
                    CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                Call CntFP.cntsubFP_Disp(5)
            End With

            ' Refresh paints the cleared grid and the wait message before the query blocks the UI
            ' thread.
            Me.Refresh()

            ' Choice of query: more than 1000 pairs uses the split of 1000 per query, 0 pairs
            ' selects every product of the company, and any other count uses one OR-joined query.
            ' For example, 2500 pairs take the split path and 3 pairs take the single query.
            If gintSYOHN_Max > 1000 Then
                Call Fnc商品複数抽出_main()

            Else
                If gintSYOHN_Max = 0 Then
                    strSQL = FncMakeSQL_ALL()
                Else
                    strSQL = subMakeSQL()
                End If
                If fcGet_Exec(strSQL) = True Then
                    dgvBody.Select()
                    ' fcGet_Exec returns False after a failed query, an empty result or a No to
                    ' the large-result prompt, so Rows(0) is read only when rows are bound. When
                    ' the lock hides the store column, the cursor starts on 商品 instead.
                    If gintSyohnTenpoLock = 1 Then
                        dgvBody.Rows(0).Cells("商品").Selected = True
                    Else
                        dgvBody.Rows(0).Cells("店舗").Selected = True
                    End If

                Else
                    Me.CntFP.Focus()
                End If
            End If
            ' Rows left selected would be marked SEL by SubSELECTION_Syori, so the automatic
            ' selection is cleared.
            For intI = 0 To dgvBody.RowCount - 1
                dgvBody.Rows(intI).Selected = False

            Next

        End If
    End Sub

    '***********************************************************************************************************
    'データをつめる処理
    '***********************************************************************************************************
    Private Function fcGet_Exec(ByVal strSQL As String) As Boolean
        ' Runs the query into gDBTable and asks before showing more than 1000 rows. It then builds
        ' the columns, applies the caller's SEL flags, replaces gDBTable with a copy sorted by
        ' TENPO, CD and binds that copy.
        Dim intR As Integer, intC As Integer
        Dim intTenpo As Integer
        Dim lngSyohn As Long
        Dim dbTableTemp As System.Data.DataTable
        Dim row As System.Data.DataRow
        Dim strMidasi As String
        ' The view belongs to the table that fncSQL_EXEC fills, so it holds the loaded rows when
        ' it is sorted below.
        Dim mdv0 As DataView = gDBTable.DefaultView

        Call Me.Refresh()
        'データの読込み
        If fncSQL_EXEC("抽出一覧", strSQL) = True Then

            ' With no rows, message 15 is shown and the form closes; the function then returns
            ' False.
            If gDBTable.Rows.Count = 0 Then
                gobjCommDB.FncGET_MSG(15, 0)
                MsgBox(gobjCommDB.mstrMsg_1)
                Me.Close()
                Exit Function
            End If

            If gDBTable.Rows.Count > 1000 Then
                Dim strMsg0 As String
                gobjCommDB.FncGET_MSG(18, 45)
                ' The count is padded with zeros to six digits, so 1234 rows show as 001234.
                strMsg0 = gobjCommDB.mstrMsg_1 & vbCrLf & gobjCommDB.mstrMsg_2 & Format(gDBTable.Rows.Count, "000000")
                gobjCommDB.FncGET_MSG(46, 47)
                strMsg0 = strMsg0 & gobjCommDB.mstrMsg_1 & vbCrLf & gobjCommDB.mstrMsg_2
                ' Answering No closes the form and returns False, so nothing is bound.
                If MsgBox(strMsg0, MsgBoxStyle.YesNo, "注意") = MsgBoxResult.No Then
                    Me.Close()
                    Exit Function
                End If
            End If


            subSetDataGrid()
            ' When the caller supplies SEL flags, each pair index 0 To gintSYOHN_Max sets SEL on
            ' the first row with the same TENPO and CD: 0 for False and 1 for True. gblnSELECT
            ' therefore needs at least gintSYOHN_Max + 1 entries.
            If gblnSELECT_有効 = True Then
                gDBTable.Columns("SEL").ReadOnly = False

                For intC = 0 To gintSYOHN_Max
                    For intR = 0 To gDBTable.Rows.Count - 1
                        row = gDBTable.Rows(intR)

                        intTenpo = CInt(row("TENPO"))
                        lngSyohn = CLng(row("CD"))
                        If gintTENPO_S(intC) = intTenpo And glngSYOHN(intC) = lngSyohn Then
                            If gblnSELECT(intC) = False Then
                                row("SEL") = 0
                                Exit For
                            Else
                                row("SEL") = 1
                                Exit For
                            End If
                        End If
                    Next
                Next
            End If
            ' Rebuilding the table from the sorted view puts gDBTable.Rows in TENPO, CD order, and
            ' the CSV export walks the rows in that order by index.
            dbTableTemp = gDBTable.Clone()

            strMidasi = " TENPO , CD "

            mdv0.Sort = strMidasi
            For Each rv As System.Data.DataRowView In mdv0
                dbTableTemp.ImportRow(rv.Row)
            Next

            ' ImportRow copied the rows, so clearing the old table does not touch the new one.
            gDBTable.Clear()
            gDBTable = dbTableTemp
            ' SEL has to be writable for the check-box column and for the F10/F11 loops.
            gDBTable.Columns("SEL").ReadOnly = False
            dgvBody.DataSource = gDBTable
            dgvBody.Visible = True
            lbl抽出.Text = Format(dgvBody.RowCount, "#0")
            Call Sub対象count()

            ' Resets the order choice to store order. The rows are already in that order, and if
            ' the button was already checked no re-sort event fires.
            gint出力順位 = 0
            StoreProductOrderRadio.Checked = True

            CntFP.mcntFPstrMsg = ""
            Call CntFP.cntsubFP_Disp(5)
            fcGet_Exec = True
            Exit Function
        Else
            fcGet_Exec = False
            Exit Function
        End If

    End Function

    Private Sub dgvBody_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvBody.CellClick
        ' Header clicks (row -1) are ignored. Column 0 is the 対象 check column that subSetDataGrid
        ' inserts; a click toggles it and recounts.
        If e.RowIndex < 0 Then Exit Sub
        If e.ColumnIndex = 0 Then
            If CType(Me.dgvBody.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, Boolean) = True Then
                Me.dgvBody.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = False
                Me.dgvBody.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = False
            Else
                Me.dgvBody.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = True
            End If
            Call Sub対象count()
        End If

    End Sub
    '***********************************************************************************************************
    'キーダウン処理
    '***********************************************************************************************************
    Private Sub Frm商品抽出一覧_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'Ｆキー処理
        If e.KeyCode = Keys.ShiftKey Then
            Call CntFP.cntsubFP_Disp(2)
        ElseIf e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F24 Then      'F1-F24
            ' F1 to F24 map to 1 to 24, so F5 gives 5. Focus moves to the key panel before
            ' cntFkey_Down_Chk is called.
            Call Me.CntFP.Focus() : Call CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)
        End If
    End Sub

    '***********************************************************************************************************
    'キーアップイベント
    '***********************************************************************************************************
    Private Sub Frm商品抽出一覧_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.ShiftKey Then
            Call CntFP.cntsubFP_Disp(1)
        End If

        e.Handled = True
    End Sub

    Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    ''' <summary>
    ''' Counts the checked 対象 cells over the grid rows. SubSELECTION_Syori and the F10/F11 keys also
    ''' write this figure to lbl対象.
    ''' </summary>
    Private Sub Sub対象count()
        Dim intCnt As Integer, intR As Integer
        intCnt = 0
        For intR = 0 To Me.dgvBody.RowCount - 1
            If CBool(Me.dgvBody.Rows(intR).Cells("対象").Value) = True Then
                intCnt = intCnt + 1
            End If

        Next
        Me.lbl対象.Text = Format(intCnt, "#0")
    End Sub
    '********************************************************************************
    '処理概要　　：　ＣＳＶの書き込み処理
    '関数名　　　：　subＣＳＶ書出処理
    '戻り値　　　：　なし
    '機能説明　　：　ＣＳＶの書き込み処理
    '********************************************************************************

    Private Sub subＣＳＶ書出処理()
        '書込み用ＣＳＶファイル名の取り込み
        gobjCommDB.mstrCSV_Write_Title = "商品抽出リストＣＳＶ書出し"
        ' Puts the save-dialog values on gobjCommDB, runs pfcCSV_Write_Main and acts on its
        ' status. Status 0 writes the heading and then the rows and logs the export, 1 is a
        ' cancel, and 2 or any other value is an error. Flag 1 starts the dialog in the last used
        ' folder.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If
        gobjCommDB.mstrCSV_Write_Name = "商品抽出リスト.csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"
        gobjCommDB.pfcCSV_Write_Main()

        Select Case gobjCommDB.mintCSV_Write_Status
            Case 0
                gobjCommDB.FncGET_MSG(26, 0)
                CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
                Call CntFP.cntsubFP_Disp(5)
                If fncCSV_Write_Head() = True Then
                    If fncCSV_Write_Item() = True Then
                        ' The staff code is padded to 12 digits, so 123 becomes 000000000123.
                        gobjCommDB.psbログ出力("抽出一覧,商品抽出リストcsv出力 ,担当者 : " & Format(glngIni担当者, "000000000000"))
                        gobjCommDB.FncGET_MSG(27, 0)
                        CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
                        Call CntFP.cntsubFP_Disp(5)

                        ' The chosen path is kept so the next export can start there when the
                        ' last-path flag is 1.
                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path

                    End If
                End If
                Exit Sub
            Case 1
                gobjCommDB.FncGET_MSG(21, 0)
                MsgBox("ＣＳＶ書込み　" & gobjCommDB.mstrMsg_1, , "キャンセル")
                Exit Sub
            Case 2
                gobjCommDB.FncGET_MSG(23, 0)
                MsgBox("ＣＳＶ書込み　" & gobjCommDB.mstrMsg_1, , "エラー")
                Exit Sub
            Case Else
                gobjCommDB.FncGET_MSG(20, 0)
                MsgBox("ＣＳＶ書込み　" & gobjCommDB.mstrMsg_1, , "エラー")
                Exit Sub
        End Select

    End Sub
    ''' <summary>
    ''' Writes the title line with False as the second argument and then the column heading line.
    ''' Either failure returns False and stops the export.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean
        Dim strPrintCode As String

        strPrintCode = "商品抽出リスト" & vbCrLf
        If gobjCommDB.pfcCSV_Write_Item("抽出一覧", False, strPrintCode) = True Then
            If fncCSV_Write_Title() = True Then
                fncCSV_Write_Head = True
                Exit Function
            Else
                fncCSV_Write_Head = False
                Exit Function
            End If
        Else
            gobjCommDB.FncGET_MSG(20, 0)
            MsgBox("ＣＳＶ書込み　" & gobjCommDB.mstrMsg_1, , "エラー")
            fncCSV_Write_Head = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' The heading follows the item order of the SELECT. It holds each blnFlag item name with "*"
    ''' removed, plus an extra name column for store, department, maker and supplier items with
    ''' intFlag 2. SEL is left out, matching the data loop that starts at column 1. Every field, the
    ''' last one too, ends with a comma.
    ''' </summary>
    Private Function fncCSV_Write_Title() As Boolean
        '-------------------------------------
        '|    SUB名 : fncCSV_Write_Title
        '-------------------------------------
        Dim strPrintCode As String
        Dim intI As Integer
        Dim blnRtn As Boolean

        strPrintCode = ""

        For intI = 0 To UBound(mudt項目情報)
            If mudt項目情報(intI).blnFlag = True Then
                strPrintCode = strPrintCode & Replace(mudt項目情報(intI).strName, "*", "") & ","
            End If
            If mudt項目情報(intI).intFlag = 2 Then
                Select Case intI
                    Case C_店舗, C_部門, C_メーカー, C_仕入先
                        strPrintCode = strPrintCode & Replace(mudt項目情報(intI).strName, "*", "") & "名称" & ","
                End Select

            End If
        Next
        blnRtn = gobjCommDB.pfcCSV_Write_Item("抽出一覧", True, strPrintCode)

        If blnRtn = True Then
            fncCSV_Write_Title = True
            Exit Function
        Else
            gobjCommDB.FncGET_MSG(20, 0)
            MsgBox("ＣＳＶ書込み" & gobjCommDB.mstrMsg_1, , "エラー")
            fncCSV_Write_Title = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Writes every row of gDBTable in its current order, with the SEL column skipped, whether or
    ''' not the row is marked. A progress bar counts the rows. The first failed write shows an error
    ''' and returns False.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean
        '-------------------------------------
        '|    SUB名 : fncCSV_Write_Item
        '-------------------------------------

        Dim strPrintCode As String
        Dim intI As Integer
        Dim blnRtn As Boolean

        '項目文字数 for 全項目をチェックし、項目頭文字が、s値の時を拾う。
        Dim intCC As Integer
        intCC = gDBTable.Columns.Count

        Dim intCnt_All As Integer = gDBTable.Rows.Count - 1
        Dim intNum As Integer
        Dim row As System.Data.DataRow
        Dim strYouOff As String
        Dim strYouOn As String

        fncCSV_Write_Item = True

        strYouOff = Chr(34)
        strYouOn = Chr(34) & Chr(34)

        CntFP.mcntFPintPbar(0) = intCnt_All
        CntFP.mcntFPintPbar(1) = 0

        Call CntFP.cntsubFP_Disp(6)

        For intNum = 0 To intCnt_All
            CntFP.mcntFPintPbar(1) = intNum
            Call CntFP.cntsubFP_Disp(6)
            CntFP.Refresh()

            strPrintCode = ""
            row = gDBTable.Rows(intNum)
            For intI = 1 To intCC - 1
                Select Case intI
                    ' Columns 4 and 5 are quoted when gintDoubleQuot is 1, with inner quotes
                    ' doubled, so ab"c becomes "ab""c".
                    Case 4, 5 '名称
                        If gintDoubleQuot = 1 Then
                            strPrintCode = strPrintCode & Chr(34) & row(intI).ToString.Replace(strYouOff, strYouOn) & Chr(34) & ","
                        Else
                            strPrintCode = strPrintCode & row(intI).ToString & ","
                        End If
                    Case Else
                        strPrintCode = strPrintCode & row(intI).ToString & ","
                End Select
                ' A name column follows a code column whose item has intFlag 2, matching the extra
                ' heading field.
                Select Case Fnc項目情報_intFlag_Chk(intI)
                    Case C_店舗
                        strPrintCode = strPrintCode & gFncTenpo_Nm_Get(CInt(row(intI))) & ","
                    Case C_部門
                        strPrintCode = strPrintCode & gFncBumon_Nm_Get(CInt(row(intI))) & ","
                    Case C_メーカー
                        strPrintCode = strPrintCode & gFncMaker_Nm_Get(CInt(row(intI))) & ","
                    Case C_仕入先
                        strPrintCode = strPrintCode & gFncSiire_Nm_Get(CInt(row(intI))) & ","
                End Select

            Next


            blnRtn = gobjCommDB.pfcCSV_Write_Item("抽出一覧", True, strPrintCode)

            If blnRtn = False Then
                gobjCommDB.FncGET_MSG(20, 0)
                MsgBox("ＣＳＶ書込み　" & gobjCommDB.mstrMsg_1, , "エラー")
                fncCSV_Write_Item = False
                Exit For
            End If
        Next
        Return fncCSV_Write_Item
    End Function
    ''' <summary>
    ''' Maps a table column number to an item number. The n-th item with intFlag not 0 is column n,
    ''' because column 0 is SEL. It returns that item number only if its intFlag is 2, otherwise 0.
    ''' For example, with intFlag set on items 2, 3 and 5, column 3 is item 5.
    ''' </summary>
    Private Function Fnc項目情報_intFlag_Chk(ByVal intCo As Integer) As Integer
        Dim intRtn As Integer
        Dim i As Integer, intCnt As Integer
        Dim intI_Max As Integer
        intRtn = 0
        intI_Max = UBound(mudt項目情報)
        intCnt = 0

        For i = 0 To intI_Max
            If mudt項目情報(i).intFlag <> 0 Then
                intCnt = intCnt + 1
                If intCnt = intCo Then
                    If mudt項目情報(i).intFlag = 2 Then
                        intRtn = i
                        Exit For
                    End If
                End If

            End If
        Next
        Return intRtn
    End Function
    '********************************************************************************
    '処理概要　　：　ＰＤＦファイル名の取り込み処理
    '関数名　　　：　subPDFFile_Out
    '戻り値　　　：　ファイル選択の状態
    '********************************************************************************

    Private Function subPDFFile_Out() As Integer

        '書込み用ＰＤＦファイル名の取り込み
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
        ' Reuses the CSV save-dialog fields for a PDF name made from gHeaderTitle with full- and
        ' half-width spaces removed, so "商品 抽出" gives 商品抽出_抽出一覧.PDF. Status 0 means success.
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_抽出一覧.PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"
        gobjCommDB.pfcCSV_Write_Main()

        Select Case gobjCommDB.mintCSV_Write_Status
            Case 0
                With gobjCommDB
                    If .FncGET_MSG(29, 29) = True Then CntFP.mcntFPstrMsg = .mstrMsg_1
                End With
                Call CntFP.cntsubFP_Disp(5)

            Case 1
                With gobjCommDB
                    If .FncGET_MSG(21, 21) = True Then CntFP.mcntFPstrMsg = .mstrMsg_1
                    Call CntFP.cntsubFP_Disp(5)
                End With

            Case 2
                With gobjCommDB
                    If .FncGET_MSG(22, 22) = True Then CntFP.mcntFPstrMsg = .mstrMsg_1
                    Call CntFP.cntsubFP_Disp(5)
                End With

            Case Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then CntFP.mcntFPstrMsg = .mstrMsg_1
                    Call CntFP.cntsubFP_Disp(5)
                End With

        End Select

        Return gobjCommDB.mintCSV_Write_Status

    End Function


    '***********************************************************************************************************
    '機能：メニュー選択されたボタン をチェック し 条件によって関数へ分ける
    '引数：なし
    '戻値：なし
    '**********************************************************************************
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down

        ' Dispatches the function number sent by the key panel. The print form is created for
        ' every key but shown only by display, print and PDF. Those three first commit the marks
        ' with SubSELECTION_Syori and set gintPrintType to 1, 2 or 3.
        Dim frmA一覧PRT As New mFrmRptPrint
        Dim intI As Integer
        Dim intRtn As Integer
        CntFP.mcntFPintPbar(0) = 0 'intSR - intSL + 1
        Call CntFP.cntsubFP_Disp(6)

        If e = F戻る Then
            ' Back closes the connection only if this form opened it, and returns
            ' DialogResult.Cancel.
            If gblnDBOpen = True Then
                gobjCommDB.mcnnMate.Close()
            End If
            Me.DialogResult = DialogResult.Cancel
            Me.Close()

        ElseIf e = F印刷 Then '表示
            Call SubSELECTION_Syori()
            gintPrintType = 1
            ' gPrintDBTable starts empty before the print form runs and is released afterwards.
            gPrintDBTable = New DataTable   'シートをクリア
            frmA一覧PRT.ShowDialog()
            gPrintDBTable = Nothing
            frmA一覧PRT.Dispose()

        ElseIf e = F即印刷 Then '即印字
            Call SubSELECTION_Syori()
            gintPrintType = 2
            gPrintDBTable = New DataTable   'シートをクリア
            frmA一覧PRT.ShowDialog()
            gPrintDBTable = Nothing
            frmA一覧PRT.Dispose()

        ElseIf e = FＰＤＦ Then 'PDF
            Call SubSELECTION_Syori()
            intRtn = subPDFFile_Out()
            ' The PDF is produced only when the file dialog returned status 0.
            If intRtn = 0 Then
                gPrintDBTable = New DataTable   'シートをクリア
                gintPrintType = 3
                frmA一覧PRT.ShowDialog()
                gPrintDBTable = Nothing
                frmA一覧PRT.Dispose()
            End If

        ElseIf e = FＣＳＶ Then
            Call SubSELECTION_Syori()

            ' The CSV is written from gDBTable; gPrintDBTable is only reset around the export.
            gPrintDBTable = New DataTable   'シートをクリア
            Call subＣＳＶ書出処理()
            gPrintDBTable = Nothing
        ElseIf e = FLABEL印刷 Then
            Call SubSELECTION_Syori()
            gDMTable = New DataTable   'シートをクリア
            Call subLABEL出力処理()
            gPrintDBTable = Nothing
        ElseIf e = F全対象 Then
            gDBTable.Columns("SEL").ReadOnly = False
            ' Marks every grid row, so the target count equals the extracted count.
            For intI = 0 To Me.dgvBody.RowCount - 1
                Me.dgvBody.Rows(intI).Cells("対象").Value = True
            Next
            Me.lbl対象.Text = Me.lbl抽出.Text
        ElseIf e = F全対外 Then
            gDBTable.Columns("SEL").ReadOnly = False
            For intI = 0 To Me.dgvBody.RowCount - 1
                Me.dgvBody.Rows(intI).Cells("対象").Value = False
            Next
            Me.lbl対象.Text = "0"
        ElseIf e = F画像 Then
            Call Sub画像作成()

        ElseIf e = 21 Then
            ' When the settings dialog reports a change, blnShownFlag is re-armed and SubSyohn_Get
            ' extracts again through the single-query path, even on a form opened in multi mode.
            Dim reportfrm As Frmﾚﾎﾟｰﾄ設定
            reportfrm = New Frmﾚﾎﾟｰﾄ設定

            reportfrm.ShowDialog()
            If reportfrm.mblnOutFlag = True Then
                blnShownFlag = True
                Call SubSyohn_Get()
            End If
            reportfrm.Dispose()
            Call CntFP.cntsubFP_Disp(1)

        ElseIf e = 22 Then
            Dim classfrm As Frmｸﾗｽ設定
            classfrm = New Frmｸﾗｽ設定
            classfrm.ShowDialog()
            If classfrm.mblnOutFlag = True Then
                blnShownFlag = True
                Call SubSyohn_Get()
            End If
            classfrm.Dispose()
            Call CntFP.cntsubFP_Disp(1)

        End If

        ' Row selection is cleared after every key so that it is not taken as a mark the next
        ' time.
        For intI = 0 To dgvBody.RowCount - 1
            dgvBody.Rows(intI).Selected = False

        Next

        e = 0

    End Sub

    Private Sub SubSELECTION_Syori()
        Dim intCnt As Integer
        Dim intR As Integer
        Dim row As System.Data.DataRow


        intCnt = 0
        '対象の印を変えた現在行の編集を確定する (帳票は確定した値で行を写す)
        Me.BindingContext(gDBTable).EndCurrentEdit()

        ' Walks the grid rather than the table, because a user column sort reorders the grid rows;
        ' each grid row's DataBoundItem gives its own DataRow. A selected row becomes SEL, and
        ' rows already marked stay marked.
        For intR = 0 To gDBTable.Rows.Count - 1
            row = CType(dgvBody.Rows(intR).DataBoundItem, DataRowView).Row
            If dgvBody.Rows(intR).Selected = True Then
                row("SEL") = True
            End If

            If CBool(row("SEL")) = True Then
                intCnt = intCnt + 1
            End If

        Next
        lbl対象.Text = Format(intCnt, "#0")
    End Sub
    '********************************************************************************
    '処理概要　　：　Ｘｍｌの項目定義ファイルを読み込む處理
    '関数名　　　：　subXml_抽出項目定義_Read
    '戻り値　　　：　なし
    '機能説明　　：　Ｘｍｌの項目定義ファイルを読み込む處理
    '********************************************************************************

    Private Sub subXml_抽出項目定義_Read()
        ' The file name comes from gstr項目定義_File, so ABC gives \INI\ABC_抽出項目.xml. With
        ' gintSYS_TYPE 1, the copy in the system directory is used when it exists; otherwise the
        ' copy under the application path is used.
        Dim strFileName As String

        If gstr項目定義_File = "" Then
            strFileName = "\INI\Frm商品抽出一覧_抽出項目.xml"
        Else
            strFileName = "\INI\" & gstr項目定義_File & "_抽出項目.xml"
        End If

        'ユーザー権限レベルによる項目定義ファイルの指定
        With gobjCommDB
            If .gintSYS_TYPE = 1 Then
                mstrXml項目定義_File = .mstrSYSTEM_DIR & strFileName
                If File.Exists(mstrXml項目定義_File) = False Then
                    mstrXml項目定義_File = gstrAPL_PATH & strFileName
                End If
            Else
                mstrXml項目定義_File = gstrAPL_PATH & strFileName
            End If
        End With

        Dim srReader As StreamReader = Nothing

        Try
            srReader = New StreamReader(mstrXml項目定義_File, Shift_JIS)

            ' The conversion into mudt項目情報 runs inside the Try, so a malformed item definition is
            ' handled like a missing file: message 90 is shown and the form closes.
            mXml項目定義 = CType(serializer.Deserialize(srReader), XmlData)
            srReader.Close()

            Call subXml_to_項目Data()


        Catch ex As Exception
            With gobjCommDB
                If .FncGET_MSG(90, 90) = True Then MsgBox(.mstrMsg_1)
            End With

            If srReader IsNot Nothing Then srReader.Close()

            Me.Close()
        End Try
    End Sub
    '********************************************************************************
    '処理概要　　：　Ｘｍｌの項目定義ファイルを読み込んだデータを項目定義に入れる處理
    '関数名　　　：　subXml_to_項目Data
    '戻り値　　　：　なし
    '機能説明　　：　ただ項目が並んでいるデータなようなので
    '　　　　　　：　このようになっている。
    '********************************************************************************
    Private Sub subXml_to_項目Data()

        ' Item 1 is skipped, and items 2 to 38 are split on commas. An empty or missing element
        ' gives a one-field array, which sub各項目定義変換処理 treats as an unused item.
        Dim intI As Integer
        Dim strW() As String
        Dim strData As String = ""

        '1はコードでありこれは預かり金以外も入っているものなので、m項目定義ではない

        For intI = 2 To 38
            Select Case intI
                Case 2
                    strData = mXml項目定義.Xml項目02
                Case 3
                    strData = mXml項目定義.Xml項目03
                Case 4
                    strData = mXml項目定義.Xml項目04
                Case 5
                    strData = mXml項目定義.Xml項目05
                Case 6
                    strData = mXml項目定義.Xml項目06
                Case 7
                    strData = mXml項目定義.Xml項目07
                Case 8
                    strData = mXml項目定義.Xml項目08
                Case 9
                    strData = mXml項目定義.Xml項目09
                Case 10
                    strData = mXml項目定義.Xml項目10
                Case 11
                    strData = mXml項目定義.Xml項目11
                Case 12
                    strData = mXml項目定義.Xml項目12
                Case 13
                    strData = mXml項目定義.Xml項目13
                Case 14
                    strData = mXml項目定義.Xml項目14
                Case 15
                    strData = mXml項目定義.Xml項目15
                Case 16
                    strData = mXml項目定義.Xml項目16
                Case 17
                    strData = mXml項目定義.Xml項目17
                Case 18
                    strData = mXml項目定義.Xml項目18
                Case 19
                    strData = mXml項目定義.Xml項目19
                Case 20
                    strData = mXml項目定義.Xml項目20

                Case 21
                    strData = mXml項目定義.Xml項目21
                Case 22
                    strData = mXml項目定義.Xml項目22
                Case 23
                    strData = mXml項目定義.Xml項目23
                Case 24
                    strData = mXml項目定義.Xml項目24
                Case 25
                    strData = mXml項目定義.Xml項目25
                Case 26
                    strData = mXml項目定義.Xml項目26
                Case 27
                    strData = mXml項目定義.Xml項目27
                Case 28
                    strData = mXml項目定義.Xml項目28
                Case 29
                    strData = mXml項目定義.Xml項目29
                Case 30
                    strData = mXml項目定義.Xml項目30

                Case 31
                    strData = mXml項目定義.Xml項目31
                Case 32
                    strData = mXml項目定義.Xml項目32
                Case 33
                    strData = mXml項目定義.Xml項目33
                Case 34
                    strData = mXml項目定義.Xml項目34
                Case 35
                    strData = mXml項目定義.Xml項目35
                Case 36
                    strData = mXml項目定義.Xml項目36
                Case 37
                    strData = mXml項目定義.Xml項目37
                Case 38
                    strData = mXml項目定義.Xml項目38

            End Select
            strW = Split(strData, ",")
            Call sub各項目定義変換処理(strW, intI)

        Next


    End Sub
    '********************************************************************************
    '処理概要　　：　一つずつの分解されたデータを項目定義にいれる處理
    '関数名　　　：　sub各項目定義変換処理
    '戻り値　　　：　なし
    '機能説明　　：　一つずつの分解されたデータを項目定義にいれる處理
    '********************************************************************************

    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' Field layout: 0 flag, 1 heading, 2 column name, 3 numeric, 4 visible, 5 width, 6
        ' alignment, 7 format, 8 sortable. The first field sets both intFlag and blnFlag: "2"
        ' gives intFlag 2 and blnFlag True, and "0" gives False. A line with two to eight fields
        ' throws on the missing index.
        With mudt項目情報(intI)
            If strData.Length > 1 Then
                .intFlag = CInt(strData(0))
                .blnFlag = CBool(strData(0))
                .strName = Trim(strData(1))
                .strData = Trim(strData(2))
                .blnNum = CBool(strData(3))
                .Visible = CBool(strData(4))

                .Length = CInt(strData(5))
                .Alignment = Trim(strData(6))
                ' Commas cannot appear inside a field, so formats use @ instead: #@##0 becomes
                ' #,##0.
                .Format = Replace(Trim(strData(7)), "@", ",")
                .Sort = CBool(strData(8))

            Else
                ' Only blnFlag is cleared; the other fields keep their earlier values.
                .blnFlag = False
            End If
        End With
    End Sub
    ''' <summary>
    ''' Runs one query per pair from index 1 to gintSYOHN_Max and adds each result to gDBTable, with
    ''' a progress bar; gintSYOHN_Max 3 runs three queries. The first failure jumps past the display
    ''' step and returns False.
    ''' </summary>
    Private Function Fnc商品マルチ抽出_main() As Boolean
        Dim blnRtn As Boolean = True
        Dim intEnd As Integer
        Dim intCnt As Integer
        Dim strSQL As String

        Dim intAS_i As Integer
        Dim lngAS_C As Long

        Dim intTenpo As Integer = 0
        Dim lngSyohn As Long = 0

        intEnd = gintSYOHN_Max

        intAS_i = 0
        lngAS_C = 0
        If blnShownFlag = True Then
            blnShownFlag = False
            gDBTable = New DataTable   'シートをクリア
            dgvBody.Visible = False
            lbl抽出.Text = ""
            lbl対象.Text = ""

            With gobjCommDB
                If .FncGET_MSG(37, 37) = True Then
                    CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                Call CntFP.cntsubFP_Disp(5)
            End With

            Me.Refresh()
            gDBTable.Clear()

            CntFP.mcntFPintPbar(0) = intEnd
            CntFP.mcntFPintPbar(1) = 0
            Call CntFP.cntsubFP_Disp(6)
            ' The bar is refreshed after each step because the loop runs on the UI thread.
            For intCnt = 1 To intEnd
                CntFP.mcntFPintPbar(1) = intCnt
                Call CntFP.cntsubFP_Disp(6)
                CntFP.cnttal_bar_PBar.Refresh()
                intTenpo = gintTENPO_S(intCnt)
                lngSyohn = glngSYOHN(intCnt)
                strSQL = FncMakeSQL_マルチ抽出(intCnt)
                If FncSQL_EXEC_マルチ抽出("", strSQL) = False Then
                    blnRtn = False : GoTo ERR_EXIT
                End If

                intAS_i = intTenpo
                lngAS_C = lngSyohn
            Next
            CntFP.mcntFPintPbar(0) = 0
            CntFP.mcntFPintPbar(1) = 0
            Call CntFP.cntsubFP_Disp(6)

            Call Fnc複数抽出_表示()
        End If
ERR_EXIT:
        Return blnRtn
    End Function

    Function FncMakeSQL_マルチ抽出(ByVal intI As Integer) As String
        Dim strSQLset As String = ""
        Dim InsFlag As Boolean = True
        Dim strWork As String = ""

        ' strWork has to be built before the loop because intI is reused as the loop counter. The
        ' pair 101:20 gives ( K.CD = 20 AND K.TENPO = 101 ).
        strWork = "( K.CD = " & Format(glngSYOHN(intI), "0") & " AND K.TENPO = " & Format(gintTENPO_S(intI), "0") & " ) "

        strSQLset = "SELECT "
        strSQLset = strSQLset & "1 AS SEL,"
        strSQLset = strSQLset & vbCrLf

        For intI = 0 To UBound(mudt項目情報)


            If mudt項目情報(intI).blnFlag = True Then
                If InsFlag = True Then
                    InsFlag = False
                Else
                    strSQLset = strSQLset & "," & vbCrLf
                End If

                ' Nulls become 0 for numeric items and a single space for text items, so every
                ' column has a value in each row.
                strSQLset = strSQLset & "NVL(K" & "." & mudt項目情報(intI).strData & ","

                If mudt項目情報(intI).blnNum = True Then
                    strSQLset = strSQLset & "0"
                Else
                    strSQLset = strSQLset & Chr(39) & " " & Chr(39)
                End If
                strSQLset = strSQLset & ")"
                strSQLset = strSQLset & " AS " & mudt項目情報(intI).strData

            End If


        Next
        strSQLset = strSQLset & vbCrLf

        strSQLset = strSQLset & "FROM SYOHN K " & vbCrLf

        strSQLset = strSQLset & "   WHERE K.KAISYA=" & gintIni会社 & vbCrLf
        strSQLset = strSQLset & "  AND ( " & strWork & " ) "
        ' ORDER BY 1,2 sorts by the constant SEL and then by the first item column; the form sorts
        ' the rows again after loading.
        strSQLset = strSQLset & "ORDER BY 1,2 "

        FncMakeSQL_マルチ抽出 = strSQLset

    End Function
    Function FncSQL_EXEC_マルチ抽出(ByVal strPROGID As String, ByVal strSQL As String) As Boolean
        Dim blnRtn As Boolean = False
        Dim rd As OracleDataReader = Nothing

        Try
            With gcmdMate
                .CommandText = strSQL
                .Connection = gcnnMate
            End With
            rd = gcmdMate.ExecuteReader

            ' PreserveChanges adds this result to gDBTable next to the results of earlier pairs.
            gDBTable.Load(rd, LoadOption.PreserveChanges)
            blnRtn = True

        Catch ex As Exception
            ' Errors are logged with the SQL text and reported as False.
            Call gobjCommDB.psbログ出力ERR(strPROGID, strSQL, Nothing)
        End Try
        Return blnRtn
    End Function
    Private Sub Sub画像作成()
        Dim intR As Integer
        Dim rec As Integer = 0

        Dim row As System.Data.DataRow

        ' SEL rows are counted only to refuse an image run with nothing marked.
        For intR = 0 To gDBTable.Rows.Count - 1
            row = gDBTable.Rows(intR)

            If CBool(row("SEL")) = True Then
                rec = rec + 1
            End If

        Next
        If rec = 0 Then
            MsgBox("画像作成対象はありません。")
            Exit Sub
        End If
        Call Sub画像作成_Go()
    End Sub
    Private Sub Sub画像作成_Go()
        Dim intI As Integer
        Dim rec As Integer = 0

        Dim frm As Frm画像demo.mFrm画像Demo
        frm = New Frm画像demo.mFrm画像Demo

        With frm
            .CommDB = gobjCommDB
            .MODE = 1
            ' The arrays are rebuilt 1-based: slot 0 stays 0 and each marked row adds one slot, so
            ' two marked rows give length 3 and intSYOHN_Max 2. Every store entry is 0; only the
            ' product code is passed.
            ReDim .intTENPO(-1)
            ReDim .lngSYOHN(-1)

            Dim row As System.Data.DataRow
            For intI = 0 To gDBTable.Rows.Count - 1
                row = gDBTable.Rows(intI)
                If CBool(row("SEL")) = True Then
                    rec = rec + 1
                    ReDim Preserve .intTENPO(rec)
                    ReDim Preserve .lngSYOHN(rec)
                    .intTENPO(rec) = 0
                    .lngSYOHN(rec) = CLng(row("CD"))
                    .intSYOHN_Max = rec
                End If
            Next
            .ShowDialog()
        End With

        frm = Nothing

    End Sub
    Private Function Fnc商品複数抽出_main() As Boolean
        Dim blnRtn As Boolean = True
        Dim intStart As Integer
        Dim intEnd As Integer
        Dim intI As Integer
        Dim strSQL As String
        '1000件ずつに分割する
        gDBTable.Clear()
        ' Splits the pair indices into groups of 1000. gintSYOHN_Max 2500 gives intI 2 and the
        ' groups 0–999, 1000–1999 and 2000–2500. The last group runs to gintSYOHN_Max inclusive,
        ' so 2000 alone would form a one-pair group.
        intI = CInt(Int(gintSYOHN_Max / 1000))

        CntFP.mcntFPintPbar(0) = intI
        CntFP.mcntFPintPbar(1) = 0
        Call CntFP.cntsubFP_Disp(6)
        For index As Integer = 0 To intI
            CntFP.mcntFPintPbar(1) = index
            Call CntFP.cntsubFP_Disp(6)
            CntFP.cnttal_bar_PBar.Refresh()
            If index = intI Then
                intStart = index * 1000
                intEnd = gintSYOHN_Max
                strSQL = FncMakeSQL_複数抽出(intStart, intEnd)
            Else
                intStart = index * 1000
                intEnd = index * 1000 + 999
                strSQL = FncMakeSQL_複数抽出(intStart, intEnd)
            End If

            ' A failed group returns False at once without showing any rows.
            If FncSQL_EXEC_複数抽出("", strSQL) = False Then
                blnRtn = False : Return blnRtn
            End If
        Next
        CntFP.mcntFPintPbar(0) = 0
        CntFP.mcntFPintPbar(1) = 0
        Call CntFP.cntsubFP_Disp(6)
        Call Fnc複数抽出_表示()

        Return blnRtn
    End Function
    Function FncMakeSQL_複数抽出(ByVal intStart As Integer, ByVal intEnd As Integer) As String
        Dim strSQLset As String = ""
        Dim InsFlag As Boolean = True
        Dim intC As Integer
        Dim strWork As String = ""

        ' The first index opens the condition and each later one adds an OR group, so (0, 2) gives
        ' three groups.
        For intC = intStart To intEnd
            If intStart = intC Then
                strWork = "( K.CD = " & Format(glngSYOHN(intC), "0") & " AND K.TENPO = " & Format(gintTENPO_S(intC), "0") & " ) "
            Else
                strWork += "OR ( K.CD = " & Format(glngSYOHN(intC), "0") & " AND K.TENPO = " & Format(gintTENPO_S(intC), "0") & " ) "
            End If
        Next

        strSQLset = "SELECT "
        strSQLset = strSQLset & "1 AS SEL,"
        strSQLset = strSQLset & vbCrLf

        For intC = 0 To UBound(mudt項目情報)


            If mudt項目情報(intC).blnFlag = True Then
                If InsFlag = True Then
                    InsFlag = False
                Else
                    strSQLset = strSQLset & "," & vbCrLf
                End If

                strSQLset = strSQLset & "NVL(K" & "." & mudt項目情報(intC).strData & ","

                If mudt項目情報(intC).blnNum = True Then
                    strSQLset = strSQLset & "0"
                Else
                    strSQLset = strSQLset & Chr(39) & " " & Chr(39)
                End If
                strSQLset = strSQLset & ")"
                strSQLset = strSQLset & " AS " & mudt項目情報(intC).strData

            End If


        Next
        strSQLset = strSQLset & vbCrLf

        strSQLset = strSQLset & "FROM SYOHN K " & vbCrLf

        strSQLset = strSQLset & "   WHERE K.KAISYA=" & gintIni会社 & vbCrLf
        strSQLset = strSQLset & "  AND ( " & strWork & " ) "
        strSQLset = strSQLset & "ORDER BY 1,2 "

        FncMakeSQL_複数抽出 = strSQLset

    End Function
    ''' <summary>
    ''' Follows the same steps as fcGet_Exec after its query: the empty check, the prompt above 1000
    ''' rows, the columns, the caller's SEL flags, the sort by TENPO, CD and the binding.
    ''' </summary>
    Private Function Fnc複数抽出_表示() As Boolean
        Dim intR As Integer, intC As Integer
        Dim intTenpo As Integer
        Dim lngSyohn As Long
        Dim dbTableTemp As System.Data.DataTable
        Dim row As System.Data.DataRow
        Dim strMidasi As String
        Dim mdv0 As DataView = gDBTable.DefaultView

        Me.Refresh()
        dgvBody.Visible = False

        If gDBTable.Rows.Count = 0 Then
            gobjCommDB.FncGET_MSG(15, 0)
            MsgBox(gobjCommDB.mstrMsg_1)
            Me.Close()
            Exit Function
        End If

        If gDBTable.Rows.Count > 1000 Then
            Dim strMsg0 As String
            gobjCommDB.FncGET_MSG(18, 45)
            strMsg0 = gobjCommDB.mstrMsg_1 & vbCrLf & gobjCommDB.mstrMsg_2 & Format(gDBTable.Rows.Count, "000000")
            gobjCommDB.FncGET_MSG(46, 47)
            strMsg0 = strMsg0 & gobjCommDB.mstrMsg_1 & vbCrLf & gobjCommDB.mstrMsg_2
            If MsgBox(strMsg0, MsgBoxStyle.YesNo, "注意") = MsgBoxResult.No Then
                Me.Close()
                Exit Function
            End If
        End If


        subSetDataGrid()
        If gblnSELECT_有効 = True Then
            gDBTable.Columns("SEL").ReadOnly = False

            For intC = 0 To gintSYOHN_Max
                For intR = 0 To gDBTable.Rows.Count - 1
                    row = gDBTable.Rows(intR)

                    intTenpo = CInt(row("TENPO"))
                    lngSyohn = CLng(row("CD"))
                    If gintTENPO_S(intC) = intTenpo And glngSYOHN(intC) = lngSyohn Then
                        If gblnSELECT(intC) = False Then
                            row("SEL") = 0
                            Exit For
                        Else
                            row("SEL") = 1
                            Exit For
                        End If
                    End If
                Next
            Next
        End If
        dbTableTemp = gDBTable.Clone()

        strMidasi = " TENPO , CD "

        mdv0.Sort = strMidasi
        For Each rv As System.Data.DataRowView In mdv0
            dbTableTemp.ImportRow(rv.Row)
        Next

        ' Unlike fcGet_Exec, the old table is not cleared before the swap.
        gDBTable = dbTableTemp
        gDBTable.Columns("SEL").ReadOnly = False
        dgvBody.DataSource = gDBTable
        dgvBody.Visible = True
        lbl抽出.Text = Format(dgvBody.RowCount, "#0")
        Call Sub対象count()

        gint出力順位 = 0
        StoreProductOrderRadio.Checked = True

        CntFP.mcntFPstrMsg = ""
        Call CntFP.cntsubFP_Disp(5)
        Fnc複数抽出_表示 = True

    End Function
    ''' <summary>
    ''' Like FncSQL_EXEC_マルチ抽出, it adds the result with PreserveChanges, and on an error logs the
    ''' SQL and returns False.
    ''' </summary>
    Function FncSQL_EXEC_複数抽出(ByVal strPROGID As String, ByVal strSQL As String) As Boolean
        Dim blnRtn As Boolean = False
        Dim rd As OracleDataReader

        Try

            With gcmdMate
                .CommandText = strSQL
                .Connection = gcnnMate
            End With
            rd = gcmdMate.ExecuteReader

            gDBTable.Load(rd, LoadOption.PreserveChanges)

            blnRtn = True

        Catch ex As Exception
            Call gobjCommDB.psbログ出力ERR(strPROGID, strSQL, Nothing)
        End Try
        Return blnRtn
    End Function
    ''' <summary>
    ''' Rebuilds every grid column from mudt項目情報: first the 対象 check box on SEL, then each blnFlag
    ''' item from index 2 in order. The column Name drops "*" so code can find 店舗, 商品 and 対象 by
    ''' name; the header text keeps it.
    ''' </summary>
    Private Sub subSetDataGrid()
        Dim intF As Integer, intC As Integer
        Dim strWork As String
        Dim sglRate As Double
        Dim col対象 As New DataGridViewCheckBoxColumn
        Dim col0 As DataGridViewTextBoxColumn

        dgvBody.Columns.Clear()
        dgvBody.Width = 797

        ' From 23 rows up, widths shrink to 97.7%, so a width of 100 becomes 98.
        If gDBTable.Rows.Count < 23 Then
            sglRate = 1
        Else
            sglRate = 0.977
        End If

        col対象.HeaderText = "対象"
        col対象.DataPropertyName = "SEL"
        col対象.Name = "対象"

        dgvBody.Columns.Insert(0, col対象)
        col対象.Width = 40

        col対象 = Nothing

        intC = 1
        ' Under the lock, the store item is made invisible in mudt項目情報 itself. The report prints
        ' only Visible items, so it leaves the store column out as well.
        If gintSyohnTenpoLock = 1 Then
            mudt項目情報(C_店舗).Visible = False
        End If

        For intF = 2 To UBound(mudt項目情報)
            If mudt項目情報(intF).blnFlag = True Then
                col0 = New DataGridViewTextBoxColumn
                col0.Name = Trim(Replace(mudt項目情報(intF).strName, "*", ""))
                col0.DataPropertyName = Trim(mudt項目情報(intF).strData)
                col0.Visible = mudt項目情報(intF).Visible

                If mudt項目情報(intF).Sort = True Then
                    col0.SortMode = DataGridViewColumnSortMode.Automatic
                Else
                    col0.SortMode = DataGridViewColumnSortMode.NotSortable
                End If

                ' The width is the item Length scaled by sglRate and rounded by CInt.
                col0.Width = CInt(mudt項目情報(intF).Length * sglRate)

                strWork = Trim(mudt項目情報(intF).Alignment)
                strWork = strWork.ToUpper
                Select Case strWork
                    Case "LEFT"
                        col0.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Case "RIGHT"
                        col0.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Case "CENTER"
                        col0.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                End Select

                ' Alignment values other than LEFT, RIGHT and CENTER keep the default.
                If mudt項目情報(intF).Format <> Nothing Then
                    col0.DefaultCellStyle.Format = Trim(mudt項目情報(intF).Format)
                End If
                col0.HeaderText = Trim(mudt項目情報(intF).strName)

                dgvBody.Columns.Insert(intC, col0)

                intC = intC + 1
                col0 = Nothing
            End If
        Next

    End Sub
    '********************************************************************************
    '処理概要　　：　ラベルの出力処理
    '関数名　　　：　subLABEL出力処理
    '戻り値　　　：　なし
    '機能説明　　：　選択された商品のラベルを印刷する
    '********************************************************************************

    Public Sub subLABEL出力処理()
        ' Gathers the SEL rows into 0-based TENPO and SYOHIN arrays, with Syohn_Max as their
        ' count. It prints only when at least one row is marked; intI stays -1 when none is.
        Dim intR As Integer
        Dim intI As Integer
        Dim intLast As Integer

        intLast = gDBTable.Rows.Count - 1
        Dim row As System.Data.DataRow

        With gobjLabel_Print
            .CommDB = gobjCommDB
            .LabelType = gintIniLabelType
            .Kaisya = gintIni会社
            ReDim .TENPO(-1)

            ReDim .SYOHIN(-1)
            .Syohn_Max = 0
            .担当者 = glng担当者
            intI = -1
            For intR = 0 To intLast
                row = gDBTable.Rows(intR)
                If CBool(row("SEL")) = True Then
                    intI = intI + 1
                    ReDim Preserve .TENPO(intI)
                    ReDim Preserve .SYOHIN(intI)

                    .TENPO(intI) = CInt(row("TENPO"))
                    .SYOHIN(intI) = CLng(row("CD"))
                    .Syohn_Max = intI + 1
                End If
            Next

            If intI + 1 = 0 Then
                MsgBox("ＤＭプリント対象は、ありませんでした。")
                Exit Sub
            End If
            .SubLABEL_print_GO()

        End With
    End Sub
#Region "プロパティ設定"
    Public WriteOnly Property CommDB() As clsCommDB.mclsCommDB
        Set(ByVal value As clsCommDB.mclsCommDB)
            ' Makes gcnnMate the caller's connection. When that connection is open, Load reuses it
            ' instead of opening its own, so set this before ShowDialog.
            gcnnMate = value.mcnnMate
            gobjCommDB = value
            gobjCommDB.mcnnMate = value.mcnnMate
        End Set
    End Property
    Public Property MODE() As Integer

        Set(ByVal Value As Integer)
            gintMode = Value
        End Set

        Get
            Return gintMode
        End Get
    End Property
    Public Property SYOHN_Max() As Integer
        Set(ByVal Value As Integer)
            ' 0 extracts the whole company, and a value above 1000 uses the split query. With
            ' SEL_有効 set, the SEL array must cover indices 0 to this value.
            gintSYOHN_Max = Value
        End Set

        Get
            Return gintSYOHN_Max
        End Get
    End Property
    Public Property TENPO() As Integer()
        Set(ByVal Value() As Integer)
            ' TENPO and SYOHN are paired by index. The multi path starts at index 1; the single
            ' and split queries start at 0.
            gintTENPO_S = Value
        End Set

        Get
            Return gintTENPO_S
        End Get
    End Property
    Public Property SYOHN() As Long()
        Set(ByVal Value() As Long)
            glngSYOHN = Value
        End Set

        Get
            Return glngSYOHN
        End Get
    End Property
    Public Property SEL() As Boolean()
        Set(ByVal Value() As Boolean)
            ' Used only when SEL_有効 is True, to set each pair's starting mark.
            gblnSELECT = Value
        End Set

        Get
            Return gblnSELECT
        End Get
    End Property
    Public Property SEL_有効() As Boolean
        Set(ByVal Value As Boolean)
            gblnSELECT_有効 = Value
        End Set

        Get
            Return gblnSELECT_有効
        End Get
    End Property
    Public ReadOnly Property dbTable() As System.Data.DataTable
        Get
            ' Returns the current gDBTable. A re-sort replaces that table, so read the property
            ' again after the form closes rather than keeping an earlier reference.
            Return gDBTable
        End Get
    End Property

    Public WriteOnly Property HeaderTitle() As String
        Set(ByVal Value As String)
            ' Shown in the title label, printed at the top of each report page and used in the PDF
            ' file name.
            gHeaderTitle = Value
        End Set
    End Property


    Public WriteOnly Property lng担当者() As Long
        Set(ByVal Value As Long)
            glng担当者 = Value
        End Set
    End Property
    Public Property 項目定義_File() As String
        Set(ByVal Value As String)
            gstr項目定義_File = Value
        End Set

        Get
            Return gstr項目定義_File
        End Get
    End Property
    Public WriteOnly Property SyohnTenpoLock() As Integer

        Set(ByVal Value As Integer)
            ' 1 hides the store column and starts the cursor on 商品.
            gintSyohnTenpoLock = Value
        End Set
    End Property
    Public WriteOnly Property dtbTENPO() As System.Data.DataTable

        Set(ByVal Value As System.Data.DataTable)
            gdtbTenpo = Value
        End Set

    End Property
    Public WriteOnly Property dtbBUMON() As System.Data.DataTable

        Set(ByVal Value As System.Data.DataTable)
            gdtbBumon = Value
        End Set

    End Property
    Public WriteOnly Property dtbSIIRE() As System.Data.DataTable

        Set(ByVal Value As System.Data.DataTable)
            gdtbSiire = Value
        End Set

    End Property
    Public WriteOnly Property dtbMAKER() As System.Data.DataTable

        Set(ByVal Value As System.Data.DataTable)
            gdtbmaker = Value
        End Set

    End Property
    Public WriteOnly Property SyohnMulti() As Boolean

        Set(ByVal Value As Boolean)
            ' True runs one query per pair instead of the single OR-joined query.
            gblnSyohn_Multi = Value
        End Set

    End Property
#End Region



    Private Function subMakeSQL() As String

        ' Always builds the pair query of FncMakeSQL_MODE_1.
        Return FncMakeSQL_MODE_1()
    End Function

    Public Function FncMakeSQL_MODE_0() As String
        Return Nothing
    End Function
    Public Function FncMakeSQL_MODE_1() As String
        Dim strSQLset As String = ""
        Dim InsFlag As Boolean = True
        Dim intC As Integer

        Dim strWork As String = ""


        ' Pairs 0 To gintSYOHN_Max are joined with OR, index 0 included, so gintSYOHN_Max 2 gives
        ' three groups.
        For intC = 0 To gintSYOHN_Max
            If intC = 0 Then
                strWork = "( K.CD = " & Format(glngSYOHN(intC), "0") & " AND K.TENPO = " & Format(gintTENPO_S(intC), "0") & " ) "
            Else
                strWork += "OR ( K.CD = " & Format(glngSYOHN(intC), "0") & " AND K.TENPO = " & Format(gintTENPO_S(intC), "0") & " ) "
            End If
        Next

        strSQLset = "SELECT "
        strSQLset = strSQLset & "1 AS SEL,"
        strSQLset = strSQLset & vbCrLf


        For intC = 0 To UBound(mudt項目情報)


            If mudt項目情報(intC).blnFlag = True Then
                If InsFlag = True Then
                    InsFlag = False
                Else
                    strSQLset = strSQLset & "," & vbCrLf
                End If

                strSQLset = strSQLset & "NVL(K" & "." & mudt項目情報(intC).strData & ","

                If mudt項目情報(intC).blnNum = True Then
                    strSQLset = strSQLset & "0"
                Else
                    strSQLset = strSQLset & Chr(39) & " " & Chr(39)
                End If
                strSQLset = strSQLset & ")"
                strSQLset = strSQLset & " AS " & mudt項目情報(intC).strData

            End If


        Next
        strSQLset = strSQLset & vbCrLf

        strSQLset = strSQLset & "FROM SYOHN K " & vbCrLf

        strSQLset = strSQLset & "   WHERE K.KAISYA=" & gintIni会社 & vbCrLf
        strSQLset = strSQLset & "  AND ( " & strWork & " ) "
        strSQLset = strSQLset & "ORDER BY 1,2 "

        FncMakeSQL_MODE_1 = strSQLset

    End Function
    ''' <summary>
    ''' No pair filter: selects every SYOHN row of the company and is used when gintSYOHN_Max is 0.
    ''' </summary>
    Public Function FncMakeSQL_ALL() As String
        Dim strSQLset As String = ""
        Dim InsFlag As Boolean = True
        Dim intC As Integer

        strSQLset = "SELECT "
        strSQLset = strSQLset & "1 AS SEL,"
        strSQLset = strSQLset & vbCrLf

        For intC = 0 To UBound(mudt項目情報)


            If mudt項目情報(intC).blnFlag = True Then
                If InsFlag = True Then
                    InsFlag = False
                Else
                    strSQLset = strSQLset & "," & vbCrLf
                End If

                strSQLset = strSQLset & "NVL(K" & "." & mudt項目情報(intC).strData & ","

                If mudt項目情報(intC).blnNum = True Then
                    strSQLset = strSQLset & "0"
                Else
                    strSQLset = strSQLset & Chr(39) & " " & Chr(39)
                End If
                strSQLset = strSQLset & ")"
                strSQLset = strSQLset & " AS " & mudt項目情報(intC).strData

            End If


        Next
        strSQLset = strSQLset & vbCrLf

        strSQLset = strSQLset & "FROM SYOHN K " & vbCrLf

        strSQLset = strSQLset & "   WHERE K.KAISYA=" & gintIni会社 & vbCrLf
        strSQLset = strSQLset & "ORDER BY 1,2 "

        FncMakeSQL_ALL = strSQLset

    End Function
    Public Function fncSQL_EXEC(ByVal strPROGID As String, ByVal strSQL As String) As Boolean
        Dim blnRtn As Boolean = False
        Dim rd As OracleDataReader

        Try
            With gcmdMate
                .CommandText = strSQL
                .Connection = gcnnMate
            End With
            rd = gcmdMate.ExecuteReader
            ' OverwriteChanges loads into the gDBTable that SubSyohn_Get has just created.
            gDBTable.Load(rd, LoadOption.OverwriteChanges)
            blnRtn = True

        Catch ex As Exception
            Call gobjCommDB.psbログ出力ERR(strPROGID, strSQL, Nothing)
        End Try
        Return blnRtn
    End Function
    ''' <summary>
    ''' When checked, each order button sets gint出力順位 (0 store, 1 product, 2 department, 3 name) and
    ''' turns red. It then rebuilds gDBTable from the DefaultView sorted by its keys and rebinds the
    ''' grid. The unchecked button turns black. Before the first load the grid has no columns, so
    ''' nothing is sorted.
    ''' </summary>
    Private Sub StoreProductOrderRadio_CheckedChanged(sender As Object, e As EventArgs) Handles StoreProductOrderRadio.CheckedChanged
        Dim dbTableTemp As DataTable
        Dim strMidasi As String
        Dim mdv0 As DataView
        If StoreProductOrderRadio.Checked Then
            gint出力順位 = 0
            StoreProductOrderRadio.ForeColor = Color.Red

            If Me.dgvBody.ColumnCount > 0 Then

                mdv0 = gDBTable.DefaultView

                dbTableTemp = gDBTable.Clone()

                strMidasi = " TENPO , CD "

                mdv0.Sort = strMidasi
                For Each rv As System.Data.DataRowView In mdv0
                    dbTableTemp.ImportRow(rv.Row)
                Next

                ' ImportRow copied the rows, SEL marks included, so the old table can be cleared.
                gDBTable.Clear()
                gDBTable = dbTableTemp
                dgvBody.DataSource = gDBTable
                dgvBody.Refresh()
            End If
        Else
            StoreProductOrderRadio.ForeColor = Color.Black
        End If
    End Sub

    Private Sub ProductOrderRadio_CheckedChanged(sender As Object, e As EventArgs) Handles ProductOrderRadio.CheckedChanged
        Dim dbTableTemp As DataTable
        Dim strMidasi As String
        Dim mdv0 As DataView
        If ProductOrderRadio.Checked = True Then
            gint出力順位 = 1
            ProductOrderRadio.ForeColor = Color.Red

            If Me.dgvBody.ColumnCount > 0 Then

                mdv0 = gDBTable.DefaultView

                dbTableTemp = gDBTable.Clone()

                strMidasi = " CD , TENPO  "

                mdv0.Sort = strMidasi
                For Each rv As System.Data.DataRowView In mdv0
                    dbTableTemp.ImportRow(rv.Row)
                Next

                gDBTable.Clear()
                gDBTable = dbTableTemp

                dgvBody.DataSource = gDBTable
                dgvBody.Refresh()

            End If

        Else
            ProductOrderRadio.ForeColor = Color.Black
        End If
    End Sub

    Private Sub DepartmentOrderRadio_CheckedChanged(sender As Object, e As EventArgs) Handles DepartmentOrderRadio.CheckedChanged
        Dim dbTableTemp As DataTable
        Dim strMidasi As String
        Dim mdv0 As DataView
        If DepartmentOrderRadio.Checked = True Then
            gint出力順位 = 2
            DepartmentOrderRadio.ForeColor = Color.Red

            If Me.dgvBody.ColumnCount > 0 Then

                mdv0 = gDBTable.DefaultView
                dbTableTemp = gDBTable.Clone()

                ' Sorting by BUMON needs a BUMON column among the selected items, just as the name
                ' order needs NM; a missing column makes the sort throw.
                strMidasi = " BUMON , CD "

                mdv0.Sort = strMidasi
                For Each rv As System.Data.DataRowView In mdv0
                    dbTableTemp.ImportRow(rv.Row)
                Next

                gDBTable.Clear()
                gDBTable = dbTableTemp
                dgvBody.DataSource = gDBTable
                dgvBody.Refresh()
            End If

        Else
            DepartmentOrderRadio.ForeColor = Color.Black
        End If
    End Sub

    Private Sub KanjiOrderRadio_CheckedChanged(sender As Object, e As EventArgs) Handles KanjiOrderRadio.CheckedChanged
        Dim dbTableTemp As DataTable
        Dim strMidasi As String
        Dim mdv0 As DataView
        If KanjiOrderRadio.Checked = True Then
            gint出力順位 = 3
            KanjiOrderRadio.ForeColor = Color.Red

            If Me.dgvBody.ColumnCount > 0 Then

                mdv0 = gDBTable.DefaultView
                dbTableTemp = gDBTable.Clone()

                strMidasi = " NM , CD "

                mdv0.Sort = strMidasi
                For Each rv As System.Data.DataRowView In mdv0
                    dbTableTemp.ImportRow(rv.Row)
                Next

                gDBTable.Clear()
                gDBTable = dbTableTemp
                dgvBody.DataSource = gDBTable
                dgvBody.Refresh()
            End If

        Else
            KanjiOrderRadio.ForeColor = Color.Black
        End If
    End Sub
End Class
