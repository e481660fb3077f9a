' A plain stand-in for the commercial DataDynamics.ActiveReports engine, written from its callers
' (SK5009's RptSK5009_Out and mFrmRptPrint) only: the report, its sections, controls and fields.
Imports DocNs = DataDynamics.ActiveReports.Document

Namespace ActiveReports

    ''' <summary>An unbound report: LoadLayout reads the sections and controls, Run lays them out as pages.</summary>
    Public Class ActiveReport
        Public Class FetchEventArgs
            Inherits EventArgs
            Public EOF As Boolean = True
        End Class
        Public Delegate Sub FetchEventHandler(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

        Public Event DataInitialize As EventHandler
        Public Event FetchData As FetchEventHandler

        Public ReadOnly Property Sections As New SectionCollection
        Public ReadOnly Property Fields As New FieldCollection
        Public ReadOnly Property Document As New DocNs.Document
        ''' <summary>Page size and margin in inches, base font size in points (from the layout's root).</summary>
        Public PageWidth As Single = 11.69F, PageHeight As Single = 8.27F, Margin As Single = 0.4F, FontSize As Single = 9

        Private mPage As DocNs.Page, mY As Single, mBody As Boolean
        Private mHeads As New List(Of GroupHeader), mFoots As New List(Of GroupFooter), mOpen As Integer

        ''' <summary>Reads the layout embedded in t's assembly under resourceName.</summary>
        Public Sub LoadLayout(ByVal t As Type, ByVal resourceName As String)
            Dim xd As New XmlDocument
            Using st = t.Assembly.GetManifestResourceStream(resourceName)
                If st Is Nothing Then Throw New ArgumentException("layout resource not found: " & resourceName)
                xd.Load(st)
            End Using
            Dim r = xd.DocumentElement
            PageWidth = Num(r, "PageWidth", PageWidth) : PageHeight = Num(r, "PageHeight", PageHeight)
            Margin = Num(r, "Margin", Margin) : FontSize = Num(r, "FontSize", FontSize)
            Sections.Clear()
            For Each xs As XmlElement In r.SelectNodes("*")
                Dim s As Section
                Select Case xs.Name
                    Case "ReportHeader" : s = New ReportHeader
                    Case "PageHeader" : s = New PageHeader
                    Case "GroupHeader" : s = New GroupHeader
                    Case "Detail" : s = New Detail
                    Case "GroupFooter" : s = New GroupFooter
                    Case "PageFooter" : s = New PageFooter
                    Case "ReportFooter" : s = New ReportFooter
                    Case Else : Throw New FormatException("unknown section " & xs.Name)
                End Select
                s.Name = xs.GetAttribute("Name")
                s.Height = Num(xs, "Height", 0)
                s.Visible = xs.GetAttribute("Visible") <> "False"
                s.DataField = xs.GetAttribute("DataField")
                s.NewPageBefore = xs.GetAttribute("NewPage") = "Before"
                s.RepeatOnPage = xs.GetAttribute("Repeat") = "OnPage"
                For Each xc As XmlElement In xs.SelectNodes("*")
                    Dim c As ARControl
                    Select Case xc.Name
                        ' Only Label, TextBox and Line elements are read, and any other element
                        ' throws FormatException, whereas ActiveReports layouts can also hold
                        ' controls such as pictures, shapes and subreports.
                        Case "Label" : c = New Label
                        Case "TextBox" : c = New TextBox
                        Case "Line"
                            Dim ln As New Line
                            ln.X1 = Num(xc, "X1", 0) : ln.Y1 = Num(xc, "Y1", 0) : ln.X2 = Num(xc, "X2", 0) : ln.Y2 = Num(xc, "Y2", 0)
                            c = ln
                        Case Else : Throw New FormatException("unknown control " & xc.Name)
                    End Select
                    c.Name = xc.GetAttribute("Name")
                    c.Left = Num(xc, "Left", 0) : c.Top = Num(xc, "Top", 0)
                    c.Width = Num(xc, "Width", 1) : c.Height = Num(xc, "Height", 0.17F)
                    c.Visible = xc.GetAttribute("Visible") <> "False"
                    c.DataField = xc.GetAttribute("DataField")
                    c.Text = xc.GetAttribute("Text")
                    c.Alignment = xc.GetAttribute("Alignment")
                    c.FontSize = Num(xc, "FontSize", FontSize)
                    s.Controls.Add(c)
                Next
                Sections.Add(s)
            Next
        End Sub

        Private Shared Function Num(ByVal e As XmlElement, ByVal name As String, ByVal dflt As Single) As Single
            Dim v = e.GetAttribute(name)
            Return If(v = "", dflt, Single.Parse(v, Globalization.CultureInfo.InvariantCulture))
        End Function

        ''' <summary>
        ''' DataInitialize, then FetchData until EOF. A group header starts again (with the footers of
        ''' the groups it closes) when its DataField's value changes; each section's Format is raised as
        ''' it is laid out. The pages go to Document.Pages.
        ''' </summary>
        Public Sub Run()
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            Document.Pages.Clear() : Document.Bookmarks.Clear()
            mHeads = Sections.OfType(Of GroupHeader)().ToList()
            mFoots = Sections.OfType(Of GroupFooter)().ToList()
            Dim keys(mHeads.Count) As String, first As Boolean = True
            mOpen = 0
            NewPage()
            Emit(Sections.OfType(Of ReportHeader)().FirstOrDefault())
            Do
                Dim prev = Fields.Snapshot()
                Dim a As New FetchEventArgs
                RaiseEvent FetchData(Me, a)
                If a.EOF Then Exit Do
                Dim lvl = mHeads.Count
                For k = 0 To mHeads.Count - 1
                    If first OrElse keys(k) <> KeyOf(mHeads(k)) Then lvl = k : Exit For
                Next
                If Not first Then EmitFooters(lvl, prev)
                For k = lvl To mHeads.Count - 1
                    keys(k) = KeyOf(mHeads(k))
                    mOpen = k
                    Emit(mHeads(k))
                Next
                mOpen = mHeads.Count
                Emit(Sections.OfType(Of Detail)().FirstOrDefault())
                first = False
            Loop
            If Not first Then EmitFooters(0, Nothing)
            mOpen = 0
            Emit(Sections.OfType(Of ReportFooter)().FirstOrDefault())
            ClosePage()
        End Sub

        Private Function KeyOf(ByVal s As Section) As String
            If s.DataField = "" OrElse Not Fields.Contains(s.DataField) Then Return ""
            Return ValueText(Fields(s.DataField).Value)
        End Function

        Private Shared Function ValueText(ByVal v As Object) As String
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            Return CStr(v)
        End Function

        ''' <summary>Footers of groups level..inner, innermost first, bound to the values before the change.</summary>
        Private Sub EmitFooters(ByVal lvl As Integer, ByVal vals As Dictionary(Of String, Object))
            For k = mHeads.Count - 1 To lvl Step -1
                Dim fi = mFoots.Count - 1 - k
                mOpen = k + 1
                If fi >= 0 Then Emit(mFoots(fi), vals)
            Next
        End Sub

        Private Sub Emit(ByVal s As Section, Optional ByVal vals As Dictionary(Of String, Object) = Nothing)
            If s Is Nothing Then Exit Sub
            For Each c In s.Controls
                If c.DataField <> "" AndAlso Fields.Contains(c.DataField) Then
                    c.Text = ValueText(If(vals IsNot Nothing AndAlso vals.ContainsKey(c.DataField), vals(c.DataField), Fields(c.DataField).Value))
                End If
            Next
            s.OnFormat()
            If s.Visible AndAlso s.Height > 0 Then
                If s.NewPageBefore AndAlso mBody Then ClosePage() : NewPage()
                If mY + s.Height > Bottom() AndAlso mBody Then
                    ClosePage() : NewPage()
                    For k = 0 To mOpen - 1
                        If mHeads(k).RepeatOnPage AndAlso mHeads(k) IsNot s Then Place(mHeads(k))
                    Next
                End If
                Place(s)
                mBody = True
            End If
            For Each b In s.PendingBookmarks
                Document.Bookmarks.Add(New DocNs.Bookmark With {.Label = b, .PageNumber = Document.Pages.Count})
            Next
            s.PendingBookmarks.Clear()
        End Sub

        Private Function Bottom() As Single
            Dim pf = Sections.OfType(Of PageFooter)().FirstOrDefault()
            Return PageHeight - Margin - If(pf IsNot Nothing AndAlso pf.Visible, pf.Height, 0)
        End Function

        Private Sub NewPage()
            mPage = New DocNs.Page With {.Width = PageWidth, .Height = PageHeight}
            Document.Pages.Add(mPage)
            mY = Margin : mBody = False
            Dim ph = Sections.OfType(Of PageHeader)().FirstOrDefault()
            If ph IsNot Nothing Then ph.OnFormat() : If ph.Visible AndAlso ph.Height > 0 Then Place(ph)
        End Sub

        Private Sub ClosePage()
            Dim pf = Sections.OfType(Of PageFooter)().FirstOrDefault()
            If pf Is Nothing Then Exit Sub
            pf.OnFormat()
            If pf.Visible AndAlso pf.Height > 0 Then mY = PageHeight - Margin - pf.Height : Place(pf)
        End Sub

        ''' <summary>Puts the section's visible controls on the page at mY and its text, row by row, into Page.Lines.</summary>
        Private Sub Place(ByVal s As Section)
            ' Nothing is drawn: each visible control becomes a PageItem with its position and
            ' text, and the text is also joined row by row into Page.Lines, unlike ActiveReports,
            ' which renders the controls onto the page with their fonts and borders.
            Dim rows As New SortedDictionary(Of Integer, List(Of ARControl))
            For Each c In s.Controls
                If Not c.Visible Then Continue For
                Dim it As New DocNs.PageItem With {.X = Margin + c.Left, .Y = mY + c.Top, .W = c.Width, .H = c.Height, .FontSize = c.FontSize, .Alignment = c.Alignment}
                If TypeOf c Is Line Then
                    Dim ln = CType(c, Line)
                    it.X = Margin + ln.X1 : it.Y = mY + ln.Y1 : it.W = ln.X2 - ln.X1 : it.H = ln.Y2 - ln.Y1
                ElseIf c.Text <> "" Then
                    it.Text = c.Text
                    Dim key = CInt(Math.Round(c.Top * 20))
                    If Not rows.ContainsKey(key) Then rows(key) = New List(Of ARControl)
                    rows(key).Add(c)
                Else
                    Continue For
                End If
                mPage.Items.Add(it)
            Next
            For Each r In rows.Values
                mPage.Lines.Add(String.Join("  ", r.OrderBy(Function(c) c.Left).Select(Function(c) c.Text)))
            Next
            ' mY advances by the section's fixed Height only; text is never wrapped and no control
            ' or section grows, unlike ActiveReports, where controls and sections with CanGrow set
            ' can enlarge to fit their content.
            mY += s.Height
        End Sub
    End Class

    Public Class SectionCollection
        Inherits List(Of Section)
        Default Public Overloads ReadOnly Property Item(ByVal name As String) As Section
            Get
                Return Me.First(Function(s) s.Name = name)
            End Get
        End Property
    End Class

    Public Class Field
        Public Name As String
        Public Value As Object
    End Class

    Public Class FieldCollection
        Private ReadOnly mItems As New Dictionary(Of String, Field)
        Public Sub Add(ByVal name As String)
            If Not mItems.ContainsKey(name) Then mItems(name) = New Field With {.Name = name}
        End Sub
        Default Public ReadOnly Property Item(ByVal name As String) As Field
            Get
                Return mItems(name)
            End Get
        End Property
        Public Function Contains(ByVal name As String) As Boolean
            Return mItems.ContainsKey(name)
        End Function
        Friend Function Snapshot() As Dictionary(Of String, Object)
            Return mItems.ToDictionary(Function(p) p.Key, Function(p) p.Value.Value)
        End Function
    End Class

    ''' <summary>A band of the report; Format is raised just before it is laid out.</summary>
    Public MustInherit Class Section
        Public Event Format As EventHandler
        Public Name As String = ""
        Public Property Visible As Boolean = True
        ''' <summary>Inches.</summary>
        Public Property Height As Single
        ''' <summary>
        ''' Stored but never used by Place in this stub, unlike ActiveReports, which paints the
        ''' section's background in this colour.
        ''' </summary>
        Public Property BackColor As Color
        ''' <summary>For a group header: the field whose change starts the group again.</summary>
        Public Property DataField As String = ""
        Public Property NewPageBefore As Boolean
        Public Property RepeatOnPage As Boolean
        Public ReadOnly Property Controls As New List(Of ARControl)
        Friend ReadOnly PendingBookmarks As New List(Of String)
        Friend Sub OnFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class ReportHeader : Inherits Section : End Class
    Public Class PageHeader : Inherits Section : End Class
    Public Class GroupHeader : Inherits Section : End Class
    Public Class GroupFooter : Inherits Section : End Class
    Public Class PageFooter : Inherits Section : End Class
    Public Class ReportFooter : Inherits Section : End Class
    Public Class Detail
        Inherits Section
        ''' <summary>Adds a bookmark (levels separated by "\") for the line being laid out.</summary>
        Public Sub AddBookmark(ByVal label As String)
            PendingBookmarks.Add(label)
        End Sub
    End Class

    ''' <summary>A control of a section; positions in inches from the section's top left.</summary>
    Public MustInherit Class ARControl
        Public Name As String = ""
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Visible As Boolean = True
        Public Property DataField As String = ""
        Public Property Text As String = ""
        ''' <summary>"", "Left", "Center" or "Right".</summary>
        Public Property Alignment As String = ""
        Public Property FontSize As Single = 9
    End Class

    Public Class Label : Inherits ARControl : End Class
    Public Class TextBox : Inherits ARControl : End Class
    Public Class Line
        Inherits ARControl
        Public Property X1 As Single
        Public Property Y1 As Single
        Public Property X2 As Single
        Public Property Y2 As Single
    End Class
End Namespace
