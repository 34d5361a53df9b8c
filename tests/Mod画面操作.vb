Imports System.Reflection
Imports Oracle.DataAccess.Client

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

'********************************************************************************
'処理概要　　：　テスト用の画面操作
'機能説明　　：　画面を ShowDialog で開き、タイマーで手順を順に実行する。
'　　　　　　：　手順は、終わると True、まだ待つ時 False を返す (待つ手順は止まらないこと)。
'　　　　　　：　モーダルの中でもタイマーは動くので、メッセージへの応答も手順に書ける。
'********************************************************************************
Public Module Mod画面操作

    ''' <summary>
    ''' Repository root, found once when the module is first used. subDB_Reset runs its SQL scripts
    ''' from here. The loop climbs one folder per pass from the test output folder until it reaches
    ''' a folder that holds src/DB. For example, "/r/tests/bin/Debug/" is trimmed to
    ''' "/r/tests/bin/Debug", and its parent "/r/tests/bin" is checked next.
    ''' </summary>
    Public gstrRoot As String = fncRoot_Get()

    Private Function fncRoot_Get() As String
        Dim strDir As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until IO.Directory.Exists(IO.Path.Combine(strDir, "src", "DB"))
            strDir = IO.Path.GetDirectoryName(strDir.TrimEnd("/"c))
        Loop
        Return strDir
    End Function

    'スキーマとサンプルデータの入れ直し
    Public Sub subDB_Reset()
        ' Both scripts run through sh, so "&&" skips loading the data when the schema script
        ' fails. The test waits for the process and fails unless the exit code is 0.
        Dim prc As Process = Process.Start(New ProcessStartInfo("sh", "-c ""mysql < src/DB/schema.sql && mysql < src/DB/data.sql""") With {
                                           .WorkingDirectory = gstrRoot, .UseShellExecute = False})
        prc.WaitForExit()
        Assert.Equal(0, prc.ExitCode)
    End Sub

    Public Function fncSQL(ByVal strSQL As String) As Object
        Dim objCommDB As clsCommDB.mclsCommDB = fncCommDB_Open()
        ' Each call opens its own CommDB and closes it afterwards, so a check reads the database
        ' apart from any connection a form under test holds. ExecuteScalar returns the first
        ' column of the first row.
        Dim objValue As Object = New OracleCommand(strSQL, objCommDB.mcnnMate).ExecuteScalar()
        objCommDB.mcnnMate.Close()
        Return objValue
    End Function

    '呼出し例と同じく、設定と DB を開いた CommDB
    Public Function fncCommDB_Open() As clsCommDB.mclsCommDB
        Dim objCommDB As New clsCommDB.mclsCommDB
        ' pfc共通開始 reads INI\初期設定.xml under this folder, so the settings file must be copied into
        ' the test output folder. Either failure fails the test at once.
        objCommDB.mstrPATH = AppDomain.CurrentDomain.BaseDirectory
        Assert.True(objCommDB.pfc共通開始(Nothing))
        Assert.True(objCommDB.pfcDBOpen())
        Return objCommDB
    End Function

    '呼出し例と同じく一覧を作る (strPairs は "店舗:商品" の組、1 から)
    Public Function fnc一覧_New(ByVal objCommDB As clsCommDB.mclsCommDB, ByVal ParamArray strPairs() As String) As Frm商品抽出一覧.mFrm商品抽出一覧
        Dim frm As New Frm商品抽出一覧.mFrm商品抽出一覧
        ' The arrays hold Length + 1 items and index 0 is left at zero, because the pairs are
        ' stored from 1. For example, "1:100", "2:200" gives TENPO {0,1,2}, SYOHN {0,100,200} and
        ' SYOHN_Max 2.
        Dim intTENPO(strPairs.Length) As Integer
        Dim lngSYOHN(strPairs.Length) As Long
        For intI As Integer = 1 To strPairs.Length
            intTENPO(intI) = CInt(Split(strPairs(intI - 1), ":")(0))
            lngSYOHN(intI) = CLng(Split(strPairs(intI - 1), ":")(1))
        Next
        ' The masters are read through a second CommDB, which is closed once the four tables are
        ' loaded. When objCommDB is Nothing, frm.CommDB is left as the form sets it.
        Dim objMaster As clsCommDB.mclsCommDB = fncCommDB_Open()
        If objCommDB IsNot Nothing Then frm.CommDB = objCommDB
        frm.dtbTENPO = Mod呼出し例.fncMaster_Read(objMaster, "TENPO")
        frm.dtbBUMON = Mod呼出し例.fncMaster_Read(objMaster, "BUMON")
        frm.dtbSIIRE = Mod呼出し例.fncMaster_Read(objMaster, "SIIRE")
        frm.dtbMAKER = Mod呼出し例.fncMaster_Read(objMaster, "MAKER")
        objMaster.mcnnMate.Close()
        frm.HeaderTitle = "テスト一覧"
        frm.lng担当者 = 7
        frm.TENPO = intTENPO
        frm.SYOHN = lngSYOHN
        frm.SYOHN_Max = strPairs.Length
        frm.SEL_有効 = False
        frm.SyohnMulti = False
        frm.SyohnTenpoLock = 0
        Return frm
    End Function

    ''' <summary>手順: Ready が True になったら Action を 1 回実行する (Ready は止まらないこと)</summary>
    Public Class 手順
        ''' <summary>
        ''' Ready is polled on the UI thread every 100 ms until it returns True, so it must return
        ''' at once and must never block.
        ''' </summary>
        Public Ready As Func(Of Boolean)
        Public Action As Action
    End Class

    '画面を開き、手順を実行する
    Public Sub subShowDialog(ByVal frm As Form, ByVal ParamArray steps() As 手順)
        subRun(Sub() frm.ShowDialog(), steps)
    End Sub

    'subModal (画面を開く処理) の間、手順を順に実行する。手順が残ったまま終わった時や時間切れは失敗。
    '手順ごとにタイマーを作り、Action の前に次の手順のタイマーを動かす (Mono のタイマーは自分の Tick の中では動かないので、
    'Action がモーダルを開いても次の手順が動く)
    Public Sub subRun(ByVal subModal As Action, ByVal ParamArray steps() As 手順)
        ' intDone is the number of steps whose Ready has passed. dtmLimit is one 60-second budget
        ' for the whole run, not a limit per step. exErr keeps only the first failure.
        Dim intDone As Integer = 0
        Dim dtmLimit As Date = Now.AddSeconds(60)
        Dim exErr As Exception = Nothing
        Dim lstTimer As New List(Of Timer)
        Dim subStart As Action(Of Integer) = Nothing
        ' subStart is declared first and assigned afterwards so that the lambda can call itself to
        ' start the next step.
        subStart = Sub(intI)
                       If intI >= steps.Length Then Exit Sub
                       Dim tmr As New Timer With {.Interval = 100}
                       lstTimer.Add(tmr)
                       AddHandler tmr.Tick,
                           Sub()
                               ' The timeout message lists the type names of all open forms, which
                               ' shows where the run stopped.
                               If Now > dtmLimit And exErr Is Nothing Then exErr = New TimeoutException("手順 " & intI & " で時間切れ (" & String.Join(",", Application.OpenForms.Cast(Of Form).Select(Function(f) f.GetType.Name)) & ")")
                               Try
                                   If exErr IsNot Nothing Then
                                       ' After any failure, each timer still running stops at its
                                       ' next tick and every form is closed, so the blocking
                                       ' subModal returns.
                                       tmr.Stop()
                                       subAll_Close()
                                   ElseIf steps(intI).Ready() Then
                                       tmr.Stop()
                                       ' The order matters here. The step is counted and the next
                                       ' step's timer is started before Action runs. If Action
                                       ' opens a modal form, its ShowDialog blocks this tick, yet
                                       ' the next step can still run.
                                       intDone = intI + 1
                                       subStart(intI + 1)
                                       steps(intI).Action()
                                   End If
                               Catch ex As Exception
                                   exErr = ex
                                   subAll_Close()
                               End Try
                           End Sub
                       tmr.Start()
                   End Sub
        subStart(0)
        ' This call blocks until the form closes. All the step timers tick inside its message
        ' loop.
        subModal()
        For Each tmr As Timer In lstTimer
            tmr.Dispose()
        Next
        ' A recorded failure is rethrown first. Otherwise the run fails if the form closed before
        ' every step had become ready.
        If exErr IsNot Nothing Then Throw New Exception("画面操作の失敗: " & exErr.ToString, exErr)
        Assert.True(intDone >= steps.Length, "手順 " & intDone & " の前に画面が閉じた")
    End Sub

    Private Sub subAll_Close()
        ' Forms are closed newest first, and the list is copied with ToArray because closing a
        ' form changes OpenForms. Setting DialogResult ends the modal loop of a modal form; any
        ' other form is closed directly.
        For Each frmOpen As Form In Application.OpenForms.Cast(Of Form).Reverse.ToArray
            If frmOpen.Modal Then frmOpen.DialogResult = DialogResult.Cancel Else frmOpen.Close()
        Next
    End Sub

    '手順: 画面が開き、条件を満たしたら処理する
    Public Function fnc手順(Of T As Form)(ByVal fncReady As Func(Of T, Boolean), ByVal subAction As Action(Of T)) As 手順
        ' The step is ready only when a form of type T is open and visible and fncReady accepts
        ' it. Action looks the form up again when it runs.
        Return New 手順 With {.Ready = Function()
                                         Dim frm As T = fnc画面(Of T)()
                                         Return frm IsNot Nothing AndAlso frm.Visible AndAlso fncReady(frm)
                                     End Function,
                            .Action = Sub() subAction(fnc画面(Of T)())}
    End Function

    '開いている画面 (無ければ Nothing)
    Public Function fnc画面(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T).FirstOrDefault
    End Function

    'メッセージボックス (Mono の MessageBoxForm)
    Public Function fncMsgBox() As Form
        ' The form is matched by its type name because it is found by name, not by a type the
        ' tests can reference.
        Return Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType.Name = "MessageBoxForm")
    End Function

    Public Function fncMsgBox_Text(ByVal frmMsg As Form) As String
        ' The private field msgbox_text is read by reflection. If the field is absent, GetField
        ' returns Nothing and the call fails.
        Return CStr(frmMsg.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frmMsg))
    End Function

    'メッセージが出るのを待ち、文を lstText に入れて応答する
    Public Function fncMsgBox_応答(ByVal lstText As List(Of String), ByVal intResult As DialogResult) As 手順
        Return New 手順 With {.Ready = Function() fncMsgBox() IsNot Nothing,
                            .Action = Sub()
                                          ' The text is recorded before the answer is given.
                                          ' Setting DialogResult then closes the message box.
                                          lstText.Add(fncMsgBox_Text(fncMsgBox()))
                                          fncMsgBox().DialogResult = intResult
                                      End Sub}
    End Function

    'ファイル・印刷のダイアログ (Mono では CommonDialog の DialogForm が画面)
    Public Function fncCommonDialog(Of T As CommonDialog)() As T
        ' Only a visible DialogForm counts. Its private "owner" field is the CommonDialog that T
        ' is tested against, so a file dialog and a print dialog are told apart.
        For Each frm As Form In Application.OpenForms
            If frm.GetType.Name = "DialogForm" AndAlso frm.Visible Then
                Dim objDialog As Object = fncField(Of Object)(frm, "owner")
                If TypeOf objDialog Is T Then Return CType(objDialog, T)
            End If
        Next
        Return Nothing
    End Function

    Public Function fncField(Of T)(ByVal obj As Object, ByVal strName As String) As T
        Dim typ As Type = obj.GetType
        ' GetField with NonPublic does not return private fields declared on a base type, so the
        ' loop climbs base types until one declares strName. The field must exist somewhere in the
        ' chain.
        Do Until typ.GetField(strName, BindingFlags.NonPublic Or BindingFlags.Instance) IsNot Nothing
            typ = typ.BaseType
        Loop
        Return CType(typ.GetField(strName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(obj), T)
    End Function

    '保存ダイアログを待ち、題名とファイル名を lstInfo に入れて strFile で保存する (Nothing はキャンセル)
    Public Function fncFileDialog_応答(ByVal strFile As String, Optional ByVal lstInfo As List(Of String) = Nothing) As 手順
        Return New 手順 With {.Ready = Function() fncCommonDialog(Of FileDialog)() IsNot Nothing,
                            .Action = Sub()
                                          Dim dlg As FileDialog = fncCommonDialog(Of FileDialog)()
                                          ' Each entry is "Title|InitialDirectory|file name box
                                          ' text", for example "t|/tmp|a.csv".
                                          If lstInfo IsNot Nothing Then lstInfo.Add(dlg.Title & "|" & dlg.InitialDirectory & "|" & fncField(Of ComboBox)(dlg, "fileNameComboBox").Text)
                                          If strFile Is Nothing Then
                                              ' Nothing clicks Cancel. Any other value is typed
                                              ' into the file name box, and then the save button
                                              ' is clicked.
                                              fncField(Of Button)(dlg, "cancelButton").PerformClick()
                                          Else
                                              fncField(Of ComboBox)(dlg, "fileNameComboBox").Text = strFile
                                              fncField(Of Button)(dlg, "openSaveButton").PerformClick()
                                          End If
                                      End Sub}
    End Function

    '印刷ダイアログを待ち、OK (False はキャンセル) を押す
    Public Function fncPrintDialog_応答(ByVal blnOK As Boolean) As 手順
        Return New 手順 With {.Ready = Function() fncCommonDialog(Of PrintDialog)() IsNot Nothing,
                            .Action = Sub() fncField(Of Button)(fncCommonDialog(Of PrintDialog)(), If(blnOK, "accept_button", "cancel_button")).PerformClick()}
    End Function

    'CUPS の PDF プリンターの出力 (印刷の前に subPrint_Clear)
    Public Const gstrPRINT As String = "/tmp/mate/PRINT"

    Public Sub subPrint_Clear()
        ' Every file in the folder is deleted, not only the PDFs. The folder must already exist,
        ' or GetFiles throws.
        For Each strFile As String In IO.Directory.GetFiles(gstrPRINT)
            IO.File.Delete(strFile)
        Next
    End Sub

    '印刷された PDF の文 (出るまで 30 秒待つ。無ければ Nothing)
    Public Function fncPrint_Text() As String
        Dim dtmLimit As Date = Now.AddSeconds(30)
        ' The folder is checked every 500 ms for up to 30 seconds.
        Do While IO.Directory.GetFiles(gstrPRINT, "*.pdf").Length = 0 And Now < dtmLimit
            Threading.Thread.Sleep(500)
        Loop
        If IO.Directory.GetFiles(gstrPRINT, "*.pdf").Length = 0 Then Return Nothing
        ' After a PDF appears, the code waits one more second so that a file still being written
        ' is not read. Only the first PDF found is used.
        Threading.Thread.Sleep(1000)
        Return fncPDF_Text(IO.Directory.GetFiles(gstrPRINT, "*.pdf")(0))
    End Function

    Public Function fncPDF_Text(ByVal strFile As String) As String
        ' "-layout" keeps the page's columns, and "-" sends the text to standard output. Output is
        ' read to the end before WaitForExit so that a full pipe cannot stall the process.
        Dim prc As Process = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & strFile & """ -") With {
                                           .UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8})
        Dim strText As String = prc.StandardOutput.ReadToEnd()
        prc.WaitForExit()
        Return strText
    End Function

    '文の中の語の並び (見つかった語だけ、出てくる順)
    Public Function fnc語順(ByVal strText As String, ByVal ParamArray strWords() As String) As String
        ' Words missing from the text are dropped, and the rest are sorted by their first
        ' position. For example, text "B A C" with words A, B, D gives "B,A".
        Return String.Join(",", strWords.Where(Function(w) strText.Contains(w)).OrderBy(Function(w) strText.IndexOf(w)))
    End Function

    'コントロールのキー操作 (KeyDown・KeyUp)
    Public Sub subKey(ByVal ctl As Control, ByVal keyData As Keys, Optional ByVal blnUp As Boolean = False)
        ' Calling the protected OnKeyDown or OnKeyUp raises the control's key events directly,
        ' without any window messages.
        subInvoke(ctl, If(blnUp, "OnKeyUp", "OnKeyDown"), New KeyEventArgs(keyData))
    End Sub

    'コントロールの非公開の On…・Process… を呼ぶ (キー・クリック・フォーカスの操作)
    Public Sub subInvoke(ByVal ctl As Control, ByVal strMethod As String, ByVal ParamArray args() As Object)
        ' The method is found by name alone and invoked with args, so the arguments must match
        ' that method's parameters.
        ctl.GetType.GetMethod(strMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, args)
    End Sub

    'Shift を押したままキーを押す (パネルは Shift の KeyDown でキーを切り替える)
    Public Sub subShiftKey(ByVal ctl As Control, ByVal keyData As Keys)
        ' A KeyDown for Shift alone comes first, then the key with the Shift modifier. No KeyUp is
        ' sent, so the control still treats Shift as held.
        subKey(ctl, Keys.ShiftKey Or Keys.Shift)
        subKey(ctl, keyData Or Keys.Shift)
    End Sub

    '手順: 一覧の抽出・表示が終わってから処理する
    Public Function fnc表示後(ByVal subAction As Action(Of Frm商品抽出一覧.mFrm商品抽出一覧)) As 手順
        ' The step becomes ready once the form's lbl抽出 label has text.
        Return fnc手順(Of Frm商品抽出一覧.mFrm商品抽出一覧)(Function(f) f.lbl抽出.Text <> "", subAction)
    End Function

    '一覧の行の "店舗:商品"
    Public Function fnc行(ByVal frm As Frm商品抽出一覧.mFrm商品抽出一覧) As String
        ' The output uses the same "店舗:商品" form as the input to fnc一覧_New, joined with commas, for
        ' example "1:100,2:200".
        Return String.Join(",", frm.dbTable.Rows.Cast(Of DataRow).Select(Function(r) r("TENPO").ToString & ":" & r("CD").ToString))
    End Function
End Module

''' <summary>テストの基底: サンプルデータを入れ直し、設定と DB を開いた CommDB を用意し、印刷の出力を空にする</summary>
Public MustInherit Class Test基底
    Implements IDisposable

    Protected mobjCommDB As clsCommDB.mclsCommDB

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts from the sample data with an
    ''' empty print folder. The assembly setting that turns off parallel runs keeps tests from
    ''' sharing the database, the print folder and the open forms at the same time.
    ''' </summary>
    Public Sub New()
        subDB_Reset()
        mobjCommDB = fncCommDB_Open()
        subPrint_Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only the connection opened in New is closed here. fncSQL and fnc一覧_New close the
        ' connections they open themselves.
        mobjCommDB.mcnnMate.Close()
    End Sub
End Class
