' A plain stand-in for the commercial DataDynamics.ActiveReports engine, written from its callers
' (SK5009's mFrmRptPrint) only: the viewer that shows a document's pages one under the other.
Imports DocNs = DataDynamics.ActiveReports.Document

Namespace ActiveReports.Viewer

    ''' <summary>A scrollable panel that draws the pages of Document; its Text is the document's text.</summary>
    Public Class Viewer
        Inherits Panel
        Private Const Gap As Single = 0.2F
        Private mDoc As DocNs.Document

        Public Sub New()
            AutoScroll = True
            DoubleBuffered = True
            ResizeRedraw = True
            BackColor = Color.DimGray
        End Sub

        Public Property Document As DocNs.Document
            Get
                Return mDoc
            End Get
            Set(ByVal value As DocNs.Document)
                mDoc = value
                Dim w As Single = 0, h As Single = Gap
                If mDoc IsNot Nothing Then
                    For Each p In mDoc.Pages
                        w = Math.Max(w, p.Width) : h += p.Height + Gap
                    Next
                End If
                Using g = CreateGraphics()
                    AutoScrollMinSize = New Size(CInt((w + 2 * Gap) * g.DpiX), CInt(h * g.DpiX))
                End Using
                MyBase.Text = If(mDoc Is Nothing, "", mDoc.Text)
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If mDoc Is Nothing Then Exit Sub
            Dim g = e.Graphics
            Dim dpi = g.DpiX, ox = Gap * dpi + AutoScrollPosition.X, oy = Gap * dpi + AutoScrollPosition.Y
            g.PageUnit = GraphicsUnit.Pixel
            For Each p In mDoc.Pages
                g.FillRectangle(Brushes.White, ox, oy, p.Width * dpi, p.Height * dpi)
                p.Draw(g, ox, oy, dpi)
                oy += (p.Height + Gap) * dpi
            Next
        End Sub
    End Class
End Namespace
