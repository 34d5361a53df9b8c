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
        Dim prc As Process = Process.Start("sh", "-c ""mysql < src/DB/schema.sql && mysql < src/DB/data.sql""")
        prc.StartInfo.WorkingDirectory = gstrRoot
        prc.WaitForExit()
    End Sub

    Public Function fncSQL(ByVal strSQL As String) As Object
        Dim objCommDB As clsCommDB.mclsCommDB = fncCommDB_Open()
        Dim objValue As Object = New OracleCommand(strSQL, objCommDB.mcnnMate).ExecuteScalar()
        objCommDB.mcnnMate.Close()
        Return objValue
    End Function

    '呼出し例と同じく、設定と DB を開いた CommDB
    Public Function fncCommDB_Open() As clsCommDB.mclsCommDB
        Dim objCommDB As New clsCommDB.mclsCommDB
        objCommDB.mstrPATH = AppDomain.CurrentDomain.BaseDirectory
        Assert.True(objCommDB.pfc共通開始(Nothing))
        Assert.True(objCommDB.pfcDBOpen())
        Return objCommDB
    End Function

    '呼出し例と同じく一覧を作る (strPairs は "店舗:商品" の組、1 から)
    Public Function fnc一覧_New(ByVal objCommDB As clsCommDB.mclsCommDB, ByVal ParamArray strPairs() As String) As Frm商品抽出一覧.mFrm商品抽出一覧
        Dim frm As New Frm商品抽出一覧.mFrm商品抽出一覧
        Dim intTENPO(strPairs.Length) As Integer
        Dim lngSYOHN(strPairs.Length) As Long
        For intI As Integer = 1 To strPairs.Length
            intTENPO(intI) = CInt(Split(strPairs(intI - 1), ":")(0))
            lngSYOHN(intI) = CLng(Split(strPairs(intI - 1), ":")(1))
        Next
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

    '画面を開き、手順を実行する
    Public Sub subShowDialog(ByVal frm As Form, ByVal ParamArray 手順() As Func(Of Boolean))
        subRun(Sub() frm.ShowDialog(), 手順)
    End Sub

    'subModal (画面を開く処理) の間、手順を実行する。手順が残ったまま終わった時や時間切れは失敗
    Public Sub subRun(ByVal subModal As Action, ByVal ParamArray 手順() As Func(Of Boolean))
        Dim intStep As Integer = 0
        Dim dtmLimit As Date = Now.AddSeconds(60)
        Dim tmr As New Timer With {.Interval = 100}
        Dim exErr As Exception = Nothing
        AddHandler tmr.Tick,
            Sub()
                Dim intI As Integer = intStep
                If intI >= 手順.Length Then Exit Sub
                If Now > dtmLimit Or exErr IsNot Nothing Then
                    If exErr Is Nothing Then exErr = New TimeoutException("手順 " & intI & " で時間切れ")
                    subAll_Close()
                    Exit Sub
                End If
                intStep = intI + 1
                Try
                    If 手順(intI)() = False Then intStep = intI
                Catch ex As Exception
                    exErr = ex
                    subAll_Close()
                End Try
            End Sub
        tmr.Start()
        subModal()
        tmr.Dispose()
        If exErr IsNot Nothing Then Throw New Exception("画面操作の失敗: " & exErr.ToString, exErr)
        Assert.True(intStep >= 手順.Length, "手順 " & intStep & " の前に画面が閉じた")
    End Sub

    Private Sub subAll_Close()
        For Each frmOpen As Form In Application.OpenForms.Cast(Of Form).Reverse.ToArray
            If frmOpen.Modal Then frmOpen.DialogResult = DialogResult.Cancel Else frmOpen.Close()
        Next
    End Sub

    '手順: 画面が開き、条件を満たすまで待ってから処理する
    Public Function fnc手順(Of T As Form)(ByVal fncReady As Func(Of T, Boolean), ByVal subAction As Action(Of T)) As Func(Of Boolean)
        Return Function()
                   Dim frm As T = fnc画面(Of T)()
                   If frm Is Nothing OrElse frm.Visible = False OrElse fncReady(frm) = False Then Return False
                   subAction(frm)
                   Return True
               End Function
    End Function

    '開いている画面 (無ければ Nothing)
    Public Function fnc画面(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T).FirstOrDefault
    End Function

    'メッセージボックス (Mono の MessageBoxForm)
    Public Function fncMsgBox() As Form
        Return Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType.Name = "MessageBoxForm")
    End Function

    Public Function fncMsgBox_Text(ByVal frmMsg As Form) As String
        Return CStr(frmMsg.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frmMsg))
    End Function

    'メッセージが出るのを待ち、文を lstText に入れて応答する
    Public Function fncMsgBox_応答(ByVal lstText As List(Of String), ByVal intResult As DialogResult) As Func(Of Boolean)
        Return Function()
                   Dim frmMsg As Form = fncMsgBox()
                   If frmMsg Is Nothing Then Return False
                   lstText.Add(fncMsgBox_Text(frmMsg))
                   frmMsg.DialogResult = intResult
                   Return True
               End Function
    End Function

    'コントロールのキー操作 (KeyDown・KeyUp)
    Public Sub subKey(ByVal ctl As Control, ByVal keyData As Keys, Optional ByVal blnUp As Boolean = False)
        GetType(Control).GetMethod(If(blnUp, "OnKeyUp", "OnKeyDown"), BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, New Object() {New KeyEventArgs(keyData)})
    End Sub

    'フォームの非公開メンバー (デザイナーのコントロール)
    Public Function fnc部品(Of T)(ByVal frm As Object, ByVal strName As String) As T
        Return CType(frm.GetType.GetField("_" & strName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), T)
    End Function
End Module
