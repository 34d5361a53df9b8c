' Shows, prints or exports the extracted product list as a report. On load it copies gDBTable into
' a new table sorted by gint出力順位, makes that gPrintDBTable, then branches on gintPrintType: 1
' builds the report for preview, 2 prints it at once, 3 exports it to PDF. The last two set
' DialogResult to end the modal form; the preview stays open until F1 or F9 (keys or the toolbar
' buttons added at Shown) close it or print through a dialog. Each path writes a log line
' containing gobjCommDB.mintPrintSEQ_999 and the staff number, after pfcGetRrinrSEQ_999 has been
' called.
Imports GrapeCity.ActiveReports

Public Class mFrmRptPrint
#Region " 定数定義 "
    Const mstrPGMID As String = "商品抽出一覧" ' パッケージＩＤ
#End Region

    '==============================================================
    'クラス名　　　：mFrmRptPrint
    '機能　　　　　：抽出一覧(帳票)
    '==============================================================

    Private WithEvents btn1 As New ToolStripButton("F1 終了")
    ''' <summary>
    ''' The button captions name the same keys that Viewer1_KeyDown handles, so the buttons and the
    ''' keys lead to the same actions.
    ''' </summary>
    Private WithEvents btn2 As New ToolStripButton("F9 印刷")

#Region "フォームの表示設定"

    ''' <summary>
    ''' Runs once at load, so a later move of the window or a zoom chosen in the viewer stays.
    ''' </summary>
    Private Sub mFrmRptPrint_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        With gobj画面
            ' The resolution is assigned before sub画面Check runs, and the form size, viewer size
            ' and zoom below are all read from gobj画面 after that call.
            .Pint画面解像度 = CInt(gobjCommDB.Xml初期設定.Xml画面解像度)
            .sub画面Check()
            ' フォームのサイズ設定を行う                              
            Select Case .PintStartPosition
                ' 0 centres the form and 1 pins it to the top-left corner; any other value keeps
                ' the designer's start position.
                Case 0  'センター
                    Me.StartPosition = FormStartPosition.CenterScreen
                Case 1
                    Me.StartPosition = FormStartPosition.Manual
                    Me.Location = New Point(0, 0)
            End Select
            Me.Size = New Size(.PintFrmWidth, .PintFrmHeight)
            Viewer1.Height = .PintVewHeight
            Viewer1.Width = .PintVewWidth
            Viewer1.ReportViewer.Zoom = gobj画面.PdecZoom
        End With
    End Sub
#End Region

#Region "フォームロード"
    ''' <summary>
    ''' Builds the sorted print table and runs the chosen output mode.
    ''' </summary>
    Private Sub mFrm商品抽出リスト_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strSort As String = "TENPO , CD"
        ' Setting Sort on DefaultView also leaves that order on gDBTable's shared default view
        ' after this form closes.
        Dim Dv As DataView = gDBTable.DefaultView '初期生成
        Dim dtb As DataTable

        '並び替え作成
        Dim dbr As DataRowView

        ' Clone copies only the columns and constraints, so dtb starts empty and receives rows in
        ' view order.
        dtb = gDBTable.Clone

        '印刷処理
        gobjCommDB.pfcGetSysdate()
        gobjCommDB.pfcGetRrinrSEQ_999()

        ' 0 orders by store then code, 1 by code then store, 2 by department then code, 3 by name
        ' then code; any other value keeps the store-then-code default.
        Select Case gint出力順位
            Case 0
                strSort = " TENPO , CD"
            Case 1
                strSort = " CD , TENPO "
            Case 2
                strSort = " BUMON , CD "
            Case 3
                strSort = " NM , CD "
        End Select

        Dv.Sort = strSort

        ' ImportRow copies each row as the view presents it. For example, with order 2, a row with
        ' BUMON 1 and CD 20 lands before one with BUMON 3 and CD 10.
        For Each dbr In Dv
            dtb.ImportRow(dbr.Row)
        Next

        ' Clear runs on the table gPrintDBTable pointed to before it is replaced, so gPrintDBTable
        ' must not be Nothing here.
        gPrintDBTable.Clear()
        gPrintDBTable = dtb

        Select Case gintPrintType
            Case 1 '印刷プレビュー
                ' The new thread only hands subCreateRun to Viewer1 through Invoke, so the report
                ' itself is built on the form's thread.
                Dim thr As New System.Threading.Thread(AddressOf Thread1)
                'フォームを作ったスレッドで実行されるようにする
                thr.IsBackground = True
                'アパートメント状態をSTAにする必要あり
                thr.SetApartmentState(System.Threading.ApartmentState.STA)
                'スレッドを開始する
                thr.Start()

                gobjCommDB.psbログ出力("商品抽出一覧,商品抽出リストプレビュー ,文書管理連番 :" & Format(gobjCommDB.mintPrintSEQ_999, "00000000") & ",担当者 : " & Format(glngIni担当者, "000000000000"))

            Case 2 '即時印刷
                Dim rptSMP_MS As New Rpt商品抽出リスト
                Dim blnExistsPrint As Boolean
                blnExistsPrint = False

                Viewer1.Document = rptSMP_MS.Document

                ' With NON the document prints with the print dialog and progress dialog shown;
                ' with a named printer both are turned off.
                If gstrIniプリンター = "NON" Then
                    rptSMP_MS.Run(False)
                    rptSMP_MS.Document.Print(True, True, False)
                    blnExistsPrint = True
                Else
                    '指定プリンタ有り
                    For Each prtSetScn As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                        ' The name must match an installed printer exactly. If "PRN-A" is not
                        ' installed, the loop ends with blnExistsPrint still False and the
                        ' fallback below prints through the dialog.
                        If prtSetScn = gstrIniプリンター Then
                            rptSMP_MS.Document.Printer.PrinterName = gstrIniプリンター
                            rptSMP_MS.Run(False)
                            rptSMP_MS.Document.Print(False, False, False)
                            blnExistsPrint = True
                            Exit For
                        End If
                    Next prtSetScn
                End If
                If blnExistsPrint = False Then
                    rptSMP_MS.Run(False)
                    rptSMP_MS.Document.Print(True, True, False)

                End If

                ' DialogResult ends this modal form; Close would not under Mono while the list is the active
                ' form. It does not end this method, so the log line after it still runs.
                Me.DialogResult = DialogResult.Cancel

                gobjCommDB.psbログ出力("商品抽出一覧,商品抽出リスト即印字 ,文書管理連番 :" & Format(gobjCommDB.mintPrintSEQ_999, "00000000") & ",担当者 : " & Format(glngIni担当者, "000000000000"))
            Case 3 'PDF

                Dim rptSMP_MS As New Rpt商品抽出リスト
                Viewer1.Document = rptSMP_MS.Document
                ' Run must finish before the export, so the document has pages to write.
                rptSMP_MS.Run()

                ' The PDF goes to the path held in mstrCSV_Write_File_Name, the same field used
                ' for CSV output.
                PdfExport1.Export(rptSMP_MS.Document, gobjCommDB.mstrCSV_Write_File_Name)

                Me.DialogResult = DialogResult.Cancel
                gobjCommDB.psbログ出力("商品抽出一覧,商品抽出リストＰＤＦ ,文書管理連番 :" & Format(gobjCommDB.mintPrintSEQ_999, "00000000") & ",担当者 : " & Format(glngIni担当者, "000000000000"))

        End Select

    End Sub

    Private Sub Thread1()
        ' Invoke blocks this background thread until subCreateRun has finished on the UI thread.
        Viewer1.Invoke(New CreatereportDelegate(AddressOf subCreateRun))
    End Sub

    Private Sub subCreateRun()

        Dim rptSMP_MS As New Rpt商品抽出リスト

        Viewer1.Document = rptSMP_MS.Document

        ' Only a setting of 1 passes True to Run; every other value uses the overload with no
        ' arguments.
        If gintIniTotalPage = 1 Then
            rptSMP_MS.Run(True)
        Else
            rptSMP_MS.Run()
        End If

    End Sub
