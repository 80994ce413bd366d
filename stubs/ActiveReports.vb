' Plain stand-in for the report engine DataDynamics.ActiveReports (a commercial renderer): loads a
' layout of sections and Label/TextBox/Line controls, runs the report over FetchData records with one
' group, group and report totals and page numbers, and lays the result out on pages that can be drawn
' on a Graphics, viewed, "printed" (each page a PNG in the printer's folder) and exported as PDF.
' Layout units are 1/100 inch.
Imports System.Xml

Namespace DataDynamics.ActiveReports

    Public MustInherit Class ARControl
        Public Name As String = ""
        Public Left, Top, Width, Height As Single
        Public Visible As Boolean = True
    End Class

    Public Class Label
        Inherits ARControl
        Public Text As String = ""
        Public DataField As String = ""
        Public Alignment As String = "Left"
        Public FontSize As Single = 6
    End Class

    ''' <summary>SummaryType: None / SubTotal（グループ計） / GrandTotal（総計） / PageNumber / PageCount</summary>
    Public Class TextBox
        Inherits Label
        Public SummaryType As String = "None"
    End Class

    ''' <summary>(Left, Top) から (Left+Width, Top+Height) への線</summary>
    Public Class Line
        Inherits ARControl
    End Class

    Public Class Section
        Public Name As String = ""
        Public Height As Single
        Public BackColor As Color = Color.Transparent
        Public Visible As Boolean = True
        Public Controls As New List(Of ARControl)
        Public Event Format(ByVal sender As Object, ByVal e As EventArgs)
        Friend mobjReport As ActiveReport

        Friend Sub subFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class ReportHeader
        Inherits Section
    End Class
    Public Class PageHeader
        Inherits Section
    End Class
    Public Class GroupHeader
        Inherits Section
        Public DataField As String = ""
    End Class
    Public Class Detail
        Inherits Section
        Public Sub AddBookmark(ByVal strText As String)
            mobjReport.Document.Bookmarks.Add(strText)
        End Sub
    End Class
    Public Class GroupFooter
        Inherits Section
    End Class
    Public Class PageFooter
        Inherits Section
    End Class
    Public Class ReportFooter
        Inherits Section
    End Class

    Public Class SectionCollection
        Inherits List(Of Section)
        Default Public Overloads ReadOnly Property Item(ByVal strName As String) As Section
            Get
                Return Me.Find(Function(sec) sec.Name = strName)
            End Get
        End Property
    End Class

    Public Class Field
        Public Name As String = ""
        Public Value As Object
    End Class

    Public Class FieldCollection
        Inherits Dictionary(Of String, Field)
        Public Overloads Sub Add(ByVal strName As String)
            Me(strName) = New Field With {.Name = strName}
        End Sub
    End Class

    Public Class ActiveReport
        Public Class FetchEventArgs
            Inherits EventArgs
            Public EOF As Boolean = True
        End Class

        Public Event DataInitialize(ByVal sender As Object, ByVal e As EventArgs)
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

        Public Sections As New SectionCollection
        Public Fields As New FieldCollection
        Public Document As New Global.DataDynamics.ActiveReports.Document.Document
        Public PageWidth As Single = 1169
        Public PageHeight As Single = 827
        Public Margin As Single = 20

        Private mdicSum As New Dictionary(Of TextBox, Decimal)
        Private mpage As Global.DataDynamics.ActiveReports.Document.Page
        Private msngY As Single

        ''' <summary>typ のアセンブリに埋め込まれたレイアウト strName を読み、セクションとコントロールを作る。</summary>
        Public Sub LoadLayout(ByVal typ As Type, ByVal strName As String)
            Dim xml As New XmlDocument
            Using stm As Stream = typ.Assembly.GetManifestResourceStream(strName)
                xml.Load(stm)
            End Using
            Dim elmReport As XmlElement = xml.DocumentElement
            PageWidth = FncSng(elmReport, "PageWidth", PageWidth)
            PageHeight = FncSng(elmReport, "PageHeight", PageHeight)
            Margin = FncSng(elmReport, "Margin", Margin)
            Sections.Clear()
            For Each elmSec As XmlElement In elmReport.SelectNodes("Section")
                Dim sec As Section = CType(Activator.CreateInstance(Type.GetType("DataDynamics.ActiveReports." & elmSec.GetAttribute("Type"))), Section)
                sec.Name = elmSec.GetAttribute("Name")
                sec.Height = FncSng(elmSec, "Height", 0)
                sec.mobjReport = Me
                If TypeOf sec Is GroupHeader Then CType(sec, GroupHeader).DataField = elmSec.GetAttribute("DataField")
                For Each elm As XmlElement In elmSec.ChildNodes.OfType(Of XmlElement)()
                    Dim ctl As ARControl = CType(Activator.CreateInstance(Type.GetType("DataDynamics.ActiveReports." & elm.Name)), ARControl)
                    ctl.Name = elm.GetAttribute("Name")
                    ctl.Left = FncSng(elm, "Left", 0) : ctl.Top = FncSng(elm, "Top", 0)
                    ctl.Width = FncSng(elm, "Width", 0) : ctl.Height = FncSng(elm, "Height", 0)
                    ctl.Visible = elm.GetAttribute("Visible") <> "False"
                    If TypeOf ctl Is Label Then
                        With CType(ctl, Label)
                            .Text = elm.GetAttribute("Text")
                            .DataField = elm.GetAttribute("DataField")
                            If elm.HasAttribute("Alignment") Then .Alignment = elm.GetAttribute("Alignment")
                            .FontSize = FncSng(elm, "FontSize", .FontSize)
                        End With
                    End If
                    If TypeOf ctl Is TextBox AndAlso elm.HasAttribute("SummaryType") Then CType(ctl, TextBox).SummaryType = elm.GetAttribute("SummaryType")
                    sec.Controls.Add(ctl)
                Next
                Sections.Add(sec)
            Next
        End Sub

        Private Shared Function FncSng(ByVal elm As XmlElement, ByVal strAttr As String, ByVal sngDefault As Single) As Single
            If Not elm.HasAttribute(strAttr) Then Return sngDefault
            Return Single.Parse(elm.GetAttribute(strAttr), Globalization.CultureInfo.InvariantCulture)
        End Function

        Private Function FncSection(Of T As Section)() As T
            Return Sections.OfType(Of T)().FirstOrDefault()
        End Function

        ''' <summary>DataInitialize の後、FetchData が EOF を返すまで明細を作り、ページに割り付ける。</summary>
        Public Sub Run()
            Document = New Global.DataDynamics.ActiveReports.Document.Document With {.PageWidth = PageWidth, .PageHeight = PageHeight}
            mdicSum.Clear()
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            ' Only the first GroupHeader in the layout drives grouping in this stub, so a layout
            ' with nested groups breaks on that one field alone, unlike ActiveReports, which
            ' tracks and prints each group level in turn.
            Dim grpH As GroupHeader = FncSection(Of GroupHeader)()
            Dim blnFirst As Boolean = True
            Dim objGroup As Object = Nothing
            subNewPage()
            subPrint(FncSection(Of ReportHeader)())
            Do
                Dim eArgs As New FetchEventArgs
                RaiseEvent FetchData(Me, eArgs)
                If eArgs.EOF Then Exit Do
                Dim objKey As Object = If(grpH Is Nothing, Nothing, FncValue(grpH.DataField))
                Dim blnNew As Boolean = blnFirst OrElse Not Object.Equals(objKey, objGroup)
                ' The footer printed on a group break is simply the first GroupFooter in the
                ' layout, whatever header it was laid out to pair with, whereas ActiveReports
                ' prints the footer belonging to each header level.
                If blnNew AndAlso Not blnFirst Then subPrint(FncSection(Of GroupFooter)())
                If blnNew Then
                    For Each tb As TextBox In mdicSum.Keys.ToList
                        If tb.SummaryType = "SubTotal" Then mdicSum(tb) = 0
                    Next
                    subPrint(grpH)
                End If
                For Each sec As Section In Sections
                    For Each tb As TextBox In sec.Controls.OfType(Of TextBox)()
                        If tb.SummaryType = "SubTotal" OrElse tb.SummaryType = "GrandTotal" Then
                            If Not mdicSum.ContainsKey(tb) Then mdicSum(tb) = 0
                            mdicSum(tb) += CDec(If(FncValue(tb.DataField), 0))
                        End If
                    Next
                Next
                subPrint(FncSection(Of Detail)())
                objGroup = objKey
                blnFirst = False
            Loop
            If Not blnFirst Then subPrint(FncSection(Of GroupFooter)())
            subPrint(FncSection(Of ReportFooter)())
            subPrint(FncSection(Of PageFooter)(), True)
            For Each pg As Global.DataDynamics.ActiveReports.Document.Page In Document.Pages
                For Each itm As Global.DataDynamics.ActiveReports.Document.DrawItem In pg.Items.Where(Function(i) i.PageCount)
                    itm.Text = CStr(Document.Pages.Count)
                Next
            Next
        End Sub

        Private Function FncValue(ByVal strField As String) As Object
            If strField = "" OrElse Not Fields.ContainsKey(strField) Then Return Nothing
            Return Fields(strField).Value
        End Function

        Private Sub subNewPage()
            mpage = New Global.DataDynamics.ActiveReports.Document.Page
            Document.Pages.Add(mpage)
            msngY = Margin
            subPrint(FncSection(Of PageHeader)(), True)
        End Sub

        ''' <summary>値を結び付け、Format を起こし、入らなければ改ページしてから描く。</summary>
        Private Sub subPrint(ByVal sec As Section, Optional ByVal blnPageSection As Boolean = False)
            If sec Is Nothing Then Exit Sub
            For Each lbl As Label In sec.Controls.OfType(Of Label)()
                Dim tb As TextBox = TryCast(lbl, TextBox)
                If tb IsNot Nothing AndAlso mdicSum.ContainsKey(tb) Then
                    tb.Text = mdicSum(tb).ToString(Globalization.CultureInfo.CurrentCulture)
                ElseIf tb IsNot Nothing AndAlso tb.SummaryType = "PageNumber" Then
                    tb.Text = CStr(Document.Pages.Count)
                ElseIf tb IsNot Nothing AndAlso tb.SummaryType = "PageCount" Then
                    tb.Text = "-"
                ElseIf lbl.DataField <> "" Then
                    lbl.Text = CStr(If(FncValue(lbl.DataField), ""))
                End If
            Next
            sec.subFormat()
            If Not sec.Visible Then Exit Sub
            Dim pgf As PageFooter = FncSection(Of PageFooter)()
            Dim sngFooter As Single = If(pgf Is Nothing, 0, pgf.Height)
            If blnPageSection AndAlso TypeOf sec Is PageFooter Then msngY = PageHeight - Margin - sngFooter
            If Not blnPageSection AndAlso msngY + sec.Height > PageHeight - Margin - sngFooter Then
                subPrint(pgf, True)
                subNewPage()
            End If
            If sec.BackColor <> Color.Transparent Then
                mpage.Items.Add(New Global.DataDynamics.ActiveReports.Document.DrawItem With {.Kind = 2, .X = Margin, .Y = msngY, .W = PageWidth - Margin * 2, .H = sec.Height, .Color = sec.BackColor})
            End If
            For Each ctl As ARControl In sec.Controls
                If Not ctl.Visible Then Continue For
                Dim itm As New Global.DataDynamics.ActiveReports.Document.DrawItem With {.X = ctl.Left + Margin, .Y = ctl.Top + msngY, .W = ctl.Width, .H = ctl.Height}
                If TypeOf ctl Is Line Then
                    itm.Kind = 1
                Else
                    With CType(ctl, Label)
                        If .Text = "" Then Continue For
                        itm.Text = .Text : itm.Align = .Alignment : itm.FontSize = .FontSize
                    End With
                    itm.PageCount = TypeOf ctl Is TextBox AndAlso CType(ctl, TextBox).SummaryType = "PageCount"
                End If
                mpage.Items.Add(itm)
            Next
            ' Each section moves the page position by its fixed Height, and text is drawn on one
            ' line clipped to its box, so nothing grows with its content, unlike ActiveReports,
            ' where controls and sections set to CanGrow stretch to fit.
            msngY += sec.Height
        End Sub
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Document

    ''' <summary>Kind 0:文字 1:線 2:塗りつぶし</summary>
    Public Class DrawItem
        Public Kind As Integer
        Public X, Y, W, H As Single
        Public Text As String = ""
        Public Align As String = "Left"
        Public FontSize As Single = 6
        Public Color As Color = Color.Black
        Public PageCount As Boolean
    End Class

    Public Class Page
        Public Items As New List(Of DrawItem)
        Private Shared mfnt As FontFamily = FncFont()

        Private Shared Function FncFont() As FontFamily
            For Each fam As FontFamily In FontFamily.Families
                If fam.Name.StartsWith("IPAGothic") OrElse fam.Name.StartsWith("IPAゴシック") Then Return fam
            Next
            Return FontFamily.GenericSansSerif
        End Function

        ''' <summary>1/100 インチの座標で描く（g は呼び出し側で拡大済み）。</summary>
        Public Sub Draw(ByVal g As Graphics)
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            For Each itm As DrawItem In Items
                Select Case itm.Kind
                    Case 0
                        Using fnt As New Font(mfnt, itm.FontSize * 100 / 72, FontStyle.Regular, GraphicsUnit.World), fmt As New StringFormat
                            fmt.Alignment = If(itm.Align = "Right", StringAlignment.Far, If(itm.Align = "Center", StringAlignment.Center, StringAlignment.Near))
                            fmt.LineAlignment = StringAlignment.Center
                            fmt.FormatFlags = StringFormatFlags.NoWrap
                            g.DrawString(itm.Text, fnt, Brushes.Black, New RectangleF(itm.X, itm.Y, itm.W, itm.H), fmt)
                        End Using
                    Case 1
                        Using pen As New Pen(Color.Black, 0.6F)
                            g.DrawLine(pen, itm.X, itm.Y, itm.X + itm.W, itm.Y + itm.H)
                        End Using
                    Case 2
                        Using br As New SolidBrush(itm.Color)
                            g.FillRectangle(br, itm.X, itm.Y, itm.W, itm.H)
                        End Using
                End Select
            Next
        End Sub
    End Class

    ''' <summary>印刷先：PrinterName は出力フォルダ（空なら プログラムのフォルダ\PRINT）</summary>
    Public Class Printer
        Public PrinterName As String = ""
    End Class

    Public Class Document
        Public Pages As New List(Of Page)
        Public Bookmarks As New List(Of String)
        Public Printer As New Printer
        Public PageWidth As Single = 1169
        Public PageHeight As Single = 827

        ''' <summary>ページを dpi の画像にする。</summary>
        Public Function FncPageImage(ByVal intPage As Integer, ByVal sngDpi As Single) As Bitmap
            Dim bmp As New Bitmap(CInt(PageWidth * sngDpi / 100), CInt(PageHeight * sngDpi / 100))
            bmp.SetResolution(sngDpi, sngDpi)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                g.ScaleTransform(sngDpi / 100, sngDpi / 100)
                Pages(intPage).Draw(g)
            End Using
            Return bmp
        End Function

        ''' <summary>プリンターの代わりに、各ページを PNG で印刷先フォルダへ書く。</summary>
        Public Sub Print(ByVal blnShowPrintDialog As Boolean, ByVal blnShowStatusDialog As Boolean)
            ' Both arguments are ignored here and no printer is used, unlike ActiveReports, which
            ' sends the pages to the chosen printer and shows the print dialog and the progress
            ' dialog when these flags are True.
            Dim strDir As String = If(Printer.PrinterName.Trim = "", Path.Combine(Application.StartupPath, "PRINT"), Printer.PrinterName.Trim)
            Directory.CreateDirectory(strDir)
            Dim strStamp As String = Format(Now, "yyyyMMddHHmmssfff")
            For intI As Integer = 0 To Pages.Count - 1
                Using bmp As Bitmap = FncPageImage(intI, 150)
                    bmp.Save(Path.Combine(strDir, strStamp & "_" & Format(intI + 1, "000") & ".png"), Imaging.ImageFormat.Png)
                End Using
            Next
        End Sub
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Viewer

    ''' <summary>Document のページを1枚ずつ表示する（PageUp / PageDown でページ送り）。</summary>
    Public Class Viewer
        Inherits UserControl
        Private mdoc As DataDynamics.ActiveReports.Document.Document
        Private mintPage As Integer
        Public pnlPage As New Panel With {.AutoScroll = True, .Dock = DockStyle.Fill, .BackColor = Color.Gray}
        Public picPage As New PictureBox With {.SizeMode = PictureBoxSizeMode.AutoSize, .Location = New Point(10, 10)}
        Public lblPage As New System.Windows.Forms.Label With {.Dock = DockStyle.Top, .Height = 20}

        Public Sub New()
            pnlPage.Controls.Add(picPage)
            Me.Controls.Add(pnlPage)
            Me.Controls.Add(lblPage)
        End Sub

        Public Property Document As DataDynamics.ActiveReports.Document.Document
            Get
                Return mdoc
            End Get
            Set(ByVal value As DataDynamics.ActiveReports.Document.Document)
                mdoc = value
                ShowPage(0)
            End Set
        End Property

        Public ReadOnly Property CurrentPage As Integer
            Get
                Return mintPage
            End Get
        End Property

        Public Sub ShowPage(ByVal intPage As Integer)
            If mdoc Is Nothing OrElse mdoc.Pages.Count = 0 Then Exit Sub
            mintPage = Math.Max(0, Math.Min(intPage, mdoc.Pages.Count - 1))
            If picPage.Image IsNot Nothing Then picPage.Image.Dispose()
            picPage.Image = mdoc.FncPageImage(mintPage, 100)
            lblPage.Text = (mintPage + 1) & " / " & mdoc.Pages.Count
        End Sub

        ''' <summary>
        ''' PageUp and PageDown are the only navigation this viewer offers, while the ActiveReports
        ''' viewer brings its own toolbar for paging, zoom and printing.
        ''' </summary>
        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.PageDown : ShowPage(mintPage + 1) : Return True
                Case Keys.PageUp : ShowPage(mintPage - 1) : Return True
            End Select
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Export.Pdf

    ''' <summary>PDF 書出し：各ページを画像にして、PDFsharp で1ページずつ置く。</summary>
    Public Class PdfExport
        Public Sub Export(ByVal doc As DataDynamics.ActiveReports.Document.Document, ByVal strFile As String)
            Using pdf As New PdfSharp.Pdf.PdfDocument
                For intI As Integer = 0 To doc.Pages.Count - 1
                    Dim pg As PdfSharp.Pdf.PdfPage = pdf.AddPage()
                    pg.Width = PdfSharp.Drawing.XUnit.FromInch(doc.PageWidth / 100)
                    pg.Height = PdfSharp.Drawing.XUnit.FromInch(doc.PageHeight / 100)
                    ' Each page goes into the PDF as one 150 dpi picture, so the file holds no
                    ' selectable text or vector lines, unlike the ActiveReports PDF export, which
                    ' writes text and lines as PDF content.
                    Using bmp As Bitmap = doc.FncPageImage(intI, 150), stm As New MemoryStream
                        bmp.Save(stm, Imaging.ImageFormat.Png)
                        stm.Position = 0
                        Using gfx As PdfSharp.Drawing.XGraphics = PdfSharp.Drawing.XGraphics.FromPdfPage(pg), img As PdfSharp.Drawing.XImage = PdfSharp.Drawing.XImage.FromStream(stm)
                            gfx.DrawImage(img, 0, 0, pg.Width.Point, pg.Height.Point)
                        End Using
                    End Using
                Next
                pdf.Save(strFile)
            End Using
        End Sub
    End Class

End Namespace
