'*******************************************************************************
' スタンドイン: GrapeCity.ActiveReports (市販の帳票エンジン、どのレジストリにも無い)
' 帳票の基底 SectionReport、ページを持つ SectionDocument とその印刷、
' ページを表示する Viewer、ページを PDFsharp で PDF にする PdfExport だけの
' 簡単な代替品。ページは文字と線の並び (単位ポイント) で、帳票が Run で置く。
'*******************************************************************************
Imports System.Drawing.Printing
Imports System.IO
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Namespace GrapeCity.ActiveReports

    ''' <summary>帳票の基底。Run で subレイアウト を呼んでページを作る。</summary>
    Public MustInherit Class SectionReport
        Public ReadOnly Property Document As New SectionDocument
        Protected mblnTotalPage As Boolean      'Run(True): 総ページ数を出す

        Public Sub Run()
            Run(False)
        End Sub

        Public Sub Run(ByVal blnTotalPage As Boolean)
            mblnTotalPage = blnTotalPage
            Document.Pages.Clear()
            subレイアウト()
            Document.subPages_Changed()
        End Sub

        ''' <summary>
        ''' The real SectionReport builds its pages from designed sections and their controls, but
        ''' in this stub a subclass must place every text and line itself in subレイアウト. Run calls it
        ''' once per run, after clearing the pages.
        ''' </summary>
        Protected MustOverride Sub subレイアウト()
    End Class

    ''' <summary>1 ページ: 文字と線の並び (A4 縦、単位ポイント)</summary>
    Public Class Page
        Public Structure PageItem
            Dim strText As String                '無し (Nothing) は線
            Dim rect As RectangleF
            Dim sngSize As Single
            Dim intAlign As StringAlignment
        End Structure

        ''' <summary>
        ''' Every text is drawn in this one face at regular weight, on screen, paper and PDF alike.
        ''' The real engine uses each control's own font and style.
        ''' </summary>
        Public Const gstrFont As String = "IPAGothic"
        Public ReadOnly Property Items As New List(Of PageItem)
        ''' <summary>
        ''' Every page uses this one A4 portrait size, whether viewed, printed or exported. The real
        ''' engine takes size and orientation from the report's page settings.
        ''' </summary>
        Public Shared ReadOnly Size As New SizeF(595, 842)

        Public Sub AddText(ByVal strText As String, ByVal sngX As Single, ByVal sngY As Single, ByVal sngW As Single, ByVal sngH As Single,
                           ByVal sngSize As Single, ByVal intAlign As StringAlignment)
            Items.Add(New PageItem With {.strText = strText, .rect = New RectangleF(sngX, sngY, sngW, sngH), .sngSize = sngSize, .intAlign = intAlign})
        End Sub

        Public Sub AddLine(ByVal sngX1 As Single, ByVal sngY1 As Single, ByVal sngX2 As Single, ByVal sngY2 As Single)
            Items.Add(New PageItem With {.rect = New RectangleF(sngX1, sngY1, sngX2 - sngX1, sngY2 - sngY1)})
        End Sub

        '画面・プリンターへ (g の 1 単位を 1 ポイントにして呼ぶ)
        Friend Sub Draw(ByVal g As Graphics)
            For Each item As PageItem In Items
                If item.strText Is Nothing Then
                    Using penLine As New Pen(Color.Black, 0.5F)
                        g.DrawLine(penLine, item.rect.Left, item.rect.Top, item.rect.Right, item.rect.Bottom)
                    End Using
                Else
                    Using fnt As New Font(gstrFont, item.sngSize, FontStyle.Regular, GraphicsUnit.World),
                          sf As New StringFormat(StringFormatFlags.NoWrap) With {.Alignment = item.intAlign, .LineAlignment = StringAlignment.Center}
                        g.DrawString(item.strText, fnt, Brushes.Black, item.rect, sf)
                    End Using
                End If
            Next
        End Sub

        'PDF へ
        Friend Sub DrawPdf(ByVal gfx As XGraphics)
            For Each item As PageItem In Items
                If item.strText Is Nothing Then
                    gfx.DrawLine(New XPen(XColors.Black, 0.5), item.rect.Left, item.rect.Top, item.rect.Right, item.rect.Bottom)
                Else
                    gfx.DrawString(item.strText, New XFont(gstrFont, item.sngSize),
                                   XBrushes.Black, New XRect(item.rect.X, item.rect.Y, item.rect.Width, item.rect.Height),
                                   New XStringFormat With {.Alignment = CType(item.intAlign, XStringAlignment), .LineAlignment = XLineAlignment.Center})
                End If
            Next
        End Sub
    End Class

    ''' <summary>帳票のページと、それを印刷する Printer</summary>
    Public Class SectionDocument
        Public ReadOnly Property Pages As New List(Of Page)
        Public ReadOnly Property Printer As DocumentPrinter
        Friend Event PagesChanged()

        Public Sub New()
            Printer = New DocumentPrinter(Me)
        End Sub

        Friend Sub subPages_Changed()
            RaiseEvent PagesChanged()
        End Sub

        'blnDialog: 印刷ダイアログを出す  blnProgress: 印刷中の表示を出す
        'blnThread: 別スレッドで印刷する (この代替品ではいつも呼んだスレッドで印刷する)
        Public Function Print(ByVal blnDialog As Boolean, ByVal blnProgress As Boolean, ByVal blnThread As Boolean) As Boolean
            If blnDialog Then
                Using dlg As New PrintDialog With {.Document = Printer, .AllowSomePages = True}
                    If dlg.ShowDialog() <> DialogResult.OK Then Return False
                End Using
            End If
            If blnProgress Then
                Printer.PrintController = New PrintControllerWithStatusDialog(New StandardPrintController)
            Else
                Printer.PrintController = New StandardPrintController
            End If
            Printer.Print()
            Return True
        End Function
    End Class

    ''' <summary>ページを System.Drawing.Printing で印刷する (ページ指定は FromPage～ToPage)</summary>
    Public Class DocumentPrinter
        Inherits PrintDocument
        Private mdoc As SectionDocument
        Private mintPage As Integer
        Private mintLast As Integer

        Friend Sub New(ByVal doc As SectionDocument)
            mdoc = doc
        End Sub

        Public Property PrinterName As String
            Get
                Return PrinterSettings.PrinterName
            End Get
            Set(ByVal value As String)
                PrinterSettings.PrinterName = value
            End Set
        End Property

        Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
            mintPage = 0
            mintLast = mdoc.Pages.Count - 1
            If PrinterSettings.PrintRange = PrintRange.SomePages Then
                mintPage = Math.Max(PrinterSettings.FromPage, 1) - 1
                mintLast = Math.Min(PrinterSettings.ToPage, mdoc.Pages.Count) - 1
            End If
            MyBase.OnBeginPrint(e)
        End Sub

        Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            If mintPage <= mintLast Then
                e.Graphics.PageUnit = GraphicsUnit.Point
                mdoc.Pages(mintPage).Draw(e.Graphics)
            End If
            mintPage = mintPage + 1
            e.HasMorePages = mintPage <= mintLast
        End Sub
    End Class

End Namespace

Namespace GrapeCity.Viewer.Common.Model
    Public Enum ViewType
        Normal
        Multiple
    End Enum
End Namespace

Namespace GrapeCity.ActiveReports.Viewer.Win

    ''' <summary>帳票のページを表示する (PageDown / PageUp でページ送り)</summary>
    Public Class Viewer
        Inherits ScrollableControl

        Private WithEvents mdoc As SectionDocument
        Public ReadOnly Property ReportViewer As ReportViewerModel
        ''' <summary>
        ''' An empty panel that is never made visible, whereas the real viewer's table of contents
        ''' lists the document map.
        ''' </summary>
        Public ReadOnly Property TableOfContents As New SidebarPanel With {.Visible = False}
        ''' <summary>
        ''' The tool strip gets no buttons, so there is no print, zoom or page navigation on screen.
        ''' Paging works only through PageUp and PageDown.
        ''' </summary>
        Public ReadOnly Property Toolbar As New ViewerToolbar

        Public Sub New()
            ReportViewer = New ReportViewerModel(Me)
            SetStyle(ControlStyles.Selectable Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
            Me.AutoScroll = True
            Me.Controls.Add(Toolbar.ToolStrip)
        End Sub

        Public Property Document As SectionDocument
            Get
                Return mdoc
            End Get
            Set(ByVal value As SectionDocument)
                mdoc = value
                ReportViewer.CurrentPage = 1
                subRefresh()
            End Set
        End Property

        Private Sub mdoc_PagesChanged() Handles mdoc.PagesChanged
            subRefresh()
        End Sub

        Friend Sub subRefresh()
            Me.AutoScrollMinSize = New Size(CInt(Page.Size.Width * ReportViewer.Zoom * 96 / 72) + 20, CInt(Page.Size.Height * ReportViewer.Zoom * 96 / 72) + Toolbar.ToolStrip.Height + 20)
            Me.Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            e.Graphics.Clear(Color.Gray)
            If mdoc Is Nothing OrElse mdoc.Pages.Count = 0 Then Exit Sub
            e.Graphics.TranslateTransform(AutoScrollPosition.X + 10, AutoScrollPosition.Y + Toolbar.ToolStrip.Height + 10)
            e.Graphics.ScaleTransform(ReportViewer.Zoom * e.Graphics.DpiX / 72, ReportViewer.Zoom * e.Graphics.DpiY / 72)
            e.Graphics.FillRectangle(Brushes.White, New RectangleF(PointF.Empty, Page.Size))
            mdoc.Pages(Math.Min(Math.Max(ReportViewer.CurrentPage, 1), mdoc.Pages.Count) - 1).Draw(e.Graphics)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Me.Focus()
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            If mdoc IsNot Nothing Then
                Select Case e.KeyCode
                    Case Keys.PageDown
                        ReportViewer.CurrentPage = Math.Min(ReportViewer.CurrentPage + 1, mdoc.Pages.Count)
                    Case Keys.PageUp
                        ReportViewer.CurrentPage = Math.Max(ReportViewer.CurrentPage - 1, 1)
                End Select
                Me.Invalidate()
            End If
            MyBase.OnKeyDown(e)
        End Sub
    End Class

    Public Class ReportViewerModel
        Private mviewer As Viewer
        Private msngZoom As Single = 1

        Friend Sub New(ByVal viewer As Viewer)
            mviewer = viewer
        End Sub

        ''' <summary>
        ''' Setting this from outside only stores the number and does not repaint, unlike the real
        ''' viewer, which moves to that page.
        ''' </summary>
        Public Property CurrentPage As Integer
        Public Property MultiplePageCols As Integer
        Public Property MultiplePageRows As Integer
        ''' <summary>
        ''' These three are stored but never read. OnPaint always draws one page, while the real
        ''' viewer can lay pages out in a grid in Multiple mode.
        ''' </summary>
        Public Property ViewType As Global.GrapeCity.Viewer.Common.Model.ViewType

        Public Property Zoom As Single
            Get
                Return msngZoom
            End Get
            Set(ByVal value As Single)
                msngZoom = value
                mviewer.subRefresh()
            End Set
        End Property
    End Class

    Public Class SidebarPanel
        Inherits Panel
    End Class

    Public Class ViewerToolbar
        Public ReadOnly Property ToolStrip As New ToolStrip With {.Dock = DockStyle.Top}
    End Class

End Namespace

Namespace GrapeCity.ActiveReports.Export.Pdf.Section

    ''' <summary>PDF の利用許可 (PDF の P の各ビット)</summary>
    <Flags>
    Public Enum PdfPermissions
        なし = 0
        印刷 = 4
        変更 = 8
        コピー = 16
        注釈 = 32
        フォーム入力 = 256
        アクセシビリティ = 512
        文書組立 = 1024
    End Enum

    Public Class PdfSecurity
        Public Property Permissions As PdfPermissions
    End Class

    ''' <summary>ページを PDFsharp で PDF に書く (Security は受け取るだけで暗号化はしない)</summary>
    Public Class PdfExport
        Public ReadOnly Property Security As New PdfSecurity

        Public Sub Export(ByVal document As SectionDocument, ByVal strFile As String)
            If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New IPAFontResolver
            Using pdf As New PdfDocument
                For Each pg As Page In document.Pages
                    Dim pdfPage As PdfPage = pdf.AddPage()
                    pdfPage.Width = XUnit.FromPoint(Page.Size.Width)
                    pdfPage.Height = XUnit.FromPoint(Page.Size.Height)
                    Using gfx As XGraphics = XGraphics.FromPdfPage(pdfPage)
                        pg.DrawPdf(gfx)
                    End Using
                Next
                pdf.Save(strFile)
            End Using
        End Sub
    End Class

    ''' <summary>どの書体も fonts-ipafont-gothic の IPA ゴシックにする</summary>
    Friend Class IPAFontResolver
        Implements IFontResolver

        Public Function ResolveTypeface(ByVal familyName As String, ByVal bold As Boolean, ByVal italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Return New FontResolverInfo("IPAGothic")
        End Function

        Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
            Return File.ReadAllBytes("/usr/share/fonts/opentype/ipafont-gothic/ipag.ttf")
        End Function
    End Class

End Namespace
