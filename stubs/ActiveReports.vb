' Stand-in for the report engine (a renderer that can't be had): it loads a section layout,
' runs the report's DataInitialize and FetchData events, lays the sections out into pages of
' positioned text and lines, and hands those pages to a viewer control, a stand-in printer and
' a PDF export. Units are inches, as in the layout.
Imports System.Globalization
Imports System.IO
Imports System.Xml.Linq

Namespace DataDynamics.ActiveReports

    Public Enum SummaryRunning
        None
        Group
        All
    End Enum

    Public Enum SummaryType
        None
        SubTotal
        PageCount
    End Enum

    Public MustInherit Class ARControl
        Public Name As String = ""
        Public Text As String = ""
        Public DataField As String = ""
        Public Visible As Boolean = True
        Public Left As Single
        Public Top As Single
        Public Width As Single
        Public Height As Single
        Public FontSize As Single = 9
        Public Bold As Boolean
        Public Alignment As String = "Left"
    End Class

    Public Class Label
        Inherits ARControl
    End Class

    Public Class TextBox
        Inherits ARControl
        Public SummaryType As SummaryType
        Public SummaryRunning As SummaryRunning
        Public OutputFormat As String = ""
        Friend mdecSum As Decimal
        Friend mblnSum As Boolean
    End Class

    Public Class Line
        Inherits ARControl
    End Class

    Public Class Section
        Public Name As String = ""
        Public Height As Single
        Public BackColor As Color = Color.Transparent
        Public ReadOnly Controls As New List(Of ARControl)
        Public Event Format(ByVal sender As Object, ByVal e As EventArgs)
        Friend mlstBookmark As New List(Of String)

        Public Sub AddBookmark(ByVal strText As String)
            mlstBookmark.Add(strText)
        End Sub

        Friend Sub subFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class PageHeader : Inherits Section : End Class
    Public Class Detail : Inherits Section : End Class
    Public Class PageFooter : Inherits Section : End Class
    Public Class GroupFooter : Inherits Section : End Class
    Public Class GroupHeader
        Inherits Section
        ''' <summary>The field whose change starts a new group, on a new page.</summary>
        Public DataField As String = ""
    End Class

    Public Class Field
        Public Name As String
        Public Value As Object
    End Class

    Public Class FieldCollection
        Private mdic As New Dictionary(Of String, Field)(StringComparer.OrdinalIgnoreCase)

        Public Sub Add(ByVal strName As String)
            mdic(strName) = New Field With {.Name = strName}
        End Sub

        Default Public ReadOnly Property Item(ByVal strName As String) As Field
            Get
                Return mdic(strName)
            End Get
        End Property

        Friend Function fncValues() As Dictionary(Of String, Object)
            Return mdic.ToDictionary(Function(kv) kv.Key, Function(kv) kv.Value.Value, StringComparer.OrdinalIgnoreCase)
        End Function
    End Class

    ''' <summary>One thing drawn on a page: text in a box, a line, or a filled band.</summary>
    Public Class PageItem
        Public Kind As String
        Public X, Y, W, H As Single
        Public Text As String = ""
        Public FontSize As Single
        Public Bold As Boolean
        Public Alignment As String = "Left"
        Public BackColor As Color = Color.Transparent
    End Class

    Public Class Page
        Public ReadOnly Items As New List(Of PageItem)

        ''' <summary>The page's text, line by line from the top, left to right.</summary>
        Public Function GetText() As String
            Dim lines = Items.Where(Function(p) p.Kind = "Text" AndAlso p.Text <> "").GroupBy(Function(p) Math.Round(p.Y, 1)).OrderBy(Function(g) g.Key)
            Return String.Join(vbLf, lines.Select(Function(g) String.Join(" ", g.OrderBy(Function(p) p.X).Select(Function(p) p.Text))))
        End Function
    End Class

    Public Class Document
        Public PageWidth As Single = 11.69F
        Public PageHeight As Single = 8.27F
        Public ReadOnly Pages As New List(Of Page)
        Public ReadOnly Bookmarks As New List(Of String)

        ''' <summary>Sends the pages to the stand-in printer: appended as text to PRINTER/&lt;name&gt;.txt beside the program.</summary>
        Public Sub Print(ByVal strPrinter As String)
            Dim strDir As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PRINTER")
            Directory.CreateDirectory(strDir)
            Dim sb As New System.Text.StringBuilder
            For i As Integer = 0 To Pages.Count - 1
                sb.AppendLine("=== PAGE " & (i + 1) & " ===")
                sb.AppendLine(Pages(i).GetText())
            Next
            File.AppendAllText(Path.Combine(strDir, strPrinter & ".txt"), sb.ToString())
        End Sub
    End Class

    Public Class ActiveReport
        Public Class FetchEventArgs
            Inherits EventArgs
            Public EOF As Boolean
        End Class

        Public Event DataInitialize(ByVal sender As Object, ByVal e As EventArgs)
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

        Public ReadOnly Fields As New FieldCollection
        Public ReadOnly Document As New Document
        Private mdicSection As New Dictionary(Of String, Section)
        Private mlstSection As New List(Of Section)

        Public ReadOnly Property Sections(ByVal strName As String) As Section
            Get
                Return mdicSection(strName)
            End Get
        End Property

        ''' <summary>Reads the layout embedded in objType's assembly under strResource.</summary>
        Public Sub LoadLayout(ByVal objType As Type, ByVal strResource As String)
            Dim xdoc As XDocument
            Using st = objType.Assembly.GetManifestResourceStream(strResource)
                xdoc = XDocument.Load(st)
            End Using
            Dim root = xdoc.Root
            Document.PageWidth = fncSingle(root, "PageWidth", Document.PageWidth)
            Document.PageHeight = fncSingle(root, "PageHeight", Document.PageHeight)
            For Each xs In root.Elements("Section")
                Dim sec As Section
                Select Case CStr(xs.Attribute("Type"))
                    Case "PageHeader" : sec = New PageHeader
                    Case "GroupHeader" : sec = New GroupHeader With {.DataField = CStr(xs.Attribute("DataField"))}
                    Case "GroupFooter" : sec = New GroupFooter
                    Case "PageFooter" : sec = New PageFooter
                    Case Else : sec = New Detail
                End Select
                sec.Name = CStr(xs.Attribute("Name"))
                sec.Height = fncSingle(xs, "Height", 0)
                For Each xc In xs.Elements()
                    Dim ctl As ARControl
                    Select Case xc.Name.LocalName
                        Case "Label" : ctl = New Label
                        Case "Line" : ctl = New Line
                        Case Else
                            Dim txt As New TextBox
                            If xc.Attribute("SummaryType") IsNot Nothing Then txt.SummaryType = CType([Enum].Parse(GetType(SummaryType), CStr(xc.Attribute("SummaryType"))), SummaryType)
                            If xc.Attribute("SummaryRunning") IsNot Nothing Then txt.SummaryRunning = CType([Enum].Parse(GetType(SummaryRunning), CStr(xc.Attribute("SummaryRunning"))), SummaryRunning)
                            txt.OutputFormat = If(CStr(xc.Attribute("OutputFormat")), "")
                            ctl = txt
                    End Select
                    ctl.Name = CStr(xc.Attribute("Name"))
                    ctl.Text = If(CStr(xc.Attribute("Text")), "")
                    ctl.DataField = If(CStr(xc.Attribute("DataField")), "")
                    ctl.Visible = CStr(xc.Attribute("Visible")) <> "False"
                    ctl.Left = fncSingle(xc, "Left", 0)
                    ctl.Top = fncSingle(xc, "Top", 0)
                    ctl.Width = fncSingle(xc, "Width", 0)
                    ctl.Height = fncSingle(xc, "Height", 0)
                    ctl.FontSize = fncSingle(xc, "FontSize", 9)
                    ctl.Bold = CStr(xc.Attribute("Bold")) = "True"
                    ctl.Alignment = If(CStr(xc.Attribute("Alignment")), "Left")
                    sec.Controls.Add(ctl)
                Next
                mdicSection(sec.Name) = sec
                mlstSection.Add(sec)
            Next
        End Sub

        Private Shared Function fncSingle(ByVal x As XElement, ByVal strName As String, ByVal sngDefault As Single) As Single
            Dim a = x.Attribute(strName)
            Return If(a Is Nothing, sngDefault, Single.Parse(a.Value, CultureInfo.InvariantCulture))
        End Function

        Private Function fncOf(Of T As Section)() As T
            Return mlstSection.OfType(Of T)().FirstOrDefault()
        End Function

        ' ---- running the report into pages ----
        Private mpage As Page
        Private msngY As Single
        Private mlstPageNo As New List(Of Tuple(Of PageItem, TextBox, Integer, Integer, Integer))
        Private mintGroupNo As Integer
        Private mintGroupPage As Integer
        Private mdicGroupPages As New Dictionary(Of Integer, Integer)

        ''' <summary>Runs the report: DataInitialize, then FetchData until EOF, into Document.Pages.</summary>
        Public Sub Run()
            Dim hdr = fncOf(Of PageHeader)(), grpH = fncOf(Of GroupHeader)(), det = fncOf(Of Detail)()
            Dim grpF = fncOf(Of GroupFooter)(), ftr = fncOf(Of PageFooter)()
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            Dim objGroup As Object = Nothing
            Dim dicPrev As Dictionary(Of String, Object) = Nothing
            Do
                Dim e As New FetchEventArgs With {.EOF = True}
                RaiseEvent FetchData(Me, e)
                If e.EOF Then Exit Do
                Dim dicNow = Fields.fncValues()
                Dim objKey As Object = If(grpH Is Nothing OrElse grpH.DataField = "", Nothing, dicNow(grpH.DataField))
                ' A new group key always starts a new page here and draws the group header on it.
                ' In ActiveReports a group starts a new page only when the header's NewPage
                ' property asks for one, and by default it does not.
                If mpage Is Nothing OrElse Not Equals(objKey, objGroup) Then
                    If mpage IsNot Nothing Then subSection(grpF, dicPrev, hdr, ftr, grpH)
                    subNewPage(hdr, ftr, dicNow, True)
                    subResetSums(grpF)
                    If grpH IsNot Nothing Then subDraw(grpH, dicNow)
                    objGroup = objKey
                End If
                subBind(det, dicNow)
                ' Only the detail section raises Format in this stub, once per record. In
                ' ActiveReports every section raises Format each time before it is laid out.
                det.subFormat()
                subSection(det, dicNow, hdr, ftr, grpH)
                subAddSums(grpF, dicNow)
                dicPrev = dicNow
            Loop
            If mpage IsNot Nothing Then
                subSection(grpF, dicPrev, hdr, ftr, grpH)
                subPageEnd(ftr, dicPrev)
            End If
            For Each p In mlstPageNo
                Select Case p.Item2.SummaryRunning
                    Case SummaryRunning.All : p.Item1.Text = CStr(p.Item3)
                    Case SummaryRunning.Group : p.Item1.Text = CStr(p.Item5)
                    Case Else : p.Item1.Text = CStr(mdicGroupPages(p.Item4))
                End Select
            Next
            For Each sec In mlstSection
                Document.Bookmarks.AddRange(sec.mlstBookmark)
            Next
        End Sub

        Private Sub subResetSums(ByVal sec As Section)
            If sec Is Nothing Then Exit Sub
            For Each t In sec.Controls.OfType(Of TextBox)()
                t.mdecSum = 0
                t.mblnSum = False
            Next
        End Sub

        Private Sub subAddSums(ByVal sec As Section, ByVal dicValues As Dictionary(Of String, Object))
            If sec Is Nothing Then Exit Sub
            For Each t In sec.Controls.OfType(Of TextBox)().Where(Function(c) c.SummaryType = SummaryType.SubTotal)
                Dim dec As Decimal
                Dim obj As Object = Nothing
                If dicValues.TryGetValue(t.DataField, obj) AndAlso obj IsNot Nothing AndAlso
                   Decimal.TryParse(CStr(obj), NumberStyles.Any, CultureInfo.CurrentCulture, dec) Then
                    t.mdecSum += dec
                    t.mblnSum = True
                End If
            Next
        End Sub

        ''' <summary>Ends the page, starts the next one and draws the page header on it.</summary>
        Private Sub subNewPage(ByVal hdr As Section, ByVal ftr As Section, ByVal dicValues As Dictionary(Of String, Object), ByVal blnNewGroup As Boolean)
            If mpage IsNot Nothing Then subPageEnd(ftr, dicValues)
            If blnNewGroup Then
                mintGroupNo += 1
                mintGroupPage = 1
            Else
                mintGroupPage += 1
            End If
            mdicGroupPages(mintGroupNo) = mintGroupPage
            mpage = New Page
            Document.Pages.Add(mpage)
            msngY = 0
            If hdr IsNot Nothing Then subDraw(hdr, dicValues)
        End Sub

        Private Sub subPageEnd(ByVal ftr As Section, ByVal dicValues As Dictionary(Of String, Object))
            If ftr Is Nothing Then Exit Sub
            msngY = Document.PageHeight - ftr.Height
            subDraw(ftr, dicValues)
        End Sub

        ''' <summary>Lays a section out, starting a new page (and repeating the group header) when it does not fit.</summary>
        Private Sub subSection(ByVal sec As Section, ByVal dicValues As Dictionary(Of String, Object), ByVal hdr As Section, ByVal ftr As Section, ByVal grpH As Section)
            If sec Is Nothing Then Exit Sub
            Dim sngBottom As Single = Document.PageHeight - If(ftr Is Nothing, 0, ftr.Height)
            If msngY + sec.Height > sngBottom Then
                subNewPage(hdr, ftr, dicValues, False)
                ' The group header is drawn again at the top of every continued page.
                ' ActiveReports repeats a group header only when its RepeatStyle asks for that,
                ' and by default it does not.
                If grpH IsNot Nothing Then subDraw(grpH, dicValues)
            End If
            subDraw(sec, dicValues)
        End Sub

        ''' <summary>Puts the record's field values into the section's bound controls.</summary>
        Private Sub subBind(ByVal sec As Section, ByVal dicValues As Dictionary(Of String, Object))
            Dim obj As Object = Nothing
            For Each ctl In sec.Controls
                If ctl.DataField <> "" AndAlso dicValues IsNot Nothing AndAlso dicValues.TryGetValue(ctl.DataField, obj) Then ctl.Text = If(obj Is Nothing, "", CStr(obj))
            Next
        End Sub

        Private Sub subDraw(ByVal sec As Section, ByVal dicValues As Dictionary(Of String, Object))
            subBind(sec, dicValues)
            If sec.BackColor <> Color.Transparent Then
                mpage.Items.Add(New PageItem With {.Kind = "Band", .X = 0, .Y = msngY, .W = Document.PageWidth, .H = sec.Height, .BackColor = sec.BackColor})
            End If
            For Each ctl In sec.Controls
                If Not ctl.Visible Then Continue For
                Dim item As New PageItem With {.Kind = If(TypeOf ctl Is Line, "Line", "Text"), .X = ctl.Left, .Y = msngY + ctl.Top,
                    .W = ctl.Width, .H = ctl.Height, .FontSize = ctl.FontSize, .Bold = ctl.Bold, .Alignment = ctl.Alignment}
                Dim txt = TryCast(ctl, TextBox)
                If txt IsNot Nothing AndAlso txt.SummaryType = SummaryType.PageCount Then
                    mlstPageNo.Add(Tuple.Create(item, txt, Document.Pages.Count, mintGroupNo, mintGroupPage))
                ElseIf txt IsNot Nothing AndAlso txt.SummaryType = SummaryType.SubTotal Then
                    item.Text = If(txt.mblnSum, txt.mdecSum.ToString(If(txt.OutputFormat = "", "#,##0", txt.OutputFormat)), "")
                Else
                    item.Text = ctl.Text
                End If
                mpage.Items.Add(item)
            Next
            msngY += sec.Height
        End Sub
    End Class

    Namespace Viewer
        ''' <summary>Shows a report's pages one under the other, scaled to the control's width.</summary>
        Public Class Viewer
            Inherits Panel
            Private mdoc As Document

            Public Sub New()
                AutoScroll = True
                DoubleBuffered = True
                BackColor = Color.Gray
            End Sub

            Public Property Document As Document
                Get
                    Return mdoc
                End Get
                Set(ByVal value As Document)
                    mdoc = value
                    subResize()
                    Invalidate()
                End Set
            End Property

            Private ReadOnly Property msngScale As Single
                Get
                    Return Math.Max(ClientSize.Width - 40, 100) / mdoc.PageWidth
                End Get
            End Property

            Private Sub subResize()
                If mdoc Is Nothing Then Exit Sub
                AutoScrollMinSize = New Size(0, CInt(mdoc.Pages.Count * (mdoc.PageHeight * msngScale + 20)))
            End Sub

            Protected Overrides Sub OnResize(ByVal e As EventArgs)
                MyBase.OnResize(e)
                subResize()
                Invalidate()
            End Sub

            Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
                MyBase.OnPaint(e)
                If mdoc Is Nothing Then Exit Sub
                Dim sng As Single = msngScale
                For i As Integer = 0 To mdoc.Pages.Count - 1
                    Dim sngTop As Single = AutoScrollPosition.Y + 10 + i * (mdoc.PageHeight * sng + 20)
                    e.Graphics.FillRectangle(Brushes.White, 20, sngTop, mdoc.PageWidth * sng, mdoc.PageHeight * sng)
                    subDrawPage(e.Graphics, mdoc.Pages(i), sng, 20, sngTop)
                Next
            End Sub

            ''' <summary>Draws a page at (sngX, sngY), sngScale pixels to the inch.</summary>
            Public Shared Sub subDrawPage(ByVal g As Graphics, ByVal page As Page, ByVal sngScale As Single, ByVal sngX As Single, ByVal sngY As Single)
                For Each p In page.Items
                    Dim rect As New RectangleF(sngX + p.X * sngScale, sngY + p.Y * sngScale, p.W * sngScale, p.H * sngScale)
                    Select Case p.Kind
                        Case "Band"
                            Using br As New SolidBrush(p.BackColor)
                                g.FillRectangle(br, rect)
                            End Using
                        Case "Line"
                            g.DrawLine(Pens.Black, rect.Left, rect.Top, rect.Right, rect.Bottom)
                        Case Else
                            Using f As New Font("IPAGothic", Math.Max(p.FontSize * sngScale / 72.0F, 1), If(p.Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel)
                                Dim sf As New StringFormat With {.Alignment = If(p.Alignment = "Right", StringAlignment.Far, If(p.Alignment = "Center", StringAlignment.Center, StringAlignment.Near))}
                                g.DrawString(p.Text, f, Brushes.Black, rect, sf)
                            End Using
                    End Select
                Next
            End Sub
        End Class
    End Namespace

End Namespace
