' A plain stand-in for the commercial DataDynamics.ActiveReports engine, written from its callers
' (SK5009's RptSK5009_Out and mFrmRptPrint) only: the laid-out document, its pages and printing.

Namespace ActiveReports.Document

    ''' <summary>What a run produced: the pages (and bookmarks), printable on a named printer.</summary>
    Public Class Document
        Public ReadOnly Property Pages As New List(Of Page)
        Public ReadOnly Property Bookmarks As New List(Of Bookmark)
        Public ReadOnly Property Printer As New Printer
        Public Property Name As String = "ActiveReports Document"

        ''' <summary>The text of every page in order, pages separated by a form feed.</summary>
        Public ReadOnly Property Text As String
            Get
                Return String.Join(vbFormFeed, Pages.Select(Function(p) p.Text))
            End Get
        End Property

        ''' <summary>
        ''' Prints every page through System.Drawing.Printing on Printer.PrinterName (the default printer
        ''' when blank). No dialog is shown in this stand-in; a missing printer throws InvalidPrinterException.
        ''' </summary>
        Public Function Print(ByVal showPrintDialog As Boolean, ByVal showStatusDialog As Boolean) As Boolean
            If Pages.Count = 0 Then Return False
            Using pd As New PrintDocument
                If Printer.PrinterName <> "" Then pd.PrinterSettings.PrinterName = Printer.PrinterName
                If Not pd.PrinterSettings.IsValid Then Throw New InvalidPrinterException(pd.PrinterSettings)
                pd.DocumentName = Name
                pd.PrintController = New StandardPrintController
                ''the paper is given as it lies (wider than high), not as Landscape: Mono's CUPS print then keeps every page whole
                pd.DefaultPageSettings.PaperSize = New PaperSize("Report", CInt(Pages(0).Width * 100), CInt(Pages(0).Height * 100))
                pd.DefaultPageSettings.Landscape = False
                Dim i As Integer = 0
                AddHandler pd.PrintPage, Sub(s, e)
                                             e.Graphics.PageUnit = GraphicsUnit.Point
                                             Pages(i).Draw(e.Graphics, 0, 0, 72)
                                             i += 1
                                             e.HasMorePages = i < Pages.Count
                                         End Sub
                pd.Print()
            End Using
            Return True
        End Function
    End Class

    Public Class Printer
        Public Property PrinterName As String = ""
    End Class

    Public Class Bookmark
        Public Property Label As String
        Public Property PageNumber As Integer
    End Class

    ''' <summary>One thing drawn on a page, in inches: a text when Text is set, otherwise a line from (X, Y) to (X+W, Y+H).</summary>
    Public Class PageItem
        Public X, Y, W, H, FontSize As Single
        Public Text As String
        Public Alignment As String = ""
    End Class

    Public Class Page
        Public Property Width As Single
        Public Property Height As Single
        Public ReadOnly Property Items As New List(Of PageItem)
        ''' <summary>The page's text, one entry per row of a laid-out section.</summary>
        Public ReadOnly Property Lines As New List(Of String)
        Public ReadOnly Property Text As String
            Get
                Return String.Join(vbLf, Lines)
            End Get
        End Property

        Public Const FontName As String = "IPAGothic"

        ''' <summary>Draws the page with its top left at (ox, oy), in g's page units, perInch of them to the inch.</summary>
        Public Sub Draw(ByVal g As Graphics, ByVal ox As Single, ByVal oy As Single, ByVal perInch As Single)
            Using pen As New Pen(Color.Black, 0), sf As New StringFormat(StringFormatFlags.NoWrap Or StringFormatFlags.NoClip)
                For Each it In Items
                    Dim r As New RectangleF(ox + it.X * perInch, oy + it.Y * perInch, it.W * perInch, (it.H + 0.1F) * perInch)
                    If it.Text Is Nothing Then
                        g.DrawLine(pen, r.Left, r.Top, r.Right, oy + (it.Y + it.H) * perInch)
                    Else
                        sf.Alignment = If(it.Alignment = "Right", StringAlignment.Far, If(it.Alignment = "Center", StringAlignment.Center, StringAlignment.Near))
                        Using f As New Font(FontName, it.FontSize / 72 * perInch, GraphicsUnit.World)
                            g.DrawString(it.Text, f, Brushes.Black, r, sf)
                        End Using
                    End If
                Next
            End Using
        End Sub
    End Class
End Namespace
