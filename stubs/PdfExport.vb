' Stand-in for the report engine's PDF export: writes a Document's pages with PDFsharp, in
' Debian's IPA Gothic font (fonts-ipafont-gothic).
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Namespace DataDynamics.ActiveReports.Export.Pdf

    ''' <summary>Hands PDFsharp the IPA Gothic font file for every face.</summary>
    Friend Class IpaFontResolver
        Implements IFontResolver
        Friend Const C_FONT_FILE As String = "/usr/share/fonts/opentype/ipafont-gothic/ipag.ttf"

        Public Function ResolveTypeface(ByVal familyName As String, ByVal bold As Boolean, ByVal italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Return New FontResolverInfo("IPAGothic", bold, italic)
        End Function

        Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
            Return System.IO.File.ReadAllBytes(C_FONT_FILE)
        End Function
    End Class

    Public Class PdfExport
        Shared Sub New()
            If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New IpaFontResolver
        End Sub

        Public Sub Export(ByVal doc As Document, ByVal strFile As String)
            Using pdf As New PdfDocument
                For Each pg In doc.Pages
                    Dim page = pdf.AddPage()
                    page.Width = XUnit.FromInch(doc.PageWidth)
                    page.Height = XUnit.FromInch(doc.PageHeight)
                    Using gfx = XGraphics.FromPdfPage(page)
                        For Each p In pg.Items
                            Select Case p.Kind
                                Case "Band"
                                    gfx.DrawRectangle(New XSolidBrush(XColor.FromArgb(p.BackColor.ToArgb())), p.X * 72, p.Y * 72, p.W * 72, p.H * 72)
                                Case "Line"
                                    ' Every line here is drawn black at 0.5 pt in this stub,
                                    ' unlike ActiveReports, which draws each line in its own
                                    ' colour and weight.
                                    gfx.DrawLine(New XPen(XColors.Black, 0.5), p.X * 72, p.Y * 72, (p.X + p.W) * 72, (p.Y + p.H) * 72)
                                Case Else
                                    If p.Text = "" Then Continue For
                                    ' Every text is drawn in IPA Gothic in this stub, keeping only
                                    ' the item's size and bold flag, unlike ActiveReports, which
                                    ' exports each text in its control's own font.
                                    Dim font As New XFont("IPAGothic", p.FontSize, If(p.Bold, XFontStyleEx.Bold, XFontStyleEx.Regular), XPdfFontOptions.UnicodeDefault)
                                    Dim fmt As XStringFormat = If(p.Alignment = "Right", XStringFormats.TopRight, If(p.Alignment = "Center", XStringFormats.TopCenter, XStringFormats.TopLeft))
                                    gfx.DrawString(p.Text, font, XBrushes.Black, New XRect(p.X * 72, p.Y * 72, p.W * 72, p.H * 72), fmt)
                            End Select
                        Next
                    End Using
                Next
                pdf.Save(strFile)
            End Using
        End Sub
    End Class
End Namespace
