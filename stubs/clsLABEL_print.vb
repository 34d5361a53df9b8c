'*******************************************************************************
' スタンドイン: clsLABEL_print.mclsLabel_PRINT (スイートのラベル印刷)
' 渡された商品 (TENPO()・SYOHIN() の Syohn_Max 件) の店舗・コード・名称・売価を
' CommDB の接続で SYOHN から読み、1 商品 1 枚 (1 ページ) のラベルを
' System.Drawing.Printing で既定のプリンターに印刷する。LabelType と 担当者 は受け取るだけ。
'*******************************************************************************
Imports System.Drawing.Printing
Imports Oracle.DataAccess.Client

Namespace clsLABEL_print

    Public Class mclsLabel_PRINT
        Public CommDB As clsCommDB.mclsCommDB
        Public LabelType As Integer
        Public Kaisya As Integer
        Public TENPO() As Integer
        Public SYOHIN() As Long
        Public Syohn_Max As Integer
        Public 担当者 As Long
        Private mdtbLabel As DataTable
        Private mintPage As Integer

        Public Sub SubLABEL_print_GO()
            Dim intI As Integer
            Dim cmd As OracleCommand
            Dim pdLabel As New PrintDocument

            mdtbLabel = New DataTable
            For intI = 0 To Syohn_Max - 1
                cmd = New OracleCommand("SELECT TENPO, CD, NM, BAIKA FROM SYOHN WHERE KAISYA = @KAISYA AND TENPO = @TENPO AND CD = @CD", CommDB.mcnnMate)
                cmd.Parameters.AddWithValue("@KAISYA", Kaisya)
                cmd.Parameters.AddWithValue("@TENPO", TENPO(intI))
                cmd.Parameters.AddWithValue("@CD", SYOHIN(intI))
                Using rd As OracleDataReader = cmd.ExecuteReader()
                    mdtbLabel.Load(rd)
                End Using
            Next
            If mdtbLabel.Rows.Count = 0 Then Exit Sub

            mintPage = 0
            AddHandler pdLabel.PrintPage, AddressOf subLabel_PrintPage
            pdLabel.PrintController = New StandardPrintController
            pdLabel.Print()
            CommDB.psbログ出力("ラベル印刷,枚数 : " & mdtbLabel.Rows.Count & ",担当者 : " & Format(担当者, "000000000000"))
        End Sub

        Private Sub subLabel_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            Dim row As DataRow = mdtbLabel.Rows(mintPage)
            e.Graphics.PageUnit = GraphicsUnit.Point
            Using fntS As New Font("IPAGothic", 10, FontStyle.Regular, GraphicsUnit.World), fntL As New Font("IPAGothic", 16, FontStyle.Regular, GraphicsUnit.World)
                e.Graphics.DrawRectangle(Pens.Black, 30, 30, 240, 110)
                e.Graphics.DrawString("店舗 " & row("TENPO").ToString & "  " & row("CD").ToString, fntS, Brushes.Black, 40, 40)
                e.Graphics.DrawString(row("NM").ToString, fntL, Brushes.Black, 40, 65)
                e.Graphics.DrawString("売価 " & Format(row("BAIKA"), "#,##0") & " 円", fntL, Brushes.Black, 40, 100)
            End Using
            mintPage = mintPage + 1
            e.HasMorePages = mintPage < mdtbLabel.Rows.Count
        End Sub
    End Class

End Namespace
