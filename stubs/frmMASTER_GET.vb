'*******************************************************************************
' スタンドイン: frmMASTER_GET.mfrmMASTER_GET (スイートのマスタ検索画面)
' マスタ 23 (クラス) のコードと名称を一覧し、Enter かダブルクリックで選ぶ。
' Escape は選ばずに戻る。条件 1・2 はその列を From～To に絞る。
'*******************************************************************************
Imports Oracle.DataAccess.Client

Namespace frmMASTER_GET

    Public Class mfrmMASTER_GET
        Inherits Form

        Public mobjCmn As clsCommDB.mclsCommDB
        Public mcnnMate As OracleConnection
        Public mblnInCond1_Flag As Boolean
        Public mstrInCond1_Name As String = ""
        Public mlngInCond1_From As Long
        Public mlngInCond1_To As Long
        Public mblnInCond2_Flag As Boolean
        Public mstrInCond2_Name As String = ""
        Public mlngInCond2_From As Long
        Public mlngInCond2_To As Long
        Public mintInMaster As Integer
        Public mintInKaisya As Integer
        Public mblnOutFlag As Boolean
        Public mlngOutCD As Long
        Public WithEvents dgvList As New DataGridView
        Private mctlFocus As Control          '開いた時にフォーカスのあったコントロール

        Public Sub New()
            Me.Text = "マスタ検索"
            Me.ClientSize = New Size(320, 440)
            Me.StartPosition = FormStartPosition.CenterScreen
            With dgvList
                .Dock = DockStyle.Fill
                .ReadOnly = True
                .AllowUserToAddRows = False
                .RowHeadersVisible = False
                .MultiSelect = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            End With
            Me.Controls.Add(dgvList)
        End Sub

        '表示の度にマスタを読み直す。閉じる時はフォーカスを開いた時のコントロールに戻す
        '(Windows はモーダルを閉じるとフォーカスを戻すが、Mono は戻さない)
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            If Me.Visible Then
                mctlFocus = Nothing
                For Each frm As Form In Application.OpenForms
                    If frm IsNot Me And mctlFocus Is Nothing Then mctlFocus = fncFocused(frm)
                Next
            ElseIf mctlFocus IsNot Nothing Then
                mctlFocus.Focus()
            End If
            MyBase.OnVisibleChanged(e)
            If Me.Visible Then subList_Read()
        End Sub

        Private Function fncFocused(ByVal ctlParent As Control) As Control
            Dim ctlFound As Control
            For Each ctl As Control In ctlParent.Controls
                ctlFound = If(ctl.Focused, ctl, fncFocused(ctl))
                If ctlFound IsNot Nothing Then Return ctlFound
            Next
            Return Nothing
        End Function

        Private Sub subList_Read()
            Dim cmd As New OracleCommand
            Dim dtbList As New DataTable
            Dim strTable As String = ""

            mblnOutFlag = False
            Select Case mintInMaster
                Case 23
                    strTable = "CLASS"
            End Select
            cmd.Connection = mcnnMate
            cmd.CommandText = "SELECT CD AS コード, NM AS 名称 FROM " & strTable & " WHERE KAISYA = @KAISYA"
            cmd.Parameters.AddWithValue("@KAISYA", mintInKaisya)
            If mblnInCond1_Flag Then
                cmd.CommandText &= " AND " & mstrInCond1_Name & " BETWEEN @FROM1 AND @TO1"
                cmd.Parameters.AddWithValue("@FROM1", mlngInCond1_From)
                cmd.Parameters.AddWithValue("@TO1", mlngInCond1_To)
            End If
            If mblnInCond2_Flag Then
                cmd.CommandText &= " AND " & mstrInCond2_Name & " BETWEEN @FROM2 AND @TO2"
                cmd.Parameters.AddWithValue("@FROM2", mlngInCond2_From)
                cmd.Parameters.AddWithValue("@TO2", mlngInCond2_To)
            End If
            cmd.CommandText &= " ORDER BY CD"
            Using rd As OracleDataReader = cmd.ExecuteReader()
                dtbList.Load(rd)
            End Using
            dgvList.DataSource = dtbList
        End Sub

        Private Sub subSelect()
            If dgvList.CurrentRow Is Nothing Then Exit Sub
            mlngOutCD = CLng(dgvList.CurrentRow.Cells(0).Value)
            mblnOutFlag = True
            Me.Close()
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.Enter
                    subSelect()
                    Return True
                Case Keys.Escape
                    mblnOutFlag = False
                    Me.Close()
                    Return True
            End Select
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Private Sub dgvList_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvList.CellDoubleClick
            If e.RowIndex >= 0 Then subSelect()
        End Sub
    End Class

End Namespace
