Imports GrapeCity.ActiveReports

'==============================================================
'クラス名　　　：Rpt商品抽出リスト
'機能　　　　　：商品抽出リスト(帳票)
'　　　　　　　　gPrintDBTable の対象 (SEL) 行を、一覧に表示している項目の
'　　　　　　　　名称・編集・表示位置で印字する (A4 縦)
'==============================================================
Public Class Rpt商品抽出リスト
    Inherits SectionReport

    Private Const msng左 As Single = 30        '左余白
    Private Const msng幅 As Single = 535       '明細の幅
    Private Const msng明細Top As Single = 90
    Private Const msng行高 As Single = 16
    Private Const mint行数 As Integer = 44     '1ページの明細行数

    ''' <summary>
    ''' Item numbers chosen by subレイアウト. fncPage_Add reads them for the column headings, so this
    ''' list must be filled before the first page is added.
    ''' </summary>
    Private mlstItem As New List(Of Integer)   '印字する項目番号
    ''' <summary>
    ''' Width scale shared by the body and the headings; it stays 1 unless the visible item widths
    ''' add up to more than msng幅.
    ''' </summary>
    Private msngRate As Single = 1

    Protected Overrides Sub subレイアウト()
        Dim intI As Integer
        Dim intRow As Integer = 0
        Dim sngX As Single, sngW As Single
        Dim sngTotal As Single = 0
        Dim pg As Page = Nothing

        '一覧に表示している項目
        mlstItem.Clear()
        ' Items from index 2 with both blnFlag and Visible set are printed. For example, widths
        ' 300 and 300 sum to 600, which is over 535, so msngRate = 535/600 ≈ 0.892 and each column
        ' is about 267.5 wide.
        For intI = 2 To UBound(mudt項目情報)
            If mudt項目情報(intI).blnFlag = True And mudt項目情報(intI).Visible = True Then
                mlstItem.Add(intI)
                sngTotal = sngTotal + mudt項目情報(intI).Length
            End If
        Next
        If sngTotal > msng幅 Then msngRate = msng幅 / sngTotal

        For Each row As DataRow In gPrintDBTable.Rows
            If CBool(row("SEL")) = True Then
                ' A new page with headings starts before the first SEL row and after every 44
                ' rows; intRow restarts at 0 so the row Top begins again at msng明細Top.
                If pg Is Nothing Or intRow = mint行数 Then
                    pg = fncPage_Add()
                    intRow = 0
                End If
                sngX = msng左
                For Each intI In mlstItem
                    With mudt項目情報(intI)
                        sngW = .Length * msngRate
                        ' Each cell starts 2 units into its column and is drawn 4 narrower, so
                        ' neighbouring texts do not touch.
                        pg.AddText(fnc編集(row(.strData), .Format), sngX + 2, msng明細Top + intRow * msng行高, sngW - 4, msng行高, 8, fnc表示位置(.Alignment))
                        sngX = sngX + sngW
                    End With
                Next
                intRow = intRow + 1
            End If
        Next
        ' When no row has SEL set, a page with headings only is still added, so the document
        ' always has a page.
        If pg Is Nothing Then pg = fncPage_Add()

        'ページ番号 (Run(True) の時は総ページ数も)
        For intI = 0 To Document.Pages.Count - 1
            Document.Pages(intI).AddText("P " & (intI + 1) & If(mblnTotalPage, " / " & Document.Pages.Count, ""),
                                         msng左 + msng幅 - 100, 45, 100, 14, 9, StringAlignment.Far)
        Next
    End Sub

    'ページヘッダー (タイトル・作成日・項目名) を置いたページを追加
    Private Function fncPage_Add() As Page
        Dim pg As New Page
        Dim sngX As Single = msng左, sngW As Single

        pg.AddText("" & gHeaderTitle, msng左, 25, msng幅, 22, 16, StringAlignment.Center)
        ' The slashes are literal characters in the format, so 12345678 prints as 1234/56/78.
        pg.AddText("作成日 " & Format(gobjCommDB.mintSYSDATE, "0000/00/00"), msng左 + msng幅 - 150, 30, 150, 14, 9, StringAlignment.Far)
        For Each intI As Integer In mlstItem
            With mudt項目情報(intI)
                sngW = .Length * msngRate
                pg.AddText(Replace(.strName, "*", ""), sngX + 2, 70, sngW - 4, 16, 8, fnc表示位置(.Alignment))
                sngX = sngX + sngW
            End With
        Next
        pg.AddLine(msng左, 87, msng左 + msng幅, 87)
        Document.Pages.Add(pg)
        Return pg
    End Function

    Private Function fnc編集(ByVal objValue As Object, ByVal strFormat As String) As String
        ' Only numeric values get the format; anything else is printed as text, and a DBNull value
        ' prints as an empty string.
        If strFormat <> "" And IsNumeric(objValue) Then Return Format(objValue, strFormat)
        Return objValue.ToString
    End Function

    Private Function fnc表示位置(ByVal strAlignment As String) As StringAlignment
        ' RIGHT and CENTER, in any case and with spaces trimmed, map to Far and Center; any other
        ' value, LEFT included, gives Near.
        Select Case Trim(strAlignment).ToUpper
            Case "RIGHT"
                Return StringAlignment.Far
            Case "CENTER"
                Return StringAlignment.Center
        End Select
        Return StringAlignment.Near
    End Function
End Class
