' A plain stand-in for the commercial DataDynamics.ActiveReports engine, written from its callers
' (SK5009's mFrmRptPrint) only: PDF export of a document through PDFsharp.
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf
Imports DocNs = DataDynamics.ActiveReports.Document

Namespace ActiveReports.Export.Pdf

    ''' <summary>Writes a document's pages to a PDF file, every text in IPA Gothic.</summary>
    Public Class PdfExport
        Public Const FontFile As String = "/usr/share/fonts/opentype/ipafont-gothic/ipag.ttf"

        Public Sub Export(ByVal document As DocNs.Document, ByVal filePath As String)
            If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New IpaFontResolver
            Dim opt As New XPdfFontOptions(PdfFontEncoding.Unicode)
            Using pdf As New PdfDocument
                For Each pg In document.Pages
                    Dim pp = pdf.AddPage()
                    pp.Width = XUnit.FromInch(pg.Width) : pp.Height = XUnit.FromInch(pg.Height)
                    Using g = XGraphics.FromPdfPage(pp)
                        For Each it In pg.Items
                            If it.Text Is Nothing Then
                                g.DrawLine(New XPen(XColors.Black, 0.7), it.X * 72, it.Y * 72, (it.X + it.W) * 72, (it.Y + it.H) * 72)
                            Else
                                Dim fmt = If(it.Alignment = "Right", XStringFormats.TopRight, If(it.Alignment = "Center", XStringFormats.TopCenter, XStringFormats.TopLeft))
                                ' ActiveReports exports each text in its control's own font and
                                ' style, but this stub draws every text in regular IPA Gothic,
                                ' loaded from one fixed file path, using only the item's size.
                                g.DrawString(it.Text, New XFont(DocNs.Page.FontName, it.FontSize, XFontStyleEx.Regular, opt), XBrushes.Black,
                                             New XRect(it.X * 72, it.Y * 72, it.W * 72, it.H * 72), fmt)
                            End If
                        Next
                    End Using
                Next
                pdf.Save(filePath)
            End Using
        End Sub

        ''' <summary>Every family and style resolves to the one IPA Gothic file.</summary>
        Private Class IpaFontResolver
            Implements IFontResolver
            Public Function ResolveTypeface(ByVal familyName As String, ByVal bold As Boolean, ByVal italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
                Return New FontResolverInfo("IPAGothic")
            End Function
            Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
                Return System.IO.File.ReadAllBytes(FontFile)
            End Function
        End Class
    End Class
End Namespace
