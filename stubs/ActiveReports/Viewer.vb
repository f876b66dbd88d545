' Stand-in for DataDynamics ActiveReports: the report viewer control (toolbar, page list, page view).
Imports DataDynamics.ActiveReports.Toolbar

Namespace DataDynamics.ActiveReports.Viewer

    Public Enum ViewType
        Normal
        Multipage
    End Enum

    ' The left pane listing the pages; a click shows that page.
    Public Class TableOfContents
        Friend ReadOnly Pane As New Panel With {.Dock = DockStyle.Left, .Width = 200, .Visible = False}
        Friend ReadOnly List As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
        Private ReadOnly mHead As New System.Windows.Forms.Label With {.Dock = DockStyle.Top, .Height = 20, .TextAlign = ContentAlignment.MiddleLeft}
        Friend Sub New()
            Pane.Controls.Add(List)
            Pane.Controls.Add(mHead)
        End Sub
        Public Property Text As String
            Get
                Return mHead.Text
            End Get
            Set(value As String)
                mHead.Text = value
            End Set
        End Property
        Public Property Width As Integer
            Get
                Return Pane.Width
            End Get
            Set(value As Integer)
                Pane.Width = value
            End Set
        End Property
    End Class

    ' Zoom: a scale (1 = actual size), -1 fits the page width, -2 the whole page.
    Public Class ReportViewer
        Private ReadOnly mV As Viewer
        Private mCur, mCols, mRows As Integer, mRuler As Boolean, mType As ViewType, mZoom As Single = 1
        Friend Sub New(v As Viewer)
            mV = v
            mCols = 1 : mRows = 1
        End Sub
        Public Property CurrentPage As Integer
            Get
                Return mCur
            End Get
            Set(value As Integer)
                mCur = Math.Max(0, Math.Min(value, If(mV.Document Is Nothing, 0, mV.Document.Pages.Count - 1)))
                mV.UpdateView()
            End Set
        End Property
        Public Property MultiplePageCols As Integer
            Get
                Return mCols
            End Get
            Set(value As Integer)
                mCols = Math.Max(1, value)
                mV.UpdateView()
            End Set
        End Property
        Public Property MultiplePageRows As Integer
            Get
                Return mRows
            End Get
            Set(value As Integer)
                mRows = Math.Max(1, value)
                mV.UpdateView()
            End Set
        End Property
        Public Property RulerVisible As Boolean
            Get
                Return mRuler
            End Get
            Set(value As Boolean)
                mRuler = value
                mV.UpdateView()
            End Set
        End Property
        Public Property ViewType As ViewType
            Get
                Return mType
            End Get
            Set(value As ViewType)
                mType = value
                mV.UpdateView()
            End Set
        End Property
        Public Property Zoom As Single
            Get
                Return mZoom
            End Get
            Set(value As Single)
                mZoom = value
                mV.UpdateView()
            End Set
        End Property
    End Class

    Public Class Viewer
        Inherits UserControl
        Private Const GAP = 12, RULER = 20
        Private Enum T
            Toc = 1
            Print
            Copy
            OnePage
            MultiPage
            Ruler
            ZoomOut
            ZoomIn
            Actual
            FitWidth
            FitPage
            First
            Prev
            PageNo
            PageOf
            [Next]
            Last
        End Enum
        Private mDoc As New Global.DataDynamics.ActiveReports.Document.Document     'empty (no pages) until a report's is set
        Private ReadOnly mView As New PageView(Me)
        Private mScale As Single
        Public ReadOnly Property ReportViewer As ReportViewer
        Public ReadOnly Property TableOfContents As New TableOfContents
        Public ReadOnly Property Toolbar As New Global.DataDynamics.ActiveReports.Toolbar.Toolbar
        Public Event ToolClick(sender As Object, e As ToolClickEventArgs)

        Public Sub New()
            ReportViewer = New ReportViewer(Me)
            Toolbar.Images.Images.Add(Icon(0))
            Toolbar.Images.Images.Add(Icon(1))
            ' the standard tools; frmViewYA0501 removes index 4 and 2 and inserts its own up to index 22
            Dim defs(,) As Object = {{T.Toc, "目次", 0}, {T.Print, "印刷", 1}, {0, "", -1}, {T.Copy, "コピー", -1}, {0, "", -1},
                {T.OnePage, "1ページ", -1}, {T.MultiPage, "複数ページ", -1}, {T.Ruler, "ルーラー", -1}, {0, "", -1},
                {T.ZoomOut, "縮小", -1}, {T.ZoomIn, "拡大", -1}, {T.Actual, "100%", -1}, {T.FitWidth, "幅に合わせる", -1}, {T.FitPage, "ページ全体", -1}, {0, "", -1},
                {T.First, "|◀", -1}, {T.Prev, "◀", -1}, {T.PageNo, "", -1}, {T.PageOf, "/ 0", -1}, {T.Next, "▶", -1}, {T.Last, "▶|", -1}, {0, "", -1}}
            For i = 0 To defs.GetUpperBound(0)
                Dim id = CInt(defs(i, 0))
                Dim tl As Tool = If(id = 0, New Separator, If(id = T.PageNo, New EditBox, If(id = T.PageOf, New Global.DataDynamics.ActiveReports.Toolbar.Label,
                                 If(id = T.Toc OrElse id = T.Ruler, New CheckButton, CType(New Global.DataDynamics.ActiveReports.Toolbar.Button, Tool)))))
                tl.Id = id
                tl.Caption = CStr(defs(i, 1))
                tl.ToolTip = tl.Caption
                tl.ImageIndex = CInt(defs(i, 2))
                tl.ButtonStyle = If(tl.ImageIndex >= 0, ButtonStyle.TextAndIcon, ButtonStyle.Text)
                Toolbar.Tools.Add(tl)
            Next
            TableOfContents.Text = "目次"
            AddHandler Toolbar.Pressed, AddressOf OnTool
            AddHandler TableOfContents.List.SelectedIndexChanged, Sub() If TableOfContents.List.SelectedIndex >= 0 Then ReportViewer.CurrentPage = TableOfContents.List.SelectedIndex
            mView.Dock = DockStyle.Fill
            Controls.Add(mView)
            Controls.Add(TableOfContents.Pane)
            Controls.Add(Toolbar.Strip)
        End Sub

        Private Shared Function Icon(kind As Integer) As Bitmap
            Dim b As New Bitmap(16, 16)
            Using g = Graphics.FromImage(b)
                If kind = 0 Then
                    For y = 3 To 12 Step 3
                        g.DrawLine(Pens.Black, 2, y, 13, y)
                    Next
                Else
                    g.DrawRectangle(Pens.Black, 4, 1, 8, 5)
                    g.FillRectangle(Brushes.DimGray, 1, 6, 15, 6)
                    g.FillRectangle(Brushes.White, 4, 10, 8, 5)
                    g.DrawRectangle(Pens.Black, 4, 10, 8, 5)
                End If
            End Using
            Return b
        End Function

        Public Property Document As Global.DataDynamics.ActiveReports.Document.Document
            Get
                Return mDoc
            End Get
            Set(value As Global.DataDynamics.ActiveReports.Document.Document)
                mDoc = value
                TableOfContents.List.Items.Clear()
                If mDoc IsNot Nothing Then
                    For i = 1 To mDoc.Pages.Count
                        TableOfContents.List.Items.Add(i & " ページ")
                    Next
                End If
                ReportViewer.CurrentPage = 0
            End Set
        End Property

        Private ReadOnly Property Count As Integer
            Get
                Return If(mDoc Is Nothing, 0, mDoc.Pages.Count)
            End Get
        End Property

        Private Function Find(id As T) As Tool
            Return Toolbar.Tools.FirstOrDefault(Function(x) x.Id = id)
        End Function

        Private Sub OnTool(tl As Tool)
            Dim rv = ReportViewer
            Select Case CType(tl.Id, T)
                Case T.Toc : TableOfContents.Pane.Visible = CType(tl, CheckButton).CheckState = CheckState.Checked
                Case T.Print : If mDoc IsNot Nothing Then mDoc.Print(True, True, False)
                Case T.Copy : If Count > 0 Then Clipboard.SetImage(PageImage(mDoc.Pages(rv.CurrentPage)))
                Case T.OnePage : rv.ViewType = ViewType.Normal
                Case T.MultiPage : rv.ViewType = ViewType.Multipage
                Case T.Ruler : rv.RulerVisible = CType(tl, CheckButton).CheckState = CheckState.Checked
                Case T.ZoomOut : rv.Zoom = Math.Max(0.1F, mScale / 1.25F)
                Case T.ZoomIn : rv.Zoom = Math.Min(8.0F, mScale * 1.25F)
                Case T.Actual : rv.Zoom = 1
                Case T.FitWidth : rv.Zoom = -1
                Case T.FitPage : rv.Zoom = -2
                Case T.First : rv.CurrentPage = 0
                Case T.Prev : rv.CurrentPage -= 1
                Case T.PageNo : rv.CurrentPage = CInt(Val(tl.Caption)) - 1
                Case T.Next : rv.CurrentPage += 1
                Case T.Last : rv.CurrentPage = Count - 1
            End Select
            RaiseEvent ToolClick(Me, New ToolClickEventArgs(tl))
        End Sub

        Private Shared Function PageImage(p As Global.DataDynamics.ActiveReports.Document.Page) As Bitmap
            Dim b As New Bitmap(CInt(p.Width * 96), CInt(p.Height * 96))
            Using g = Graphics.FromImage(b)
                g.Clear(Color.White)
                p.Draw(g, 0, 0, g.DpiX, 1)
            End Using
            Return b
        End Function

        ' Works out the scale and the scroll size, updates the page tools and repaints.
        Friend Sub UpdateView()
            Dim rv = ReportViewer, dpi = mView.Dpi, cs = mView.ClientSize
            Dim cols = If(rv.ViewType = ViewType.Multipage, rv.MultiplePageCols, 1), rows = If(rv.ViewType = ViewType.Multipage, rv.MultiplePageRows, 1)
            Dim pw = If(Count > 0, mDoc.Pages(0).Width, 8.5F), ph = If(Count > 0, mDoc.Pages(0).Height, 11.0F), top = If(rv.RulerVisible, RULER, 0)
            Dim fitW = (cs.Width - GAP * (cols + 1)) / (cols * pw * dpi), fitP = Math.Min(fitW, (cs.Height - top - GAP * (rows + 1)) / (rows * ph * dpi))
            mScale = CSng(Math.Max(0.05, If(rv.ViewType = ViewType.Multipage OrElse rv.Zoom = -2, fitP, If(rv.Zoom = -1, fitW, rv.Zoom))))
            mView.AutoScrollMinSize = New Size(CInt(cols * (pw * dpi * mScale + GAP) + GAP), CInt(top + rows * (ph * dpi * mScale + GAP) + GAP))
            Dim no = Find(T.PageNo), [of] = Find(T.PageOf)
            If no IsNot Nothing Then no.Caption = If(Count > 0, CStr(rv.CurrentPage + 1), "")
            If [of] IsNot Nothing Then [of].Caption = "/ " & Count
            If Count > 0 AndAlso TableOfContents.List.SelectedIndex <> rv.CurrentPage Then TableOfContents.List.SelectedIndex = rv.CurrentPage
            mView.Invalidate()
        End Sub

        Friend Sub PaintPages(g As Graphics, scroll As Point)
            Dim rv = ReportViewer, dpi = g.DpiX, ppi = dpi * mScale
            Dim cols = If(rv.ViewType = ViewType.Multipage, rv.MultiplePageCols, 1), n = If(rv.ViewType = ViewType.Multipage, cols * rv.MultiplePageRows, 1)
            Dim top = scroll.Y + If(rv.RulerVisible, RULER, 0)
            For j = 0 To n - 1
                If rv.CurrentPage + j >= Count Then Exit For
                Dim p = mDoc.Pages(rv.CurrentPage + j)
                Dim x = scroll.X + GAP + (j Mod cols) * (p.Width * ppi + GAP), y = top + GAP + (j \ cols) * (p.Height * ppi + GAP)
                g.FillRectangle(Brushes.Gray, x + 3, y + 3, p.Width * ppi, p.Height * ppi)
                g.FillRectangle(Brushes.White, x, y, p.Width * ppi, p.Height * ppi)
                g.DrawRectangle(Pens.Black, x, y, p.Width * ppi, p.Height * ppi)
                p.Draw(g, x, y, ppi, mScale)
            Next
            If rv.RulerVisible AndAlso Count > 0 Then
                g.FillRectangle(SystemBrushes.Control, 0, 0, mView.ClientSize.Width, RULER)
                Using f As New Font(Font.FontFamily, 7)
                    For i = 0 To CInt(mDoc.Pages(0).Width * 4)
                        Dim x = scroll.X + GAP + i * ppi / 4
                        g.DrawLine(Pens.Black, x, RULER - If(i Mod 4 = 0, 10, 4), x, RULER)
                        If i Mod 4 = 0 Then g.DrawString(CStr(i \ 4), f, Brushes.Black, x + 1, 0)
                    Next
                End Using
            End If
        End Sub

        Private Class PageView
            Inherits Panel
            Private ReadOnly mV As Viewer
            Friend ReadOnly Dpi As Single
            Friend Sub New(v As Viewer)
                mV = v
                AutoScroll = True
                BackColor = Color.DarkGray
                SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
                Using g = CreateGraphics()
                    Dpi = g.DpiX
                End Using
            End Sub
            Protected Overrides Sub OnPaint(e As PaintEventArgs)
                MyBase.OnPaint(e)
                mV.PaintPages(e.Graphics, AutoScrollPosition)
            End Sub
            Protected Overrides Sub OnResize(e As EventArgs)
                MyBase.OnResize(e)
                mV.UpdateView()
            End Sub
        End Class
    End Class
End Namespace
