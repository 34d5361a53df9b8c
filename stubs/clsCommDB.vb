'*******************************************************************************
' スタンドイン: clsCommDB.mclsCommDB (スイートの共通クラス)
' 設定ファイル、DB 接続、システム日付、文書管理連番、メッセージ、ログ出力、
' CSV/PDF の書込みファイル選択と CSV 書込みだけを持つ小さな代替品。
'*******************************************************************************
Imports System.IO
Imports System.Xml.Serialization
Imports Oracle.DataAccess.Client

Namespace clsCommDB

    Public Class mclsCommDB
        '設定ファイル INI\初期設定.xml の項目
        Public Structure XmlIniData
            Dim Xml会社 As String
            Dim Xml店舗 As String
            Dim Xml名称 As String
            Dim Xml端末 As String
            Dim Xml端末名称 As String
            Dim Xml担当者 As String
            Dim Xml複数起動 As String
            Dim Xmlオラクル As String
            Dim XmlCSV_READ_PATH As String
            Dim XmlCSV_READ_PATHLast As String
            Dim XmlCSV_READ_Last As String
            Dim XmlCSV_WRITE_PATH As String
            Dim XmlCSV_WRITE_PATHLast As String
            Dim XmlCSV_WRITE_Last As String
            Dim XmlEXCEL_PATH As String
            Dim XmlPDF_PATH As String
            Dim XmlLOG_PATH As String
            Dim XmlLOG As String
            Dim Xml端末Level As String
            Dim Xml担当Level As String
            Dim XmlメンテMode As String
            Dim Xml実行チェック As String
            Dim XmlSuperPassWord As String
            Dim XmlPrintNo As String
            Dim Xml検索 As String
            Dim Xml処理店舗 As String
            Dim XmlTotalPage As String
            Dim XmlDMType As String
            Dim XmlLABELType As String
            Dim Xml画面解像度 As String
            Dim Xmlプリンター As String
        End Structure

        Public mstrPATH As String
        Public gintSYS_TYPE As Integer = 0
        Public mstrSYSTEM_DIR As String = ""
        Public Xml初期設定 As XmlIniData
        Public mcnnMate As New OracleConnection

        Public mintSYSDATE As Int32
        Public mintSYSDATE_Time As Int32
        Public mintPrintSEQ_999 As Integer
        Public mstrMsg_1 As String = ""
        Public mstrMsg_2 As String = ""

        Public mstrCSV_Write_Title As String
        Public mstrCSV_Write_Path As String
        Public mstrCSV_Write_Name As String
        Public mstrCSV_Write_Filter As String
        Public mstrCSV_Write_Filter_Chk As String
        Public mstrCSV_Write_File_Name As String = ""
        Public mintCSV_Write_Status As Integer

        Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        '********************************************************************************
        '処理概要　　：　設定ファイル (mstrPATH\INI\初期設定.xml) の読込み
        '********************************************************************************
        Public Function pfc共通開始(ByVal objFrm As Object) As Boolean
            Try
                Using srReader As New StreamReader(Path.Combine(mstrPATH, "INI", "初期設定.xml"), Shift_JIS)
                    Xml初期設定 = CType(New XmlSerializer(GetType(XmlIniData)).Deserialize(srReader), XmlIniData)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        '********************************************************************************
        '処理概要　　：　設定 Xmlオラクル の接続文字列で DB をオープンする
        '********************************************************************************
        Public Function pfcDBOpen() As Boolean
            Try
                mcnnMate = New OracleConnection(Xml初期設定.Xmlオラクル)
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                psbログ出力ERR("DBOpen", ex.Message, Nothing)
                Return False
            End Try
        End Function

        '********************************************************************************
        '処理概要　　：　DB のシステム日付 (yyyyMMdd) と時刻 (HHmmss)
        '********************************************************************************
        Public Function pfcGetSysdate() As Boolean
            Dim cmd As New OracleCommand("SELECT CAST(DATE_FORMAT(NOW(), '%Y%m%d') AS SIGNED), CAST(DATE_FORMAT(NOW(), '%H%i%s') AS SIGNED)", mcnnMate)
            Using rd As OracleDataReader = cmd.ExecuteReader()
                rd.Read()
                mintSYSDATE = CInt(rd.GetInt64(0))
                mintSYSDATE_Time = CInt(rd.GetInt64(1))
            End Using
            Return True
        End Function

        '********************************************************************************
        '処理概要　　：　文書管理連番の採番
        '********************************************************************************
        Public Function pfcGetRrinrSEQ_999() As Boolean
            Dim cmd As New OracleCommand("SELECT NEXT VALUE FOR SEQ_PRINT_999", mcnnMate)
            mintPrintSEQ_999 = CInt(cmd.ExecuteScalar())
            Return True
        End Function

        '********************************************************************************
        '処理概要　　：　メッセージの取得 (無い番号は空白、1 番目が無ければ False)
        '********************************************************************************
        Public Function FncGET_MSG(ByVal intNo1 As Integer, ByVal intNo2 As Integer) As Boolean
            mstrMsg_1 = fncMSG_Read(intNo1)
            mstrMsg_2 = fncMSG_Read(intNo2)
            Return mstrMsg_1 <> ""
        End Function

        Private Function fncMSG_Read(ByVal intNo As Integer) As String
            Dim cmd As New OracleCommand("SELECT MSG FROM MSG WHERE NO = @NO", mcnnMate)
            cmd.Parameters.AddWithValue("@NO", intNo)
            Try
                Return Convert.ToString(cmd.ExecuteScalar())
            Catch ex As Exception
                Return ""
            End Try
        End Function

        '********************************************************************************
        '処理概要　　：　ログ出力 (設定のログフォルダのログファイルに日時付きで 1 行追加)
        '********************************************************************************
        Public Sub psbログ出力(ByVal strText As String)
            Try
                Directory.CreateDirectory(Xml初期設定.XmlLOG_PATH)
                File.AppendAllText(Path.Combine(Xml初期設定.XmlLOG_PATH, Xml初期設定.XmlLOG),
                                   Format(Now, "yyyy/MM/dd HH:mm:ss") & "," & Xml初期設定.Xml端末 & "," & strText & vbCrLf, Shift_JIS)
            Catch ex As Exception
            End Try
        End Sub

        Public Sub psbログ出力ERR(ByVal strPROGID As String, ByVal strSQL As String, ByVal objErr As Object)
            psbログ出力("ERR," & strPROGID & "," & Replace(strSQL, vbCrLf, " "))
        End Sub

        '********************************************************************************
        '処理概要　　：　書込みファイルの選択
        '戻り値　　　：　mintCSV_Write_Status 0:選択 1:キャンセル 2:拡張子違い 9:エラー
        '********************************************************************************
        Public Function pfcCSV_Write_Main() As Boolean
            Dim dlg As New SaveFileDialog
            mstrCSV_Write_File_Name = ""
            Try
                dlg.Title = mstrCSV_Write_Title
                dlg.InitialDirectory = mstrCSV_Write_Path
                dlg.FileName = mstrCSV_Write_Name
                dlg.Filter = mstrCSV_Write_Filter
                If dlg.ShowDialog() <> DialogResult.OK Then
                    mintCSV_Write_Status = 1
                ElseIf dlg.FileName.ToUpper.EndsWith(mstrCSV_Write_Filter_Chk.ToUpper) = False Then
                    mintCSV_Write_Status = 2
                Else
                    mstrCSV_Write_File_Name = dlg.FileName
                    mstrCSV_Write_Path = Path.GetDirectoryName(dlg.FileName)
                    mintCSV_Write_Status = 0
                End If
            Catch ex As Exception
                mintCSV_Write_Status = 9
            End Try
            dlg.Dispose()
            Return mintCSV_Write_Status = 0
        End Function

        '********************************************************************************
        '処理概要　　：　CSV ファイルへ 1 行書込み (Shift_JIS、blnAppend False で新規)
        '********************************************************************************
        Public Function pfcCSV_Write_Item(ByVal strPROGID As String, ByVal blnAppend As Boolean, ByVal strText As String) As Boolean
            Try
                Using swWriter As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, Shift_JIS)
                    swWriter.NewLine = vbCrLf
                    swWriter.WriteLine(strText)
                End Using
                Return True
            Catch ex As Exception
                psbログ出力ERR(strPROGID, mstrCSV_Write_File_Name, Nothing)
                Return False
            End Try
        End Function
    End Class

End Namespace