#End Region


#Region "フォームShown"
    ''' <summary>
    ''' Shown fires once, so the two buttons are added to the viewer toolbar only once, F9 print
    ''' first, then F1 exit.
    ''' </summary>
    Private Sub rptfrm商品抽出リスト_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        With Me
            .StartPosition = FormStartPosition.CenterScreen
            .MaximizeBox = False
            .MinimizeBox = False
            .FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
            .BringToFront()
        End With
        With Me.Viewer1.Toolbar.ToolStrip
            .Items.Add(btn2)
            .Items.Add(btn1)

        End With

    End Sub
#End Region

    ''' <summary>
    ''' The two tests are separate, so F1 closes the form and F9 prints; the keys are seen only
    ''' while the viewer has focus.
    ''' </summary>
    Private Sub Viewer1_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Viewer1.KeyDown

        '先に押されたのは F1 ？
        If e.KeyCode = Keys.F1 Then
            '終了処理実行
            Me.Close()
        End If

        '先に押されたのは F9 ？
        If e.KeyCode = Keys.F9 Then

            '印刷処理実行
            subPRINT_Go()

        End If

    End Sub

#Region "印刷"

    Private Sub btn2_Click(sender As System.Object, e As System.EventArgs) Handles btn2.Click
        '印刷処理実行
        subPRINT_Go()
    End Sub

    Private Sub btn1_Click(sender As System.Object, e As System.EventArgs) Handles btn1.Click
        Me.Close()
    End Sub

#End Region

    ''' <summary>
    ''' Prints the previewed document through a print dialog and closes the form only if the user
    ''' confirms; on cancel the preview stays open.
    ''' </summary>
    Private Sub subPRINT_Go()

        Me.Refresh()

        Dim pdPrintDialog As New PrintDialog

        ' The dialog is bound to the report's own printer object, so the settings chosen in it
        ' apply to the printed document.
        pdPrintDialog.Document = Viewer1.Document.Printer
        ' ファイルへ出力は「いいえ」に
        pdPrintDialog.AllowPrintToFile = False


        '印刷設定がページ指定だと最初だけしか印刷されない対策
        '全ページを印刷対象とする
        If Viewer1.Document.Pages.Count > 1 Then
            ' For a 3-page report this preselects pages 1 to 3; a one-page report keeps the
            ' dialog's default range.
            pdPrintDialog.AllowSomePages = True
            pdPrintDialog.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.SomePages
            pdPrintDialog.PrinterSettings.FromPage = 1
            pdPrintDialog.PrinterSettings.ToPage = Viewer1.Document.Pages.Count
        End If

        '印刷ダイアログを表示にする
        If pdPrintDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The first two arguments of Print are False because the dialog above has already
            ' taken the settings.
            Me.Cursor = Cursors.WaitCursor

            Me.Refresh()

            Viewer1.Document.Print(False, False, False)

            Me.Cursor = Cursors.Default

            pdPrintDialog = Nothing

            Me.Close()

        End If

        pdPrintDialog = Nothing

    End Sub

#Region "印刷終了処理"

    Private Sub onEndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        Me.Close()

    End Sub
#End Region
    ''' <summary>
    ''' Wraps subCreateRun so that Thread1 can pass it to Viewer1.Invoke.
    ''' </summary>
    Delegate Sub CreatereportDelegate() '作成メソッド用デリゲートの宣言

End Class
