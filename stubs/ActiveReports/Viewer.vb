' plain stand-in for the DataDynamics.ActiveReports report renderer: the preview control (toolbar,
' bookmark tree, pages) that shows a document's page bitmaps once its run ends.
Imports System.Linq
Imports ARToolbar = DataDynamics.ActiveReports.Toolbar

Namespace DataDynamics.ActiveReports.Viewer

    Public Enum ViewType
        Normal
    End Enum

    Public Class Viewer
        Inherits UserControl
        Public Event ToolClick(sender As Object, e As ARToolbar.ToolClickEventArgs)
        Public ReadOnly Property ReportViewer As New ReportViewer With {.Dock = DockStyle.Fill, .TabIndex = 0}
        Public ReadOnly Property TableOfContents As New TreeView With {.Dock = DockStyle.Left, .TabIndex = 1, .HideSelection = False}
        Public ReadOnly Property Toolbar As New ARToolbar.Toolbar
        Private mDoc As Document

        Public Sub New()
            Controls.Add(ReportViewer)
            Controls.Add(New Splitter With {.Dock = DockStyle.Left})
            Controls.Add(TableOfContents)
            Controls.Add(Toolbar)
            AddHandler ReportViewer.KeyDown, Sub(s, e) OnKeyDown(e)
            AddHandler TableOfContents.KeyDown, Sub(s, e) OnKeyDown(e)
            AddHandler TableOfContents.AfterSelect, Sub(s, e) If e.Node.Tag IsNot Nothing Then ReportViewer.CurrentPage = CInt(e.Node.Tag)
            AddHandler Toolbar.Pressed, AddressOf OnPressed
        End Sub

        ''' <summary>The document to show; its pages appear when its run ends (or at once if it has ended).</summary>
        Public Property Document As Document
            Get
                Return mDoc
            End Get
            Set(value As Document)
                If mDoc IsNot Nothing Then RemoveHandler mDoc.Finished, AddressOf OnFinished
                mDoc = value
                If mDoc IsNot Nothing Then AddHandler mDoc.Finished, AddressOf OnFinished
                OnFinished(Me, EventArgs.Empty)
            End Set
        End Property

        Private Sub OnFinished(sender As Object, e As EventArgs)
            If InvokeRequired Then BeginInvoke(New EventHandler(AddressOf OnFinished), sender, e) : Return
            TableOfContents.BeginUpdate()
            TableOfContents.Nodes.Clear()
            If mDoc IsNot Nothing Then
                For Each b In mDoc.Bookmarks
                    Dim nodes = TableOfContents.Nodes
                    For Each part In b.Key.Split("\"c)
                        Dim n = nodes.Cast(Of TreeNode)().FirstOrDefault(Function(x) x.Text = part)
                        If n Is Nothing Then n = nodes.Add(part) : n.Tag = b.Value
                        nodes = n.Nodes
                    Next
                Next
            End If
            TableOfContents.EndUpdate()
            ReportViewer.Pages = If(mDoc Is Nothing, New List(Of Bitmap), mDoc.Pages)
            ReportViewer.CurrentPage = 0
            If ReportViewer.Pages.Count > 0 Then ReportViewer.Focus()
        End Sub

        Private Sub OnPressed(b As ARToolbar.Button)
            Select Case b.Id
                Case 1 : TableOfContents.Visible = Not TableOfContents.Visible
                Case 3 : ReportViewer.CurrentPage -= 1
                Case 4 : ReportViewer.CurrentPage += 1
                Case 5 : ReportViewer.Zoom = Math.Max(0.25F, ReportViewer.Zoom / 1.25F)
                Case 6 : ReportViewer.Zoom = Math.Min(4.0F, ReportViewer.Zoom * 1.25F)
            End Select
            RaiseEvent ToolClick(Me, New ARToolbar.ToolClickEventArgs(b))
        End Sub
    End Class

    ''' <summary>The page area: the pages one under another, scaled by Zoom (1 = actual size).</summary>
    Public Class ReportViewer
        Inherits Panel
        Private Const Gap As Integer = 12
        Private mPages As New List(Of Bitmap), mZoom As Single = 1
        ''' <summary>
        ''' MultiplePageCols, MultiplePageRows and ViewType are only stored; nothing in this stub
        ''' reads them, and ViewType offers only Normal. The pages are always laid one under
        ''' another, whereas the ActiveReports viewer also has a multipage view that uses the column
        ''' and row counts.
        ''' </summary>
        Public Property MultiplePageCols As Integer = 3
        Public Property MultiplePageRows As Integer = 2
        Public Property ViewType As ViewType = ViewType.Normal

        Public Sub New()
            AutoScroll = True : DoubleBuffered = True : TabStop = True
            BackColor = SystemColors.AppWorkspace
            SetStyle(ControlStyles.Selectable, True)
        End Sub

        Friend Property Pages As List(Of Bitmap)
            Get
                Return mPages
            End Get
            Set(value As List(Of Bitmap))
                mPages = value : Relayout()
            End Set
        End Property

        Public Property Zoom As Single
            Get
                Return mZoom
            End Get
            Set(value As Single)
                Dim p = CurrentPage
                mZoom = value : Relayout() : CurrentPage = p
            End Set
        End Property

        ''' <summary>Index (from 0) of the page at the top of the view.</summary>
        Public Property CurrentPage As Integer
            Get
                Return If(mPages.Count = 0, 0, Math.Min(mPages.Count - 1, -AutoScrollPosition.Y \ Math.Max(1, PageSize.Height + Gap)))
            End Get
            Set(value As Integer)
                value = Math.Max(0, Math.Min(value, mPages.Count - 1))
                AutoScrollPosition = New Point(-AutoScrollPosition.X, value * (PageSize.Height + Gap))
                Invalidate()
            End Set
        End Property

        Private ReadOnly Property PageSize As Size
            Get
                If mPages.Count = 0 Then Return Size.Empty
                Dim k = mZoom * 96 / ActiveReport.Dpi
                Return New Size(CInt(mPages(0).Width * k), CInt(mPages(0).Height * k))
            End Get
        End Property

        Private Sub Relayout()
            Dim ps = PageSize
            AutoScrollMinSize = If(mPages.Count = 0, Size.Empty, New Size(ps.Width + 2 * Gap, mPages.Count * (ps.Height + Gap) + Gap))
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Focus()
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim ps = PageSize, x = Math.Max(Gap, (ClientSize.Width - ps.Width) \ 2) + AutoScrollPosition.X
            For n = 0 To mPages.Count - 1
                Dim rc As New Rectangle(x, Gap + n * (ps.Height + Gap) + AutoScrollPosition.Y, ps.Width, ps.Height)
                If Not rc.IntersectsWith(e.ClipRectangle) Then Continue For
                e.Graphics.FillRectangle(Brushes.DimGray, rc.X + 3, rc.Y + 3, rc.Width, rc.Height)
                e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                e.Graphics.DrawImage(mPages(n), rc)
            Next
        End Sub
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Toolbar

    Public Enum ButtonStyle
        Text
        TextAndIcon
    End Enum

    Public Class Button
        Public Property Caption As String = ""
        Public Property ToolTip As String = ""
        Public Property ImageIndex As Integer = -1
        Public Property ButtonStyle As ButtonStyle = ButtonStyle.Text
        Public Property Id As Integer
        Friend IsSeparator As Boolean
    End Class

    Public Class ToolClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Tool As Button

        Friend Sub New(tool As Button)
            Me.Tool = tool
        End Sub
    End Class

    ''' <summary>The toolbar's tools; an Insert index past the end appends.</summary>
    Public Class Tools
        Inherits List(Of Button)
        Private ReadOnly mOwner As Toolbar

        Friend Sub New(owner As Toolbar)
            mOwner = owner
        End Sub

        Public Shadows Sub Insert(index As Integer, tool As Button)
            MyBase.Insert(Math.Max(0, Math.Min(index, Count)), tool)
            mOwner.Rebuild()
        End Sub

        Public Shadows Sub RemoveAt(index As Integer)
            MyBase.RemoveAt(index)
            mOwner.Rebuild()
        End Sub
    End Class

    Public Class Toolbar
        Inherits ToolStrip
        Public ReadOnly Property Tools As Tools
        ''' <summary>A tool was clicked (the button's own Click, which PerformClick raises under Mono too).</summary>
        Friend Event Pressed(b As Button)

        Public Sub New()
            MyBase.New()
            Dock = DockStyle.Top : GripStyle = ToolStripGripStyle.Hidden
            Tools = New Tools(Me)
            ' 目次 | | 前頁 | 次頁 | 縮小 拡大: the callers take out the 3rd and 5th tools (separators).
            Dim names = {"目次", "-", "-", "前頁", "-", "次頁", "-", "縮小", "拡大"}, ids = {1, 0, 0, 3, 0, 4, 0, 5, 6}
            For n = 0 To names.Length - 1
                Tools.Insert(n, New Button With {.Id = ids(n), .Caption = names(n), .ToolTip = names(n), .IsSeparator = ids(n) = 0})
            Next
        End Sub

        Friend Sub Rebuild()
            Items.Clear()
            For Each b In Tools
                If b.IsSeparator Then Items.Add(New ToolStripSeparator) : Continue For
                Dim tool = b
                Items.Add(New ToolStripButton(b.Caption, Nothing, Sub() RaiseEvent Pressed(tool)) With {.Tag = b,
                          .ToolTipText = b.ToolTip, .DisplayStyle = ToolStripItemDisplayStyle.Text})
            Next
        End Sub
    End Class

End Namespace
