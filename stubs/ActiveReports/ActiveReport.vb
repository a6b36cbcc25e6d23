' plain stand-in for the DataDynamics.ActiveReports report renderer: the report base class. It reads
' the layout (an embedded XML of sections and controls), runs the report's events, binds the fields,
' groups, sums, paginates and draws each page once into a bitmap for the viewer, printer and PDF.
Imports System.Drawing.Text
Imports System.Globalization
Imports System.Linq
Imports System.Xml

Namespace DataDynamics.ActiveReports

    Public Class Field
        Public Property Value As Object
    End Class

    Public Class FieldCollection
        Inherits Dictionary(Of String, Field)

        Friend Sub New()
            MyBase.New(StringComparer.OrdinalIgnoreCase)
        End Sub

        Public Shadows Sub Add(name As String)
            If Not ContainsKey(name) Then MyBase.Add(name, New Field)
        End Sub

        ''' <summary>The field's value, Nothing for a field never added.</summary>
        Friend Function Value(name As String) As Object
            Dim f As Field = Nothing
            Return If(TryGetValue(name, f), f.Value, Nothing)
        End Function
    End Class

    Public Class ActiveReport
        ''' <summary>
        ''' Each page is drawn once in this stub, as a bitmap at this fixed 100 dpi, and the viewer,
        ''' the printer and the PDF export all reuse that raster; ActiveReports instead keeps each
        ''' page as drawing commands and renders them at the resolution of whatever shows or prints
        ''' it.
        ''' </summary>
        Friend Const Dpi As Integer = 100

        Public Class FetchEventArgs
            Inherits EventArgs
            Public Property EOF As Boolean = True
        End Class

        Public Delegate Sub FetchEventHandler(sender As Object, eArgs As FetchEventArgs)
        Public Event DataInitialize As EventHandler
        Public Event FetchData As FetchEventHandler
        Public ReadOnly Property Fields As New FieldCollection
        Public ReadOnly Property Document As New Document
        Public ReadOnly Property Sections As New Dictionary(Of String, Section)(StringComparer.OrdinalIgnoreCase)

        Private mPageW, mPageH, mMarginX, mMarginY As Single, mFont As String
        Private mPH As PageHeader, mGH As GroupHeader, mDT As Detail, mGF As GroupFooter, mPF As PageFooter
        Private mPages As List(Of List(Of Band)), mY, mBodyTop As Single
        Private ReadOnly mSums As New Dictionary(Of String, Decimal)

        ''' <summary>A section as placed on a page: its controls' state at that moment.</summary>
        Private Class Band
            Public Sec As Section, Y As Single, Back As Color
            Public Shots As New List(Of (Ctl As ReportControl, Text As String, Visible As Boolean, Left As Single))
        End Class

        ''' <summary>Reads the layout resource from the type's assembly (format: src/RptMT2201_Out.rpx).</summary>
        Public Sub LoadLayout(type As Type, resourceName As String)
            Dim xd As New XmlDocument
            Using st = type.Assembly.GetManifestResourceStream(resourceName)
                If st Is Nothing Then Throw New ArgumentException("layout resource not found: " & resourceName)
                xd.Load(st)
            End Using
            Dim root = xd.DocumentElement
            mPageW = Num(root, "width") : mPageH = Num(root, "height")
            mMarginX = Num(root, "marginX") : mMarginY = Num(root, "marginY") : mFont = root.GetAttribute("font")
            Dim styles As New Dictionary(Of String, XmlElement)
            ' Only this stub's own layout can be read: sections and Style elements sit directly
            ' under the root, and page size and margins are root attributes in inches.
            ' ActiveReports' RPX layout nests its sections under a Sections element, so a real RPX
            ' file does not load here.
            For Each xs As XmlElement In root.SelectNodes("*")
                Dim s As Section = Nothing
                Select Case xs.Name
                    Case "Style" : styles(xs.GetAttribute("name")) = xs : Continue For
                    ' Each kind of section is held in a single field, so a second GroupHeader or
                    ' GroupFooter replaces the first and the report gets one grouping level;
                    ' ActiveReports nests any number of group header and footer pairs.
                    Case "PageHeader" : mPH = New PageHeader : s = mPH
                    Case "GroupHeader" : mGH = New GroupHeader With {.DataField = xs.GetAttribute("field")} : s = mGH
                    Case "Detail" : mDT = New Detail : s = mDT
                    Case "GroupFooter" : mGF = New GroupFooter : s = mGF
                    Case "PageFooter" : mPF = New PageFooter : s = mPF
                End Select
                s.Height = Num(xs, "height")
                For Each xc As XmlElement In xs.SelectNodes("*")
                    s.Controls.Add(ReadControl(xc, If(styles.ContainsKey(xc.GetAttribute("style")), styles(xc.GetAttribute("style")), xc)))
                Next
                Sections(xs.GetAttribute("name")) = s
            Next
        End Sub

        ''' <summary>A control; an attribute it lacks is taken from its style.</summary>
        Private Shared Function ReadControl(x As XmlElement, style As XmlElement) As ReportControl
            Dim v = x.GetAttribute(If(x.Name = "Line", "line", "rect")).Split(","c).Select(Function(p) Single.Parse(p, CultureInfo.InvariantCulture)).ToArray()
            Dim c As ReportControl, a = Function(n As String) If(x.HasAttribute(n), x, style).GetAttribute(n)
            If x.Name = "Line" Then
                c = New Line With {.X2 = v(2), .Y2 = v(3)}
            Else
                Dim t As TextControl = If(x.Name = "Label", New Label, CType(New TextBox With {.SummaryType = a("summary"),
                    .SummaryRunning = If(a("running") = "", SummaryRunning.None, CType([Enum].Parse(GetType(SummaryRunning), a("running")), SummaryRunning))}, TextControl))
                t.Text = a("text") : t.DataField = a("field") : t.OutputFormat = a("format")
                t.Size = If(a("size") = "", 9, Single.Parse(a("size"), CultureInfo.InvariantCulture)) : t.Bold = a("bold") = "1" : t.Border = a("border") = "1"
                t.Align = If(a("align") = "Center", StringAlignment.Center, If(a("align") = "Right", StringAlignment.Far, StringAlignment.Near))
                If a("back") <> "" Then t.Back = ColorTranslator.FromHtml(a("back"))
                t.Width = v(2) : t.Height = v(3)
                c = t
            End If
            c.Left = v(0) : c.Top = v(1) : c.Visible = a("visible") <> "0"
            Return c
        End Function

        Private Shared Function Num(x As XmlElement, name As String) As Single
            Return Single.Parse(x.GetAttribute(name), CultureInfo.InvariantCulture)
        End Function

        Public Sub Run()
            Run(False)
        End Sub

        ''' <summary>
        ''' Raises DataInitialize, then asks FetchData for records until EOF. Per record: at a change
        ''' of the group field the footer of the group before (still showing the record before the
        ''' break) and the header of the new one; then the detail. The last footer at EOF.
        ''' </summary>
        Public Sub Run(syncDocument As Boolean)
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            mPages = New List(Of List(Of Band))
            Dim key As String = Nothing, started As Boolean
            Do
                Dim e As New FetchEventArgs
                RaiseEvent FetchData(Me, e)
                If e.EOF Then Exit Do
                Dim k = If(mGH Is Nothing, "", CStr(Fields.Value(mGH.DataField)))
                Dim brk = Not started OrElse k <> key
                If started AndAlso brk Then PutFooter()
                ' Every bound control, header, detail and footer, takes this record's values now;
                ' the report's FetchData reads them back as the previous record's on the next call.
                For Each s In New Section() {mPH, mGH, mDT, mGF, mPF}.Where(Function(x) x IsNot Nothing)
                    For Each t In s.Controls.OfType(Of TextControl)().Where(Function(x) x.DataField <> "" AndAlso Not Sum(x))
                        Dim v = Fields.Value(t.DataField)
                        t.Text = If(v Is Nothing OrElse IsDBNull(v), "", If(t.OutputFormat <> "" AndAlso Not TypeOf v Is String, Format(v, t.OutputFormat), CStr(v)))
                    Next
                Next
                If brk Then
                    mSums.Clear()
                    If mGH IsNot Nothing Then Put(mGH, If(mDT Is Nothing, 0, mDT.Height))
                End If
                If mGF IsNot Nothing Then
                    For Each t In mGF.Controls.OfType(Of TextBox)().Where(AddressOf Sum)
                        Dim d As Decimal
                        Decimal.TryParse(CStr(Fields.Value(t.DataField)), NumberStyles.Number, CultureInfo.InvariantCulture, d)
                        mSums(t.DataField) = If(mSums.ContainsKey(t.DataField), mSums(t.DataField), 0D) + d
                    Next
                End If
                If mDT IsNot Nothing Then Put(mDT, 0)
                started = True : key = k
            Loop
            If started Then PutFooter()
            If mPages.Count = 0 Then NewPage()
            EndPage()
            Document.Lines.Clear()
            Document.Finish(mPages.Select(Function(p, n) Draw(p, n + 1, mPages.Count)).ToList(), mPageW, mPageH)
        End Sub

        ''' <summary>A footer sub-total: the group's sum of the detail values (text like "1,234") of its field.</summary>
        Private Shared Function Sum(t As TextControl) As Boolean
            Return TypeOf t Is TextBox AndAlso CType(t, TextBox).SummaryType = "Sum"
        End Function

        Private Sub PutFooter()
            If mGF Is Nothing Then Return
            For Each t In mGF.Controls.OfType(Of TextBox)().Where(AddressOf Sum)
                t.Text = If(mSums.ContainsKey(t.DataField), mSums(t.DataField), 0D).ToString(If(t.OutputFormat = "", "#,##0", t.OutputFormat))
            Next
            Put(mGF, 0)
        End Sub

        ''' <summary>Raises Format, then places the section, keeping room for keepWith inches after it.</summary>
        Private Sub Put(s As Section, keepWith As Single)
            s.RaiseFormat()
            If Not s.Visible Then Return
            If mPages.Count = 0 Then NewPage()
            If mY + s.Height + keepWith > Bottom() AndAlso mY > mBodyTop Then EndPage() : NewPage()
            Place(s)
            If s Is mDT Then
                Document.Bookmarks.AddRange(mDT.Bookmarks.Select(Function(b) New KeyValuePair(Of String, Integer)(b, mPages.Count - 1)))
                mDT.Bookmarks.Clear()
            End If
        End Sub

        Private Function Bottom() As Single
            Return mPageH - mMarginY - If(mPF Is Nothing, 0, mPF.Height)
        End Function

        Private Sub NewPage()
            mPages.Add(New List(Of Band))
            mY = mMarginY
            If mPH IsNot Nothing Then mPH.RaiseFormat() : If mPH.Visible Then Place(mPH)
            mBodyTop = mY
        End Sub

        Private Sub EndPage()
            If mPF Is Nothing Then Return
            mPF.RaiseFormat()
            mY = Bottom()
            If mPF.Visible Then Place(mPF)
        End Sub

        Private Sub Place(s As Section)
            Dim b As New Band With {.Sec = s, .Y = mY, .Back = s.BackColor}
            For Each c In s.Controls
                b.Shots.Add((c, If(TryCast(c, TextControl)?.Text, ""), c.Visible, c.Left))
            Next
            mPages.Last.Add(b)
            mY += s.Height
        End Sub

        ''' <summary>
        ''' Draws a page at Dpi; "PageCount" boxes show the count, or with running the page number.
        ''' The texts of each band, left to right, go into Document.Lines as one line.
        ''' </summary>
        Private Function Draw(bands As List(Of Band), page As Integer, count As Integer) As Bitmap
            Dim lines As New List(Of String)
            Dim bmp As New Bitmap(CInt(mPageW * Dpi), CInt(mPageH * Dpi), Imaging.PixelFormat.Format24bppRgb)
            bmp.SetResolution(Dpi, Dpi)
            Dim fonts As New Dictionary(Of String, Font)
            Using g = Graphics.FromImage(bmp), pen As New Pen(Color.Black, 1), sf As New StringFormat(StringFormatFlags.NoWrap)
                g.Clear(Color.White)
                g.PageUnit = GraphicsUnit.Pixel
                g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                g.TextRenderingHint = TextRenderingHint.AntiAliasGridFit
                sf.LineAlignment = StringAlignment.Center
                For Each b In bands
                    Dim texts As New SortedList(Of Single, String)
                    If b.Back.A > 0 Then
                        Using br As New SolidBrush(b.Back)
                            g.FillRectangle(br, R(0, b.Y, mPageW - 2 * mMarginX, b.Sec.Height))
                        End Using
                    End If
                    For Each s In b.Shots.Where(Function(x) x.Visible)
                        Dim l = TryCast(s.Ctl, Line), t = TryCast(s.Ctl, TextControl)
                        If l IsNot Nothing Then
                            g.DrawLine(pen, (mMarginX + s.Left) * Dpi, (b.Y + l.Top) * Dpi, (mMarginX + l.X2) * Dpi, (b.Y + l.Y2) * Dpi)
                            Continue For
                        End If
                        Dim rc = R(s.Left, b.Y + t.Top, t.Width, t.Height), text = s.Text
                        If t.Back.A > 0 Then
                            Using br As New SolidBrush(t.Back)
                                g.FillRectangle(br, rc)
                            End Using
                        End If
                        If t.Border Then g.DrawRectangle(pen, rc.X, rc.Y, rc.Width, rc.Height)
                        Dim tb = TryCast(t, TextBox)
                        If tb IsNot Nothing AndAlso tb.SummaryType = "PageCount" Then text = CStr(If(tb.SummaryRunning = SummaryRunning.None, count, page))
                        Dim fk = t.Size & "|" & t.Bold
                        If Not fonts.ContainsKey(fk) Then fonts(fk) = New Font(mFont, t.Size * Dpi / 72, If(t.Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel)
                        sf.Alignment = t.Align
                        rc.Inflate(-2, 0)
                        g.DrawString(text, fonts(fk), Brushes.Black, rc, sf)
                        If text <> "" Then texts(s.Left + t.Top / 100 + texts.Count / 10000) = text
                    Next
                    lines.Add(String.Join("|", texts.Values))
                Next
            End Using
            For Each f In fonts.Values
                f.Dispose()
            Next
            Document.Lines.Add(lines)
            Return bmp
        End Function

        ''' <summary>A rectangle in inches from the top-left margin, as pixels of the page.</summary>
        Private Function R(x As Single, y As Single, w As Single, h As Single) As RectangleF
            Return New RectangleF((mMarginX + x) * Dpi, y * Dpi, w * Dpi, h * Dpi)
        End Function

    End Class

End Namespace
